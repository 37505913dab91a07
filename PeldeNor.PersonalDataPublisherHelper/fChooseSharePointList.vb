' Implements a dialog that lets the user pick one SharePoint list from a tree of sites and lists
' built from a typed or remembered URL. Typing Enter, picking a remembered URL or pressing the
' retrieve button goes through ShowAllSharePointLists, which enables tmrRetrieve; its tick runs
' RetreiveSharePointList to fill tvSites and preselect a list. Clicking a node records the choice
' in the public Selected* fields, and SelectList hides the form only when both a list name and a
' site URL are set, so the caller reads those fields after the dialog is hidden. Entered URLs are
' kept in a CRLF-separated registry value that also fills the URL drop-down.
#Region "Imports"
Imports System.Xml
#End Region

Public Class fChooseSharePointList

#Region "Properties and variables"
    ''' <summary>
    ''' Results for the caller: they are set by NodeClick or IsDirectSharePointListPath and cleared
    ''' by Cancel, FormClosed and ShowAllSharePointLists.
    ''' </summary>
    Public SelectedListName As String
    Public SelectedSiteURL As String
    ''' <summary>
    ''' Name of the list to highlight once the tree is built; it is loaded from saved settings or
    ''' from SelectedListName on Load.
    ''' </summary>
    Private strListName As String = ""
    Public SelectedListGUID As String
    ''' <summary>
    ''' When True, only lists named TeamPublisherSettings are shown; when False, that list is
    ''' hidden.
    ''' </summary>
    Public blnSelectSettingsList As Boolean = False
    ''' <summary>
    ''' In manager mode, clicking a site node selects that site together with the
    ''' TeamPublisherSettings list name.
    ''' </summary>
    Public blnManagerMode As Boolean = False
    Public blnLoadSavedListSettings As Boolean = True
    ''' <summary>
    ''' Passed unchanged to GetAllLists for every site.
    ''' </summary>
    Public intListType As Integer = 0
    ''' <summary>
    ''' Set while RetreiveSharePointList runs, so a second retrieval cannot start from events pumped
    ''' by Application.DoEvents inside its loops.
    ''' </summary>
    Private blnAlreadyLoaded As Boolean = False
#End Region

    ''' <summary>
    ''' Clearing both results before hiding means the caller sees no selection.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedListName = ""
        SelectedSiteURL = ""
        Me.Hide()
    End Sub
    Private Sub cmdConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        SelectList()
    End Sub
    Private Sub cmdRetrieveLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieveLists.Click
        ShowAllSharePointLists()
    End Sub
    ''' <summary>
    ''' Drops the last path segment by cutting at the last '/', keeping that slash, and then passes
    ''' the result through fncClearEndSlash; for example, .../sites/a/b becomes .../sites/a/ before
    ''' that pass. Text of 7 characters or fewer after the first fncClearEndSlash is not cut. The
    ''' result is used as a tree key to find a subsite's parent node.
    ''' </summary>
    Private Function GetParentSiteURL(ByVal strSubSiteUrL As String) As String
10:
        On Error GoTo L0
20:
        Dim strParentURL As String
        Dim strRawURL As String
        Dim lngPos As Long
30:
40:
        strRawURL = fncClearEndSlash(strSubSiteUrL)
50:
        If Len(strRawURL) > 7 Then
60:
            lngPos = InStrRev(strRawURL, "/")
70:
            strRawURL = Strings.Left(strRawURL, lngPos)
80:
        End If
90:
        strParentURL = fncClearEndSlash(strRawURL)
100:
        GetParentSiteURL = strParentURL
        Exit Function
L0:
110:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetParentSiteURL")
    End Function
    ''' <summary>
    ''' Asks the connection for list info by name alone and returns True only when a non-empty GUID
    ''' comes back, in which case it also fills all three Selected* fields. The result defaults to
    ''' False, so a failed lookup or an error leaves it False.
    ''' </summary>
    Private Function IsDirectSharePointListPath(ByVal objSharePointList As cSharePointConnection, ByVal strListName As String) As Boolean
10:
20:
        On Error GoTo L0
30:
        Dim objList As XmlNode
        Dim strGuid As String
        objList = objSharePointList.GetListInfo("", strListName, False)
40:
        IsDirectSharePointListPath = False
50:
        If objList IsNot Nothing Then
60:
            strGuid = GetListGUID(objList)
70:
            If Not strGuid = "" Then
                SelectedListGUID = strGuid
                SelectedListName = strListName
                SelectedSiteURL = objSharePointList.ServerPath
