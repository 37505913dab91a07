''' <summary>
''' Describes one Outlook field: its name, numeric type, user-defined flag and mapped SharePoint
''' field.
''' </summary>
Public Class cOutlookField
    Public FieldName As String
    Public FieldType As Long
    Public UserDefined As Boolean
    Public SharePointField As String
End Class
