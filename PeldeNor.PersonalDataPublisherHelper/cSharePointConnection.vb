''' <summary>
''' Wraps the SharePoint SOAP services (lists, webs, user group and forms authentication) for the
''' site held in ServerPath. Each Connect method normalises the URL and builds its proxy. It loads
''' any stored credential, then attaches authentication: a forms-login cookie, Windows or network
''' credentials, or a claims cookie for sharepoint.com sites. It then makes a probe call and, on
''' error 5, loops through a login dialog until the call works or the user cancels. The query and
''' update methods connect lazily and reuse objSOAPLists. They also share ListGUID/ListName, the
''' cached objCookieContainer and the UserName, Password and AuthenticationMode values, which the
''' connect code rewrites during login. Errors go to subGlobalErrorHandler with the method name, and
''' the method then returns Nothing or False.
''' </summary>
Public Class cSharePointConnection

    ''' <summary>
    ''' Built by ConnectLists and reused by GetListInfo, GetListItems and UpdateListItems, which
    ''' connect only when it is Nothing; the field-update methods call it without connecting first.
    ''' </summary>
    Public objSOAPLists As ListService.Lists
    ''' <summary>
    ''' Built by ConnectWebs; GetAllSites connects only when it is Nothing and sets it back to
    ''' Nothing to force a fresh connection.
    ''' </summary>
    Public objSOAPWebs As WebsService.Webs
    ''' <summary>
    ''' Built by ConnectUser each time it runs; its user collection is what GetSharePointUserID
    ''' searches.
    ''' </summary>
    Public objSOAPUserGroup As UsersService.UserGroup
    ''' <summary>
    ''' Replaced on every FormBasedLogin call, so it holds the cookies of the latest forms login
    ''' only.
    ''' </summary>
    Public objFformAuthentication As FormAuthenticationService.Authentication
    ''' <summary>
    ''' Rewritten in place by SetValidServerURL, lower-cased and ending in "/", so the service paths
    ''' can be appended straight to it; GetAllLists overwrites it with the site it is asked about.
    ''' </summary>
    Public ServerPath As String
    ''' <summary>
    ''' Used as the list identifier only when ListGUID is empty.
    ''' </summary>
    Public ListName As String
    ''' <summary>
    ''' Takes precedence over ListName in every list call when it is non-empty.
    ''' </summary>
    Public ListGUID As String
    ''' <summary>
    ''' Assigned the proxy's UserAgent at the end of ConnectLists and ConnectWebs; nothing in this
    ''' class reads it back.
    ''' </summary>
    Private ConnectionError As String
    ''' <summary>
    ''' One forms-login cookie container shared by all proxies through AuthenticateCredential, so
    ''' the login runs once; the connect methods set it to Nothing after each login dialog so the
    ''' new user name and password trigger a fresh login.
    ''' </summary>
    Private objCookieContainer As System.Net.CookieContainer
    '---------------------------------------------------------
    'Object state related functions
    '---------------------------------------------------------

    'SharePoint URL must end with / or else the authentication code simply doesn't work
    '2009.11.18
    'Modified to check for 'HTTPS://' from URL
    Private Sub SetValidServerURL()

        'Make sure the sharepoint login URL always end with slash
        '-------------------------------------------------------------
        If Right(ServerPath, 1) <> "/" Then
            ' The slash is added before anything else so that appending "_vti_bin/..." forms a
            ' valid path; an empty value becomes "/" here.
            ServerPath = ServerPath & "/"
        End If

        'Values could come in as mixed string, so convert the URL to LCase
        'values to reduce the possibility of miss trim.
        '-------------------------------------------------------------
        ServerPath = LCase(ServerPath)

        'Make sure there's no http: or https: in case user
        'enter the http: or https: multiple time
        '-------------------------------------------------------------
        ServerPath = Replace(ServerPath, "http:\\", "http://")
        ServerPath = Replace(ServerPath, "https:\\", "https://")
        ServerPath = Replace(ServerPath, "\", "/")


        'SharePoint URL must have http\\ prefix. 
        'No error trap due to this overhead, the login page will handle the error.
        If Len(ServerPath) < 2 Then
            ' Catches the empty input, which is "/" by now; it is left without a scheme.
            Exit Sub
        End If


        'Prepend http:\\ if there is none
        '-------------------------------------------------------------
        If Left(ServerPath, 7) <> "http://" And Left(ServerPath, 8) <> "https://" Then
            ServerPath = Replace(ServerPath, "http:", "")
            ' Same stripping for a partial https scheme; the result is still given the http prefix
            ' below.
            ServerPath = Replace(ServerPath, "https:", "")
            ' Only reached when neither full scheme is present at the start of the path.
            ServerPath = "http://" & ServerPath
        End If

    End Sub

    'Helper functions for site general action
    Public Function FormBasedLogin(Optional ByVal blnWSDL As Boolean = 1) As System.Net.CookieContainer

10:     On Error GoTo L0

        'Make sure the sharepoint login URL always end with slash.
20:     SetValidServerURL()


        'Create new form based connection
30:     objFformAuthentication = New FormAuthenticationService.Authentication()

        'Initialize Variables
40:     Dim blnWSDLFile As Boolean, strURL As String = ""

50:     blnWSDLFile = True

        'Add authentication layer
60:     strURL = ServerPath & "_vti_bin/authentication.asmx"
70:     objFformAuthentication.Url = strURL

80:     FormBasedLogin = GetFormBasedCredential(strURL, objFformAuthentication, UserName, Password)
90:     GoTo L1

' Reached on any error while building the service URL or logging in; strURL is added to the
' report, and the function returns Nothing, so AuthenticateCredential falls back to network
' credentials in Auto mode.
L0:
100:    subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strURL, Err.Number, Erl(), "SharePointObject.FormBasedLogin")

' Normal exit; FormBasedLogin holds the cookie container from GetFormBasedCredential, or Nothing
' when the login failed.
L1:

    End Function

    ''' <summary>
    ''' Logs in through the authentication service and returns its cookie container only when the
    ''' login result reports NoError. Each call starts with a new container so no earlier cookies
    ''' carry over. Because the login call runs under Resume Next, a thrown exception leaves the
    ''' result Nothing and the function returns Nothing instead of reaching the handler.
    ''' </summary>
    Public Function GetFormBasedCredential(ByVal targetSite As String, ByVal objFformAuthentication As FormAuthenticationService.Authentication, _
                                                    ByVal strUserName As String, ByVal strPassword As String) As System.Net.CookieContainer

10:     On Error GoTo L0

        'Initialize variables
