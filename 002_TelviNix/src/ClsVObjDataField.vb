''' <summary>
''' Holds one named field and its value, both kept as strings.
''' </summary>
Public Class ClsVObjDataField

    Public FieldName As String
    Public FieldValue As String

End Class
