''' <summary>
''' Holds one configured list's settings as parsed by cConfiguredLists.FromString. A non-empty
''' EntryID marks it folder-specific, and strFields backs Mappings.
''' </summary>
Public Class cConfiguredList

    Public EntryID As String
    Public strFolderPath As String
    Public strMessageClass As String
    Public strFormType As String
    Public strMailPostType As String
    Public ListSiteURL As String
    Public ListName As String
    Public ListGUID As String
    Public strFields As String
    Public Mappings As cMappings
    Public blnFolderSpecific As Boolean
 
End Class