20:     objFformAuthentication.CookieContainer = New System.Net.CookieContainer()
30:     objFformAuthentication.AllowAutoRedirect = True
40:     On Error Resume Next
        'Authenticates with the target site
50:     Dim strLoginResult As FormAuthenticationService.LoginResult = objFformAuthentication.Login(strUserName, strPassword)

60:     If Not strLoginResult Is Nothing Then
70:         If strLoginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.NoError Then
80:             GetFormBasedCredential = objFformAuthentication.CookieContainer
90:         Else
100:            GetFormBasedCredential = Nothing
110:        End If
120:    Else
130:        GetFormBasedCredential = Nothing
140:    End If
150:    Err.Clear()
160:    GoTo L1
' Only errors raised before the switch to Resume Next can reach this handler.
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetFormBasedCredential")
' Exit point for both the success and the failed-login paths.
L1:

    End Function

    ''' <summary>
    ''' Attaches authentication to any of the service proxies through late binding on Credentials or
    ''' CookieContainer. In Auto mode, a blank user name uses the process's default credentials. A
    ''' non-blank one tries the cached forms cookie, running FormBasedLogin once if none is cached,
    ''' and falls back to a NetworkCredential when that yields Nothing. Forms mode attaches only the
    ''' cookie and leaves the proxy untouched if the login fails. NTLM mode picks default or
    ''' explicit credentials. Any other mode sets nothing here.
    ''' </summary>
    Public Sub AuthenticateCredential(ByRef objSOAP As Object)

10:     On Error GoTo L0

        'Exit if the object is nothing
20:     If objSOAP Is Nothing Then Exit Sub

        'Is it forms based authentication?
30:     If AuthenticationMode = SPAuthenticationMode.Auto Then

            'Try the default one
40:         If Trim(UserName) = "" Then
50:             objSOAP.Credentials = System.Net.CredentialCache.DefaultCredentials
60:         Else
70:             If objCookieContainer Is Nothing Then
80:                 objCookieContainer = FormBasedLogin()
90:             End If
100:            If Not objCookieContainer Is Nothing Then
110:                objSOAP.CookieContainer = objCookieContainer
120:            Else
130:                objSOAP.Credentials = New System.Net.NetworkCredential(UserName, Password)
140:            End If

150:        End If


160:    ElseIf AuthenticationMode = SPAuthenticationMode.Forms Then

170:        If objCookieContainer Is Nothing Then
180:            objCookieContainer = FormBasedLogin()
190:        End If
200:        If Not objCookieContainer Is Nothing Then
210:            objSOAP.CookieContainer = objCookieContainer
220:        End If
230:    ElseIf AuthenticationMode = SPAuthenticationMode.NTLM Then


            'Handle NTLM Authentication Portion

            'Default Domain
240:        If Trim(UserName) = "" Then
250:            objSOAP.Credentials = System.Net.CredentialCache.DefaultCredentials
260:        Else
270:            objSOAP.Credentials = New System.Net.NetworkCredential(UserName, Password)
280:        End If

290:    End If

300:    GoTo L1

' Late-bound property assignments that fail on the proxy land here.
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AuthenticateCredential")
' Common exit; the proxy keeps whatever authentication was attached before any error.
L1:

    End Sub

    '---------------------------------------------------------
    'User related functions
    '---------------------------------------------------------
    Public Function ConnectUser(ByVal strUserEmailAddress As String, ByVal strUserName As String, Optional ByVal blnWSDL As Boolean = 1) As String

10:     On Error GoTo L0

        'Make sure the sharepoint login URL always end with slash.
20:     SetValidServerURL()

30:     objSOAPUserGroup = New UsersService.UserGroup

        'Initialize Variables
        Dim blnX As Boolean
        ' Holds the probe result of GetUserCollectionFromSite. On error 5 the code first retries
        ' with the bare user name when UserName contains "/" or "\" and
        ' fncGetOnlyUserNameFromLoginBox returns something. Otherwise it shows the network message
        ' or the login dialog and jumps back to line label 140 while a user name is present and
        ' the dialog was not cancelled. The loop only ends on success, cancel, an empty user name
        ' or no network.
        Dim objResponse As System.Xml.XmlNode
40:     Dim strURL As String = ""

50:     blnX = True

60:     If blnWSDL = True Then
70:         strURL = ServerPath & "_vti_bin/usergroup.asmx?WSDL"
80:     Else
90:         strURL = ServerPath & "_vti_bin/usergroup.asmx"
100:    End If

110:    On Error Resume Next
120:    objSOAPUserGroup.Url = strURL

        'Check and read if the user had previously store
        'the password within this PC. This will avoid the apps
        'to ask for password multiple time when it get connected
        'to the same site. This password is stored with proper
        'encryption
130:    ReadCredential(ServerPath)


        'Add authentication layer
140:    If Not IsOffice365Site(ServerPath) Then
150:        AuthenticateCredential(objSOAPUserGroup)
160:    Else
170:        If UserName <> "" Then
180:            blnX = GetOffice365ClaimClientCookie(ServerPath, objSOAPUserGroup, UserName, Password)
                'If token is made correctly, then blnX will be returned
                'as TRUE. If there's problem retrieving the token,
                'then ask the user to log in again
190:            If blnX = False Then GoTo 320
200:        End If
210:    End If

220:    On Error Resume Next
230:    objResponse = objSOAPUserGroup.GetUserCollectionFromSite

240:    If Err.Number = 5 Then

250:        If InStr(UserName, "/") > 0 Or InStr(UserName, "\") > 0 Then

260:            UserName = fncGetOnlyUserNameFromLoginBox(UserName)

270:            If UserName <> "" Then
280:                Err.Clear()
290:                GoTo 140
300:            End If

310:        End If

320:        If isOutsideNetworkAvailable = False Then

330:            If blnDisconnectedNetworkMessageDisplayed = False Then
340:                blnDisconnectedNetworkMessageDisplayed = True
350:                MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Personal Publisher Helper")
360:            End If

370:            Exit Function

380:        End If

            'Display Login Window for User to enter SharePoint User Name & Password
390:        Err.Clear()
400:        On Error GoTo L0

410:        Dim fLogin As New login

420:        fLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
430:        fLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)

440:        If UserName <> "" Then
450:            fLogin.lblwarning.Text = "Invalid Username or Password"
460:        Else
470:            fLogin.lblwarning.Text = ""
480:        End If

490:        fLogin.ShowDialog()
            ' Dropping the cached cookie forces AuthenticateCredential to run a new forms login
            ' with whatever the dialog stored, instead of reusing the cookie that just failed.
            objCookieContainer = Nothing

500:        If Not Cancelled Then
510:            If UserName <> "" Then
520:                GoTo 140
530:            End If
540:        End If

