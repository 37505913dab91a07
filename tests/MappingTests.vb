Imports Outlook = Microsoft.Office.Interop.Outlook
Imports FarPoint.Win.Spread

''' <summary>
''' The process exe's MappingMode: the chooser, the site and list picker and the mapping grid,
''' joined as mMain joins them, against the SharePoint stand-in. A form's answers run on the
''' DialogWatch's ticks; an action that opens another modal window is posted with BeginInvoke.
''' </summary>
Public Class MappingTests

    ''' <summary>What mMain does before MappingMode; the root folder fields are set for a folder mapping only.</summary>
    Private Shared Sub StartMappingMode(ByVal objCurrent As Outlook.MAPIFolder, ByVal blnFolder As Boolean)
        ' MappingMode works on the active explorer's folder, so the folder is set there first.
        mOutlookCode.oua.ActiveExplorer().CurrentFolder = objCurrent
        mOutlookSupportedFields.LoadSupportFields()
        ' Fresh settings objects, so state left in these shared module fields by an earlier test
        ' does not carry over.
        mVariables.objUISettings = New cUISettings
        mAddin.objRegistrySettings = New cGlobalSettings
        mAddin.objRegistrySettings.ReadSettings(False)
        ' A common mapping has no root folder, so the three root fields are left empty for it.
        mVariables.strRootFolderPath = If(blnFolder, objCurrent.FolderPath, "")
        mVariables.RootFolderStoreID = If(blnFolder, objCurrent.StoreID, "")
        mVariables.RootFolderEntryID = If(blnFolder, objCurrent.EntryID, "")
        ' Cleared so that SelectedKey and the selected list reflect only what this test's dialogs
        ' set.
        mVariables.objSelectedConfigureList = New cConfiguredList
        mVariables.objSharePoint = Nothing
        mVariables.SelectedKey = ""
    End Sub

    ''' <summary>Answers through fnAnswer for about a minute, then lets the watch close what is left, so that a broken job fails instead of hanging.</summary>
    Private Shared Function Answering(ByVal fnAnswer As Func(Of Form, Boolean)) As Func(Of Form, Boolean)
        ' The counter is shared by every call the watch makes, across all forms: with one open
        ' form and a tick each 100 ms, 600 calls take about a minute, after which the answer is
        ' False and the watch closes the form and records it in Seen, failing Assert.Empty.
        Dim intCalls As Integer = 0
        Return Function(frm)
                   intCalls += 1
                   Return intCalls < 600 AndAlso fnAnswer(frm)
               End Function
    End Function

    ''' <summary>A mapping of the folder to the server's Contacts list, FullName to Title, as an earlier run saved it.</summary>
    Private Shared Function SaveContactsMapping(ByVal objFolder As Outlook.MAPIFolder, ByVal strSiteURL As String) As String
        Dim objLists As New cConfiguredLists
        ' The message class field is left empty; the list is the site's projects path and
        ' Contacts, with FullName mapped to Title.
        objLists.FromString(objFolder.EntryID & "|" & objFolder.FolderPath & "||0|0|" & strSiteURL & "/projects|Contacts||FullName;Title")
        Dim objSettings As New cGlobalSettings
        objSettings.ReadSettings(False)
        ' Merged into what is already stored, so a second call for another folder keeps the first
        ' mapping.
        For Each strKey As String In objLists.DicList.Keys
            objSettings.objConfiguredLists.DicList(strKey) = objLists.DicList(strKey)
        Next
        objSettings.SaveConfiguredList("ConfiguredLists", objSettings.objConfiguredLists.ToStringValues())
        ' The string holds one list, so Single gives its key.
        Return objLists.DicList.Keys.Single()
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        ' Searches nested controls and takes the first match; a name not found throws an index
        ' error.
        Return DirectCast(frm.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Function Sheet(ByVal frm As Form) As SheetView
        Return Ctl(Of FpSpread)(frm, "FPS").ActiveSheet
    End Function

    Private Shared Function Row(ByVal frm As Form, ByVal strOutlookField As String) As Integer
        ' Column 0 holds the Outlook field name; -1 comes back when no row has it.
        For r As Integer = 0 To Sheet(frm).RowCount - 1
            If Sheet(frm).GetText(r, 0) = strOutlookField Then Return r
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The list picker: types the site, retrieves it, then clicks the list's node and Confirm once
    ''' the retrieval has ended. The lists shown under the site go to colShown.
    ''' </summary>
    Private Shared Sub PickList(ByVal frm As Form, ByVal strSiteURL As String, ByVal strList As String, ByVal colShown As List(Of String))
        Dim tv As TreeView = Ctl(Of TreeView)(frm, "tvSites")
        ' Tag holds the picker's state across ticks: the first tick types the site and starts
        ' retrieval, later ticks wait for it to end.
        If frm.Tag Is Nothing Then
            frm.Tag = "retrieving"
            Ctl(Of ComboBox)(frm, "txtSiteURL").Text = strSiteURL
            Ctl(Of Button)(frm, "cmdRetrieveLists").PerformClick()
        ElseIf tv.Nodes.Count > 0 AndAlso Not Ctl(Of Label)(frm, "lblWarning").Visible AndAlso colShown.Count = 0 Then
            ' The lists are the children of the first root node, the site.
            Dim colNodes As List(Of TreeNode) = tv.Nodes(0).Nodes.Cast(Of TreeNode)().ToList()
            colShown.AddRange(colNodes.Select(Function(n) n.Text))
            ' A mouse click on the node, then Confirm.
            GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tv, {New TreeNodeMouseClickEventArgs(colNodes.First(Function(n) n.Text = strList), MouseButtons.Left, 1, 0, 0)})
            ' The form acts on the node through NodeMouseClick, so the protected OnNodeMouseClick
            ' is called by reflection before Confirm; setting SelectedNode alone would not raise
            ' that event.
            Ctl(Of Button)(frm, "cmdConfirm").PerformClick()
        End If
    End Sub

    ''' <summary>Picks an entry of a row's combo as the user does, so that the grid raises ComboCloseUp.</summary>
    Private Shared Sub PickInGrid(ByVal frm As Form, ByVal strOutlookField As String, ByVal strEntry As String)
        ' The spread control's first child is taken as a DataGridView; column 2 holds the
        ' SharePoint field.
        Dim objGrid As DataGridView = DirectCast(Ctl(Of FpSpread)(frm, "FPS").Controls(0), DataGridView)
        objGrid.CurrentCell = objGrid.Rows(Row(frm, strOutlookField)).Cells(2)
        ' BeginEdit shows the combo editor; opening it, selecting and closing it is what makes the
        ' grid raise ComboCloseUp, where the form acts on the choice.
        objGrid.BeginEdit(True)
        Dim objCombo As ComboBox = DirectCast(objGrid.EditingControl, ComboBox)
        objCombo.DroppedDown = True
        objCombo.SelectedItem = strEntry
        objCombo.DroppedDown = False
    End Sub

    ''' <summary>
    ''' The mapping grid: adds a "[NEW LIST FIELD]" column named strNewColumn on the row
    ''' strNewRow, answering the name box, then sets the other rows and saves.
    ''' </summary>
    Private Shared Sub MapAndSave(ByVal frm As Form, ByVal strNewRow As String, ByVal strNewColumn As String, ByVal ParamArray arrRows() As String)
        ' The name box comes through this same handler, since the watch calls the answer for every
        ' modal form.
        If frm.Text = "Field Name" Then
            frm.Controls.OfType(Of TextBox)().Single().Text = strNewColumn
            frm.AcceptButton.PerformClick()
        ElseIf frm.Tag Is Nothing Then
            frm.Tag = "adding"
            ' Posted with BeginInvoke because picking [NEW LIST FIELD] opens the modal name box;
            ' run inside the tick it would block the watch and the box could never be answered.
            frm.BeginInvoke(Sub() PickInGrid(frm, strNewRow, "[NEW LIST FIELD]"))
        ElseIf frm.Tag = "adding" AndAlso Sheet(frm).GetText(Row(frm, strNewRow), 2) = strNewColumn Then
            ' saved keeps later ticks from saving again.
            frm.Tag = "saved"
            ' arrRows holds pairs of Outlook field and column: FullName, Last Name, Email1Address,
            ' E-mail sets two rows.
            For i As Integer = 0 To arrRows.Length - 1 Step 2
                Sheet(frm).SetText(Row(frm, arrRows(i)), 2, arrRows(i + 1))
            Next
            Ctl(Of Button)(frm, "cmdSave").PerformClick()
        End If
    End Sub

    Private Shared Function ColumnOnServer(ByVal server As SharePointServer, ByVal strList As String, ByVal strDisplayName As String) As XElement
        ' Single fails if the list is missing; SingleOrDefault gives Nothing when no column has
        ' the display name.
        Return server.Data().Descendants("List").Single(Function(l) l.@Title = strList).Elements("Field").SingleOrDefault(Function(f) f.@DisplayName = strDisplayName)
    End Function

    <Fact>
    Public Sub FolderMapping_NewListIsStoredAndItsNewColumnMadeOnTheServer()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using server As New SharePointServer()
            server.RememberLogin()
            Dim objFolder As Outlook.MAPIFolder = oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            ' A folder mapping, so the root folder fields are set from Contacts.
            StartMappingMode(objFolder, True)
            Dim colShown As New List(Of String)
            Using watch As New DialogWatch(Answering(
                Function(frm)
                    If TypeOf frm Is fChooseLists Then
                        ' New in the chooser makes SelectedKey NEW, as asserted after the chooser
                        ' closes.
                        Ctl(Of Button)(frm, "cmdNew").PerformClick()
                    ElseIf TypeOf frm Is fChooseSharePointList Then
                        PickList(frm, server.SiteURL & "/projects", "Contacts", colShown)
                    ElseIf TypeOf frm Is fMappings OrElse frm.Text = "Field Name" Then
                        MapAndSave(frm, "CompanyName", "Company", "FullName", "Last Name", "Email1Address", "E-mail")
                    Else
                        Return False
                    End If
                    Return True
                End Function))
                mVariables.fList = New fChooseLists
                mVariables.fList.oufOutlookFolder = oua.ActiveExplorer().CurrentFolder
                mVariables.fList.strFolder = oua.ActiveExplorer().CurrentFolder.Name
                mCommonCodes.EndProgressDialog()
                mVariables.fList.ShowDialog()
                Assert.Equal("NEW", mVariables.SelectedKey)
                mCommonCodes.showProgressDialog()
                Dim objConfig As New cConfiguredList With {.blnFolderSpecific = True}
                mVariables.fChooseList = New fChooseSharePointList
                mVariables.fMappingDialog = New fMappings
                mVariables.fMappingDialog.ConfigureListSetting = objConfig
                mVariables.fMappingDialog.LoadForm()
                mCommonCodes.EndProgressDialog()
                ' SelectSiteList shows the picker and then the mapping grid, both answered by the
                ' watch above, and reports True once they are saved.
                Assert.True(mVariables.fMappingDialog.SelectSiteList())
                ' Empty Seen means no modal form was left for the watch to close.
                Assert.Empty(watch.Seen)
            End Using

            ' Only Contacts is listed under the projects site.
            Assert.Equal({"Contacts"}, colShown)
            Dim objSettings As New cGlobalSettings
            objSettings.ReadSettings(False)
            Dim objSaved As cConfiguredList = objSettings.GetConfigureListFromKey(GetKeyNameFolder(objFolder.EntryID, server.SiteURL & "/projects", "Contacts"))
            ' The new CompanyName row is stored beside the two rows MapAndSave set.
            Assert.Equal({"CompanyName", "Email1Address", "FullName"}, objSaved.Mappings.dicList.Keys.OrderBy(Function(k) k))
            Assert.Equal("Title", objSaved.Mappings.GetSharePointField("FullName"))
            Assert.Equal("Email", objSaved.Mappings.GetSharePointField("Email1Address"))
            ' The created column is matched by its display name; the stored field is its internal
            ' Name, read from the server rather than assumed.
            Assert.Equal(ColumnOnServer(server, "Contacts", "Company").@Name, objSaved.Mappings.GetSharePointField("CompanyName"))
            Assert.Equal("Text", ColumnOnServer(server, "Contacts", "Company").@Type)
        End Using
    End Sub

    <Fact>
    Public Sub CommonMapping_NewListForMailIsStoredAndItsNewColumnMadeOnTheServer()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using server As New SharePointServer()
            server.RememberLogin()
            ' A common mapping for mail, so no root folder is set.
            StartMappingMode(oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox), False)
            Dim colShown As New List(Of String)
            Using watch As New DialogWatch(Answering(
                Function(frm)
                    If TypeOf frm Is fChooseCommonLists Then
                        ' Button1 on the common chooser starts a new list, which makes SelectedKey
                        ' NEW.
                        Ctl(Of Button)(frm, "Button1").PerformClick()
                    ElseIf TypeOf frm Is fChooseSharePointList Then
                        ' Picked at the site root, not under projects.
                        PickList(frm, server.SiteURL, "Mail Archive", colShown)
                    ElseIf TypeOf frm Is fCommonMappings OrElse frm.Text = "Field Name" Then
                        MapAndSave(frm, "Categories", "Categories", "Body", "Body", "SenderName", "From")
                    Else
                        Return False
                    End If
                    Return True
                End Function))
                mVariables.fCommonList = New fChooseCommonLists
                mVariables.fCommonList.OutlookTypeTag = mVariables.PreviousSelectedTab
                mCommonCodes.EndProgressDialog()
                mVariables.fCommonList.ShowDialog()
                Assert.Equal("NEW", mVariables.SelectedKey)
                mVariables.fChooseList = New fChooseSharePointList
                mCommonCodes.showProgressDialog()
                Dim objConfig As New cConfiguredList With {.blnFolderSpecific = False}
                mVariables.fCommonMappingDialog = New fCommonMappings
                mVariables.fCommonMappingDialog.ConfigureListSetting = objConfig
                mVariables.fCommonMappingDialog.LoadForm()
                mCommonCodes.EndProgressDialog()
                Assert.True(mVariables.fCommonMappingDialog.SelectSiteList())
                Assert.Empty(watch.Seen)
            End Using

            ' The site root lists Tasks and then Mail Archive.
            Assert.Equal({"Tasks", "Mail Archive"}, colShown)
            Dim objSettings As New cGlobalSettings
            objSettings.ReadSettings(False)
            ' Common lists are looked up by item type as well as key.
            Dim objSaved As cConfiguredList = objSettings.GetCommonConfigureListFromKeyAndItemType(Outlook.OlItemType.olMailItem, GetKeyName(server.SiteURL, "Mail Archive"))
            Assert.False(objSaved.blnFolderSpecific)
            Assert.Equal("Body", objSaved.Mappings.GetSharePointField("Body"))
            Assert.Equal("From", objSaved.Mappings.GetSharePointField("SenderName"))
            Assert.Equal(ColumnOnServer(server, "Mail Archive", "Categories").@Name, objSaved.Mappings.GetSharePointField("Categories"))
        End Using
    End Sub

    ''' <summary>
    ''' Edit from the chooser opens the saved mapping, also when the progress window is turned off
    ''' and EndProgressDialog has dropped it.
    ''' </summary>
    <Fact>
    Public Sub EditMapping_OpensTheSavedMappingWithTheProgressWindowOff()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using server As New SharePointServer()
            server.RememberLogin()
            Dim objFolder As Outlook.MAPIFolder = oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            Dim strKey As String = SaveContactsMapping(objFolder, server.SiteURL)
            StartMappingMode(objFolder, True)
            ' -1 turns the progress window off, so EndProgressDialog drops it; the Edit path must
            ' still open the mapping.
            mAddin.objRegistrySettings.intHideProgressBar = -1
            Dim strShown As String = Nothing
            Using watch As New DialogWatch(Answering(
                Function(frm)
                    If TypeOf frm Is fChooseLists Then
                        Ctl(Of ListView)(frm, "lvLists").Items(0).Selected = True
                        Ctl(Of Button)(frm, "cmdEdit").PerformClick()
                    ElseIf TypeOf frm Is fMappings Then
                        ' Column 2 shows the column's display name: the saved Title appears as
                        ' Last Name.
                        strShown = Sheet(frm).GetText(Row(frm, "FullName"), 2)
                        Ctl(Of Button)(frm, "cmdExit").PerformClick()
                    Else
                        Return False
                    End If
                    Return True
                End Function))
                mCommonCodes.showProgressDialog()
                mVariables.fList = New fChooseLists
                mVariables.fList.oufOutlookFolder = objFolder
                mCommonCodes.EndProgressDialog()
                mVariables.fList.ShowDialog()
                ' Edit on the first row returns the saved mapping's key.
                Assert.Equal(strKey, mVariables.SelectedKey)
                mCommonCodes.showProgressDialog()
                mVariables.objSelectedConfigureList = mAddin.objRegistrySettings.GetConfigureListFromKey(mVariables.SelectedKey)
                ' Set by hand, as for folder mappings, before the form loads it.
                mVariables.objSelectedConfigureList.blnFolderSpecific = True
                mVariables.fMappingDialog = New fMappings
                mVariables.fMappingDialog.ConfigureListSetting = mVariables.objSelectedConfigureList
                mVariables.fMappingDialog.LoadForm()
                mCommonCodes.EndProgressDialog()
                mVariables.fMappingDialog.ShowDialog()
                Assert.Empty(watch.Seen)
            End Using
            Assert.Equal("Last Name", strShown)
        End Using
    End Sub

    ''' <summary>
    ''' Specify URL in a saved mapping moves it to a list without one, picked from the address of a
    ''' page of the site's SitePages: the new list is stored beside the saved one, which keeps its
    ''' list and fields, and the site goes first in a full history of twenty addresses, which keeps
    ''' the nineteen newest after it.
    ''' </summary>
    <Fact>
    Public Sub EditMapping_AnotherListIsStoredBesideTheSavedOneAndTheSiteHistoryKeepsItsNewest()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using server As New SharePointServer()
            server.RememberLogin()
            Dim objFolder As Outlook.MAPIFolder = oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            Dim strKey As String = SaveContactsMapping(objFolder, server.SiteURL)
            ' Twenty addresses, one per line, fill the site history before the run.
            WriteSettingToRegistry("", "URLsList", String.Join(vbCrLf, Enumerable.Range(1, 20).Select(Function(i) "http://sp" & i & ".example")))
            StartMappingMode(objFolder, True)
            Dim colShown As New List(Of String)
            Using watch As New DialogWatch(Answering(
                Function(frm)
                    If TypeOf frm Is fChooseSharePointList Then
                        ' The address is a SitePages page; the picker resolves the site from it
                        ' and the Tasks list is picked there.
                        PickList(frm, server.SiteURL & "/SitePages/Home.aspx", "Tasks", colShown)
                    ElseIf TypeOf frm Is fMappings Then
                        If frm.Tag Is Nothing Then
                            frm.Tag = "switching"
                            ' Posted because Specify URL opens the picker modally; the rest runs
                            ' after the picker closes.
                            frm.BeginInvoke(Sub()
                                                Ctl(Of Button)(frm, "cmdSharePointListURL").PerformClick()
                                                ' FullName is set to the column it already maps to,
                                                ' Title, so the saved list's field stays the same.
                                                Sheet(frm).SetText(Row(frm, "FullName"), 2, "Title")
                                                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                                            End Sub)
                        End If
                    Else
                        Return False
                    End If
                    Return True
                End Function))
                mVariables.fMappingDialog = New fMappings
                mVariables.fMappingDialog.ConfigureListSetting = mAddin.objRegistrySettings.GetConfigureListFromKey(strKey)
                mVariables.fMappingDialog.LoadForm()
                mVariables.fMappingDialog.ShowDialog()
                Assert.Empty(watch.Seen)
            End Using

            Dim objSettings As New cGlobalSettings
            objSettings.ReadSettings(False)
            ' The saved mapping keeps its list and field; the Tasks list is stored under its own
            ' key for the site root.
            Assert.Equal("Contacts", objSettings.GetConfigureListFromKey(strKey).ListName)
            Assert.Equal("Title", objSettings.GetConfigureListFromKey(strKey).Mappings.GetSharePointField("FullName"))
            Assert.Equal("Tasks", objSettings.GetConfigureListFromKey(GetKeyNameFolder(objFolder.EntryID, server.SiteURL, "Tasks")).ListName)
            Dim arrHistory() As String = Split(ReadSettingFromRegistry("", "URLsList", ""), vbCrLf)
            Assert.Equal(20, arrHistory.Length)
            ' The picked site is stored lower-cased with a trailing slash and goes first; the
            ' oldest of the twenty is dropped, so sp1 follows it and sp19 ends the list.
            Assert.Equal({LCase(server.SiteURL) & "/", "http://sp1.example", "http://sp19.example"}, {arrHistory(0), arrHistory(1), arrHistory(19)})
        End Using
    End Sub

    ''' <summary>
    ''' Save keeps the dialog open with its message when no field is mapped, or when two Outlook
    ''' fields go to one column that is not a note; the stored mapping stays as it was.
    ''' </summary>
    <Fact>
    Public Sub SaveMapping_RefusesNoMappedFieldAndTwoFieldsOnOneColumn()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using server As New SharePointServer()
            server.RememberLogin()
            Dim objFolder As Outlook.MAPIFolder = oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            Dim strKey As String = SaveContactsMapping(objFolder, server.SiteURL)
            StartMappingMode(objFolder, True)
            Dim colWarnings As New List(Of String)
            Using watch As New DialogWatch(Answering(
                Function(frm)
                    ' Answers only the mapping grid; any other form is closed by the watch and
                    ' would show in Seen.
                    If Not TypeOf frm Is fMappings Then Return False
                    ' With FullName cleared no field is mapped, the first refusal.
                    Sheet(frm).SetText(Row(frm, "FullName"), 2, "")
                    Ctl(Of Button)(frm, "cmdSave").PerformClick()
                    colWarnings.Add(Ctl(Of Label)(frm, "lblWarning").Text)
                    Sheet(frm).SetText(Row(frm, "FullName"), 2, "Last Name")
                    ' Two Outlook fields on one column, which is not a note, is the second
                    ' refusal.
                    Sheet(frm).SetText(Row(frm, "CompanyName"), 2, "Last Name")
                    Ctl(Of Button)(frm, "cmdSave").PerformClick()
                    colWarnings.Add(Ctl(Of Label)(frm, "lblWarning").Text)
                    ' The form is still visible after the second Save.
                    colWarnings.Add(frm.Visible.ToString())
                    Ctl(Of Button)(frm, "cmdExit").PerformClick()
                    Return True
                End Function))
                mVariables.fMappingDialog = New fMappings
                mVariables.fMappingDialog.ConfigureListSetting = mAddin.objRegistrySettings.GetConfigureListFromKey(strKey)
                mVariables.fMappingDialog.LoadForm()
                mVariables.fMappingDialog.ShowDialog()
                Assert.Empty(watch.Seen)
            End Using

            Assert.Equal("You need to map at least one Outlook field to a SharePoint field to continue!", colWarnings(0))
            Assert.StartsWith("'CompanyName' and 'FullName' cannot be mapped to the same SharePoint field.", colWarnings(1))
            Assert.Equal("True", colWarnings(2))
            Dim objSettings As New cGlobalSettings
            objSettings.ReadSettings(False)
            ' The stored mapping still has only FullName.
            Assert.Equal({"FullName"}, objSettings.GetConfigureListFromKey(strKey).Mappings.dicList.Keys)
        End Using
    End Sub

    ''' <summary>
    ''' The chooser lists only the mappings of its folder, and Delete, once confirmed, removes the
    ''' chosen one from the registry and leaves the other folder's.
    ''' </summary>
    <Fact>
    Public Sub Chooser_ListsTheFoldersMappingsAndDeletesTheChosenOne()
        Dim oua As Outlook.Application = NewOutlookStore()
        Dim objFolder As Outlook.MAPIFolder = oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        ' Two mappings on one site: one for Contacts and one for the Inbox.
        Dim strKey As String = SaveContactsMapping(objFolder, "http://sp.example/sites/team")
        Dim strOtherKey As String = SaveContactsMapping(oua.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox), "http://sp.example/sites/team")
        StartMappingMode(objFolder, True)
        Dim colListed As List(Of String) = Nothing
        Using watch As New DialogWatch(Answering(
            Function(frm)
                If TypeOf frm Is fChooseLists Then
                    Dim lv As ListView = Ctl(Of ListView)(frm, "lvLists")
                    If colListed Is Nothing Then
                        ' Items carry their mapping keys in Tag.
                        colListed = lv.Items.Cast(Of ListViewItem)().Select(Function(i) CStr(i.Tag)).ToList()
                        lv.Items(0).Selected = True
                        ' Delete is posted because its confirmation box is modal and must be
                        ' answered on a later tick.
                        frm.BeginInvoke(Sub() Ctl(Of Button)(frm, "cmdDelete").PerformClick())
                    ElseIf lv.Items.Count = 0 Then
                        Ctl(Of Button)(frm, "cmdCancel").PerformClick()
                    End If
                    Return True
                End If
                ' The confirmation is found by its Yes button, ignoring the & accelerator mark;
                ' its text is kept so the test can check it appeared once.
                Dim objYes As Button = frm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                If objYes Is Nothing Then Return False
                watch.Seen.Add(DialogWatch.TextOf(frm))
                objYes.PerformClick()
                Return True
            End Function))
            mVariables.fList = New fChooseLists
            mVariables.fList.oufOutlookFolder = objFolder
            mVariables.fList.ShowDialog()
            ' Cancel leaves SelectedKey empty.
            Assert.Equal("", mVariables.SelectedKey)
            Assert.Contains("permanently remove", Assert.Single(watch.Seen))
        End Using

        ' Only this folder's mapping was listed.
        Assert.Equal({strKey}, colListed)
        Dim objSettings As New cGlobalSettings
        objSettings.ReadSettings(False)
        Assert.Null(objSettings.GetConfigureListFromKey(strKey))
        Assert.NotNull(objSettings.GetConfigureListFromKey(strOtherKey))
    End Sub

    ''' <summary>A handled error shows the report, and Open Email puts it in a mail that Outlook displays.</summary>
    <Fact>
    Public Sub ErrorReport_OpenEmailDisplaysTheReportAsAMail()
        Dim oua As Outlook.Application = NewOutlookStore()
        Using watch As New DialogWatch(Answering(
            Function(frm)
                If Not TypeOf frm Is frmErrorReport Then Return False
                Ctl(Of Button)(frm, "cmdOpenEmail").PerformClick()
                Return True
            End Function))
            ' Reports a handled error; the report form is modal and answered by the watch.
            modErrorHandling.subGlobalErrorHandler("The list could not be read", 5, 120, "fMappings.LoadSPList")
            Assert.Empty(watch.Seen)
        End Using
        ' The mail opened by Open Email is read from the active inspector.
        Dim objMail As Outlook.MailItem = oua.ActiveInspector().CurrentItem
        Assert.Equal("errors@support.example", objMail.To)
        Assert.Contains("Exception Description: The list could not be read", objMail.Body)
        Assert.Contains("In Function: fMappings.LoadSPList", objMail.Body)
        ' The store hands back the same object for the mail's EntryID, so the mail exists in the
        ' store.
        Assert.Same(objMail, oua.Session.GetItemFromID(objMail.EntryID))
    End Sub
End Class
