' Wraps a ClsGeometricUnits instance in a drop-down list of three units: Pixels, Inches and
' Centimeters. InitControl must run first to fill the list. After that, a selection change sets
' the unit and raises UpdateRelatedControls, so listeners can reread the size properties, which
' pass straight through to the wrapped instance.
Imports TelviNix.ClsGeometricUnits

Public Class CtlUnitsCombo : Inherits ComboBox

    Public Event UpdateRelatedControls()
    Private pUnits As New ClsGeometricUnits


    Public Sub InitControl()
        ' Detaching the handler first keeps the initial SelectedIndex = 0 from raising
        ' UpdateRelatedControls, and stops repeated InitControl calls from attaching it twice.
        RemoveHandler SelectedIndexChanged, AddressOf CtlUnitsCombo_SelectedIndexChanged
        Items.Clear()
        Items.Add("Pixels")
        Items.Add("Inches")
        Items.Add("Centimeters")
        DropDownStyle = ComboBoxStyle.DropDownList
        SelectedIndex = 0
        pUnits.Units = EnumUnitsName.Pixels
        AddHandler SelectedIndexChanged, AddressOf CtlUnitsCombo_SelectedIndexChanged
    End Sub

    Private Sub CtlUnitsCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The cases follow the order of the Items.Add calls; any other index leaves Units
        ' unchanged, though the event is still raised.
        Select Case SelectedIndex
            Case 0
                pUnits.Units = EnumUnitsName.Pixels
            Case 1
                pUnits.Units = EnumUnitsName.Inches
            Case 2
                pUnits.Units = EnumUnitsName.Centimeters
        End Select
        RaiseEvent UpdateRelatedControls()
    End Sub

    Public Property WiInDefUnits() As Double
        Get
            Return pUnits.x_InCurrentUnits
        End Get
        Set(ByVal value As Double)
            pUnits.x_InCurrentUnits = value
        End Set
    End Property

    Public Property HeInDefUnits() As Double
        Get
            Return pUnits.y_InCurrentUnits
        End Get
        Set(ByVal value As Double)
            pUnits.y_InCurrentUnits = value
        End Set
    End Property

    Public Property WiInPixels() As Double
        Get
            Return pUnits.X_InPixels
        End Get
        Set(ByVal value As Double)
            pUnits.X_InPixels = value
        End Set
    End Property

    Public Property HeInPixels() As Double
        Get
            Return pUnits.Y_InPixels
        End Get
        Set(ByVal value As Double)
            pUnits.Y_InPixels = value
        End Set
    End Property

    Public Property WiInPixelsDBL() As Double
        Get
            Return pUnits.X_InPixelsDBL
        End Get
        Set(ByVal value As Double)
            pUnits.X_InPixelsDBL = value
        End Set
    End Property

    Public Property HeInPixelsDBL() As Double
        Get
            Return pUnits.Y_InPixelsDBL
        End Get
        Set(ByVal value As Double)
            pUnits.Y_InPixelsDBL = value
        End Set
    End Property


    Public Property DPI() As Double
        Get
            Return pUnits.DPI
        End Get
        Set(ByVal value As Double)
            pUnits.DPI = value
            ' Of all the setters, only DPI notifies listeners; setting a width or height raises no
            ' event.
            RaiseEvent UpdateRelatedControls()
        End Set
    End Property

    Public ReadOnly Property UnitsClassRef() As ClsGeometricUnits
        Get
            Return pUnits
        End Get
    End Property

End Class