550:    ElseIf Err.Number = 0 Then
560:        ConnectUser = GetSharePointUserID(objResponse, strUserEmailAddress, strUserName)
570:        If RememberCredential = True Then
580:            SaveCredential(ServerPath)
590:        End If
600:    End If

610:    Err.Clear()
620:    GoTo L1
' Any error raised while On Error GoTo L0 is active ends up here; ConnectUser then returns no user
' ID.
L0:
630:    subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strURL, Err.Number, Erl(), "SharePointObject.ConnectUser")

' Exit for all paths; on success the user ID from GetSharePointUserID is returned and the
' credential is saved when RememberCredential is set.
L1:

    End Function

    ''' <summary>
    ''' Scans the children of the response's first child, one element per user, for the first one
    ''' that matches and returns its ID attribute, or "" if none matches. An element matches when
    ''' its email or name attribute equals strUserEmalAddress, ignoring case. When strTechName is
    ''' given, it also matches when the lower-cased name attribute run through
    ''' GetSharePointUserNameFromDisplayFormat equals the lower-cased strTechName. A response
    ''' without children also gives "".
    ''' </summary>
    Public Function GetSharePointUserID(ByVal objResponse As System.Xml.XmlNode, ByVal strUserEmalAddress As String, Optional ByVal strTechName As String = "") As String
10:     On Error GoTo L0


        ' To find the user's id, we'll iterate through the
        ' GetUserCollectionFromSite's results until we find a user

        Dim blnX As Boolean
40:     Dim strUserID As String = ""

50:     blnX = False

        ' One user element; its attributes are tested one by one and the outer loop stops at the
        ' first match.
        Dim N As Xml.XmlNode

        ' The inner loop leaves as soon as one attribute matches, so later attributes of that user
        ' are not checked.
        Dim xmlAttribute As Xml.XmlAttribute

60:     If objResponse.HasChildNodes Then

70:         For Each N In objResponse.FirstChild.ChildNodes

80:             For Each xmlAttribute In N.Attributes

90:                 If (LCase(xmlAttribute.Name) = "email" And LCase(xmlAttribute.Value) = LCase(strUserEmalAddress)) _
                    Or (LCase(xmlAttribute.Name) = "name" And LCase(xmlAttribute.Value) = LCase(strUserEmalAddress)) Then
100:                    blnX = True
110:                    Exit For
120:                ElseIf (strTechName <> "" And LCase(xmlAttribute.Name) = "name" And GetSharePointUserNameFromDisplayFormat(LCase(xmlAttribute.Value)) = LCase(strTechName)) Then
130:                    blnX = True
140:                    Exit For
150:                End If

160:            Next 'xmlAttribute

170:            If blnX = True Then

180:                strUserID = N.Attributes("ID").Value
190:                Exit For

200:            End If

210:        Next 'N

220:    End If

230:    GetSharePointUserID = strUserID

240:    GoTo L1

' A null response, or a matched element without an ID attribute, lands here instead of returning
' "".
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSharePointUserID")

' Exit label; only the handler path skips the assignment of strUserID.
L1:

    End Function

    '---------------------------------------------------------
    'Lists related functions
    '---------------------------------------------------------
    Public Function IsOffice365Site(ByVal strSiteURL As String) As Boolean

        ' The test uses the ServerPath field, lower-cased, rather than the argument passed in.
        Dim blnX As Boolean = False

        'Detect Site Authentication Mode
        If InStr(LCase(ServerPath), "sharepoint.com") > 0 Then
            blnX = True
        ElseIf AuthenticationMode = SPAuthenticationMode.Office365 Then
            ' Otherwise an explicit Office365 mode choice selects the claims path for
            ' on-premises-looking addresses too.
            blnX = True
        End If

        ' The connect methods skip AuthenticateCredential when this is True and use
        ' GetOffice365ClaimClientCookie instead.
        IsOffice365Site = blnX

    End Function

    ''' <summary>
    ''' Builds the claims helper for the site and copies its CookieContainer onto the given proxy
    ''' through late binding. The constructor runs under Resume Next, so a failure leaves msolHelper
    ''' Nothing and the result False, which sends the connect methods straight to their network
    ''' check and login dialog. True only means the helper was built and its container attached.
    ''' </summary>
    Public Function GetOffice365ClaimClientCookie(ByVal targetSite As String, ByRef objSOAPObject As Object, _
                          ByVal strUserName As String, ByVal strPassword As String) As Boolean


10:     On Error GoTo L0

20:     Dim blnX As Boolean = False

30:     On Error Resume Next
40:     Dim msolHelper As New Office365.MsOnlineClaimsHelper(targetSite, strUserName, strPassword)
50:     Err.Clear()

60:     If Not msolHelper Is Nothing Then
70:         objSOAPObject.CookieContainer = msolHelper.CookieContainer
80:         blnX = True
90:     End If

100:    GetOffice365ClaimClientCookie = blnX

110:    GoTo L1
' Errors from the late-bound CookieContainer assignment land here, and the function returns False.
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetOffice365ClaimClientCookie")

' Common exit for the True and False results.
L1:

    End Function

    ''' <summary>
    ''' Connects the lists proxy and probes it with GetListCollection, using the same retry and
    ''' login-dialog loop as ConnectUser, with the loop target at line label 190. The result becomes
    ''' True once the URL and stored credentials are in place. It is set back to False only when the
    ''' network check fails or the user cancels the dialog. An empty ServerPath or a failing Url
    ''' assignment returns False at once. GetAllLists passes False for the plain URL; the lazy
    ''' callers pass 1 for the "?WSDL" form.
    ''' </summary>
    Public Function ConnectLists(Optional ByVal blnWSDL As Boolean = 1) As Boolean

10:     On Error GoTo L0

20:     If ServerPath = "" Then Exit Function

        'Make sure the sharepoint login URL always end with slash.
30:     SetValidServerURL()
40:     If ServerPath = "" Then Exit Function

50:     objSOAPLists = New ListService.Lists

        'Initialize Variables
        Dim blnX As Boolean
        ' Used only to see whether the probe raises error 5; the list collection itself is
        ' discarded.
        Dim objResponse As System.Xml.XmlNode
60:     Dim strURL As String = ""

70:     blnX = True

80:     If blnWSDL = True Then
90:         strURL = ServerPath & "_vti_bin/lists.asmx?WSDL"
100:    Else
110:        strURL = ServerPath & "_vti_bin/lists.asmx"
120:    End If

130:    On Error Resume Next
140:    objSOAPLists.Url = strURL
150:    If Err.Number <> 0 Then Exit Function


