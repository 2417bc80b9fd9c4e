' Keeps a brush's dynamic-change settings as one set object that owns fourteen per-property
' entries, each with its own change curve, stored in a Collection under fixed string keys. The
' set's constructor creates every entry. Copying, saving and loading then walk the same key list
' and forward each step to the entry's own CloneTo, GetClassDataToString or
' SetClassDataFromString, which in turn forward to that entry's curve. Saved text is nested: each
' entry's full string becomes one value inside the set's string. A small item class at the end
' pairs display text with any value for combo lists.
Option Explicit On
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Every method of the set looks entries up by key and assumes all fourteen keys exist. CloneTo and
''' GetClassDataToString have no error handler, so a Collection without one of these keys would
''' raise an error there.
''' </summary>
Public Class ClsPaintBrushDynamicPropertiesSet
    Public DynamicsEnabled As Boolean = False
    Public ProperyCyclingContinuesMode As Boolean = False
    ''' <summary>
    ''' Each key is the enum member's name as a string. Collection keys are case-insensitive and a
    ''' second Add with the same key raises an error, so each property can appear only once.
    ''' </summary>
    Private DynmicPropsClc As New Collection
    ''' <summary>
    ''' CurPaintCyclePhase and DynamicStrokeCount are neither copied by CloneTo nor written or read
    ''' as text, so a clone or a reloaded set starts them at their defaults, 0.
    ''' </summary>
    Public CurPaintCyclePhase As Long
    Public DynamicStrokeCount As Integer = 0

    ''' <summary>
    ''' Builds the entries in a fixed order and sets Y-axis ranges per property: size, width and
    ''' height span -500 to 500, angle -360 to 360, feather 0 to 200 and density 0 to 100. Hue,
    ''' luminance, saturation, brightness, contrast, blur, sharp and opacity keep whatever range the
    ''' curve constructor gives. DynamicIntervals exists in the enum but gets no entry.
    ''' </summary>
    Public Sub New()
        Dim l_DynmicProp As ClsPaintBrushDynamicProperty
        'Size
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicWidthAndHeight)
        l_DynmicProp.pCurve.Y_AxisMin = -500
        l_DynmicProp.pCurve.Y_AxisMax = 500
        ' Enable_ApplyDynamicMode is turned on for size, width, height, angle, brightness,
        ' contrast, blur, sharp and feather. Hue, luminance, saturation, opacity and density keep
        ' the False default.
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicWidthAndHeight")
        ' Clearing the local releases only this variable's reference, and the entry lives on in
        ' the Collection.
        l_DynmicProp = Nothing
        'Width only
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicWidth)
        l_DynmicProp.pCurve.Y_AxisMin = -500
        l_DynmicProp.pCurve.Y_AxisMax = 500
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicWidth")
        l_DynmicProp = Nothing
        'Height only
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicHeight)
        l_DynmicProp.pCurve.Y_AxisMin = -500
        l_DynmicProp.pCurve.Y_AxisMax = 500
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicHeight")
        l_DynmicProp = Nothing
        'Angle
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicAngle)
        l_DynmicProp.pCurve.Y_AxisMin = -360
        l_DynmicProp.pCurve.Y_AxisMax = 360
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicAngle")
        l_DynmicProp = Nothing
        'Hue
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicHue)
        DynmicPropsClc.Add(l_DynmicProp, "DynamicHue")
        l_DynmicProp = Nothing
        'Luminance
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicLum)
        DynmicPropsClc.Add(l_DynmicProp, "DynamicLum")
        l_DynmicProp = Nothing
        'Saturation
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicSat)
        DynmicPropsClc.Add(l_DynmicProp, "DynamicSat")
        l_DynmicProp = Nothing
        'Brightness
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicBrightness)
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicBrightness")
        l_DynmicProp = Nothing
        'Contrast
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicContrast)
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicContrast")
        l_DynmicProp = Nothing
        'Blur
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicBlur)
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicBlur")
        l_DynmicProp = Nothing
        'Sharp
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicSharp)
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicSharp")
        l_DynmicProp = Nothing
        'Opacity
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicOpacity)
        DynmicPropsClc.Add(l_DynmicProp, "DynamicOpacity")
        l_DynmicProp = Nothing
        'Feather
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicFeather)
        l_DynmicProp.pCurve.Y_AxisMin = 0
        l_DynmicProp.pCurve.Y_AxisMax = 200
        l_DynmicProp.Enable_ApplyDynamicMode = True
        DynmicPropsClc.Add(l_DynmicProp, "DynamicFeather")
        l_DynmicProp = Nothing
        'Density
        l_DynmicProp = New ClsPaintBrushDynamicProperty(ClsPaintBrushDynamicProperty.DynamicPropertyType.DynamicDensity)
        l_DynmicProp.pCurve.Y_AxisMin = 0
        l_DynmicProp.pCurve.Y_AxisMax = 100
        DynmicPropsClc.Add(l_DynmicProp, "DynamicDensity")
        l_DynmicProp = Nothing

    End Sub

    ''' <summary>
    ''' Returns the set's own Collection rather than a new one, so a caller that changes an entry
    ''' changes this set. CloneTo relies on this to fill a destination's existing entries in place.
    ''' </summary>
    Public ReadOnly Property DynamicProperties() As Collection
        Get
            Return DynmicPropsClc
        End Get
    End Property

    ''' <summary>
    ''' ByRef lets a Nothing destination be replaced by a new set, whose constructor has already
    ''' created all entries, and the caller's variable then points at it. Each destination entry is
    ''' then filled in place, so destination objects keep their identity. For example, passing
    ''' Nothing yields a new set with the two copied flags and fourteen copied entries.
    ''' </summary>
    Public Sub CloneTo(ByRef DesDynamicPropertiesSet As ClsPaintBrushDynamicPropertiesSet)
        Dim l_SrcDynamicsProp As ClsPaintBrushDynamicProperty
        Dim l_DesDynamicsProp As ClsPaintBrushDynamicProperty
        If DesDynamicPropertiesSet Is Nothing Then
            DesDynamicPropertiesSet = New ClsPaintBrushDynamicPropertiesSet
        End If

        DesDynamicPropertiesSet.DynamicsEnabled = DynamicsEnabled
        DesDynamicPropertiesSet.ProperyCyclingContinuesMode = ProperyCyclingContinuesMode

        ' For a set built by the constructor the destination entry fetched here is not Nothing, so
        ' the entry's CloneTo writes into that object instead of creating one. The same holds for
        ' each pair below.
        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicWidthAndHeight")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicWidthAndHeight")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicWidth")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicWidth")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicHeight")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicHeight")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicAngle")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicAngle")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicHue")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicHue")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicLum")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicLum")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicSat")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicSat")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicBrightness")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicBrightness")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicContrast")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicContrast")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicBlur")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicBlur")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicSharp")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicSharp")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicOpacity")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicOpacity")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicFeather")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicFeather")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

        l_SrcDynamicsProp = DynmicPropsClc.Item("DynamicDensity")
        l_DesDynamicsProp = DesDynamicPropertiesSet.DynamicProperties.Item("DynamicDensity")
        l_SrcDynamicsProp.CloneTo(l_DesDynamicsProp)

    End Sub


    ''' <summary>
    ''' Output is the header from CreatePPPInfoStrHeader followed, for each field, by its name, the
    ''' value separator, the value and the item separator. A set with dynamics on therefore
    ''' continues with "DynamicsEnabled&lt;DySt~VS&gt;True&lt;DySt~IS&gt;", because CStr turns a
    ''' Boolean into True or False.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim l_ReturnStr As String
        ' These markers differ from the entries' own "<DyP~" markers, so an entry string embedded
        ' as a value contains none of the set's separators.
        Dim DiV_Str As String = "<DySt~VS>"
        Dim DiV_Var As String = "<DySt~IS>"
        ' The set writes version 1.0, and its own loader never reads a version back.
        l_ReturnStr = CreatePPPInfoStrHeader("ClsPaintBrushDynamicPropertiesSetStringData", 1.0, DiV_Var, DiV_Str)
        l_ReturnStr = l_ReturnStr & "DynamicsEnabled" & DiV_Str & CStr(DynamicsEnabled) & DiV_Var
        l_ReturnStr = l_ReturnStr & "ProperyCyclingContinuesMode" & DiV_Str & CStr(ProperyCyclingContinuesMode) & DiV_Var
        '======================================================
        l_ReturnStr = l_ReturnStr & "DynamicWidthAndHeight" & DiV_Str & CType(DynmicPropsClc.Item("DynamicWidthAndHeight"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        ' Like the size line above, each entry's complete string, header included, becomes a
        ' single value under its key. The loader fetches values by key, not by position, so it
        ' does not depend on this order.
        l_ReturnStr = l_ReturnStr & "DynamicWidth" & DiV_Str & CType(DynmicPropsClc.Item("DynamicWidth"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicHeight" & DiV_Str & CType(DynmicPropsClc.Item("DynamicHeight"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicAngle" & DiV_Str & CType(DynmicPropsClc.Item("DynamicAngle"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicHue" & DiV_Str & CType(DynmicPropsClc.Item("DynamicHue"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicLum" & DiV_Str & CType(DynmicPropsClc.Item("DynamicLum"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicSat" & DiV_Str & CType(DynmicPropsClc.Item("DynamicSat"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicBrightness" & DiV_Str & CType(DynmicPropsClc.Item("DynamicBrightness"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicContrast" & DiV_Str & CType(DynmicPropsClc.Item("DynamicContrast"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicBlur" & DiV_Str & CType(DynmicPropsClc.Item("DynamicBlur"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicSharp" & DiV_Str & CType(DynmicPropsClc.Item("DynamicSharp"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicOpacity" & DiV_Str & CType(DynmicPropsClc.Item("DynamicOpacity"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicFeather" & DiV_Str & CType(DynmicPropsClc.Item("DynamicFeather"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "DynamicDensity" & DiV_Str & CType(DynmicPropsClc.Item("DynamicDensity"), ClsPaintBrushDynamicProperty).GetClassDataToString & DiV_Var
        GetClassDataToString = l_ReturnStr
    End Function

    ''' <summary>
    ''' Parses the text into a keyed collection of fields, assigns the two flags and hands each
    ''' nested string to the matching existing entry. Any error other than -1002002 resumes at the
    ''' next statement, so a missing key or an unconvertible value leaves that field or entry as it
    ''' was and the method still returns True. Only a failed parse or error -1002002 yields False.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim l_PropDic As Collection
        On Error GoTo UnSucssesulLoad
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, l_PropDic) = False Then Exit Function

        ' FieldValue is resolved late-bound on the Object that Item returns, and the result is
        ' converted implicitly to Boolean on assignment.
        DynamicsEnabled = l_PropDic.Item("DynamicsEnabled").FieldValue
        ProperyCyclingContinuesMode = l_PropDic.Item("ProperyCyclingContinuesMode").FieldValue
        '======================================================
        CType(DynmicPropsClc.Item("DynamicWidthAndHeight"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicWidthAndHeight").FieldValue)
        ' Each entry loads into the object that already exists, so it keeps the property type it
        ' was constructed with. The Boolean each nested load returns is not inspected, so one
        ' entry failing does not turn the set's result to False.
        CType(DynmicPropsClc.Item("DynamicWidth"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicWidth").FieldValue)
        CType(DynmicPropsClc.Item("DynamicHeight"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicHeight").FieldValue)
        CType(DynmicPropsClc.Item("DynamicAngle"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicAngle").FieldValue)
        CType(DynmicPropsClc.Item("DynamicHue"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicHue").FieldValue)
        CType(DynmicPropsClc.Item("DynamicLum"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicLum").FieldValue)
        CType(DynmicPropsClc.Item("DynamicSat"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicSat").FieldValue)
        CType(DynmicPropsClc.Item("DynamicBrightness"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicBrightness").FieldValue)
        CType(DynmicPropsClc.Item("DynamicContrast"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicContrast").FieldValue)
        CType(DynmicPropsClc.Item("DynamicBlur"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicBlur").FieldValue)
        CType(DynmicPropsClc.Item("DynamicSharp"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicSharp").FieldValue)
        CType(DynmicPropsClc.Item("DynamicOpacity"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicOpacity").FieldValue)
        CType(DynmicPropsClc.Item("DynamicFeather"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicFeather").FieldValue)
        CType(DynmicPropsClc.Item("DynamicDensity"), ClsPaintBrushDynamicProperty).SetClassDataFromString(l_PropDic.Item("DynamicDensity").FieldValue)
        SetClassDataFromString = True
        Exit Function
UnSucssesulLoad:
        Select Case Err.Number
            Case -1002002 'Creating the class failed
                SetClassDataFromString = False
                Exit Function
            Case Else
                ' Continuing past a failed statement means every later field and entry still gets
                ' its chance to load.
                Resume Next
        End Select
    End Function

End Class

''' <summary>
''' Represents one entry of the set. Its property type is fixed at construction and readable only
''' through PropertyType, while its tuning values are public fields. CloneTo, GetClassDataToString
''' and SetClassDataFromString all handle those fields in the same order.
''' </summary>
Public Class ClsPaintBrushDynamicProperty

    ''' <summary>
    ''' The numeric values are not contiguous and are handed to the curve constructor as given.
    ''' Nothing in this class depends on their order.
    ''' </summary>
    Public Enum DynamicPropertyType As Integer
        DynamicWidthAndHeight = 70
        DynamicWidth = 51
        DynamicHeight = 52
        DynamicAngle = 53
        DynamicOpacity = 60
        DynamicDensity = 61
        DynamicFeather = 62
        DynamicHue = 30
        DynamicSat = 31
        DynamicLum = 32
        DynamicBrightness = 0
        DynamicContrast = 1
        DynamicBlur = 5
        DynamicSharp = 6
        DynamicIntervals = 100
    End Enum
    Public Enum DynamicCyclingMode As Integer
        None = 0
        Periodic = 1
        PingPong = 2
    End Enum

    Public Enum ApplyPropertyMode As Integer
        ApplyBothImageAndMask = 0
        ApplyImageOnly = 1
        ApplyMaskOnly = 2
    End Enum
    Public PropertyEnabled As Boolean = False
    Public ProperyCyclingMode As DynamicCyclingMode = DynamicCyclingMode.None
    Public PropertyRandomCahnge As Double = 0
    Public DistanceCycle As Integer = 500
    ''' <summary>
    ''' The constructor creates the curve for every instance, and CloneTo and both string methods
    ''' use it without a Nothing check. A caller that sets this field to Nothing makes those methods
    ''' fail.
    ''' </summary>
    Public pCurve As ClsPPPCustomCurve
    Public StrokeChangePre As Double = 0
    Public StrokeRandomChangePre As Double = 0
    Public Enable_ApplyDynamicMode As Boolean = False
    Public ApplyDynamicMode As ApplyPropertyMode = ApplyPropertyMode.ApplyBothImageAndMask
    ''' <summary>
    ''' Only the constructor writes this, and CloneTo does not copy it. Cloning into an existing
    ''' entry therefore keeps the destination's own type, while a destination created by CloneTo
    ''' gets the source's type.
    ''' </summary>
    Private pPropertyType As DynamicPropertyType

    Public Sub New(ByVal l_PropertyType As DynamicPropertyType)
        pPropertyType = l_PropertyType
        ' The property type is passed on to the curve, and the title, preset, channel and
        ' remaining arguments are the same for every entry.
        pCurve = New ClsPPPCustomCurve("Dynamic Change Curve", PPPCommonCurveTypes.BrushDynamicDefualt, PPPCustomCurveChannel.Distance, l_PropertyType, 0.5, True)
    End Sub

    ''' <summary>
    ''' Returns the label for the type, with units in parentheses where the label has them. Any
    ''' value with no case here, which an Integer-based enum can hold, falls to "Misc".
    ''' </summary>
    Public ReadOnly Property DynamicProperyName() As String
        Get
            Select Case pPropertyType
                Case DynamicPropertyType.DynamicWidthAndHeight
                    DynamicProperyName = "Size (%)"
                Case DynamicPropertyType.DynamicWidth
                    DynamicProperyName = "Width Only (%)"
                Case DynamicPropertyType.DynamicHeight
                    DynamicProperyName = "Height Only (%)"
                Case DynamicPropertyType.DynamicAngle
                    DynamicProperyName = "Angle (°)"
                Case DynamicPropertyType.DynamicOpacity
                    DynamicProperyName = "Opacity (%)"
                Case DynamicPropertyType.DynamicDensity
                    DynamicProperyName = "Density (%)"
                Case DynamicPropertyType.DynamicFeather
                    DynamicProperyName = "Feather"
                Case DynamicPropertyType.DynamicHue
                    DynamicProperyName = "Hue"
                Case DynamicPropertyType.DynamicSat
                    DynamicProperyName = "Saturation"
                Case DynamicPropertyType.DynamicLum
                    DynamicProperyName = "Luminance"
                Case DynamicPropertyType.DynamicBrightness
                    DynamicProperyName = "Brightness"
                Case DynamicPropertyType.DynamicContrast
                    DynamicProperyName = "Contrast"
                Case DynamicPropertyType.DynamicBlur
                    DynamicProperyName = "Blur"
                Case DynamicPropertyType.DynamicSharp
                    DynamicProperyName = "Sharp"
                Case DynamicPropertyType.DynamicIntervals
                    DynamicProperyName = "Intervals"
                Case Else
                    DynamicProperyName = "Misc"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' ByRef lets a Nothing destination become a new instance of the source's type. Otherwise the
    ''' fields are copied over the existing object, and the curve is copied through the curve's own
    ''' CloneTo into the destination's curve.
    ''' </summary>
    Public Sub CloneTo(ByRef l_DesDynamicProperty As ClsPaintBrushDynamicProperty)
        If l_DesDynamicProperty Is Nothing Then
            l_DesDynamicProperty = New ClsPaintBrushDynamicProperty(pPropertyType)
        End If
        l_DesDynamicProperty.PropertyEnabled = PropertyEnabled
        l_DesDynamicProperty.ProperyCyclingMode = ProperyCyclingMode
        l_DesDynamicProperty.PropertyRandomCahnge = PropertyRandomCahnge
        l_DesDynamicProperty.DistanceCycle = DistanceCycle
        pCurve.CloneTo(l_DesDynamicProperty.pCurve)
        l_DesDynamicProperty.Enable_ApplyDynamicMode = Enable_ApplyDynamicMode
        l_DesDynamicProperty.ApplyDynamicMode = ApplyDynamicMode
        l_DesDynamicProperty.StrokeChangePre = StrokeChangePre
        l_DesDynamicProperty.StrokeRandomChangePre = StrokeRandomChangePre
    End Sub

    ''' <summary>
    ''' Writes version 1.01, the number the loader compares against to decide whether
    ''' StrokeChangePre and StrokeRandomChangePre are present.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim l_ReturnStr As String
        Dim DiV_Str As String = "<DyP~VS>"
        Dim DiV_Var As String = "<DyP~IS>"
        l_ReturnStr = CreatePPPInfoStrHeader("ClsPaintBrushDynamicPropertyStringData", 1.01, DiV_Var, DiV_Str)
        l_ReturnStr = l_ReturnStr & "PropertyEnabled" & DiV_Str & CStr(PropertyEnabled) & DiV_Var
        ' Enum fields are saved as their Integer values, so PingPong becomes "2" and ApplyMaskOnly
        ' also becomes "2", each under its own field name.
        l_ReturnStr = l_ReturnStr & "ProperyCyclingMode" & DiV_Str & CStr(CInt(ProperyCyclingMode)) & DiV_Var
        l_ReturnStr = l_ReturnStr & "PropertyRandomCahnge" & DiV_Str & CStr(PropertyRandomCahnge) & DiV_Var
        l_ReturnStr = l_ReturnStr & "DistanceCycle" & DiV_Str & CStr(DistanceCycle) & DiV_Var
        ' The curve's whole string is nested as one value, so its markers must not collide with
        ' "<DyP~VS>" or "<DyP~IS>".
        l_ReturnStr = l_ReturnStr & "pCurve" & DiV_Str & pCurve.GetClassDataToString & DiV_Var
        l_ReturnStr = l_ReturnStr & "Enable_ApplyDynamicMode" & DiV_Str & CStr(Enable_ApplyDynamicMode) & DiV_Var
        l_ReturnStr = l_ReturnStr & "ApplyDynamicMode" & DiV_Str & CStr(CInt(ApplyDynamicMode)) & DiV_Var
        l_ReturnStr = l_ReturnStr & "StrokeChangePre" & DiV_Str & CStr(StrokeChangePre) & DiV_Var
        l_ReturnStr = l_ReturnStr & "StrokeRandomChangePre" & DiV_Str & CStr(StrokeRandomChangePre) & DiV_Var
        GetClassDataToString = l_ReturnStr
    End Function

    ''' <summary>
    ''' Reads the fields back in the order they are written, using the same error handling as the
    ''' set. A missing or unconvertible field is skipped, and the method still returns True after a
    ''' successful parse.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim l_PropDic As Collection
        Dim l_InfoStringVersion As Double
        On Error GoTo UnSucssesulLoad
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, l_PropDic) = False Then Exit Function

        ' If the parsed fields lack "InfoStringVersion", the error is resumed and
        ' l_InfoStringVersion stays 0, so the branch below resets both stroke values.
        l_InfoStringVersion = l_PropDic.Item("InfoStringVersion").FieldValue

        PropertyEnabled = l_PropDic.Item("PropertyEnabled").FieldValue
        ProperyCyclingMode = l_PropDic.Item("ProperyCyclingMode").FieldValue
        PropertyRandomCahnge = l_PropDic.Item("PropertyRandomCahnge").FieldValue
        DistanceCycle = l_PropDic.Item("DistanceCycle").FieldValue
        ' The curve loads into the existing curve object, and the Boolean that load returns is not
        ' checked.
        pCurve.SetClassDataFromString(l_PropDic.Item("pCurve").FieldValue)
        Enable_ApplyDynamicMode = l_PropDic.Item("Enable_ApplyDynamicMode").FieldValue
        ' The late-bound value is converted implicitly to the enum, so "1" loads as
        ' ApplyImageOnly.
        ApplyDynamicMode = l_PropDic.Item("ApplyDynamicMode").FieldValue
        ' Data saved with version 1.0 has no stroke fields, so both values are set to 0 rather
        ' than left at earlier values. Data saved with 1.01 or later reads both.
        If l_InfoStringVersion >= 1.01 Then
            StrokeChangePre = l_PropDic.Item("StrokeChangePre").FieldValue
            StrokeRandomChangePre = l_PropDic.Item("StrokeRandomChangePre").FieldValue
        Else
            StrokeChangePre = 0
            StrokeRandomChangePre = 0
        End If
        SetClassDataFromString = True
        Exit Function
UnSucssesulLoad:
        Select Case Err.Number
            Case -1002002 'Creating the class failed
                SetClassDataFromString = False
                Exit Function
            Case Else
                Resume Next
        End Select
    End Function

    ''' <summary>
    ''' This is the only way to read the type, since pPropertyType is private and has no setter.
    ''' </summary>
    Public ReadOnly Property PropertyType() As DynamicPropertyType
        Get
            PropertyType = pPropertyType
        End Get
    End Property
End Class

''' <summary>
''' Text and value are fixed at construction. ToString returns the text, which a list control shows
''' for an object item, while Value returns the stored object itself.
''' </summary>
Public Class ClsPPPComboItem 'Used inside PPP Alike Combos
    Private l_ItemText As String
    Private l_ItemValue As Object
    Public Sub New(ByVal ItemText As String, ByVal ItemValue As Object)
        l_ItemText = ItemText
        l_ItemValue = ItemValue
    End Sub
    Public Overrides Function ToString() As String
        ToString = l_ItemText
    End Function
    Public ReadOnly Property Value() As Object
        Get
            Value = l_ItemValue
        End Get
    End Property
End Class
