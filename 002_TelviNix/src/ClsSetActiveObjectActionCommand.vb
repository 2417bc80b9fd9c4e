''' <summary>
''' Represents an action command that records which object, by index, should become active, and
''' serializes that index with the shared action fields. Serialization uses the same header, keyed
''' pairs and splitters as the other action commands. Reading back swallows most errors: only code
''' -1002002 forces False, and other failures skip the line that failed.
''' </summary>
Public Class ClsSetActiveObjectActionCommand
    Inherits ClsActionCommand
    ''' <summary>
    ''' This index is the only field serialized beyond the three shared action fields.
    ''' </summary>
    Public ActiveObjectIndex As Long
    Public Sub New()
    End Sub
    Public Sub SetActionCommand(ByVal l_ActiveObjectIndex As Long)
        ActionName = "Set Active Object"
        ActionDescription = "Set Active Object By Index"
        ActiveObjectIndex = l_ActiveObjectIndex
    End Sub
    ''' <summary>
    ''' A fresh instance replaces the ByRef argument and the base fields are copied across. The
    ''' index is then set late-bound through the Object variable.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSetActiveObjectActionCommand
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionCommandCode = ActionCommandCode
        l_ActionCommand.ActiveObjectIndex = ActiveObjectIndex
    End Sub
    Public Function GetClassDataToString() As String
        Dim LocalRString As String = ""

        Dim l_stritmsplt As String = ClsActionInfoStringItemSplitter
        Dim l_strvalsplt As String = ClsActionInfoStringValueSplitter
        LocalRString = CreatePPPInfoStrHeader("ActionCommandStringData", 1, l_stritmsplt, l_strvalsplt)
        LocalRString = LocalRString & "ActionName" & l_strvalsplt & ActionName & l_stritmsplt
        LocalRString = LocalRString & "ActionDescription" & l_strvalsplt & ActionDescription & l_stritmsplt
        LocalRString = LocalRString & "ActionCommandCode" & l_strvalsplt & ActionCommandCode & l_stritmsplt
        LocalRString = LocalRString & "ActiveObjectIndex" & l_strvalsplt & ActiveObjectIndex & l_stritmsplt

        GetClassDataToString = LocalRString
    End Function
    ''' <summary>
    ''' The result starts at False, so a parse failure exits before any field changes.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim l_Collection As Collection
        On Error GoTo L1
        SetClassDataFromString = False

        If PharsePPP_INFO_STRING(ClsStringData, l_Collection) = False Then Exit Function

        ActionName = l_Collection("ActionName").FieldValue
        ActionDescription = l_Collection("ActionDescription").FieldValue
        ActionCommandCode = l_Collection("ActionCommandCode").FieldValue

        ActiveObjectIndex = l_Collection("ActiveObjectIndex").FieldValue
        SetClassDataFromString = True
        Exit Function
' Code -1002002 returns False. Any other error resumes at the next line, so a missing key leaves
' that field unchanged and the method can still return True.
L1:
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select

    End Function
End Class