160:    On Error GoTo L0
170:    ReadCredential(ServerPath)
180:    ConnectLists = True

        'Add authentication layer
190:    If Not IsOffice365Site(ServerPath) Then
200:        AuthenticateCredential(objSOAPLists)
210:    Else
220:        If UserName <> "" Then
230:            blnX = GetOffice365ClaimClientCookie(ServerPath, objSOAPLists, UserName, Password)
                'If token is made correctly, then blnX will be returned
                'as TRUE. If there's problem retrieving the token,
                'then ask the user to log in again
240:            If blnX = False Then GoTo 370
250:        End If
260:    End If

270:    On Error Resume Next
280:    objResponse = objSOAPLists.GetListCollection

290:    If Err.Number = 5 Then

300:        If InStr(UserName, "/") > 0 Or InStr(UserName, "\") > 0 Then

310:            UserName = fncGetOnlyUserNameFromLoginBox(UserName)

320:            If UserName <> "" Then
330:                Err.Clear()
340:                GoTo 190
350:            End If

360:        End If

370:        If isOutsideNetworkAvailable = False Then

380:            If blnDisconnectedNetworkMessageDisplayed = False Then
390:                blnDisconnectedNetworkMessageDisplayed = True
400:                MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Personal Publisher Helper")
410:            End If

420:            ConnectLists = False

430:            Exit Function

440:        End If

            'Display Login Window for User to enter SharePoint User Name & Password
450:        Dim fLogin As New login

460:        fLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
470:        fLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)

480:        If UserName <> "" Then
490:            fLogin.lblwarning.Text = "Invalid Username or Password"
500:        Else
510:            fLogin.lblwarning.Text = ""
520:        End If

530:        fLogin.ShowDialog()
            ' Clears the shared cookie so the retry at line label 190 logs in again with the
            ' credentials entered in the dialog.
            objCookieContainer = Nothing

540:        If Not Cancelled Then
550:            If UserName <> "" Then
560:                GoTo 190
570:            End If
580:        Else
590:            ConnectLists = False
600:        End If

610:    ElseIf Err.Number = 0 Then
620:        If RememberCredential = True Then
630:            SaveCredential(ServerPath)
640:        End If
650:    End If

660:    Err.Clear()
670:    ConnectionError = objSOAPLists.UserAgent
680:    GoTo L1
' Errors outside the Resume Next sections are reported here together with the service URL, leaving
' the result as it was.
L0:
690:    subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strURL, Err.Number, Erl(), "SharePointObject.ConnectLists")

' Exit label shared by the success path and the handler.
L1:

    End Function


    ''' <summary>
    ''' Produces the host-and-path text shown in the login dialog.
    ''' </summary>
    Private Function TrimServerDisplayName(ByVal strURL As String) As String

        ' Lower-casing first lets the replacements below match a scheme typed in any case.
        Dim strTmp As String = LCase(strURL)

        strTmp = Replace(strTmp, "http://", "")
        ' Both schemes are removed, since SetValidServerURL may have left either one.
        strTmp = Replace(strTmp, "https://", "")

        ' The trimmed value passes through fncClearEndSlash before it is shown.
        TrimServerDisplayName = fncClearEndSlash(strTmp)

    End Function

    ''' <summary>
    ''' Connects the webs proxy and probes it with GetWebCollection; unlike the other connect
    ''' methods it defaults to the plain URL without "?WSDL". On error 5 it also tries GetWeb on the
    ''' site itself. If that works, the user can reach the site but not its web collection, so
    ''' blnNotEnoughCredential is set and the dialog shows the Contribute-permission warning. The
    ''' result is False only on cancel or when the network check fails.
    ''' </summary>
    Public Function ConnectWebs(Optional ByVal blnWSDL As Boolean = 0) As Boolean

10:     Dim blnConnected As Boolean = True

20:     On Error GoTo L0

        'Make sure the sharepoint login URL always end with slash.
30:     SetValidServerURL()

40:     objSOAPWebs = New WebsService.Webs

        'Initialize Variables
50:     Dim objResponse As System.Xml.XmlNode
60:     Dim blnX As Boolean = True
        ' Set inside the Resume Next block from ServerPath and the blnWSDL choice.
        Dim strURL As String

70:     On Error Resume Next
80:     If blnWSDL = True Then
90:         strURL = ServerPath & "_vti_bin/Webs.asmx?WSDL"
100:    Else
110:        strURL = ServerPath & "_vti_bin/Webs.asmx"
120:    End If

130:    objSOAPWebs.Url = strURL

140:    If Err.Number <> 0 Then
150:        Err.Clear()
160:        ConnectWebs = False
170:    End If

180:    On Error GoTo L0
190:    ConnectWebs = True
200:    ReadCredential(ServerPath)

        'Add authentication layer
210:    If Not IsOffice365Site(ServerPath) Then
220:        AuthenticateCredential(objSOAPWebs)
230:    Else
240:        If UserName <> "" Then
250:            blnX = GetOffice365ClaimClientCookie(ServerPath, objSOAPWebs, UserName, Password)
                'If token is made correctly, then blnX will be returned
                'as TRUE. If there's problem retrieving the token,
                'then ask the user to log in again
260:            If blnX = False Then GoTo 400
270:        End If
280:    End If

290:    On Error Resume Next

300:    objResponse = objSOAPWebs.GetWebCollection

310:    blnNotEnoughCredential = False

320:    If Err.Number = 5 Then

330:        If InStr(UserName, "/") > 0 Or InStr(UserName, "\") > 0 Then

340:            UserName = fncGetOnlyUserNameFromLoginBox(UserName)

350:            If UserName <> "" Then
360:                Err.Clear()
370:                GoTo 210
380:            End If

390:        End If

400:        If isOutsideNetworkAvailable = False Then

410:            If blnDisconnectedNetworkMessageDisplayed = False Then
420:                blnDisconnectedNetworkMessageDisplayed = True
430:                MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Personal Publisher Helper")
440:            End If

450:            ConnectWebs = False

460:            Exit Function

470:        End If

            'Maybe we didn't have enough permission. check get web
480:        Err.Clear()
490:        On Error Resume Next
500:        objResponse = objSOAPWebs.GetWeb(fncClearEndSlash(ServerPath))
510:        If Err.Number = 0 Then
520:            blnNotEnoughCredential = True
530:        End If

540:        Err.Clear()

            'Display Login Window for User to enter SharePoint User Name & Password
550:        Dim fLogin As New login

560:        fLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
570:        fLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)

