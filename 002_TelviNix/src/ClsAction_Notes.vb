''' <summary>
''' Defines two action commands built on ClsActionCommand: one selects an object by index, the other
''' describes a raster operation with its output blend, opacity and numeric arguments. Both classes
''' follow the same cycle: SetActionCommand fills the fields, CloneTo builds a fresh instance
''' carrying the same values, and GetClassDataToString and SetClassDataFromString turn the data into
''' a keyed text record and back through CreatePPPInfoStrHeader and PharsePPP_INFO_STRING. The
''' raster command also keeps object-valued inputs in the inherited CommandResources under fixed
''' keys. That store is cloned and serialized alongside the plain fields and read back by the
''' properties at the end. The key strings written by GetClassDataToString must match the ones
''' SetClassDataFromString looks up, or the parser will not find those fields.
''' </summary>
Public Class ClsSelectObjectActionCommand
    Inherits ClsActionCommand
    Public ActionSelectMode As SelectObjectMode
    Public ObjIdx As Long
    Public HitPointXY As PointF
    Public MultiSelect As Boolean
    Public InMultiSelect_AllowCancelObjectSelect As Boolean
    Public AutoSelectGroup As Boolean

    Public Enum SelectObjectMode As Integer
        SelectObjectViaIndex = 0
        SelectObjectViaXY = 1
    End Enum

    ''' <summary>
    ''' Always switches the mode to index selection, so any earlier coordinate-based setting is
    ''' overridden. The name and description are fixed text, not taken from the arguments.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ObjIdx As Long, Optional ByVal l_MultiSelect As Boolean = False, Optional ByVal l_InMultiSelect_AllowCancelObjectSelect As Boolean = False, Optional ByVal l_AutoSelectGroup As Boolean = False)
        ActionName = "Select Object"
        ActionDescription = "Select Object By Index"
        ActionSelectMode = SelectObjectMode.SelectObjectViaIndex
        ObjIdx = l_ObjIdx
        MultiSelect = l_MultiSelect
        InMultiSelect_AllowCancelObjectSelect = l_InMultiSelect_AllowCancelObjectSelect
        AutoSelectGroup = l_AutoSelectGroup
    End Sub

    ''' <summary>
    ''' Because the parameter is ByRef, whatever the caller passed is discarded and its variable is
    ''' left pointing at a newly created copy.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectObjectActionCommand

        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionCommandCode = ActionCommandCode

        ' These assignments go through the Object-typed parameter, so the member names are
        ' resolved by late binding at run time rather than checked when compiling.
        l_ActionCommand.ObjIdx = ObjIdx
        l_ActionCommand.MultiSelect = MultiSelect
        l_ActionCommand.InMultiSelect_AllowCancelObjectSelect = InMultiSelect_AllowCancelObjectSelect
        l_ActionCommand.AutoSelectGroup = AutoSelectGroup
    End Sub


    ''' <summary>
    ''' Emits a header followed by one "key, value splitter, value, item splitter" entry per field,
    ''' ending with a trailing item splitter. For example, with ObjIdx 5 and MultiSelect True, the
    ''' record gains "ObjIdx", the value splitter, "5", the item splitter, then "MultiSelect", the
    ''' value splitter, "True", the item splitter.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim l_InfoStr As String = ""
        Dim l_ItmSpliter As String = ClsActionInfoStringItemSplitter
        Dim l_ValueSpliter As String = ClsActionInfoStringValueSplitter

        l_InfoStr = CreatePPPInfoStrHeader("ActionCommandStringData", 1, l_ItmSpliter, l_ValueSpliter)
        l_InfoStr = l_InfoStr & "ActionName" & l_ValueSpliter & ActionName & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ActionDescription" & l_ValueSpliter & ActionDescription & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ActionCommandCode" & l_ValueSpliter & ActionCommandCode & l_ItmSpliter

        l_InfoStr = l_InfoStr & "ObjIdx" & l_ValueSpliter & ObjIdx & l_ItmSpliter
        l_InfoStr = l_InfoStr & "MultiSelect" & l_ValueSpliter & MultiSelect & l_ItmSpliter
        l_InfoStr = l_InfoStr & "InMultiSelect_AllowCancelObjectSelect" & l_ValueSpliter & InMultiSelect_AllowCancelObjectSelect & l_ItmSpliter
        l_InfoStr = l_InfoStr & "AutoSelectGroup" & l_ValueSpliter & AutoSelectGroup & l_ItmSpliter

        GetClassDataToString = l_InfoStr
    End Function

    ''' <summary>
    ''' Returns False when the text cannot be parsed; otherwise each field is fetched by its key and
    ''' converted implicitly from FieldValue to the field's type.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        Dim l_Info As Collection
        ' Routes every run-time error to NoCmd, including a missing key or a value that cannot be
        ' converted.
        On Error GoTo NoCmd
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, l_Info) = False Then Exit Function

        ActionName = l_Info.Item("ActionName").FieldValue
        ActionDescription = l_Info.Item("ActionDescription").FieldValue
        ActionCommandCode = l_Info.Item("ActionCommandCode").FieldValue
        ObjIdx = l_Info.Item("ObjIdx").FieldValue
        MultiSelect = l_Info.Item("MultiSelect").FieldValue
        InMultiSelect_AllowCancelObjectSelect = l_Info.Item("InMultiSelect_AllowCancelObjectSelect").FieldValue
        AutoSelectGroup = l_Info.Item("AutoSelectGroup").FieldValue


        SetClassDataFromString = True
        Exit Function

' Only ERR_INVALIDPPPINPUTSTR stops with False, and fields assigned before the error keep their
' new values. Any other error resumes at the next line, so that field keeps its previous value and
' the function can still return True.
NoCmd:
        Select Case Err.Number
            Case ERR_INVALIDPPPINPUTSTR
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select
    End Function
End Class


''' <summary>
''' Its fields start at neutral defaults: RGB action, normal blend, full opacity 255 and zero for
''' every numeric argument. A command built without SetActionCommand still clones and serializes to
''' a complete record.
''' </summary>
Public Class ClsRasterActionCommand
    Inherits ClsActionCommand
    Public RasterAction As CtlPPPImager.RasterActionType = CtlPPPImager.RasterActionType.RGB
    Public OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal
    Public OutputOpacity As Integer = 255
    Public Param1 As Double = 0
    Public Param2 As Double = 0
    Public Param3 As Double = 0
    Public Param4 As Double = 0
    Public Param5 As Double = 0
    Public Param6 As Double = 0

    ''' <summary>
    ''' Defaults to the enum's zero member until SetActionCommand assigns it; SetActionCommand's own
    ''' default is RunActionOnObjectBitmap.
    ''' </summary>
    Public RunCommandMode As RasterActionMode

    Public ExtraModeParam1 As Double = 0
    Public ExtraModeParam2 As Double = 0
    Public ExtraModeParam3 As Double = 0

    Public ExtraHQParam As Double = 0

    ''' <summary>
    ''' Validation comes first, so a texture argument that is neither Cls2010PatternTexture nor
    ''' Cls2010Styles raises error -10000 before any field or resource is touched.
    ''' AdditionalAdvancedParams gets no type check.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_RatsreAction As CtlPPPImager.RasterActionType, Optional ByRef l_TextureOrMaskStyle As Object = Nothing, Optional ByVal l_OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal l_OutputOpacity As Integer = 255, Optional ByVal l_Param1 As Double = 0, Optional ByVal l_Param2 As Double = 0, Optional ByVal l_Param3 As Double = 0, Optional ByVal l_Param4 As Double = 0, Optional ByVal l_Param5 As Double = 0, Optional ByVal l_Param6 As Double = 0, Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, Optional ByRef AdditionalAdvancedParams As Object = Nothing, Optional ByVal l_ExtraModeParam1 As Double = 0, Optional ByVal l_ExtraModeParam2 As Double = 0, Optional ByVal l_ExtraModeParam3 As Double = 0, Optional ByVal l_ExtraHQParam As Double = 0)

        If Nothing IsNot l_TextureOrMaskStyle Then
            If Not (TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture Or TypeOf l_TextureOrMaskStyle Is Cls2010Styles) Then
                Err.Raise(-10000, "ClsRasterActionCommand.SetActionCommand Error: TypeOf l_TextureOrMaskStyle Is Invalid")
                Exit Sub
            End If
        End If
        ActionName = "Raster Action"
        ' The description is the enum member's name, so it follows whatever RasterAction value is
        ' passed.
        ActionDescription = l_RatsreAction.ToString

        RasterAction = l_RatsreAction
        ' Object inputs go into CommandResources under fixed keys that the properties below read
        ' back. When an argument is Nothing, no resource is added under that key.
        If l_TextureOrMaskStyle IsNot Nothing Then CommandResources.AddResource("RasterActionRelatedTextureOrMaskStyle", l_TextureOrMaskStyle)
        If AdditionalAdvancedParams IsNot Nothing Then CommandResources.AddResource("AdditionalAdvancedParams", AdditionalAdvancedParams)

        OutputBlendMode = l_OutputBlendMode
        OutputOpacity = l_OutputOpacity
        Param1 = l_Param1
        Param2 = l_Param2
        Param3 = l_Param3
        Param4 = l_Param4
        Param5 = l_Param5
        Param6 = l_Param6
        RunCommandMode = l_RunCommandMode

        ExtraModeParam1 = l_ExtraModeParam1
        ExtraModeParam2 = l_ExtraModeParam2
        ExtraModeParam3 = l_ExtraModeParam3

        ExtraHQParam = l_ExtraHQParam
    End Sub
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsRasterActionCommand

        CType(l_ActionCommand, ClsRasterActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsRasterActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsRasterActionCommand).ActionCommandCode = ActionCommandCode

        l_ActionCommand.RasterAction = RasterAction

        ' Copies the resource store into the new instance's own CommandResources, so the clone
        ' carries the texture or style and the advanced parameters too.
        If CommandResources IsNot Nothing Then CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsRasterActionCommand).CommandResources)

        l_ActionCommand.OutputBlendMode = OutputBlendMode
        l_ActionCommand.OutputOpacity = OutputOpacity

        l_ActionCommand.Param1 = Param1
        l_ActionCommand.Param2 = Param2
        l_ActionCommand.Param3 = Param3
        l_ActionCommand.Param4 = Param4
        l_ActionCommand.Param5 = Param5
        l_ActionCommand.Param6 = Param6

        l_ActionCommand.RunCommandMode = RunCommandMode

        l_ActionCommand.ExtraModeParam1 = ExtraModeParam1
        l_ActionCommand.ExtraModeParam2 = ExtraModeParam2
        l_ActionCommand.ExtraModeParam3 = ExtraModeParam3

        l_ActionCommand.ExtraHQParam = ExtraHQParam

    End Sub

    Public Function GetClassDataToString() As String
        Dim l_InfoStr As String = ""
        Dim l_ItmSpliter As String = ClsActionInfoStringItemSplitter
        Dim l_ValueSpliter As String = ClsActionInfoStringValueSplitter

        l_InfoStr = CreatePPPInfoStrHeader("ActionCommandStringData", 1, l_ItmSpliter, l_ValueSpliter)
        l_InfoStr = l_InfoStr & "ActionName" & l_ValueSpliter & ActionName & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ActionDescription" & l_ValueSpliter & ActionDescription & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ActionCommandCode" & l_ValueSpliter & ActionCommandCode & l_ItmSpliter

        ' The resource store's whole serialized text is embedded as the value of a single key, so
        ' it is read back as one field at the matching step of SetClassDataFromString.
        l_InfoStr = l_InfoStr & "CommandResources" & l_ValueSpliter & CommandResources.GetClassDataToString & l_ItmSpliter

        ' Concatenating an enum with & writes its underlying number, not its name; the number
        ' converts back to the enum when the record is read.
        l_InfoStr = l_InfoStr & "RasterAction" & l_ValueSpliter & RasterAction & l_ItmSpliter
        l_InfoStr = l_InfoStr & "OutputBlendMode" & l_ValueSpliter & OutputBlendMode & l_ItmSpliter
        l_InfoStr = l_InfoStr & "OutputOpacity" & l_ValueSpliter & OutputOpacity & l_ItmSpliter

        l_InfoStr = l_InfoStr & "Param1" & l_ValueSpliter & Param1 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "Param2" & l_ValueSpliter & Param2 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "Param3" & l_ValueSpliter & Param3 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "Param4" & l_ValueSpliter & Param4 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "Param5" & l_ValueSpliter & Param5 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "Param6" & l_ValueSpliter & Param6 & l_ItmSpliter

        l_InfoStr = l_InfoStr & "RunCommandMode" & l_ValueSpliter & RunCommandMode & l_ItmSpliter

        l_InfoStr = l_InfoStr & "ExtraModeParam1" & l_ValueSpliter & ExtraModeParam1 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ExtraModeParam2" & l_ValueSpliter & ExtraModeParam2 & l_ItmSpliter
        l_InfoStr = l_InfoStr & "ExtraModeParam3" & l_ValueSpliter & ExtraModeParam3 & l_ItmSpliter

        l_InfoStr = l_InfoStr & "ExtraHQParam" & l_ValueSpliter & ExtraHQParam & l_ItmSpliter

        GetClassDataToString = l_InfoStr
    End Function
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        Dim l_Info As Collection
        On Error GoTo NoCmd
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, l_Info) = False Then Exit Function

        ActionName = l_Info.Item("ActionName").FieldValue
        ActionDescription = l_Info.Item("ActionDescription").FieldValue
        ActionCommandCode = l_Info.Item("ActionCommandCode").FieldValue

        ' An empty resources value is skipped, so the existing resource store is left as it was
        ' instead of being reloaded.
        If l_Info.Item("CommandResources").FieldValue <> "" Then CommandResources.SetClassDataFromString(l_Info.Item("CommandResources").FieldValue)


        RasterAction = l_Info.Item("RasterAction").FieldValue
        OutputBlendMode = l_Info.Item("OutputBlendMode").FieldValue
        OutputOpacity = l_Info.Item("OutputOpacity").FieldValue

        Param1 = l_Info.Item("Param1").FieldValue
        Param2 = l_Info.Item("Param2").FieldValue
        Param3 = l_Info.Item("Param3").FieldValue
        Param4 = l_Info.Item("Param4").FieldValue
        Param5 = l_Info.Item("Param5").FieldValue
        Param6 = l_Info.Item("Param6").FieldValue

        RunCommandMode = l_Info.Item("RunCommandMode").FieldValue

        ExtraModeParam1 = l_Info.Item("ExtraModeParam1").FieldValue
        ExtraModeParam2 = l_Info.Item("ExtraModeParam2").FieldValue
        ExtraModeParam3 = l_Info.Item("ExtraModeParam3").FieldValue

        ExtraHQParam = l_Info.Item("ExtraHQParam").FieldValue

        SetClassDataFromString = True
        Exit Function

