''' <summary>
''' Describes one named action: either a script string or an action-type code, together with an
''' execute mode and one numeric parameter. Each instance owns a resources buffer that it disposes,
''' copies into clones and nests inside its serialized string. The SetActionCommand overloads fill
''' the fields. CloneTo copies them into a new instance, and GetClassDataToString and
''' SetClassDataFromString round-trip the same seven named items.
''' </summary>
Public Class ClsActionCommand
    Implements IDisposable
    ''' <summary>
    ''' Guards Dispose so the resources buffer is released only once.
    ''' </summary>
    Private disposedValue As Boolean

    Protected MyActionType As GeneralActionTypes
    Protected MyActionExecuteMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute
    Protected MyActionExtraDBLParm1 As Double
    Protected ActionName As String
    Protected ActionDescription As String
    Protected ActionCommandCode As String


    ''' <summary>
    ''' Created with each instance and released in Dispose. CloneTo and GetClassDataToString use it,
    ''' so they cannot run after Dispose has set it to Nothing.
    ''' </summary>
    Protected CommandResources As New ClsResourcesBuffer

    ''' <summary>
    ''' The buffer is released whether or not disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If (Me.CommandResources IsNot Nothing) Then
                Me.CommandResources.Dispose()
                Me.CommandResources = Nothing
            End If
        End If

        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Script overload: the action type is always forced to RenderActionScriptString, and the
    ''' string becomes the script.
    ''' </summary>
    Public Sub SetActionCommand(l_ActionName As String, l_ActionDescription As String,
                                l_ActionCommandCode As String, Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional ByVal l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        ActionCommandCode = l_ActionCommandCode
        MyActionType = GeneralActionTypes.RenderActionScriptString
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1
    End Sub

    ''' <summary>
    ''' Type-only overload: ActionCommandCode is not touched, so any script set earlier stays in
    ''' place.
    ''' </summary>
    Public Sub SetActionCommand(l_ActionName As String, l_ActionDescription As String,
                                l_ActionCommandCode As GeneralActionTypes, Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional ByVal l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        MyActionType = l_ActionCommandCode
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1
    End Sub

    ''' <summary>
    ''' Sets a type and a custom script together, for actions that need both.
    ''' </summary>
    Public Sub SetActionCommand(l_ActionName As String, l_ActionDescription As String, ByVal l_ActionCommandCode As GeneralActionTypes, l_ActionCommandCustomScript As String,
                                Optional ByVal l_ExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional ByVal l_MyActionExtraDblParm1 As Double = 0)
        ActionName = l_ActionName
        ActionDescription = l_ActionDescription
        ActionCommandCode = l_ActionCommandCustomScript
        MyActionType = l_ActionCommandCode
        MyActionExecuteMode = l_ExecMode
        MyActionExtraDBLParm1 = l_MyActionExtraDblParm1
    End Sub

    Public ReadOnly Property ActionScriptString As String
        Get
            Return ActionCommandCode
        End Get
    End Property

    Public ReadOnly Property ActionType As GeneralActionTypes
        Get
            Return MyActionType
        End Get

    End Property

    Public ReadOnly Property ExecuteMode As ExecuteActionMode
        Get
            Return MyActionExecuteMode
        End Get
    End Property
    Public ReadOnly Property ActionExtraDBLParm1 As Double
        Get
            Return MyActionExtraDBLParm1
        End Get
    End Property

    ''' <summary>
    ''' Replaces whatever the caller's variable held with a new ClsActionCommand. It copies the six
    ''' fields and then clones this buffer into the new instance's own buffer.
    ''' </summary>
    Public Overridable Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsActionCommand
        DirectCast(l_ActionCommand, ClsActionCommand).ActionName = Me.ActionName
        DirectCast(l_ActionCommand, ClsActionCommand).ActionDescription = Me.ActionDescription
        DirectCast(l_ActionCommand, ClsActionCommand).ActionCommandCode = Me.ActionCommandCode
        DirectCast(l_ActionCommand, ClsActionCommand).MyActionType = Me.MyActionType
        DirectCast(l_ActionCommand, ClsActionCommand).MyActionExecuteMode = Me.MyActionExecuteMode
        DirectCast(l_ActionCommand, ClsActionCommand).MyActionExtraDBLParm1 = Me.MyActionExtraDBLParm1

        Me.CommandResources.CloneResourcesTo(DirectCast(l_ActionCommand, ClsActionCommand).CommandResources)

    End Sub

    Public Function GetClassDataToString() As String
        ' Output is a header followed by name/value pairs, each closed by the item splitter. Enums
        ' are written as integers, and the resources buffer is embedded as its own serialized
        ' string.
        Dim RStr As String = "", ItmSplit As String = ClsActionInfoStringItemSplitter,
            ValSplit As String = ClsActionInfoStringValueSplitter
        RStr = CreatePPPInfoStrHeader("ActionCommandStringData", 1, ItmSplit, ValSplit)
        RStr = RStr & "ActionName" & ValSplit & Me.ActionName & ItmSplit
        RStr = RStr & "ActionDescription" & ValSplit & Me.ActionDescription & ItmSplit
        RStr = RStr & "ActionCommandCode" & ValSplit & Me.ActionCommandCode & ItmSplit
        RStr = RStr & "MyActionType" & ValSplit & CInt(Me.MyActionType) & ItmSplit
        RStr = RStr & "MyActionExecuteMode" & ValSplit & CInt(Me.MyActionExecuteMode) & ItmSplit
        RStr = RStr & "MyActionExtraDBLParm1" & ValSplit & Me.MyActionExtraDBLParm1 & ItmSplit
        RStr = RStr & "CommandResources" & ValSplit & CommandResources.GetClassDataToString() & ItmSplit

        GetClassDataToString = RStr
    End Function


    ''' <summary>
    ''' Reads each field back by its key from the parsed list. Returns False when parsing fails.
    ''' </summary>
    Public Function SetClassDataFromString(ClsStringData As String) As Boolean
        ' Error 457000 ends with False. Any other error resumes at the next statement, so a field
        ' that fails to read keeps its old value and the method can still return True.
        On Error GoTo SetClassDataFromStringError
        SetClassDataFromString = False
        Dim IStrLst As Collection

        If PharsePPP_INFO_STRING(ClsStringData, IStrLst) = False Then Exit Function

        Me.ActionName = IStrLst("ActionName").FieldValue
        Me.ActionDescription = IStrLst("ActionDescription").FieldValue
        Me.ActionCommandCode = IStrLst("ActionCommandCode").FieldValue
        ' Enum fields come back through CInt, which matches the integer form written by
        ' GetClassDataToString.
        Me.MyActionType = CInt(IStrLst("MyActionType").FieldValue)
        Me.MyActionExecuteMode = CInt(IStrLst("MyActionExecuteMode").FieldValue)
        Me.MyActionExtraDBLParm1 = CDbl(IStrLst("MyActionExtraDBLParm1").FieldValue)
        ' The buffer is restored only when its stored string is non-empty; otherwise it keeps its
        ' current contents.
        If IStrLst("CommandResources").FieldValue <> "" Then Me.CommandResources.SetClassDataFromString(IStrLst("CommandResources").FieldValue)

        SetClassDataFromString = True
        Exit Function
SetClassDataFromStringError:
        Select Case Err.Number
            Case 457000
                SetClassDataFromString = False
                Exit Function
            Case Else
                Resume Next
        End Select

    End Function


End Class