580:        If UserName <> "" Then
590:            If blnNotEnoughCredential Then
600:                fLogin.lblwarning.Text = "Not enough permission level!" & vbNewLine & "You need at least 'Contribute' permission level over the SharePoint site."
610:            Else
620:                fLogin.lblwarning.Text = "Invalid Username or Password"
630:            End If
640:        Else
650:            If blnNotEnoughCredential Then
660:                fLogin.lblwarning.Text = "Not enough permission level!" & vbNewLine & "You need at least 'Contribute' permission level over the SharePoint site."
670:            Else
680:                fLogin.lblwarning.Text = ""
690:            End If
700:        End If

710:        fLogin.ShowDialog()
            ' Clears the shared cookie so the retry at line label 210 performs a fresh login with
            ' the new credentials.
            objCookieContainer = Nothing

720:        If Not Cancelled Then
730:            If UserName <> "" Then
740:                GoTo 210
750:            End If
760:        Else
770:            blnConnected = False
780:        End If

790:    ElseIf Err.Number = 0 Then
800:        blnConnected = True
810:        If RememberCredential = True Then
820:            SaveCredential(ServerPath)
830:        End If
840:    End If

850:    Err.Clear()
860:    ConnectionError = objSOAPWebs.UserAgent
870:    ConnectWebs = blnConnected
880:    GoTo L1
' Reports the error; the function's value then depends on how far the code got before the error.
L0:
890:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.ConnectWebs")

' Exit label after the handler and the normal path.
L1:

    End Function


    ''' <summary>
    ''' Returns the site collection's webs keyed by URL, with the trailing slash handled by
    ''' fncClearEndSlash, so a URL seen twice is stored once. It connects lazily, then tries
    ''' GetAllSubWebCollection. On error 5 it falls back to GetWebCollection and also adds a "Root
    ''' Site" entry for ServerPath. If that also gives error 5 and the user has not cancelled, it
    ''' wipes and saves the stored credentials, resets to Auto mode and jumps back to line label 70
    ''' to reconnect. Cancel or a failed connect returns Nothing.
    ''' </summary>
    Public Function GetAllSites() As Collections.Generic.Dictionary(Of String, cField)


10:     On Error GoTo L0

        'Initialize Variables
        Dim blnX As Boolean
        ' Result of whichever collection call succeeded; each child's first attribute is read as
        ' the name and its second as the URL, so the code depends on attribute order.
        Dim objAllsiteResponse As System.Xml.XmlNode
20:     Dim dctReturnValues As New Collections.Generic.Dictionary(Of String, cField)
30:     Dim objField As cField
40:     Dim N As System.Xml.XmlNode

60:     blnX = True

70:     If objSOAPWebs Is Nothing Then
            ' A new connection runs only when there is no proxy; the reconnect loop sets
            ' objSOAPWebs to Nothing to get here again.
            blnX = ConnectWebs()
        End If

80:     If blnX = False Then
90:         objSOAPWebs = Nothing
100:        GetAllSites = Nothing
110:        Exit Function
120:    End If


        'Retrieve Sites data
        'Sub Site must be enabled in your Sharepoint
130:    If Not objSOAPWebs Is Nothing Then

140:        On Error Resume Next

150:        objAllsiteResponse = objSOAPWebs.GetAllSubWebCollection

            'if got permission error, there was possibility that
            '1. Try using default left panel path
            'readjust Target Site
160:        If Err.Number = 5 Then

170:            Err.Clear()
                'Try using GetWebCollection
180:            On Error Resume Next
190:            objAllsiteResponse = objSOAPWebs.GetWebCollection
                'check for authentication error
200:            If Err.Number = 5 Then
210:                Err.Clear()

                    'If Cancel, just flick the flag and abort the function
220:                If Cancelled = True Then
                        ' Cancelling the login dialog inside ConnectWebs ends the loop here, so it
                        ' does not run forever.
                        GetAllSites = Nothing
                        ' Leaves before the credentials are wiped, so the stored login survives a
                        ' cancel.
                        Exit Function
                    End If

                    'Re-Login
230:                blnNotEnoughCredential = True
240:                UserName = ""
250:                Password = ""
260:                AuthenticationMode = SPAuthenticationMode.Auto
270:                If ServerPath <> "" Then
280:                    SaveCredential(ServerPath)
290:                End If
300:                objSOAPWebs = Nothing
310:                Err.Clear()
320:                GoTo 70
330:            End If

340:            objField = New cField
350:            objField.sName = "Root Site"
360:            objField.sURL = fncClearEndSlash(ServerPath)
370:            dctReturnValues.Add(objField.sURL, objField)

380:        End If
            ' Any error other than 5 from the first collection call, or a non-5 error from the
            ' fallback, is still pending here and goes to the handler.
            If Err.Number <> 0 Then GoTo L0

            'for case that user try to create hyperlink
            'to point directly to the server document library.
            'the server path get check much earlier in the code
            'and the code usually break. 2009.06.09
390:        On Error GoTo L0

            'Retrieve Site data
400:        blnNotEnoughCredential = False
410:        If Not objAllsiteResponse Is Nothing Then

420:            If objAllsiteResponse.HasChildNodes Then
430:                For Each N In objAllsiteResponse.ChildNodes
440:                    objField = New cField
450:                    objField.sName = N.Attributes(0).Value
460:                    objField.sURL = fncClearEndSlash(N.Attributes(1).Value)
470:                    If Not dctReturnValues.ContainsKey(objField.sURL) Then
480:                        dctReturnValues.Add(objField.sURL, objField)
490:                    End If
500:                Next
510:            End If

520:        End If

530:        objAllsiteResponse = Nothing

540:    End If

550:    GetAllSites = dctReturnValues

