' Part of the SharePoint server stand-in: the data file that holds its users, sites, lists, fields,
' items and attachments. It is read at start, given the IDs it lacks, and rewritten after every change.
'
' <SharePoint>
'   <User LoginName="alice" Password="secret" Name="Alice Example" Email="alice@example.com"/>
'   <Site Url="/sites/team" Title="Team Site">            (a nested Site is a subsite)
'     <List Title="Tasks" ID="{GUID}" ServerTemplate="100" BaseType="0" Url="Tasks">
'       <Field Name="Title" DisplayName="Title" Type="Text"/>   (also ID, ReadOnly, Hidden, CHOICES)
'       <Item ID="1"><Value Name="Title">First</Value><Attachment Name="a.txt">base64</Attachment></Item>

Public Class cStore

    Public ReadOnly Doc As New XmlDocument
    Private ReadOnly FilePath As String
    Private ReadOnly Sessions As New Dictionary(Of String, String)

    Public Sub New(ByVal strFilePath As String)
        FilePath = strFilePath
        Doc.Load(strFilePath)
        For Each site As XmlElement In Doc.SelectNodes("//Site")
            If site.GetAttribute("Title") = "" Then site.SetAttribute("Title", Mid(SitePath(site), InStrRev(SitePath(site), "/") + 1))
        Next
        For Each list As XmlElement In Doc.SelectNodes("//List")
            If list.GetAttribute("ID") = "" Then list.SetAttribute("ID", NewGuid())
            If list.GetAttribute("ServerTemplate") = "" Then list.SetAttribute("ServerTemplate", "100")
            If list.GetAttribute("BaseType") = "" Then list.SetAttribute("BaseType", "0")
            If list.GetAttribute("Url") = "" Then list.SetAttribute("Url", list.GetAttribute("Title"))
            For Each field As XmlElement In list.SelectNodes("Field")
                If field.GetAttribute("ID") = "" Then field.SetAttribute("ID", NewGuid())
            Next
            For Each item As XmlElement In list.SelectNodes("Item")
                If item.GetAttribute("ID") = "" Then item.SetAttribute("ID", NextItemID(list))
            Next
        Next
        Save()
    End Sub

    Public Sub Save()
        Dim settings As New XmlWriterSettings
        settings.Indent = True
        settings.Encoding = New UTF8Encoding(False)
        Using w As XmlWriter = XmlWriter.Create(FilePath, settings)
            Doc.Save(w)
        End Using
    End Sub

    Public Shared Function NewGuid() As String
        Return "{" & UCase(Guid.NewGuid().ToString()) & "}"
    End Function

    ''' <summary>
    ''' The site's server-relative path without a trailing slash; "" for the root site.
    ''' </summary>
    Public Shared Function SitePath(ByVal site As XmlElement) As String
        Dim strPath As String = Replace(site.GetAttribute("Url"), "\", "/")
        If Not strPath.StartsWith("/") Then strPath = "/" & strPath
        Return strPath.TrimEnd("/"c)
    End Function

    ''' <summary>
    ''' Finds a site by path, ignoring case: the client lower-cases its URLs.
    ''' </summary>
    Public Function FindSite(ByVal strPath As String) As XmlElement
        strPath = strPath.TrimEnd("/"c)
        For Each site As XmlElement In Doc.SelectNodes("//Site")
            If String.Equals(SitePath(site), strPath, StringComparison.OrdinalIgnoreCase) Then Return site
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds a list of the site by its GUID (braces optional), its Title or its URL name.
    ''' </summary>
    Public Function FindList(ByVal site As XmlElement, ByVal strName As String) As XmlElement
        Dim strKey As String = LCase(Trim(strName))
        For Each list As XmlElement In site.SelectNodes("List")
            If LCase(list.GetAttribute("ID")).Trim("{"c, "}"c) = strKey.Trim("{"c, "}"c) OrElse LCase(list.GetAttribute("Title")) = strKey OrElse LCase(list.GetAttribute("Url")) = strKey Then
                Return list
            End If
        Next
        Throw New SoapError("List does not exist." & vbCrLf & vbCrLf & "The page you selected contains a list that does not exist.  It may have been deleted by another user.", "0x82000006")
    End Function

    ''' <summary>
    ''' The list's default view, relative to the server.
    ''' </summary>
    Public Shared Function DefaultViewUrl(ByVal list As XmlElement) As String
        Dim strSite As String = SitePath(list.ParentNode)
        If list.GetAttribute("BaseType") = "1" Then
            Return strSite & "/" & list.GetAttribute("Url") & "/Forms/AllItems.aspx"
        End If
        Return strSite & "/Lists/" & list.GetAttribute("Url") & "/AllItems.aspx"
    End Function

    Public Function FindField(ByVal list As XmlElement, ByVal strName As String) As XmlElement
        For Each field As XmlElement In list.SelectNodes("Field")
            If field.GetAttribute("Name") = strName Then Return field
        Next
        Return Nothing
    End Function

    Public Function FindItem(ByVal list As XmlElement, ByVal strID As String) As XmlElement
        For Each item As XmlElement In list.SelectNodes("Item")
            If item.GetAttribute("ID") = Trim(strID) Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Item IDs are never given out twice: LastID keeps the highest one given.
    ''' </summary>
    Public Function NextItemID(ByVal list As XmlElement) As String
        Dim lngLast As Long = Val(list.GetAttribute("LastID"))
        For Each item As XmlElement In list.SelectNodes("Item")
            lngLast = Math.Max(lngLast, Val(item.GetAttribute("ID")))
        Next
        list.SetAttribute("LastID", lngLast + 1)
        Return CStr(lngLast + 1)
    End Function

    Public Function FindUser(ByVal strLoginName As String, ByVal strPassword As String) As XmlElement
        For Each user As XmlElement In Doc.DocumentElement.SelectNodes("User")
            If LCase(user.GetAttribute("LoginName")) = LCase(strLoginName) AndAlso user.GetAttribute("Password") = strPassword Then Return user
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the value of a new session cookie, or "" when the user or password does not match.
    ''' </summary>
    Public Function Login(ByVal strLoginName As String, ByVal strPassword As String) As String
        If FindUser(strLoginName, strPassword) Is Nothing Then Return ""
        Dim strToken As String = Guid.NewGuid().ToString("N")
        Sessions(strToken) = strLoginName
        Return strToken
    End Function

    ''' <summary>
    ''' With no users in the data file every request is let in. Otherwise a request needs the
    ''' session cookie from Login, or a user and password sent as HTTP Basic credentials.
    ''' </summary>
    Public Function IsAuthorized(ByVal x As cExchange) As Boolean
        If Doc.DocumentElement.SelectNodes("User").Count = 0 Then Return True
        If x.Headers.ContainsKey("Cookie") Then
            For Each strCookie As String In Split(x.Headers("Cookie"), ";")
                Dim parts() As String = Split(Trim(strCookie), "=", 2)
                If parts.Length = 2 AndAlso parts(0) = mServices.COOKIE_NAME AndAlso Sessions.ContainsKey(parts(1)) Then Return True
            Next
        End If
        If x.Headers.ContainsKey("Authorization") AndAlso LCase(x.Headers("Authorization")).StartsWith("basic ") Then
            Dim strPair As String = Encoding.UTF8.GetString(Convert.FromBase64String(Mid(x.Headers("Authorization"), 7)))
            Dim parts() As String = Split(strPair, ":", 2)
            If parts.Length = 2 AndAlso FindUser(parts(0), parts(1)) IsNot Nothing Then Return True
        End If
        Return False
    End Function

End Class

''' <summary>
''' An error that the client gets as a SOAP fault, with SharePoint's error code.
''' </summary>
Public Class SoapError
    Inherits Exception
    Public ReadOnly Code As String
    Public Sub New(ByVal strMessage As String, ByVal strCode As String)
        MyBase.New(strMessage)
        Code = strCode
    End Sub
End Class
