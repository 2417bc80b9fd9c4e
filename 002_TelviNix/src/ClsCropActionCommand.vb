''' <summary>
''' Records a crop of the image as an action command: SetActionCommand gives it a fixed name and
''' description and stores the crop frame object as the resource CropFrameProperties, which
''' p_CropFrameProperties reads back. CloneTo and the string round trip handle only the inherited
''' name, description, code and resources, so the frame reaches a copy or a saved string only
''' through the resource collection.
''' </summary>
Public Class ClsCropActionCommand
    Inherits ClsActionCommand

    Public Sub SetActionCommand(ByRef l_CropFrameProperties As Cls2010VectorialObject)
        Me.ActionName = "Crop"
        Me.ActionDescription = "Crop Image"
        ' A Nothing frame adds no resource, so the property later returns whatever GetResource
        ' gives for that key.
        If Not l_CropFrameProperties Is Nothing Then Me.CommandResources.AddResource("CropFrameProperties", l_CropFrameProperties)
    End Sub
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsCropActionCommand
        CType(l_ActionCommand, ClsCropActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsCropActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsCropActionCommand).ActionCommandCode = Me.ActionCommandCode
        ' When CommandResources is Nothing the copy keeps the resources it was created with, and
        ' no frame reaches it.
        If Not Me.CommandResources Is Nothing Then Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsCropActionCommand).CommandResources)
    End Sub
    Public Function GetClassDataToString() As String

        Dim ClsDataStr As String = ""
        Dim vbPPP_FieldSplitter As String = MdlActionsNotes1.ClsActionInfoStringItemSplitter
        Dim vbPPP_ValueSplitter As String = MdlActionsNotes1.ClsActionInfoStringValueSplitter

        'Class Specific----------------------------------------------------------------------------------
        ClsDataStr = CreatePPPInfoStrHeader("ActionCommandStringData", 1, vbPPP_FieldSplitter, vbPPP_ValueSplitter)
        ClsDataStr = ClsDataStr & "ActionName" & vbPPP_ValueSplitter & Me.ActionName & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "ActionDescription" & vbPPP_ValueSplitter & Me.ActionDescription & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "ActionCommandCode" & vbPPP_ValueSplitter & Me.ActionCommandCode & vbPPP_FieldSplitter
        ClsDataStr = ClsDataStr & "CommandResources" & vbPPP_ValueSplitter & Me.CommandResources.GetClassDataToString & vbPPP_FieldSplitter
        'Class Specific----------------------------------------------------------------------------------

        GetClassDataToString = ClsDataStr

    End Function

    ''' <summary>
    ''' Same parse-and-read scheme as the property command: only error -1002002 yields False, other
    ''' errors skip to the next statement, and an empty resources field leaves the current resources
    ''' in place.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        Dim UpFields As Collection

        'Class Specific----------------------------------------------------------------------------------
        On Error GoTo ErrCantPharse
        SetClassDataFromString = False
        'If readed correct version, then excecute the pharse
        If PharsePPP_INFO_STRING(ClsStringData, UpFields) = False Then GoTo ErrCantPharse
        'Class Specific----------------------------------------------------------------------------------
        Me.ActionName = UpFields.Item("ActionName").FieldValue
        Me.ActionDescription = UpFields.Item("ActionDescription").FieldValue
        Me.ActionCommandCode = UpFields.Item("ActionCommandCode").FieldValue
        If UpFields.Item("CommandResources").FieldValue <> "" Then Me.CommandResources.SetClassDataFromString(UpFields.Item("CommandResources").FieldValue)

        SetClassDataFromString = True
        Exit Function
ErrCantPharse:
        If Err.Number = -1002002 Then
            SetClassDataFromString = False
            Exit Function
        End If
        Resume Next
    End Function

    Public ReadOnly Property p_CropFrameProperties() As Cls2010VectorialObject
        Get
            ' No Try wraps this lookup, unlike p_ReleatedActionStyle in the property command, so
            ' any exception GetResource raises for the key reaches the caller.
            p_CropFrameProperties = CommandResources.GetResource("CropFrameProperties")
        End Get
    End Property

    Sub New()
    End Sub

End Class
