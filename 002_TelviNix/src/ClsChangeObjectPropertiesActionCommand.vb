' Describes one property change on a drawing object, layer or selection as a command object. A
' caller picks a SetActionCommand overload, which records the kind of change in
' PropertyChangeType. Size, location and angle changes fill the typed transform fields plus
' PropertyChangeMode; layer, line, shape and text changes use the two untyped parameter slots;
' style changes also put the style object into the inherited CommandResources. CloneTo,
' GetClassDataToString and SetClassDataFromString each handle every field of the class, so a new
' field must be added to all three. Option Strict Off lets CloneTo set members through an Object
' reference and lets the parser assign field text to typed members.
Option Strict Off
Option Explicit On

Public Class ClsChangeObjectPropertiesActionCommand
    Inherits ClsActionCommand


    ''' <summary>
    ''' Values fall in numbered bands: transforms 1 to 3, grouping 10 and 11, selected area 51 to
    ''' 53, style and mask 60 to 68, layer settings from 100, then line, shape, rich text and path
    ''' text at 2000, 3000, 4000 and 5000. The parameter overloads of SetActionCommand test against
    ''' LayerName (100), so the number given to a new value decides which overloads accept it.
    ''' </summary>
    Public Enum ObjectPropertyType
        ObjectSize = 1
        ObjectLocation = 2
        ObjectAngle = 3
        GroupObject = 10 'ActionGroup - Not A Change Layer
        UnGroupObject = 11 'ActionGroup - Not A Change Layer
        ObjectClipings = 20 'Not A Change Layer
        'Selected Area Transformations
        'Selected Area is an Internal Layer propertie Used only on Selected Area Objects
        SelectedAreaSize = 51
        SelectedAreaLocation = 52
        SelectedAreaAngle = 53
        '--------------------------------------------------------------
        SetObjectStyle = 60 ' Not A Change Layer
        SetObjectAlphaMaskStyle = 65
        SetObjectAlphaMaskStyleFromSelection = 66 ' made from actual selection
        SetObjectInvertAlphaMaskStyle = 67
        SetObjectRemoveAlphaMaskStyle = 68
        LayerName = 100
        LayerOpacity = 101
        LayerOpacityByDelta = 102
        LayerVisiblility = 103
        LayerMaskLockMode = 104
        LayerAlphaMaskEnable = 105
        LayerBlendMode = 106
        LayerDensity = 110
        LayerFeather = 120
        LayerFeatherModeSmooth = 121
        LayerFeatherModeSharp = 122
        ObjectAntiAliasOFF = 130
        ObjectAntiAliasON = 131
        ObjectLinkToStylePicker = 140
        SetLayerEffectsRenderTiming_RenderBeforeClip = 250
        SetLayerEffectsRenderTiming_RenderAfterClip = 251
        SetAlphaMaskRenderTiming_RenderBeforeEffects = 252
        SetAlphaMaskRenderTiming_RenderAfterEffects = 253
        LineThickness = 2000
        LineStartCap = 2001
        LineEndCap = 2002
        LineDashStyle = 2003
        LineDashCap = 2004
        LineBOTHDashStyleAndCap = 2005
        LineJoinMode = 2006
        LineCurveRemoveControlPoint = 2100
        LineCurveAddControlPoint = 2101
        LineCurveSetCustomeControlPointsCount = 2110
        LineCurveTensValue = 2120
        LineClosedCurveDrawStyle = 2130
        LineAntiAliasoff = 2150
        LineAntiAliasON = 2151
        ShapePathAndLib = 3000
        ShapeDrawStyle = 3001
        ShapeOutlineThickness = 3010
        ShapeOutlineJoinCornersMode = 3011
        ShapeBOTHDashStyleAndCap = 3012
        ShapeAntiAliasOFF = 3150
        ShapeAntiAliasON = 3151
        RTFChangeText = 4000
        RTFTextAlignLeft = 4010
        RTFTextAlignCenter = 4011
        RTFTextAlignRight = 4012
        RTFTextBold = 4020
        RTFTextItalic = 4021
        RTFTextUnderLine = 4022
        RTFTextStrikeout = 4023
        RTFTextAliasOFF = 4150
        RTFTextAliasON = 4151
        PathTextChange = 5000
        PathTextShapeChanged = 5010
        PathTextBold = 5020
        PathTextItalic = 5021
        PathTextUnderLine = 5022
        PathTextStrikeout = 5023
        PathFontFamilyName = 5030
        PathFontSize = 5031
        PathInsetPre = 5040
        PathTensPre = 5041
        PathTextAntiAliasOFF = 5150
        PathTextAntiAliasON = 5151
    End Enum
    Public Enum ObjectChangeMode
        RelativeChange = 0
        AbsoluteChange = 1
        ' PharseActionCommand applies the recorded delta of a move, size, angle or selected-area
        ' change in its ChangeByAbsoluteValue branches, and its ChangeByDeltaValue ones are empty.
        ChangeByAbsoluteValue = RelativeChange
        ChangeByDeltaValue = AbsoluteChange
    End Enum
    ''' <summary>
    ''' Uses the same numbers as the two grouping values of ObjectPropertyType, so the group
    ''' overload can store its argument straight into PropertyChangeType.
    ''' </summary>
    Public Enum ObjectGroupAction
        GroupObject = ObjectPropertyType.GroupObject
        UnGroupObject = ObjectPropertyType.UnGroupObject
    End Enum


    ''' <summary>
    ''' Which of the fields below carry meaningful values depends on this and on the overload that
    ''' set it.
    ''' </summary>
    Public PropertyChangeType As ObjectPropertyType
    ''' <summary>
    ''' Only the size, location and angle overloads set this; the others leave it unchanged, which
    ''' on a new instance is RelativeChange (0).
    ''' </summary>
    Public PropertyChangeMode As ObjectChangeMode

    'Transformation related parameters
    Public NewSizeOrDelta As Point
    Public NewSizeKeepAspectRatio As Boolean
    Public NewSizeTransformAction As ObjectResizeAndMoveModeEnum
    Public NewSize_SrcObj_NegativeWi As Boolean
    Public NewSize_SrcObj_NegativeHe As Boolean

    Public NewLocationOrDelta As PointF
    Public NewAngleOrDelta As Double



    ''' <summary>
    ''' Untyped slot whose meaning depends on PropertyChangeType: a layer or line setting, the style
    ''' hook mode, the mask render timing or the first extra number from the size overload.
    ''' </summary>
    Public PropertyChangeParms As Object
    ''' <summary>
    ''' Second untyped slot, filled by the two-value overload, the style overload's linked-to-picker
    ''' flag and the size overload's second extra number.
    ''' </summary>
    Public PropertyChangeParms2 As Object

    ''' <summary>
    ''' Accepts types numbered 100 and above plus the three alpha-mask types 66 to 68; anything
    ''' else, such as ObjectSize (1) or SetObjectAlphaMaskStyle (65), raises error -1007001 before
    ''' any field is written. Example: LayerOpacity (101) with 50 stores 101 and 50.
    ''' </summary>
    Public Sub SetActionCommand(ByVal LayerRequestedChange As ObjectPropertyType, ByVal FuncParms As Object)
        If LayerRequestedChange >= ObjectPropertyType.LayerName Or
           LayerRequestedChange = ObjectPropertyType.SetObjectAlphaMaskStyleFromSelection Or
           LayerRequestedChange = ObjectPropertyType.SetObjectInvertAlphaMaskStyle Or
           LayerRequestedChange = ObjectPropertyType.SetObjectRemoveAlphaMaskStyle Then
            PropertyChangeType = LayerRequestedChange
            PropertyChangeParms = FuncParms
            Exit Sub
        End If
        Err.Raise(-1007001, , "Function does not supports the passed value/s")
    End Sub
    ''' <summary>
    ''' A type below 100 raises -1007001 before any assignment, so a rejected call leaves the
    ''' command as it was.
    ''' </summary>
    Public Sub SetActionCommand(ByVal LayerRequestedChange As ObjectPropertyType, ByVal FuncParms1 As Object, ByVal FuncParms2 As Object)
        If LayerRequestedChange < ObjectPropertyType.LayerName Then
            Err.Raise(-1007001, , "Function does not supports the passed value/s")
        End If
        PropertyChangeType = LayerRequestedChange

        PropertyChangeParms = FuncParms1
        PropertyChangeParms2 = FuncParms2
    End Sub

    ''' <summary>
    ''' Chosen over the location and angle overloads by its Point argument. It overwrites both
    ''' parameter slots with the two Double extras, 0 when omitted, so earlier parameter values are
    ''' lost; pass SelectedAreaSize as the type to size the selected area instead.
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeLocationMode As ObjectChangeMode, ByVal l_NewSizeOrDelta As Point, ByVal l_NewSizeKeepAspectRatio As Boolean, ByVal l_NewSizeTransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal l_NewSize_SrcObj_NegativeWi As Boolean = False, Optional ByVal l_NewSize_SrcObj_NegativeHe As Boolean = False, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectSize, Optional ByVal l_PropertyChangeExtraParams As Double = 0, Optional ByVal l_PropertyChangeExtraParams2 As Double = 0)
        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeLocationMode

        NewSizeOrDelta = l_NewSizeOrDelta
        NewSizeKeepAspectRatio = l_NewSizeKeepAspectRatio
        NewSizeTransformAction = l_NewSizeTransformAction
        NewSize_SrcObj_NegativeWi = l_NewSize_SrcObj_NegativeWi
        NewSize_SrcObj_NegativeHe = l_NewSize_SrcObj_NegativeHe

        PropertyChangeParms = l_PropertyChangeExtraParams
        PropertyChangeParms2 = l_PropertyChangeExtraParams2
    End Sub
 
    ''' <summary>
    ''' Chosen by a PointF argument; it sets only type, mode and location, leaving size, angle and
    ''' parameter fields as they were.
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeLocationMode As ObjectChangeMode, ByVal l_NewLocationOrDelta As PointF, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectLocation)
        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeLocationMode
        NewLocationOrDelta = l_NewLocationOrDelta
    End Sub
    ''' <summary>
    ''' Chosen by a Double argument; like the move overload it leaves every other field untouched.
    ''' </summary>
    Public Sub SetActionCommand(ByVal ChangeAngleMode As ObjectChangeMode, ByVal l_NewAngleOrDelta As Double, Optional ByVal l_PropertyChangeType As ObjectPropertyType = ObjectPropertyType.ObjectAngle)
        PropertyChangeType = l_PropertyChangeType
        PropertyChangeMode = ChangeAngleMode
        NewAngleOrDelta = l_NewAngleOrDelta

    End Sub

    ''' <summary>
    ''' The group enum converts implicitly to ObjectPropertyType under Option Strict Off, and the
    ''' shared values 10 and 11 keep the meaning intact.
    ''' </summary>
    Public Sub SetActionCommand(ByVal GroupAction As ObjectGroupAction)
        PropertyChangeType = GroupAction
    End Sub


    ''' <summary>
    ''' A Nothing style adds no resource, so p_ReleatedActionStyle then returns whatever the
    ''' resources hold under that key, or Nothing if the lookup fails.
    ''' </summary>
    Public Sub SetActionCommand(ByRef l_NewStyle As Cls2010Styles, ByVal SetNewStyleAs As CtlStylePicker.HookStyleMode, ByVal SetStyleOnlyIfObjectIsLinkedToPicker As Boolean)
        PropertyChangeType = ObjectPropertyType.SetObjectStyle
        PropertyChangeParms = SetNewStyleAs
        PropertyChangeParms2 = SetStyleOnlyIfObjectIsLinkedToPicker
        If Not l_NewStyle Is Nothing Then
            CommandResources.AddResource("ReleatedActionStyle", l_NewStyle)
        End If
    End Sub

    ''' <summary>
    ''' The render timing goes into PropertyChangeParms and the style into the same
    ''' ReleatedActionStyle resource; PropertyChangeParms2 is left as it was.
    ''' </summary>
    Public Sub SetActionCommand(ByRef l_NewStyle As Cls2010Styles, ByVal MaskRenderTiming As ObjectItemRenderTiming)
        PropertyChangeType = ObjectPropertyType.SetObjectAlphaMaskStyle
        PropertyChangeParms = MaskRenderTiming
        If Not l_NewStyle Is Nothing Then
            CommandResources.AddResource("ReleatedActionStyle", l_NewStyle)
        End If
    End Sub
    ''' <summary>
    ''' Builds a fresh instance, copies the base fields, passes the resources to the new instance's
    ''' own CommandResources, then copies this class's fields by late binding on the Object
    ''' reference. Parameter slots are copied by assignment, so a reference-type value in them is
    ''' shared by both commands.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).ActionCommandCode = ActionCommandCode
        If Not CommandResources Is Nothing Then
            CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsChangeObjectPropertiesActionCommand).CommandResources)
        End If
        l_ActionCommand.NewSizeOrDelta = NewSizeOrDelta
        l_ActionCommand.NewSizeKeepAspectRatio = NewSizeKeepAspectRatio
        l_ActionCommand.NewSizeTransformAction = NewSizeTransformAction
        l_ActionCommand.NewSize_SrcObj_NegativeWi = NewSize_SrcObj_NegativeWi
        l_ActionCommand.NewSize_SrcObj_NegativeHe = NewSize_SrcObj_NegativeHe

        l_ActionCommand.NewSizeOrDelta = NewSizeOrDelta
        l_ActionCommand.NewLocationOrDelta = NewLocationOrDelta
        l_ActionCommand.NewAngleOrDelta = NewAngleOrDelta
        l_ActionCommand.PropertyChangeType = PropertyChangeType
        l_ActionCommand.PropertyChangeMode = PropertyChangeMode
        l_ActionCommand.PropertyChangeParms = PropertyChangeParms
        l_ActionCommand.PropertyChangeParms2 = PropertyChangeParms2
    End Sub

    ''' <summary>
    ''' Writes a version-1 header, then each member as name, value splitter, value and field
    ''' splitter, with the resource collection's own string as one field value. Numbers, Booleans
    ''' and enums enter by string concatenation, so an enum is written as its number, e.g.
    ''' LayerOpacity as 101.
    ''' </summary>
    Public Function GetClassDataToString() As String

        Dim ClsDataStr As String = ""
        Dim vbPPP_FieldSplitter As String = ClsActionInfoStringItemSplitter
        Dim vbPPP_ValueSplitter As String = ClsActionInfoStringValueSplitter

        'Class Specific----------------------------------------------------------------------------------
        ClsDataStr = CreatePPPInfoStrHeader("ActionCommandStringData", 1, vbPPP_FieldSplitter, vbPPP_ValueSplitter)
        ClsDataStr = ClsDataStr & "ActionName" & vbPPP_ValueSplitter & ActionName & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "ActionDescription" & vbPPP_ValueSplitter & ActionDescription & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "ActionCommandCode" & vbPPP_ValueSplitter & ActionCommandCode & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "CommandResources" & vbPPP_ValueSplitter & CommandResources.GetClassDataToString & vbPPP_FieldSplitter
        'Class Specific----------------------------------------------------------------------------------


        ClsDataStr = ClsDataStr & "NewSizeOrDelta.X" & vbPPP_ValueSplitter & NewSizeOrDelta.X & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSizeOrDelta.Y" & vbPPP_ValueSplitter & NewSizeOrDelta.Y & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSizeKeepAspectRatio" & vbPPP_ValueSplitter & NewSizeKeepAspectRatio & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSizeTransformAction" & vbPPP_ValueSplitter & NewSizeTransformAction & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSize_SrcObj_NegativeWi" & vbPPP_ValueSplitter & NewSize_SrcObj_NegativeWi & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSize_SrcObj_NegativeHe" & vbPPP_ValueSplitter & NewSize_SrcObj_NegativeHe & vbPPP_FieldSplitter

        ClsDataStr = ClsDataStr & "NewSizeOrDelta.X" & vbPPP_ValueSplitter & NewSizeOrDelta.X & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewSizeOrDelta.Y" & vbPPP_ValueSplitter & NewSizeOrDelta.Y & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewLocationOrDelta.X" & vbPPP_ValueSplitter & NewLocationOrDelta.X & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "NewLocationOrDelta.Y" & vbPPP_ValueSplitter & NewLocationOrDelta.Y & vbPPP_FieldSplitter

        ClsDataStr = ClsDataStr & "NewAngleOrDelta" & vbPPP_ValueSplitter & NewAngleOrDelta & vbPPP_FieldSplitter

        ClsDataStr = ClsDataStr & "PropertyChangeType" & vbPPP_ValueSplitter & PropertyChangeType & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "PropertyChangeMode" & vbPPP_ValueSplitter & PropertyChangeMode & vbPPP_FieldSplitter

        ClsDataStr = ClsDataStr & "PropertyChangeParms" & vbPPP_ValueSplitter & PropertyChangeParms & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "PropertyChangeParms2" & vbPPP_ValueSplitter & PropertyChangeParms2 & vbPPP_FieldSplitter

        GetClassDataToString = ClsDataStr

    End Function

    ''' <summary>
    ''' Parses the string into a keyed collection, then reads each member by name, converting the
    ''' text implicitly to the member's type. The handler returns False only for error -1002002; any
    ''' other error, such as a missing key or text that will not convert, resumes at the next
    ''' statement, so that member keeps its old value and the function can still return True.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        Dim UpFields As Collection

        'Class Specific----------------------------------------------------------------------------------
        On Error GoTo ErrCantPharse
        SetClassDataFromString = False
        'If readed correct version, then excecute the pharse
        If PharsePPP_INFO_STRING(ClsStringData, UpFields) = False Then GoTo ErrCantPharse
        'Class Specific----------------------------------------------------------------------------------
        ActionName = UpFields.Item("ActionName").FieldValue
        ActionDescription = UpFields.Item("ActionDescription").FieldValue
        ActionCommandCode = UpFields.Item("ActionCommandCode").FieldValue
        ' An empty resources field leaves the current resources in place rather than clearing
        ' them.
        If UpFields.Item("CommandResources").FieldValue <> "" Then CommandResources.SetClassDataFromString(UpFields.Item("CommandResources").FieldValue)

        NewSizeOrDelta.X = UpFields.Item("NewSizeOrDelta.X").FieldValue
        NewSizeOrDelta.Y = UpFields.Item("NewSizeOrDelta.Y").FieldValue
        NewSizeKeepAspectRatio = UpFields.Item("NewSizeKeepAspectRatio").FieldValue
        NewSizeTransformAction = UpFields.Item("NewSizeTransformAction").FieldValue
        NewSize_SrcObj_NegativeWi = UpFields.Item("NewSize_SrcObj_NegativeWi").FieldValue
        NewSize_SrcObj_NegativeHe = UpFields.Item("NewSize_SrcObj_NegativeHe").FieldValue

        NewSizeOrDelta.X = UpFields.Item("NewSizeOrDelta.X").FieldValue
        NewSizeOrDelta.Y = UpFields.Item("NewSizeOrDelta.Y").FieldValue
        NewLocationOrDelta.X = UpFields.Item("NewLocationOrDelta.X").FieldValue
        NewLocationOrDelta.Y = UpFields.Item("NewLocationOrDelta.Y").FieldValue

        NewAngleOrDelta = UpFields.Item("NewAngleOrDelta").FieldValue

        PropertyChangeType = UpFields.Item("PropertyChangeType").FieldValue
        PropertyChangeMode = UpFields.Item("PropertyChangeMode").FieldValue

        PropertyChangeParms = UpFields.Item("PropertyChangeParms").FieldValue
        PropertyChangeParms2 = UpFields.Item("PropertyChangeParms2").FieldValue

        SetClassDataFromString = True
        Exit Function
ErrCantPharse:
        If Err.Number = -1002002 Then
            SetClassDataFromString = False
            Exit Function
        End If
        Resume Next
    End Function


    ''' <summary>
    ''' Returns the style stored by either style overload; an exception from the lookup is swallowed
    ''' and the property then returns Nothing.
    ''' </summary>
    Public ReadOnly Property p_ReleatedActionStyle() As Cls2010Styles
        Get
            Try
                p_ReleatedActionStyle = CommandResources.GetResource("ReleatedActionStyle")
            Catch ex As Exception

            End Try
        End Get
    End Property

    Sub New()
    End Sub
End Class