560:    Exit Function
' The handler returns Nothing, since GetAllSites is never assigned on this path.
L0:
570:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetAllSites")

    End Function

    ''' <summary>
    ''' Lists the lists of strSiteURL as cField entries keyed by their default-view URL. It sets
    ''' ServerPath to that site and drops the existing lists proxy, so every call reconnects and the
    ''' shared ServerPath changes for later calls. A list qualifies when intListType is 0 or equals
    ''' its ServerTemplate, and its BaseType is not "1". E.g. with intListType 100, a list with
    ''' template 100 and BaseType "0" is kept, while template 101 is skipped.
    ''' </summary>
    Public Function GetAllLists(ByVal strSiteURL As String, Optional ByVal intListType As Integer = 0) As Collections.Generic.Dictionary(Of String, cField)

10:     On Error GoTo L0
        'intListType use index no of ListServiceType enumerator
        'If intListType = 0, get all lists

        'Initialize Variables
        Dim blnX As Boolean
        ' The GetListCollection response; each child is read with GetNamedItem, so a list element
        ' missing one of the read attributes sends the call to the handler.
        Dim objlistResponse As System.Xml.XmlNode
20:     Dim dctReturnValues As New Collections.Generic.Dictionary(Of String, cField)
        ' A new entry per qualifying list, holding Title, ID and the full view URL.
        Dim objField As cField
        ' One list element from the collection.
        Dim N As System.Xml.XmlNode
        ' Recomputed per list from the template and BaseType tests below.
        Dim blnQualified As Boolean
80:     Dim intListTemplate As Integer = 0

90:     blnX = True

100:    objSOAPLists = Nothing

110:    ServerPath = strSiteURL

120:    If objSOAPLists Is Nothing Then
            ' Always runs, since the proxy was cleared just above; passes False so the plain
            ' lists.asmx URL is used.
            blnX = ConnectLists(False)
        End If

130:    If blnX = False Then
140:        GetAllLists = Nothing
150:        Exit Function
160:    End If


        'Retrieve List data
170:    If Not objSOAPLists Is Nothing Then
180:        objlistResponse = objSOAPLists.GetListCollection
190:        If Not objlistResponse Is Nothing Then
200:            For Each N In objlistResponse.ChildNodes
210:                blnQualified = True
220:                intListTemplate = N.Attributes.GetNamedItem("ServerTemplate").Value
230:                If intListTemplate = intListType And intListType <> 0 Then
240:                    blnQualified = True
250:                Else
260:                    blnQualified = False
270:                End If

280:                If intListType = 0 Then
290:                    blnQualified = True
300:                End If


                    'Checking if this OBJECT is LIST / LIBRARY
310:                If N.Attributes.GetNamedItem("BaseType").Value = "1" Then
320:                    blnQualified = False
330:                End If

340:                If blnQualified = True Then
350:                    objField = New cField
360:                    objField.sName = N.Attributes.GetNamedItem("Title").Value
370:                    objField.GUID = N.Attributes.GetNamedItem("ID").Value
380:                    objField.sURL = fncClearEndSlash(LCase(ServerPath)) & GetListViewURLRelative(N.Attributes.GetNamedItem("DefaultViewUrl").Value)
390:                    If Not dctReturnValues.ContainsKey(objField.sURL) Then
400:                        dctReturnValues.Add(objField.sURL, objField)
410:                    End If

420:                End If

430:            Next
440:        End If

450:    End If

460:    GetAllLists = dctReturnValues

470:    objlistResponse = Nothing

480:    Exit Function
' Any failure, such as a missing attribute or a non-numeric ServerTemplate, is reported and the
' function returns Nothing.
L0:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetAllLists")

    End Function

    ''' <summary>
    ''' Fetches one list's schema with GetList. A non-empty ListGUID argument is used as the
    ''' identifier; otherwise the ListName argument is used. These parameters shadow the class
    ''' fields. It connects only when there is no proxy yet. A failed GetList call is swallowed, so
    ''' the caller gets Nothing. Errors in this method jump to label L1, which is the handler here.
    ''' </summary>
    Public Function GetListInfo(ByVal ListGUID As String, Optional ByVal ListName As String = "", Optional ByVal blnWSDL As Boolean = 1) As System.Xml.XmlNode

10:     On Error GoTo L1

        'Initialize Variables
50:     Dim blnX As Boolean = True
60:     Dim objResponse As System.Xml.XmlNode
        ' Whichever of the two arguments identifies the list.
        Dim strList As String

70:     If ListGUID <> "" Then
80:         strList = ListGUID
90:     Else
100:        strList = ListName
110:    End If

        'Add authentication layer
120:    If objSOAPLists Is Nothing Then
            ' Connects with the caller's WSDL choice; the result gates the call below.
            blnX = ConnectLists(blnWSDL)
        End If

130:    If blnX = False Then
140:        GetListInfo = Nothing
150:        Exit Function
160:    End If

        'Retrieve Site data
170:    If Not objSOAPLists Is Nothing Then
180:        On Error Resume Next
190:        objResponse = objSOAPLists.GetList(strList)
200:        On Error GoTo L1

210:        If Not objResponse Is Nothing Then
220:            GetListInfo = objResponse
230:        End If

240:    End If

250:    Exit Function
' Reports the error and returns Nothing, since the return value is only set on success.
L1:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetListInfo")

    End Function
    ''' <summary>
    ''' Maps each field's Name attribute to its XML node, taken from the children of the first child
    ''' of GetListInfo's result. The identifier is passed through as the list key, so a list name
    ''' also works. A field node without a Name attribute is skipped. Two fields with the same name
    ''' make Dictionary.Add throw, and the handler then returns Nothing instead of a partial
    ''' dictionary.
    ''' </summary>
    Public Function GetListFields(ByVal ListGUID As String, Optional ByVal blnWSDL As Boolean = 1) As System.Collections.Generic.Dictionary(Of String, System.Xml.XmlNode)
10:     On Error GoTo L0

50:     Dim retCol As New System.Collections.Generic.Dictionary(Of String, Xml.XmlNode)

60:     Dim objListInfo As Xml.XmlNode = GetListInfo(ListGUID, , blnWSDL)

70:     On Error GoTo L0

        ' One field node under the list's first child element.
        Dim N As Xml.XmlNode
        ' Attributes are scanned until Name is found; the rest are ignored.
        Dim xmlAttribute As Xml.XmlAttribute

80:     If objListInfo IsNot Nothing Then

90:         For Each N In objListInfo.ChildNodes.Item(0).ChildNodes

100:            For Each xmlAttribute In N.Attributes

                    'Only one attributes got exported.
110:                If xmlAttribute.Name = "Name" Then

120:                    retCol.Add(xmlAttribute.Value, N)
130:                    Exit For
140:                End If


150:            Next 'xmlAttribute

160:        Next 'N

170:    End If

180:    GetListFields = retCol

190:    objListInfo = Nothing
200:    N = Nothing
210:    xmlAttribute = Nothing

220:    Exit Function