80:
                IsDirectSharePointListPath = True
90:
            End If
100:
        End If
110:
        Exit Function
L0:
120:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.IsDirectSharePointListPath")
    End Function
    ''' <summary>
    ''' Rebuilds tvSites from txtSiteURL. Sites are added first, each nested under an existing node
    ''' whose key equals its parent URL, and its lists are then added beneath it. A URL that already
    ''' names a list can bypass the tree and select that list straight away. Every exit through L0
    ''' resets blnAlreadyLoaded and releases the dictionaries.
    ''' </summary>
    Private Sub RetreiveSharePointList(Optional ByVal blnStartUp As Boolean = False)
10:
        On Error GoTo L1
20:
        blnAlreadyLoaded = True
30:
        ' objSharePoint is shared beyond this form and is created only on first use.
        If objSharePoint Is Nothing Then
40:
            objSharePoint = New cSharePointConnection
50:
        End If
60:
        Dim blnAdd As Boolean
        Dim objSites As Dictionary(Of String, cField) = Nothing
70:
        Dim objLists As Dictionary(Of String, cField) = Nothing
        Dim i As Integer
80:
90:
100:
110:
        Dim objParentListNode As TreeNode
        Dim objSite As cField
        Dim objList As cField
        Dim objListNode As TreeNode
120:
        objParentListNode = Nothing
130:
        Dim strPreviousListName As String
        Dim strSiteURL As String
        Dim strParentSiteURL As String
140:
        objListNode = Nothing
150:
160:
        strPreviousListName = ""
170:
        strSiteURL = ""
180:
        lblWarning.Visible = False
190:
        tvSites.Nodes.Clear()
200:
        ' An empty URL only clears the tree and hides the warning.
        If Trim(txtSiteURL.Text) = "" Then
210:
        Else
270:
            ' The saved preselection name is stashed because GetSiteURLAndListName writes into
            ' strListName through its ByRef argument.
            strPreviousListName = strListName
280:
            strListName = ""
290:
            strSiteURL = GetSiteURLAndListName(Trim(txtSiteURL.Text), strListName)
300:
            objSharePoint.ServerPath = strSiteURL
310:
            lblWarning.Text = "Please wait... connecting to site!"
320:
            lblWarning.Visible = True
330:
            ' The direct-list shortcut is skipped on the startup call. When it succeeds,
            ' SelectList hides the form and the tree is not built.
            If Not blnStartUp Then
340:
                If Not objSharePoint.ServerPath = "" Then
350:
                    If Not strListName = "" Then
360:
                        If IsDirectSharePointListPath(objSharePoint, strListName) Then
                            SelectList()
370:
                            GoTo L0
                        End If
390:
                    End If
400:
                End If
410:
            End If
420:
            ' The name parsed from the URL is discarded here, so preselection uses the name the
            ' form had before this call.
            strListName = strPreviousListName
430:
            If Not objSharePoint.ServerPath = "" Then
440:
                txtSiteURL.Text = strSiteURL
450:
                If objSharePoint.ConnectWebs(False) Then
460:
                    ' With subsites off, a one-entry dictionary keyed by the entered URL stands in
                    ' for the full site list, so the loop below handles both cases the same way.
                    If Not chkShowSubsites.Checked Then
470:
                        Dim objSite1 As New cField
480:
                        objSite1.sName = fncClearEndSlash(strSiteURL)
490:
                        objSite1.sURL = fncClearEndSlash(strSiteURL)
500:
                        objSites = New Dictionary(Of String, cField)
510:
                        objSites.Add(objSite1.sURL, objSite1)
520:
                    Else
530:
                        objSites = objSharePoint.GetAllSites
540:
                    End If
550:
560:
                    If Not objSites Is Nothing Then
570:
                        If objSites.Count > 0 Then
580:
                            ' saveURLsToRegistry returns True only for a URL not already stored,
                            ' so the drop-down gains an entry only once.
                            If saveURLsToRegistry(Trim(txtSiteURL.Text)) Then
590:
                                txtSiteURL.Items.Add(LCase(Trim(txtSiteURL.Text)))
600:
                            End If
610:
                            lblWarning.Text = "Please wait... retrieving sites and lists"
620:
                            lblWarning.Visible = True
630:
                            For Each objSite In objSites.Values
640:
                                Application.DoEvents()
650:
                                i = i + 1
660:
                                On Error GoTo L1
