' Holds the parameters of one canvas-level action (sizing mode, units, target size, alignment,
' offsets, DPI and resize options) on top of the inherited action command. SetActionCommand fills
' every field in one call and can park a border/background style in the inherited CommandResources
' under the key "l_BorderBGStyle", which GetBorderBGStyle reads back. CloneTo copies the fields
' and resources into a new instance. GetClassDataToString writes the fields as a name/value string
' with the resources nested as one item, and SetClassDataFromString reads it back by the same item
' names.
Imports IEKernelITF
Public Class ClsCanvasActionCommand
    Inherits TelviNix.ClsActionCommand
    
    ''' <summary>
    ''' SetActionCommand stores its l_ActionCommandCode argument here, not in the inherited
    ''' ActionCommandCode; both values are cloned and serialized separately.
    ''' </summary>
    Public CanvasAction As TelviNix.CanvasActionCommandMode
    Public SizeMode As TelviNix.MdlDeclare1.ImageSizingMode
    Public Units As EnumUnitsName
    Public DesWi As Double
    Public DesHe As Double
    Public OutAlign As TelviNix.MdlDeclare1.PPPContentAlignment
    ''' <summary>
    ''' OffX, OffY and NewDPI default to 0, matching the optional parameters of SetActionCommand, so
    ''' a command built without them keeps zeros.
    ''' </summary>
    Public OffX As Long = 0
    Public OffY As Long = 0
    Public NewDPI As Long = 0
    Public ExpandBGLayer As Boolean = False
    
    'Command Parameters for Resize:
    Public SrcWi As Double
    ''' <summary>
    ''' Together with SrcWi, this defaults to 0 when SetActionCommand is called without the resize
    ''' arguments.
    ''' </summary>
    Public SrcHe As Double
    
    ''' <summary>
    ''' The DesResize fields are resize options carried alongside the sizing fields; every one is
    ''' copied by CloneTo and written to and read from the data string.
    ''' </summary>
    Public DesResizeType As RenderPreviewImageMode
    Public DesResizeBitmapAlgorithm As Integer
    Public DesResizeVectorialRelateds As Boolean
    Public DesResizeTextFonts As Boolean
    Public DesResizeEffectsLevel As Boolean
    
    ''' <summary>
    ''' Overwrites every field on each call, so values from an earlier call are replaced by the
    ''' optional defaults unless passed again.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ActionName As String, ByVal l_ActionDescription As String,
                                ByVal l_ActionCommandCode As TelviNix.CanvasActionCommandMode, ByVal l_SizeMode As TelviNix.MdlDeclare1.ImageSizingMode, ByVal l_Units As EnumUnitsName, ByVal l_DesWi As Double, ByVal l_DesHe As Double,
                                Optional ByVal l_OutAlign As TelviNix.MdlDeclare1.PPPContentAlignment = TelviNix.MdlDeclare1.PPPContentAlignment.MiddleCenter, Optional ByVal l_OffX As Long = 0, Optional ByVal l_OffY As Long = 0, Optional ByVal l_NewDPI As Long = 0, Optional ByVal l_ExpandBGLayer As Boolean = False,
                                Optional ByRef l_BorderBGStyle As TelviNix.Cls2010Styles = Nothing,
                                Optional ByVal l_SrcWi As Double = 0, Optional ByVal l_SrcHe As Double = 0, Optional ByVal l_DesResizeType As RenderPreviewImageMode = RenderPreviewImageMode.ModeEntireImage, Optional ByVal l_DesResizeBitmapAlgorithm As Integer = 0, Optional ByVal l_DesResizeVectorialRelateds As Boolean = False, Optional ByVal l_DesResizeTextFonts As Boolean = False, Optional ByVal l_DesResizeEffectsLevel As Boolean = False)
        
        Me.CanvasAction = l_ActionCommandCode
        Me.ActionName = l_ActionName
        Me.ActionDescription = l_ActionDescription
        Me.SizeMode = l_SizeMode
        Me.Units = l_Units
        Me.DesWi = l_DesWi
        Me.DesHe = l_DesHe
        Me.OutAlign = l_OutAlign
        Me.OffX = l_OffX
        Me.OffY = l_OffY
        Me.NewDPI = l_NewDPI
        Me.ExpandBGLayer = l_ExpandBGLayer
        
        Me.SrcWi = l_SrcWi
        Me.SrcHe = l_SrcHe
        Me.DesResizeType = l_DesResizeType
        Me.DesResizeBitmapAlgorithm = l_DesResizeBitmapAlgorithm
        Me.DesResizeVectorialRelateds = l_DesResizeVectorialRelateds
        Me.DesResizeTextFonts = l_DesResizeTextFonts
        Me.DesResizeEffectsLevel = l_DesResizeEffectsLevel
        
        ' A style is added only when one is given; with Nothing, CommandResources is left as it
        ' was.
        If (Not l_BorderBGStyle Is Nothing) Then
            Me.CommandResources.AddResource("l_BorderBGStyle", l_BorderBGStyle)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when CommandResources is Nothing, because the function's return value is
    ''' never assigned on that path.
    ''' </summary>
    Public Function GetBorderBGStyle() As TelviNix.Cls2010Styles
        If (Not Me.CommandResources Is Nothing) Then
            GetBorderBGStyle = Me.CommandResources.GetResource("l_BorderBGStyle")
        End If
    End Function
    
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        ' The output argument is replaced with a fresh instance, so whatever object the caller
        ' passed in is not reused.
        l_ActionCommand = New TelviNix.ClsCanvasActionCommand
        CType(l_ActionCommand, TelviNix.ClsCanvasActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, TelviNix.ClsCanvasActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, TelviNix.ClsCanvasActionCommand).ActionCommandCode = Me.ActionCommandCode
        ' l_ActionCommand is declared As Object, so these member assignments are resolved at run
        ' time by late binding rather than through the typed casts used above.
        l_ActionCommand.CanvasAction = Me.CanvasAction
        l_ActionCommand.SizeMode = Me.SizeMode
        l_ActionCommand.Units = Me.Units
        l_ActionCommand.DesWi = Me.DesWi
        l_ActionCommand.DesHe = Me.DesHe
        l_ActionCommand.OutAlign = Me.OutAlign
        l_ActionCommand.OffX = Me.OffX
        l_ActionCommand.OffY = Me.OffY
        l_ActionCommand.NewDPI = Me.NewDPI
        l_ActionCommand.ExpandBGLayer = Me.ExpandBGLayer
        l_ActionCommand.SrcWi = Me.SrcWi
        l_ActionCommand.SrcHe = Me.SrcHe
        l_ActionCommand.DesResizeType = Me.DesResizeType
        l_ActionCommand.DesResizeBitmapAlgorithm = Me.DesResizeBitmapAlgorithm
        l_ActionCommand.DesResizeVectorialRelateds = Me.DesResizeVectorialRelateds
        l_ActionCommand.DesResizeTextFonts = Me.DesResizeTextFonts
        l_ActionCommand.DesResizeEffectsLevel = Me.DesResizeEffectsLevel
        ' Resources are copied into the new instance's own CommandResources; when the source has
        ' none, the copy keeps whatever its constructor set up.
        If (Not Me.CommandResources Is Nothing) Then
            Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, TelviNix.ClsCanvasActionCommand).CommandResources)
        End If
    End Sub
    Public Function GetClassDataToString() As String
        Dim sTmp As String
        Dim itmSep As String
        Dim valSep As String
        
        sTmp = ""
        ' The item and value separators come from the shared module and must be the same ones
        ' PharsePPP_INFO_STRING splits on when the string is read back.
        itmSep = TelviNix.MdlActionsNotes1.ClsActionInfoStringItemSplitter
        valSep = TelviNix.MdlActionsNotes1.ClsActionInfoStringValueSplitter
        
        ' The header names the record "ActionCommandStringData" with version 1; items are then
        ' appended as name, value separator, value, item separator.
        sTmp = TelviNix.MdlMain.CreatePPPInfoStrHeader("ActionCommandStringData", 1#, itmSep, valSep)
        sTmp = sTmp & "ActionName" & valSep & ActionName & itmSep
        sTmp = sTmp & "ActionDescription" & valSep & ActionDescription & itmSep
        sTmp = sTmp & "ActionCommandCode" & valSep & ActionCommandCode & itmSep
        ' Enums, numbers and Booleans are concatenated through implicit string conversion, so a
        ' Boolean such as ExpandBGLayer is written as True or False.
        sTmp = sTmp & "CanvasAction" & valSep & CanvasAction & itmSep
        sTmp = sTmp & "SizeMode" & valSep & SizeMode & itmSep
        sTmp = sTmp & "Units" & valSep & Units & itmSep
        sTmp = sTmp & "DesWi" & valSep & DesWi & itmSep
        sTmp = sTmp & "DesHe" & valSep & DesHe & itmSep
        sTmp = sTmp & "OutAlign" & valSep & OutAlign & itmSep
        sTmp = sTmp & "OffX" & valSep & OffX & itmSep
        sTmp = sTmp & "OffY" & valSep & OffY & itmSep
        sTmp = sTmp & "NewDPI" & valSep & NewDPI & itmSep
        sTmp = sTmp & "ExpandBGLayer" & valSep & ExpandBGLayer & itmSep
        sTmp = sTmp & "SrcWi" & valSep & SrcWi & itmSep
        sTmp = sTmp & "SrcHe" & valSep & SrcHe & itmSep
        sTmp = sTmp & "DesResizeType" & valSep & DesResizeType & itmSep
        sTmp = sTmp & "DesResizeBitmapAlgorithm" & valSep & DesResizeBitmapAlgorithm & itmSep
        sTmp = sTmp & "DesResizeVectorialRelateds" & valSep & DesResizeVectorialRelateds & itmSep
        sTmp = sTmp & "DesResizeTextFonts" & valSep & DesResizeTextFonts & itmSep
        sTmp = sTmp & "DesResizeEffectsLevel" & valSep & DesResizeEffectsLevel & itmSep

        ' The whole resources string is nested as the value of a single item, so its text is
        ' placed inside this record's own separators.
        sTmp = sTmp & "CommandResources" & valSep & CommandResources.GetClassDataToString() & itmSep
        GetClassDataToString = sTmp
    End Function
    ''' <summary>
    ''' Returns True after all items are applied and False when the string cannot be parsed.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim sItms As Collection
        
        On Error GoTo ErrHand1
        SetClassDataFromString = False
        If TelviNix.MdlMain.PharsePPP_INFO_STRING(ClsStringData, sItms) = False Then Exit Function
        
        ' Each value is fetched by its item name and converted implicitly to the field's type on
        ' assignment.
        ActionName = sItms.Item("ActionName").FieldValue
        ActionDescription = sItms.Item("ActionDescription").FieldValue
        ActionCommandCode = sItms.Item("ActionCommandCode").FieldValue
        CanvasAction = sItms.Item("CanvasAction").FieldValue
        SizeMode = sItms.Item("SizeMode").FieldValue
        Units = sItms.Item("Units").FieldValue
        DesWi = sItms.Item("DesWi").FieldValue
        DesHe = sItms.Item("DesHe").FieldValue
        OutAlign = sItms.Item("OutAlign").FieldValue
        OffX = sItms.Item("OffX").FieldValue
        OffY = sItms.Item("OffY").FieldValue
        NewDPI = sItms.Item("NewDPI").FieldValue
        ExpandBGLayer = sItms.Item("ExpandBGLayer").FieldValue
        
        SrcWi = sItms.Item("SrcWi").FieldValue
        SrcHe = sItms.Item("SrcHe").FieldValue
        DesResizeType = sItms.Item("DesResizeType").FieldValue
        DesResizeBitmapAlgorithm = sItms.Item("DesResizeBitmapAlgorithm").FieldValue
        DesResizeVectorialRelateds = sItms.Item("DesResizeVectorialRelateds").FieldValue
        DesResizeTextFonts = sItms.Item("DesResizeTextFonts").FieldValue
        DesResizeEffectsLevel = sItms.Item("DesResizeEffectsLevel").FieldValue
        
        ' An empty resources value leaves the current CommandResources unchanged instead of
        ' clearing it.
        If sItms.Item("CommandResources").FieldValue <> "" Then
            CommandResources.SetClassDataFromString(sItms.Item("CommandResources").FieldValue)
        End If
        SetClassDataFromString = True
        Exit Function
        
ErrHand1:
        ' Error -1002002 makes the method return False and stop. Any other error resumes at the
        ' next statement, so an item that is missing or cannot be converted leaves that field
        ' unchanged and the method can still reach True.
        Select Case Err.Number
        Case -1002002
                SetClassDataFromString = False
        Case Else
                Resume Next
        End Select
    End Function
End Class
