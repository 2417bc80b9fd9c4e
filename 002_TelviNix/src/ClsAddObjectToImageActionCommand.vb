''' <summary>
''' History command that adds one object to the image, either a copy of a given object or the
''' objects held in a data string (AddFromDataString).
''' </summary>
Public Class ClsAddObjectToImageActionCommand
    Inherits ClsActionCommand
    ''' <summary>
    ''' Passed through unchanged by both SetActionCommand overloads, CloneTo and the string round
    ''' trip.
    ''' </summary>
    Public AddObjectAfterIndex As Long
    Public AddFromDataString As Boolean
    Public ObjectsDataString As String = ""
    ''' <summary>
    ''' The command's own object: a copy made in SetActionCommand or rebuilt by
    ''' SetClassDataFromString. It is Nothing whenever AddFromDataString is True.
    ''' </summary>
    Private l_AddedObject As Cls2010VectorialObject
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The command keeps its own copy, so later changes to l_VObj do not reach the history.
    ''' </summary>
    Public Sub SetActionCommand(ByRef l_VObj As Cls2010VectorialObject, ByVal l_AddObjectAfterIndex As Long)
        ActionName = "Add Object To Image"
        ActionDescription = "Add Object To Image"
        AddFromDataString = False
        ObjectsDataString = ""
        ' A fresh object receives the clone, so the history entry and the caller's l_VObj never
        ' share one instance.
        l_AddedObject = New Cls2010VectorialObject(False)
        l_VObj.CloneTo(l_AddedObject, True, True, True, True)
        AddObjectAfterIndex = l_AddObjectAfterIndex
    End Sub
    Public Sub SetActionCommand(ByVal l_ObjectsDataString As String, ByVal l_AddObjectAfterIndex As Long)
        ActionName = "Add Objects To Image"
        ActionDescription = "Add Objects To Image From Data String"
        AddFromDataString = True
        ObjectsDataString = l_ObjectsDataString
        l_AddedObject = Nothing
        AddObjectAfterIndex = l_AddObjectAfterIndex
    End Sub
    Public Function GetAddedObject() As Cls2010VectorialObject
        Return l_AddedObject
    End Function
    ''' <summary>
    ''' l_ActionCommand is declared Object, so the SetActionCommand calls below are late-bound, and
    ''' the overload is chosen at run time by the argument's type.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = New ClsAddObjectToImageActionCommand
        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsAddObjectToImageActionCommand).ActionCommandCode = ActionCommandCode
        ' SetActionCommand writes its own fixed ActionName and ActionDescription over the ones
        ' copied above; only ActionCommandCode keeps the copied value.
        If AddFromDataString Then
            l_ActionCommand.SetActionCommand(ObjectsDataString, AddObjectAfterIndex)
        Else
            ' The overload clones l_AddedObject again, so the new command gets a separate copy,
            ' not a shared reference.
            l_ActionCommand.SetActionCommand(l_AddedObject, AddObjectAfterIndex)
        End If
    End Sub
    Public Function GetClassDataToString() As String
        Dim l_stritmsplt As String = ClsActionInfoStringItemSplitter
        Dim l_strvalsplt As String = ClsActionInfoStringValueSplitter
        Dim LocalRString As String = CreatePPPInfoStrHeader("ActionCommandStringData", 1, l_stritmsplt, l_strvalsplt)
        LocalRString = LocalRString & "ActionName" & l_strvalsplt & ActionName & l_stritmsplt
        LocalRString = LocalRString & "ActionDescription" & l_strvalsplt & ActionDescription & l_stritmsplt
        LocalRString = LocalRString & "ActionCommandCode" & l_strvalsplt & ActionCommandCode & l_stritmsplt
        LocalRString = LocalRString & "AddObjectAfterIndex" & l_strvalsplt & AddObjectAfterIndex & l_stritmsplt
        ' Written as the Boolean's text, which SetClassDataFromString converts back implicitly.
        LocalRString = LocalRString & "AddFromDataString" & l_strvalsplt & AddFromDataString & l_stritmsplt
        LocalRString = LocalRString & "ObjectsDataString" & l_strvalsplt & ObjectsDataString & l_stritmsplt
        ' The object data is written only in object mode, so SetClassDataFromString looks for
        ' AddedObjectData only when AddFromDataString reads back False.
        If Not AddFromDataString Then LocalRString = LocalRString & "AddedObjectData" & l_strvalsplt & l_AddedObject.GetVObjDataToString(True) & l_stritmsplt
        Return LocalRString
    End Function
    ''' <summary>
    ''' False when the string does not parse or lacks a field.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim l_Collection As Collection = Nothing
        If PharsePPP_INFO_STRING(ClsStringData, l_Collection) = False Then Return False
        ' A missing item or a value that does not convert throws, and the call returns False.
        ' Fields assigned before the failing one keep their new values.
        Try
            ActionName = l_Collection("ActionName").FieldValue
            ActionDescription = l_Collection("ActionDescription").FieldValue
            ActionCommandCode = l_Collection("ActionCommandCode").FieldValue
            AddObjectAfterIndex = l_Collection("AddObjectAfterIndex").FieldValue
            AddFromDataString = l_Collection("AddFromDataString").FieldValue
            ObjectsDataString = l_Collection("ObjectsDataString").FieldValue
            l_AddedObject = Nothing
            If Not AddFromDataString Then
                l_AddedObject = New Cls2010VectorialObject(False)
                ' With both flags False, SetVObjDataFromString keeps the fresh object's own
                ' ObjectKEY, inner collection key and group key. Its result is ignored, so a
                ' rejected string still leaves a reset object and the method returns True.
                l_AddedObject.SetVObjDataFromString(l_Collection("AddedObjectData").FieldValue, False, False)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class