670:
                                lblWarning.Text = "Please wait... retrieving site '" & objSite.sName & "'"
680:
                                strParentSiteURL = GetParentSiteURL(objSite.sURL)
690:
                                ' Find matches node keys across all levels, and site nodes are
                                ' keyed by their URL. A site is nested only if its parent's node
                                ' was added earlier in this loop; otherwise it becomes a root
                                ' node.
                                Dim arrList() As TreeNode = tvSites.Nodes.Find(strParentSiteURL, True)
700:
                                If arrList.Length > 0 Then
710:
                                    Dim nodeParent As TreeNode = arrList(0)
720:
                                    objParentListNode = nodeParent.Nodes.Add(objSite.sURL, objSite.sName & " (" & LCase(objSite.sURL) & ")", "site")
730:
                                    ' Site nodes carry the URL in Tag, while list nodes carry the
                                    ' GUID. NodeClick tells them apart by a leading "{".
                                    objParentListNode.Tag = objSite.sURL
740:
                                Else
750:
                                    objParentListNode = tvSites.Nodes.Add(objSite.sURL, objSite.sName & " (" & LCase(objSite.sURL) & ")", "site")
760:
                                    objParentListNode.Tag = objSite.sURL
770:
                                End If
780:
                                If Not objParentListNode Is Nothing Then
790:
                                    objParentListNode.ImageKey = "site"
800:
                                End If
810:
                                objLists = objSharePoint.GetAllLists(fncClearEndSlash(objSite.sURL) & "/", intListType)
820:
                                If Not objLists Is Nothing Then
830:
                                    If objLists.Count > 0 Then
840:
                                        For Each objList In objLists.Values
850:
                                            Application.DoEvents()
860:
                                            blnAdd = True
870:
                                            ' Names are compared case-insensitively, so
                                            ' "teampublishersettings" counts as the settings list.
                                            If blnSelectSettingsList Then
880:
                                                If Not LCase("TeamPublisherSettings") = LCase(objList.sName) Then
890:
                                                    blnAdd = False
900:
                                                End If
910:
                                            Else
920:
                                                If LCase("TeamPublisherSettings") = LCase(objList.sName) Then
930:
                                                    blnAdd = False
940:
                                                End If
950:
                                            End If
960:
                                            If blnAdd Then
970:
                                                objListNode = objParentListNode.Nodes.Add(objList.sURL, objList.sName, "list")
980:
                                                objListNode.Tag = objList.GUID
990:
                                                objListNode.ImageKey = "list"
1000:
                                                ' strSiteURL is reused here to hold the list's own
                                                ' site, which is then compared with the entered URL
                                                ' to decide whether this list is the one to
                                                ' preselect.
                                                strSiteURL = GetSiteURLAndListName(objList.sURL, "")
1010:
                                                If LCase(Trim(txtSiteURL.Text)) = LCase(fncClearEndSlash(strSiteURL)) Then
1020:
                                                    If LCase(objList.sName) = LCase(strListName) Then
1030:
                                                        tvSites.SelectedNode = objListNode
1040:
                                                        ' Calling NodeClick directly fills the Selected*
                                                        ' fields, as a mouse click would.
                                                        NodeClick(objListNode)
1050:
                                                    End If
1060:
                                                End If
1070:
                                            End If
1080:
                                        Next
1090:
                                    End If
1100:
                                End If
1110:
                                objParentListNode = Nothing
1120:
                            Next
1130:
                        End If
1140:
                    End If
1150:
                    lblWarning.Text = ""
1160:
                Else
1170:
                    lblWarning.Text = "Invalid site or credential! Please try again!"
1180:
                    lblWarning.Visible = True
1190:
                End If
1200:
            Else
1210:
                lblWarning.Text = "Please enter a valid SharePoint website!"
1220:
            End If
1230:
            tvSites.ExpandAll()
        End If
L0:
1240:
        blnAlreadyLoaded = False
1250:
        If Not objSites Is Nothing Then
1260:
            objSites.Clear()
1270:
        End If
1280:
        objSites = Nothing
1290:
        ' Progress messages are hidden, while error texts such as an invalid site stay visible.
        If lblWarning.Text = "" Or lblWarning.Text.StartsWith("Please wait") Then lblWarning.Visible = False
1300:
        If Not objLists Is Nothing Then
1310:
            objLists.Clear()
1320:
        End If
1330:
        objLists = Nothing
1340:
        objSite = Nothing
1350:
        objList = Nothing
