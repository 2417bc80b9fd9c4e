' Converts a pair of pixel coordinates to and from inches or centimeters at a given DPI. Each
' pixel value is stored twice, as a rounded Long and as an exact Double. The current-unit
' accessors read and write the Double through l_UnitsFactor, which SetUnitsFactor recomputes
' whenever Units or DPI is set. Changing Units or DPI therefore never alters the stored pixels,
' only how they read in the current units.
Option Explicit On

Imports System.Math

Public Class ClsGeometricUnits
    ''' <summary>
    ''' Centimeters per inch.
    ''' </summary>
    Private Const InchFactor As Double = 2.54
    Private l_Units As EnumUnitsName = EnumUnitsName.Pixels
    Private l_UnitsName As String = "px"
    Private l_Dpi As Double = 72
    Private l_UnitsFactor As Double = 1
    ''' <summary>
    ''' The Long fields hold rounded pixels returned by X_InPixels and Y_InPixels; the DBL fields
    ''' keep the exact value used for unit conversion.
    ''' </summary>
    Private l_X_InPixels As Long = 1
    Private l_Y_InPixels As Long = 1
    Private l_X_InPixelsDBL As Double = 1
    Private l_Y_InPixelsDBL As Double = 1
    Public Sub New()
        Units = EnumUnitsName.Pixels
    End Sub
    Public Property Units As EnumUnitsName
        Set(value As EnumUnitsName)
            l_Units = value
            Select Case l_Units
                Case EnumUnitsName.Pixels
                    l_UnitsName = "px"
                Case EnumUnitsName.Inches
                    l_UnitsName = "In"
                Case EnumUnitsName.Centimeters
                    l_UnitsName = "cm"
                Case Else
                    l_UnitsName = "px"
            End Select
            SetUnitsFactor()
        End Set
        Get
            Units = l_Units
        End Get
    End Property

    Private Sub SetUnitsFactor()
        On Error GoTo EH
        If l_Dpi > 0 Then
            Select Case l_Units
                Case EnumUnitsName.Pixels
                    l_UnitsFactor = 1
                Case EnumUnitsName.Inches
                    ' At 300 DPI the inch factor is 1/300, so 600 px reads as 2 In; the centimeter
                    ' factor is 2.54/300, so 600 px reads as 5.08 cm.
                    l_UnitsFactor = 1 / l_Dpi
                Case EnumUnitsName.Centimeters
                    l_UnitsFactor = 1 / l_Dpi * InchFactor
                Case Else
                    l_UnitsFactor = 1
            End Select
        Else
            l_UnitsFactor = 1
        End If
        Exit Sub
EH:
        ' Any error during the calculation falls back to a factor of 1, the same as pixels.
        l_UnitsFactor = 1

    End Sub


    Public Property X_InPixels As Double
        Set(value As Double)
            ' CLng rounds halves to even, so 2.5 is stored as 2 and 3.5 as 4, while the DBL field
            ' keeps 2.5.
            l_X_InPixels = CLng(value)
            l_X_InPixelsDBL = value
        End Set
        Get
            X_InPixels = l_X_InPixels
        End Get
    End Property

    Public Property Y_InPixels As Double
        Set(value As Double)
            l_Y_InPixels = CLng(value)
            l_Y_InPixelsDBL = value
        End Set
        Get
            Y_InPixels = l_Y_InPixels
        End Get
    End Property

    Public Property X_InPixelsDBL As Double
        Set(value As Double)
            l_X_InPixels = CLng(value)
            l_X_InPixelsDBL = value
        End Set
        Get
            X_InPixelsDBL = l_X_InPixelsDBL
        End Get
    End Property

    Public Property Y_InPixelsDBL As Double
        Set(value As Double)
            l_Y_InPixels = CLng(value)
            l_Y_InPixelsDBL = value
        End Set
        Get
            Y_InPixelsDBL = l_Y_InPixelsDBL
        End Get
    End Property


    Public Property DPI As Double
        Set(value As Double)
            ' A non-positive DPI is stored as 1, so the unit factor is always based on a positive
            ' DPI.
            If value > 0 Then
                l_Dpi = value
            Else
                l_Dpi = 1
            End If
            SetUnitsFactor()
        End Set
        Get
            DPI = l_Dpi
        End Get
    End Property

    Public Property x_InCurrentUnits As Double
        Set(value As Double)
            ' At 72 DPI in inches, setting 1.5 gives 108 px; setting 0.01 gives 0.72 px, rounded
            ' to 1.
            X_InPixels = Round(value / l_UnitsFactor)
            ' Runs after the X_InPixels setter, which has just stored the rounded value in the
            ' Double, so that the exact 0.72 is restored.
            l_X_InPixelsDBL = (value / l_UnitsFactor)
        End Set
        Get
            x_InCurrentUnits = l_X_InPixelsDBL * l_UnitsFactor
        End Get
    End Property

    Public Property y_InCurrentUnits As Double
        Set(value As Double)
            Y_InPixels = Round(value / l_UnitsFactor)
            l_Y_InPixelsDBL = (value / l_UnitsFactor)
        End Set
        Get
            y_InCurrentUnits = l_Y_InPixelsDBL * l_UnitsFactor
        End Get
    End Property

    Public ReadOnly Property UnitsName As String
        Get
            UnitsName = l_UnitsName
        End Get
    End Property

    ''' <summary>
    ''' Units is set before DPI, so the factor is first computed at the default 72 DPI and then
    ''' recomputed by the DPI setter. Pixels are copied through X_InPixels and Y_InPixels, which
    ''' return the rounded Long values, so 10.6 px arrives as 11.
    ''' </summary>
    Public Sub ClonClsGeometricUnitsTo(ByRef Des_ClsGeometricUnits As ClsGeometricUnits)
        ' Replaces the caller's reference with a new object rather than changing the object it
        ' pointed to.
        Des_ClsGeometricUnits = Nothing
        Des_ClsGeometricUnits = New ClsGeometricUnits
        Des_ClsGeometricUnits.Units = Me.Units
        Des_ClsGeometricUnits.X_InPixels = Me.X_InPixels
        Des_ClsGeometricUnits.Y_InPixels = Me.Y_InPixels
        Des_ClsGeometricUnits.DPI = Me.DPI
    End Sub

End Class