' Reached on a duplicate field name or an unexpected schema shape; the caller gets Nothing.
L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetListFields")
    End Function

    ''' <summary>
    ''' Builds the Query and ViewFields elements from caller-supplied XML fragments and asks
    ''' GetListItems on the current list, ListGUID taking precedence over ListName, for up to 100000
    ''' rows. The fragments must be well-formed, e.g. "&lt;FieldRef Name='Title'/&gt;" for the view
    ''' fields, or the InnerXml assignment throws before any connection is made. Errors from the
    ''' service call are cleared, so a failed query returns Nothing.
    ''' </summary>
    Public Function GetListItems(ByVal strViewFields As String, ByVal strQueryXML As String) As System.Xml.XmlNode

10:     Dim objListItems As System.Xml.XmlNode = Nothing

20:     On Error GoTo L1

        'Initialize Variables
40:     Dim blnX As Boolean = True
        ' Receives strQueryXML as its inner XML, so the caller supplies only the content inside
        ' the Query element.
        Dim objQuery As System.Xml.XmlElement
        ' Left empty, so no query options are sent.
        Dim objQueryOptions As System.Xml.XmlElement
        ' Receives strViewFields as its inner XML.
        Dim objViewFields As System.Xml.XmlElement

50:     Dim objXML As System.Xml.XmlDocument = New System.Xml.XmlDocument

60:     objQuery = objXML.CreateElement("Query")
70:     objViewFields = objXML.CreateElement("ViewFields")
80:     objQueryOptions = objXML.CreateElement("QueryOptions")

90:     objViewFields.InnerXml = strViewFields
100:    objQuery.InnerXml = strQueryXML
110:    objQueryOptions.InnerXml = ""

        'Add authentication layer
120:    If objSOAPLists Is Nothing Then
            ' Lazy connection using the "?WSDL" URL; a False result returns Nothing.
            blnX = ConnectLists(1)
        End If

130:    If blnX = False Then
140:        GetListItems = Nothing
150:        Exit Function
160:    End If

        'Retrieve Site data
170:    If Not objSOAPLists Is Nothing Then

180:        Dim strT As String

190:        If ListGUID <> "" Then
200:            strT = ListGUID
210:        Else
220:            strT = ListName
230:        End If

240:        On Error Resume Next

250:        objListItems = objSOAPLists.GetListItems(strT, "", objQuery, objViewFields, "100000", objQueryOptions, "")

260:        Err.Clear()

270:    End If


280:    GetListItems = objListItems

290:    GoTo L0
' Handler label for errors outside the Resume Next block; the return value keeps whatever was
' assigned.
L1:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetListItems")
' Normal exit, reached after the result has been assigned.
L0:
    End Function

    ''' <summary>
    ''' Rewrites one field's schema through UpdateList, passing the XML as the update-fields
    ''' argument. When no display name is given, it looks up the caption of the named field among
    ''' visible, writable fields other than ContentType, Version, Computed and Calculated. It needs
    ''' objSOAPLists already connected: otherwise the UpdateList call fails under Resume Next and
    ''' the function returns False. Success means the first child's second child has the inner text
    ''' "0x00000000".
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchema(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = 0) As Boolean

50:     On Error GoTo L1

        ' Declared but not used; the XML comes from GetUpdateFieldsXML.
        Dim strUpdateFieldsXML As String

60:     Dim objXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        ' Container element whose inner XML is the field definition sent to UpdateList.
        Dim objFields As System.Xml.XmlElement

70:     objFields = objXML.CreateElement("Fields")

80:     Dim strListNameOrGUID As String

90:     If ListGUID <> "" Then
100:        strListNameOrGUID = ListGUID
110:    Else
120:        strListNameOrGUID = ListName
130:    End If

140:    If strChoiceDiplayName = "" Then
150:        Dim daStruct As New Collections.Generic.Dictionary(Of String, System.Xml.XmlNode)
160:        daStruct = GetListFields(strListNameOrGUID)
170:        If daStruct.Count > 0 Then

190:            Dim Field As cSharePointField, N As System.Xml.XmlNode
200:            For Each N In daStruct.Values

210:                Field = New cSharePointField
220:                Field.FromXML(N)

230:                If Not Field.Hidden And Not Field.bReadOnly Then
240:                    If Field.Caption <> "" Then
250:                        If Field.Name <> "ContentType" And Field.Caption <> "Version" And Field.FieldType <> "Computed" And Field.FieldType <> "Calculated" Then
260:                            If strChoiceField = Field.Name Then
270:                                strChoiceDiplayName = Field.Caption
280:                                Exit For
290:                            End If
300:                        End If
310:                    End If
320:                End If
330:            Next
340:        End If
350:    End If

360:    If strChoiceDiplayName = "" And strChoiceField = "" Then
            ' Stops only when both the name and the display name are empty; one of them alone is
            ' enough to continue.
            UpdateSharePointCaseFieldSchema = False
            ' Leaves before building any XML or calling the service.
            Exit Function
        End If

370:    objFields.InnerXml = GetUpdateFieldsXML(strChoiceField, strChoiceDiplayName, strDataType, blnPlainNote)

380:    On Error Resume Next

390:    Dim objResponse As System.Xml.XmlNode = objSOAPLists.UpdateList(strListNameOrGUID, Nothing, Nothing, objFields, Nothing, "")

400:    On Error GoTo L1

410:    If Not objResponse Is Nothing Then
420:        Dim strResult As String = objResponse.ChildNodes.Item(1).ChildNodes.Item(0).InnerText
430:        If strResult = "0x00000000" Then
440:            UpdateSharePointCaseFieldSchema = True
450:        End If
460:    End If