1360:
        Exit Sub
L1:
1370:
        ' The timer is disabled so a failed retrieval is not repeated by another tick.
        tmrRetrieve.Enabled = False
        blnAlreadyLoaded = False
1380:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.RetreiveSharePointList")
    End Sub
    Private Sub fChooseSharePointList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SelectedListName = ""
        SelectedSiteURL = ""
    End Sub
    ''' <summary>
    ''' Restores the saved dialog size, seeds the URL box and the list to preselect, fills the URL
    ''' drop-down from the registry and then builds the tree.
    ''' </summary>
    Private Sub fChooseSharePointList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:
        On Error GoTo L0
20:
        If objUISettings Is Nothing Then objUISettings = New cUISettings
30:
        objUISettings.ReadSPListDialogUIValues()
40:
        Me.Width = objUISettings.SPListDialog_Width
50:
        Me.Height = objUISettings.SPListDialog_Height
60:
        ' In settings-list mode, the caller passes the starting site and list through the
        ' Selected* fields. They are cleared here so they come back filled only after a new
        ' selection.
        If Not blnSelectSettingsList Then
70:
            If blnLoadSavedListSettings Then
80:
                txtSiteURL.Text = objSelectedConfigureList.ListSiteURL
90:
                strListName = objSelectedConfigureList.ListName
                SelectedListGUID = objSelectedConfigureList.ListGUID
100:
                If Trim(txtSiteURL.Text) = "" Then
110:
                    txtSiteURL.Text = objSelectedConfigureList.ListSiteURL
120:
                End If
130:
            End If
140:
        Else
150:
            txtSiteURL.Text = SelectedSiteURL
160:
            strListName = SelectedListName
            SelectedListGUID = ""
            SelectedSiteURL = ""
            SelectedListName = ""
170:
        End If
180:
        LoadURLsFromRegistry()
190:
        ' A non-empty URL is retrieved without the startup flag, so a saved URL that names a list
        ' directly can be resolved and selected at once.
        If Not Trim(txtSiteURL.Text) = "" Then
200:
            RetreiveSharePointList()
210:
        Else
220:
            RetreiveSharePointList(True)
230:
        End If
240:
        Exit Sub
L0:
250:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "TTS_M.Form_Load")
    End Sub
    ''' <summary>
    ''' A Tag not starting with "{" marks a site node. It selects nothing unless manager mode is on,
    ''' in which case the site URL is paired with the TeamPublisherSettings list. A list node takes
    ''' its name from Text, its site from the parent's Tag and its GUID from its own Tag. The
    ''' parent's Tag is used only when it is non-empty, so an empty Tag keeps the previous
    ''' SelectedSiteURL.
    ''' </summary>
    Private Sub NodeClick(ByVal e As System.Windows.Forms.TreeNode)
10:
        On Error Resume Next
20:
        Dim strSiteURL As String = ""
30:
        If Not Strings.Left(CStr(e.Tag), 1) = "{" Then
40:
            If blnManagerMode Then
                SelectedSiteURL = e.Tag
                SelectedListName = "TeamPublisherSettings"
                SelectedListGUID = ""
50:
            Else
                SelectedListName = ""
                SelectedSiteURL = ""
                SelectedListGUID = ""
60:
            End If
70:
            e.SelectedImageKey = "site"
80:
        Else
            SelectedListName = e.Text
90:
            strSiteURL = e.Parent.Tag
100:
            If Not strSiteURL = "" Then
                SelectedSiteURL = strSiteURL
110:
            End If
            SelectedListGUID = e.Tag
120:
            e.SelectedImageKey = "selected"
130:
        End If
140:
        Err.Clear()
    End Sub
    Private Sub tvSites_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSites.DoubleClick
        SelectList()
    End Sub
    Private Sub tvSites_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSites.NodeMouseClick
10:
        On Error Resume Next
20:
        NodeClick(e.Node)
30:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Splits a browser URL into the site URL and, when a /Lists/ segment is found, the list name.
    ''' Searches use lowercase copies, but cuts are made in the original text, which has the same
    ''' length. Rules are tried in order: /lists/, /_layouts/, /forms/, an .aspx page outside
    ''' /sitepages/, then /sitepages/; otherwise the URL is returned unchanged. strListName is
    ''' written only by the /lists/ rule, so callers clear it beforehand.
    ''' </summary>
    Public Function GetSiteURLAndListName(ByVal strRawURL As String, _
                                          Optional ByRef strListName As String = "") As String