' Same policy as the selection command: an invalid input string gives False, and any other failed
' field is skipped with its old value kept.
NoCmd:
        Select Case Err.Number
            Case ERR_INVALIDPPPINPUTSTR
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select
    End Function
    ''' <summary>
    ''' Returns whatever object was stored under the texture key by SetActionCommand or by loading
    ''' from a string.
    ''' </summary>
    Public ReadOnly Property p_TextureOrMaskStyle As Object
        Get
            Return CommandResources.GetResource("RasterActionRelatedTextureOrMaskStyle")
        End Get
    End Property
    ''' <summary>
    ''' Reads the same "AdditionalAdvancedParams" resource as p_HelperVObj, but converts it to
    ''' Cls2010Styles. If the stored object is another type, the conversion throws, the exception is
    ''' swallowed, and the property returns Nothing.
    ''' </summary>
    Public ReadOnly Property p_BGStyle As Cls2010Styles
        Get
            Try

                p_BGStyle = CommandResources.GetResource("AdditionalAdvancedParams")
                Exit Property
            Catch ex As Exception

            End Try
        End Get
    End Property
    ''' <summary>
    ''' Shares the "AdditionalAdvancedParams" key with p_BGStyle. Only the property whose type
    ''' matches the stored object returns it; the other returns Nothing because the failed
    ''' conversion is caught.
    ''' </summary>
    Public ReadOnly Property p_HelperVObj As Cls2010VectorialObject
        Get
            Try

                p_HelperVObj = CommandResources.GetResource("AdditionalAdvancedParams")
                Exit Property
            Catch ex As Exception

            End Try
        End Get
    End Property
    ''' <summary>
    ''' Untyped access to the same resource, for callers that check its type themselves.
    ''' </summary>
    Public ReadOnly Property p_AdditionalAdvancedParams As Object
        Get
            Return CommandResources.GetResource("AdditionalAdvancedParams")
        End Get
    End Property
End Class
