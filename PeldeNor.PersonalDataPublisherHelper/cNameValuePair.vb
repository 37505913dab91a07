''' <summary>
''' Holds one field name, its value and an associated CID string.
''' </summary>
Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As String
    Public CID As String
End Class
