''' <summary>
''' Holds one pairing of an Outlook field name with a SharePoint field name.
''' </summary>
Public Class cMapping
    Public OutlookField As String
    Public SharePointField As String
End Class
