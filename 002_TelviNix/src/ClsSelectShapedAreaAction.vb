''' <summary>
''' Represents a select-area action command that carries a selection rectangle and its shape
''' settings. SetActionCommand fills the display names and stores the selection info, and CloneTo
''' builds a separate command object with the same values. GetClassDataToString writes an
''' "ActionCommandStringData" header followed by key/value pairs for the base action fields and
''' every selection field. SetClassDataFromString reads those same keys back and tolerates most
''' errors while doing so. The keys must match exactly between the writer and the reader.
''' </summary>
Public Class ClsSelectShapedAreaAction
    Inherits ClsActionCommand
    ''' <summary>
    ''' This selection description is the only action-specific data written to and read from the
    ''' string, as its rectangle and extended shape settings.
    ''' </summary>
    Public l_SelectAreaActionInfo As CtlPPPImager.SelectShapedAreaInfo
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sets the display name and description and stores the selection info; ActionCommandCode keeps
    ''' whatever value it already had.
    ''' </summary>
    Public Sub SetActionCommand(ByVal SelectAreaActionInfo As CtlPPPImager.SelectShapedAreaInfo)
        ActionName = "Selecte Area"
        ActionDescription = "Select Area"
        l_SelectAreaActionInfo = SelectAreaActionInfo
    End Sub
    ''' <summary>
    ''' Discards whatever the ByRef argument referred to and puts a new instance there, then copies
    ''' the three base fields and the selection info. The last assignment goes through the Object
    ''' variable, so it is resolved at run time.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectShapedAreaAction
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionCommandCode = ActionCommandCode
        l_ActionCommand.l_SelectAreaActionInfo = l_SelectAreaActionInfo
    End Sub
    ''' <summary>
    ''' Each key spells out the member path as text, and SetClassDataFromString looks values up by
    ''' exactly these strings, so renaming a key on one side breaks the other. Values are joined
    ''' with &amp;, which turns numbers and Booleans into text using the current culture.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim LocalRString As String = ""

        Dim l_stritmsplt As String = ClsActionInfoStringItemSplitter
        Dim l_strvalsplt As String = ClsActionInfoStringValueSplitter
        LocalRString = CreatePPPInfoStrHeader("ActionCommandStringData", 1, l_stritmsplt, l_strvalsplt)
        LocalRString = LocalRString & "ActionName" & l_strvalsplt & ActionName & l_stritmsplt
        LocalRString = LocalRString & "ActionDescription" & l_strvalsplt & ActionDescription & l_stritmsplt
        LocalRString = LocalRString & "ActionCommandCode" & l_strvalsplt & ActionCommandCode & l_stritmsplt

        ' The rectangle's position and size come first, then the seven extended shape settings.
        LocalRString = LocalRString & "l_SelectAreaActionInfo.SizeAndLocation.X" & l_strvalsplt & l_SelectAreaActionInfo.SizeAndLocation.X & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.SizeAndLocation.Y" & l_strvalsplt & l_SelectAreaActionInfo.SizeAndLocation.Y & l_stritmsplt

        LocalRString = LocalRString & "l_SelectAreaActionInfo.SizeAndLocation.Width" & l_strvalsplt & l_SelectAreaActionInfo.SizeAndLocation.Width & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.SizeAndLocation.Height" & l_strvalsplt & l_SelectAreaActionInfo.SizeAndLocation.Height & l_stritmsplt

        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle & l_stritmsplt
        LocalRString = LocalRString & "l_SelectAreaActionInfo.ExtendedProperties.SelectionMode" & l_strvalsplt & l_SelectAreaActionInfo.ExtendedProperties.SelectionMode & l_stritmsplt
        GetClassDataToString = LocalRString
    End Function
    ''' <summary>
    ''' The result starts at False, so an early exit on a parse failure or on the handled error code
    ''' returns False.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim l_Collection As Collection
        On Error GoTo L1
        SetClassDataFromString = False

        If PharsePPP_INFO_STRING(ClsStringData, l_Collection) = False Then Exit Function

        ActionName = l_Collection("ActionName").FieldValue
        ActionDescription = l_Collection("ActionDescription").FieldValue
        ActionCommandCode = l_Collection("ActionCommandCode").FieldValue


        l_SelectAreaActionInfo.SizeAndLocation.X = l_Collection("l_SelectAreaActionInfo.SizeAndLocation.X").FieldValue
        l_SelectAreaActionInfo.SizeAndLocation.Y = l_Collection("l_SelectAreaActionInfo.SizeAndLocation.Y").FieldValue
        l_SelectAreaActionInfo.SizeAndLocation.Width = l_Collection("l_SelectAreaActionInfo.SizeAndLocation.Width").FieldValue
        l_SelectAreaActionInfo.SizeAndLocation.Height = l_Collection("l_SelectAreaActionInfo.SizeAndLocation.Height").FieldValue

        l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle").FieldValue
        l_SelectAreaActionInfo.ExtendedProperties.SelectionMode = l_Collection("l_SelectAreaActionInfo.ExtendedProperties.SelectionMode").FieldValue


        SetClassDataFromString = True
        Exit Function
' Error code -1002002 ends the method with False. Any other error resumes at the line after the
' one that failed, so a missing or unconvertible field is skipped and that member keeps its
' previous value. The method can still return True in that case.
L1:
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select

    End Function
End Class
