''' <summary>
''' Holds one named string value as a pair of public fields, with no validation or conversion.
''' </summary>
Public Class Cls2010VObjDataField
    Public FieldName As String
    Public FieldValue As String
End Class