470:    Exit Function
' Reached by errors outside the Resume Next section, such as an unexpected response shape; the
' function then returns False.
L1:
480:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateSharePointCaseFieldSchema")
    End Function


    ''' <summary>
    ''' Picks the field-definition builder for a data type; any type other than the four listed
    ''' gives "". That sends an empty Fields element to UpdateList.
    ''' </summary>
    Public Function GetUpdateFieldsXML(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = 0) As String

        ' Stays "" for unmatched types, e.g. "Choice".
        Dim strUpdateFieldsXML As String = ""

        ' Matching is exact and case-sensitive, so "note" falls to Case Else.
        Select Case strDataType
            ' Rich or plain note field, chosen by blnPlainNote.
            Case "Note"
                    strUpdateFieldsXML = NoteFieldRTF(strChoiceField, strChoiceDiplayName, blnPlainNote)
            ' Lookup field that allows several values.
            Case "LookupMulti"
                    strUpdateFieldsXML = LookUpFieldMultipleValues(strChoiceField, strChoiceDiplayName)
            ' Single-user field.
            Case "User"
                    strUpdateFieldsXML = UserField(strChoiceField, strChoiceDiplayName)
            ' Field for several users.
            Case "UserMulti"
                    strUpdateFieldsXML = UserMultiField(strChoiceField, strChoiceDiplayName)
            ' No builder for other types, so the empty string is returned.
            Case Else

        End Select

        ' Handed straight to the InnerXml of the Fields element by the caller.
        Return strUpdateFieldsXML

    End Function

    ''' <summary>
    ''' Replaces a choice field's choices with the values in VarList through UpdateList. It resolves
    ''' a missing display name the same way UpdateSharePointCaseFieldSchema does, but gives up if
    ''' either the field name or the display name is still empty. Success is read three levels deep
    ''' in the response, under Resume Next, so a response of another shape returns False instead of
    ''' raising.
    ''' </summary>
    Public Function PopulateListValuesToChoiceField(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal VarList As Object) As Boolean

50:     On Error GoTo L1

        ' Declared but not used; the XML comes from ChoicesValuesSP.
        Dim strUpdateFieldsXML As String

60:     Dim objXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        ' Carries the choice field definition produced from VarList.
        Dim objFields As System.Xml.XmlElement

70:     objFields = objXML.CreateElement("Fields")

80:     Dim strListNameOrGUID As String

90:     If ListGUID <> "" Then
100:        strListNameOrGUID = ListGUID
110:    Else
120:        strListNameOrGUID = ListName
130:    End If

140:    If strChoiceDiplayName = "" Then
150:        Dim daStruct As New Collections.Generic.Dictionary(Of String, System.Xml.XmlNode)
160:        daStruct = GetListFields(strListNameOrGUID)
170:        If daStruct.Count > 0 Then

190:            Dim Field As cSharePointField, N As System.Xml.XmlNode
200:            For Each N In daStruct.Values

210:                Field = New cSharePointField
220:                Field.FromXML(N)

230:                If Not Field.Hidden And Not Field.bReadOnly Then
240:                    If Field.Caption <> "" Then
250:                        If Field.Name <> "ContentType" And Field.Caption <> "Version" And Field.FieldType <> "Computed" And Field.FieldType <> "Calculated" Then
260:                            If strChoiceField = Field.Name Then
270:                                strChoiceDiplayName = Field.Caption
280:                                Exit For
290:                            End If
300:                        End If
310:                    End If
320:                End If
330:            Next
340:        End If
350:    End If

360:    If strChoiceDiplayName = "" Or strChoiceField = "" Then
            ' Returned when the field name is empty or no caption was found for it.
            PopulateListValuesToChoiceField = False
            ' Leaves before building any XML or calling the service.
            Exit Function
        End If

370:    objFields.InnerXml = ChoicesValuesSP(strChoiceField, strChoiceDiplayName, VarList)

380:    On Error Resume Next

390:    Dim objResponse As System.Xml.XmlNode = objSOAPLists.UpdateList(strListNameOrGUID, Nothing, Nothing, objFields, Nothing, "")

400:    On Error GoTo L1

410:    If Not objResponse Is Nothing Then
420:        On Error Resume Next
430:        Dim strResult As String = objResponse.ChildNodes.Item(1).ChildNodes.Item(0).ChildNodes.Item(0).InnerText
440:        If strResult = "0x00000000" Then
450:            PopulateListValuesToChoiceField = True
460:        End If
470:    End If

480:    Exit Function
' Reports errors raised while building the request; the function then returns False.
L1:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.PopulateListValuesToChoiceField")
    End Function


    ''' <summary>
    ''' Adds a new field by passing NewFieldSP's XML as the new-fields argument of UpdateList, with
    ''' the list chosen by ListGUID, then ListName. It does not connect first and has no Resume Next
    ''' around the call, so a missing proxy or a service failure goes to the handler, which reports
    ''' it as "SharePointObject.UpdateList". Success is read from the first child's first child.
    ''' </summary>
    Public Function AddSingleField(ByVal strFieldName As String, ByVal strDataType As String) As Boolean

50:     On Error GoTo L0

        ' Compared with "0x00000000", the only value that gives True.
        Dim strResult As String

60:     Dim objXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        ' Container element for the single new field definition.
        Dim objFields As System.Xml.XmlElement

70:     objFields = objXML.CreateElement("Fields")

80:     objFields.InnerXml = NewFieldSP(strFieldName, strDataType, 1, False, False)

90:     Dim strListNameOrGUID As String

100:    If ListGUID <> "" Then
110:        strListNameOrGUID = ListGUID
120:    Else
130:        strListNameOrGUID = ListName
140:    End If

150:    Dim objResponse As System.Xml.XmlNode = objSOAPLists.UpdateList(strListNameOrGUID, Nothing, objFields, Nothing, Nothing, "")

160:    On Error GoTo L0

170:    If Not objResponse Is Nothing Then
180:        strResult = objResponse.ChildNodes.Item(0).ChildNodes.Item(0).InnerText

190:        If strResult = "0x00000000" Then
200:            AddSingleField = True
210:        End If
220:    End If

230:    Exit Function
' Any failure, including a missing lists proxy, ends here and returns False.
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateList")
    End Function

    ''' <summary>
    ''' Sends a caller-built batch of item changes for the current list and returns the raw
    ''' response. The batch text is cleaned by StripIllegalXMLChars. If the result still is not
    ''' valid inner XML, it is cleaned again from the original text with RemoveIllegalXMLCharacters,
    ''' now with errors going to the handler. The Batch element carries OnError="Return". Returns
    ''' Nothing when connecting fails.
    ''' </summary>
    Public Function UpdateListItems(ByVal strBatchXML As String) As System.Xml.XmlNode

10:     On Error GoTo L1

20:     Dim blnX As Boolean
        ' The Batch element that carries the caller's Method elements to UpdateListItems.
        Dim objBath As System.Xml.XmlElement
30:     Dim objXML As New Xml.XmlDocument

50:     blnX = True

        'Add authentication layer
60:     If objSOAPLists Is Nothing Then
            ' Lazy connection using the "?WSDL" URL; a False result returns Nothing without
            ' sending anything.
            blnX = ConnectLists(1)
        End If

70:     If blnX = False Then
80:         UpdateListItems = Nothing
90:         Exit Function
100:    End If

110:    If Not objSOAPLists Is Nothing Then

120:        objBath = objXML.CreateElement("Batch")

130:        objBath.SetAttribute("OnError", "Return")

140:        On Error Resume Next

150:        objBath.InnerXml = StripIllegalXMLChars(strBatchXML)

160:        If Err.Number <> 0 Then
170:            Err.Clear()
180:            On Error GoTo L1
190:            objBath.InnerXml = RemoveIllegalXMLCharacters(strBatchXML)
200:        End If

210:        Dim strListNameOrGUID As String

220:        If ListGUID <> "" Then
230:            strListNameOrGUID = ListGUID
240:        Else
250:            strListNameOrGUID = ListName
260:        End If

270:        Dim objResponse As System.Xml.XmlNode = objSOAPLists.UpdateListItems(strListNameOrGUID, objBath)

280:        UpdateListItems = objResponse

290:    End If

300:    objBath = Nothing
310:    objXML = Nothing

320:    Exit Function
' Reports a failed second cleaning attempt or a failed service call; the caller gets Nothing.
L1:
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateListItems")
    End Function

End Class