10:
        On Error GoTo L0
20:
        Dim lngPos As Integer
        Dim lngPos2 As Integer
        Dim lngEndPos As Integer
30:
        Dim strActualSiteURL As String
40:
50:
60:
70:
80:
90:
        lngPos = InStr(LCase(strRawURL), "/lists/")
100:
        If lngPos > 0 Then
110:
            strActualSiteURL = Strings.Left(strRawURL, lngPos)
120:
            lngEndPos = InStr(lngPos + 7, strRawURL, "/")
130:
            ' With no slash after the list name, one is appended so that the name runs to the end
            ' of the URL.
            If lngEndPos = 0 Then
140:
                strRawURL = strRawURL & "/"
150:
                lngEndPos = InStr(lngPos + 7, strRawURL, "/")
160:
            End If
170:
            strListName = Mid(strRawURL, lngPos + 7, lngEndPos - (lngPos + 7))
180:
            strListName = Replace(strListName, "%20", " ")
190:
            GetSiteURLAndListName = strActualSiteURL
200:
            Exit Function
        End If
        lngPos2 = InStr(LCase(strRawURL), "/_layouts/")
220:
        If lngPos2 > 0 Then
230:
            strActualSiteURL = Strings.Left(strRawURL, lngPos2)
240:
            GetSiteURLAndListName = strActualSiteURL
250:
            Exit Function
        End If
        lngPos = InStr(LCase(strRawURL), "/forms/")
270:
        If lngPos > 0 Then
280:
            strActualSiteURL = Strings.Left(strRawURL, lngPos - 1)
290:
            lngEndPos = InStrRev(strActualSiteURL, "/")
300:
            strActualSiteURL = Strings.Left(strRawURL, lngEndPos)
310:
            GetSiteURLAndListName = strActualSiteURL
320:
            Exit Function
        End If
        lngPos = InStrRev(LCase(strRawURL), ".aspx")
340:
        If lngPos > 0 And InStr(LCase(strRawURL), "/sitepages/") = 0 Then
350:
            lngPos = InStrRev(LCase(strRawURL), "/")
360:
            If lngPos > 0 Then
370:
                strActualSiteURL = Strings.Left(strRawURL, lngPos)
380:
                GetSiteURLAndListName = strActualSiteURL
390:
                Exit Function
            End If
410:
        End If
420:
        lngPos = InStr(LCase(strRawURL), "/sitepages/")
430:
        If lngPos > 0 Then
440:
            strActualSiteURL = Strings.Left(strRawURL, lngPos)
470:
            GetSiteURLAndListName = strActualSiteURL
480:
            Exit Function
        End If
500:
        GetSiteURLAndListName = strRawURL
510:
        Exit Function
L0:
520:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SharePoint.URLAndList")
    End Function
    ''' <summary>
    ''' Enforces a minimum size of 550 by 500 once the user finishes resizing.
    ''' </summary>
    Private Sub fChooseSharePointList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
10:
        On Error Resume Next
20:
        If Me.Width < 550 Then Me.Width = 550
30:
        If Me.Height < 500 Then Me.Height = 500
40:
        Err.Clear()
    End Sub
    Private Sub tmrRetrieve_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRetrieve.Tick
10:
        On Error GoTo L0
20:
        ' The timer is used for one tick only. Deferring the retrieval to a tick lets the progress
        ' bar and the "Processing" text paint before the blocking work starts.
        tmrRetrieve.Stop()
30:
        tmrRetrieve.Enabled = False
40:
        RetreiveSharePointList()
50:
        pb.Visible = False
60:
        Exit Sub
L0:
70:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "modSharePoint.tmrRetrieve_Tick")
    End Sub
    ''' <summary>
    ''' Fills the drop-down from the stored CRLF-separated URL list in lowercase. A failed registry
    ''' read is ignored and leaves the list empty.
    ''' </summary>
    Private Sub LoadURLsFromRegistry()
10:
        On Error GoTo L0
20:
        Dim objArray As Object
        Dim strRawData As String
        Dim objItem As Object
30:
40:
50:
        On Error Resume Next
60:
        strRawData = ReadSettingFromRegistry("", "URLsList", "")
70:
        Err.Clear()
80:
        On Error GoTo L0
90:
        If Not strRawData = "" Then
100:
            objArray = Split(strRawData, vbCrLf)
110:
            For Each objItem In objArray
120:
                If Not CStr(objItem) = "" Then
130:
                    txtSiteURL.Items.Add(LCase(CStr(objItem)))
140:
                End If
150:
            Next
160:
        End If
170:
        Exit Sub
L0:
180:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.LoadURLsFromRegistry")
    End Sub
    Private Function saveURLsToRegistry(ByVal strURL As String) As Boolean
10:
        On Error GoTo L1
20:
30:
40:
50:
60:
70:
        On Error Resume Next
80:
        Dim blnSave As Boolean
        Dim objArray As Object
        Dim objItem As Object
        Dim lngLast As Integer
        Dim strRawData As String
        strRawData = ReadSettingFromRegistry("", "URLsList", "")
90:
        Err.Clear()
100:
        On Error GoTo L1
110:
        blnSave = True
120:
        objArray = Split(strRawData, vbCrLf)
130:
        If Not strRawData = "" Then
140:
            For Each objItem In objArray
150:
                If objItem <> "" Then
160:
                    If LCase(CStr(objItem)) = LCase(strURL) Or LCase(CStr(objItem)) = LCase(strURL) & "/" Or LCase(CStr(objItem)) & "/" = LCase(strURL) Then
170:
                        blnSave = False
180:
                        Exit For
190:
                    End If
200:
                End If
210:
            Next
220:
        End If
230:
        If blnSave Then
240:
            saveURLsToRegistry = True
250:
            lngLast = 0
260:
            strRawData = ""
270:
            For Each objItem In objArray
280:
                If objItem <> "" Then
290:
                    ' At most 19 existing entries are kept, and the new URL is added in front, so
                    ' the list never exceeds 20. With 20 stored entries, the oldest one is
                    ' dropped.
                    If lngLast < 19 Then
                        lngLast = lngLast + 1
300:
                        If strRawData = "" Then
310:
                            strRawData = LCase(CStr(objItem))
320:
                        Else
330:
                            strRawData = strRawData & vbCrLf & LCase(CStr(objItem))
340:
                        End If
350:
                    End If
360:
                End If
370:
            Next
380:
            If strRawData = "" Then
390:
                strRawData = LCase(strURL)
400:
            Else
410:
                strRawData = LCase(strURL) & vbCrLf & strRawData
420:
            End If
430:
            On Error Resume Next
440:
            WriteSettingToRegistry("", "URLsList", strRawData)
450:
            Err.Clear()
460:
        End If
470:
        Exit Function
L1:
480:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.saveURLsToRegistry")
    End Function
    Private Sub txtSiteURL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSiteURL.KeyUp
        If e.KeyCode = Keys.Enter Then
            ShowAllSharePointLists()
        End If
    End Sub
    Private Sub txtSiteURL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiteURL.SelectedIndexChanged
        ShowAllSharePointLists()
    End Sub
    ''' <summary>
    ''' Only prepares the UI and arms tmrRetrieve; the actual work happens in tmrRetrieve_Tick.
    ''' </summary>
    Private Sub ShowAllSharePointLists()
10:
        On Error GoTo L0
20:
        ' Requests are ignored while a retrieval is still running.
        If blnAlreadyLoaded Then Exit Sub
30:
        On Error Resume Next
        SelectedListName = ""
        SelectedSiteURL = ""
40:
        pb.Visible = True
50:
        lblWarning.Text = "Processing... Please Wait!"
60:
        lblWarning.Visible = True
70:
        tmrRetrieve.Enabled = True
80:
        Err.Clear()
90:
        Exit Sub
L0:
100:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ShowAllSharePointLists")
    End Sub
    ''' <summary>
    ''' Both a list name and a site URL are required. The form is hidden rather than closed, because
    ''' FormClosed would clear the results the caller is about to read. The current size is saved
    ''' for the next Load.
    ''' </summary>
    Private Sub SelectList()
10:
        On Error GoTo L0
20:
        If Not SelectedListName = "" And Not SelectedSiteURL = "" Then
30:
            On Error Resume Next
40:
            If Not objUISettings Is Nothing Then
50:
                objUISettings.SPListDialog_Width = Me.Width
60:
                objUISettings.SPListDialog_Height = Me.Height
70:
                objUISettings.SaveSPListDialogUIValues()
80:
                Err.Clear()
90:
            End If
100:
            Me.Hide()
110:
        Else
120:
            lblWarning.Text = "Please select a SharePoint list to continue!"
130:
            lblWarning.Visible = True
140:
        End If
150:
        Exit Sub
L0:
160:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SelectList")
    End Sub

End Class
