' Runs as a separate process started with one pipe-delimited command line, and either shows the
' dialogs that tie Outlook folders or item types to SharePoint lists, or publishes, updates or
' deletes Outlook items in those lists. Main parses the arguments, loads settings and the chosen
' list configuration into mVariables and mAddin.objRegistrySettings, and then calls the publishing
' methods, which read that shared state without checking it. ToSharePoint is the core path: cData
' creates or updates the list item, then SaveResponseFlagToOutlookItem or
' UpdateResponseFlagToOutlookItem stamps the Outlook item with SharePointSite, SharePointList and
' SharePointItemID fields, a link in its body, flags and subject text. Outcomes go back through
' subSendMessage as numbers made of a 1000, 2000 or 3000 prefix followed by the list item ID.
' Errors in each routine go to modErrorHandling.subGlobalErrorHandler with a routine label.
Imports PeldeNor.PersonalDataPublisherHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mMain
    <STAThread()>
    Public Sub Main()
        On Error GoTo PROC_ERR

        Dim nActionSelected As mVariables.enActionMode
        Dim blnTestMode As Boolean
        Dim objCommonSelectedConfigureList As cConfiguredList
        Dim intExecutionMode As Integer
        Dim nItemType As Outlook.OlItemType
        Dim intSkipProcessedItem As Integer
        Dim strCommand As String
        Dim strItem As String
        Dim strAryItemEntryIDs As String
        blnTestMode = False
        strAryItemEntryIDs = ""
        Dim strActionInfo As String = ""
        intExecutionMode = 0
        intSkipProcessedItem = 0
        objCommonSelectedConfigureList = New cConfiguredList()
        Dim strAry As Object
        Dim varIDsAry As Object
        Dim lngMessage As Long
        Dim strPublishedItemURL As String

        Application.EnableVisualStyles()
        Application.DoEvents()

        strCommand = Command()

        ' An empty command line means no arguments were passed, so the process stops before it
        ' touches Outlook or the registry.
        If strCommand = "" Then
            MsgBox("This application is designed to be executed from Outlook!", MsgBoxStyle.Critical, "Personal Publisher Helper")
            Return
        End If
        ' Every "*" becomes a space before the split, so no argument can carry a literal asterisk.
        strCommand = Trim(Replace(strCommand, "*", " "))
        strAry = Split(strCommand, "|")
        ' The user name and email are optional, so a command line too short to have positions 1 or
        ' 2 leaves them empty instead of raising an error.
        On Error Resume Next
        mOutlookCode.strCurrentUserName = DecodeValue(fNZ(strAry(1), VariantType.Char, False))
        mOutlookCode.strCurrentUserEmail = DecodeValue(fNZ(strAry(2), VariantType.Char, False))
        Err.Clear()
        On Error GoTo PROC_ERR

        ' Sets up the Outlook session state in mOutlookCode. Later methods check ounCurrNameSpace
        ' and repeat this call when it is Nothing.
        Call mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
        Call mOutlookSupportedFields.LoadSupportFields()
        mVariables.objUISettings = New cUISettings
        mAddin.objRegistrySettings = New cGlobalSettings
        mAddin.objRegistrySettings.ReadSettings(False)
        ' The progress dialog stays up while settings load. Each mapping branch closes it before
        ' showing a modal form and reopens it while the next form loads.
        mCommonCodes.showProgressDialog()

        ' Mapping mode. A non-empty root folder path selects per-folder configuration
        ' (fChooseLists and fMappings). An empty path selects the common, item-type-based
        ' configuration (fChooseCommonLists and fCommonMappings).
        If InStr(strCommand, "MappingMode") > 0 Then
            mVariables.strRootFolderPath = fNZ(strAry(3), VariantType.Char, False)
            mVariables.RootFolderStoreID = fNZ(strAry(4), VariantType.Char, False)
            mVariables.RootFolderEntryID = fNZ(strAry(5), VariantType.Char, False)

            If mVariables.strRootFolderPath <> "" Then
' Loop target. Each pass rebuilds the chooser and clears the selected configuration, so nothing
' from the previous pass carries over.
ShowFolderLevelConfigurationMapping:
                objCommonSelectedConfigureList = New cConfiguredList()
                mVariables.objSelectedConfigureList = New cConfiguredList()
                mVariables.fList = New fChooseLists
                ' The active explorer may be missing, for example when Outlook shows no window.
                ' The chooser then opens without a current folder rather than failing.
                On Error Resume Next
                mVariables.fList.oufOutlookFolder = mOutlookCode.oua.ActiveExplorer().CurrentFolder
                mVariables.fList.strFolder = mOutlookCode.oua.ActiveExplorer().CurrentFolder.Name
                Err.Clear()
                On Error GoTo PROC_ERR

                mCommonCodes.EndProgressDialog()
                mVariables.fList.ShowDialog()


                ' SelectedKey is read after the chooser closes. "NEW" starts a new mapping, any
                ' other non-empty value loads a saved one, and an empty value ends the loop.
                If mVariables.SelectedKey <> "" Then
                    mCommonCodes.showProgressDialog()
                    ' For "NEW", objCommonSelectedConfigureList stays the blank instance created
                    ' at the top of this pass, and mVariables.objSelectedConfigureList stays its
                    ' own separate blank instance.
                    If mVariables.SelectedKey <> "NEW" Then
                        objCommonSelectedConfigureList = mAddin.objRegistrySettings.GetConfigureListFromKey(mVariables.SelectedKey)
                        mVariables.objSelectedConfigureList = objCommonSelectedConfigureList
                    End If
                    objCommonSelectedConfigureList.blnFolderSpecific = True
                    mVariables.fChooseList = New fChooseSharePointList
                    mVariables.fMappingDialog = New fMappings
                    mVariables.fMappingDialog.ConfigureListSetting = objCommonSelectedConfigureList
                    mVariables.fMappingDialog.LoadForm()
                    mCommonCodes.EndProgressDialog()

                    If mVariables.SelectedKey = "NEW" Then
                        ' A new mapping starts by picking a site and list. If SelectSiteList
                        ' returns False, the mapping form is hidden and released without ever
                        ' being shown modally.
                        If Not mVariables.fMappingDialog.SelectSiteList() Then
                            mVariables.fMappingDialog.Visible = False
                            mVariables.fMappingDialog = Nothing
                        End If
                    Else
                        mVariables.fMappingDialog.ShowDialog()
                    End If
                End If

                mVariables.fList = Nothing
                ' Clearing the key and jumping back reopens the chooser after each mapping dialog.
                ' The user leaves only by closing the chooser with no key selected.
                If mVariables.SelectedKey <> "" Then
                    mVariables.SelectedKey = ""
                    GoTo ShowFolderLevelConfigurationMapping
                End If
            Else
ShowCommonLevelConfigurationMapping:
                mVariables.objSelectedConfigureList = New cConfiguredList()
                objCommonSelectedConfigureList = New cConfiguredList()
                mVariables.fCommonList = New fChooseCommonLists
                ' Reopens the chooser on the tab used last time, taken from
                ' mVariables.PreviousSelectedTab.
                mVariables.fCommonList.OutlookTypeTag = mVariables.PreviousSelectedTab
                mCommonCodes.EndProgressDialog()

                mVariables.fCommonList.ShowDialog()


                If mVariables.SelectedKey <> "" Then
                    mVariables.fChooseList = New fChooseSharePointList
                    mCommonCodes.showProgressDialog()

                    If mVariables.SelectedKey <> "NEW" Then
                        ' Common configurations are looked up in the in-memory dictionary
                        ' mVariables.CommonConfiguredLists. The folder branch reads them through
                        ' the registry settings instead.
                        objCommonSelectedConfigureList = mCommonCodes.GetConfigureObjectFromDictionary(mVariables.SelectedKey, mVariables.CommonConfiguredLists)
                        mVariables.objSelectedConfigureList = objCommonSelectedConfigureList
                    End If

                    objCommonSelectedConfigureList.blnFolderSpecific = False

                    mVariables.fCommonMappingDialog = New fCommonMappings
                    mVariables.fCommonMappingDialog.ConfigureListSetting = objCommonSelectedConfigureList
                    mVariables.fCommonMappingDialog.LoadForm()
                    mCommonCodes.EndProgressDialog()

                    If mVariables.SelectedKey = "NEW" Then
                        If Not mVariables.fCommonMappingDialog.SelectSiteList() Then
                            mVariables.fCommonMappingDialog.Visible = False
                            mVariables.fCommonMappingDialog = Nothing
                        End If
                    Else
                        mVariables.fCommonMappingDialog.ShowDialog()
                    End If
                End If
                mVariables.fCommonList = Nothing
                ' Same loop rule as the folder branch: the common chooser reappears until it
                ' closes with an empty SelectedKey.
                If mVariables.SelectedKey <> "" Then
                    mVariables.SelectedKey = ""
                    GoTo ShowCommonLevelConfigurationMapping
                End If

            End If
        Else

            ' Action mode. Positions 0 to 8 are read with no error suppression, so a shorter
            ' command line sends control to PROC_ERR. Positions 9 to 11 are read under Resume Next
            ' and may be missing.
            nActionSelected = mCommonCodes.fNZ(strAry(0), vbInteger, False)
            mVariables.strRootFolderPath = mCommonCodes.fNZ(strAry(3), VariantType.Char, False)
            mVariables.RootFolderStoreID = mCommonCodes.fNZ(strAry(4), VariantType.Char, False)
            mVariables.RootFolderEntryID = mCommonCodes.fNZ(strAry(5), VariantType.Char, False)
            strAryItemEntryIDs = mCommonCodes.fNZ(strAry(6), VariantType.Char, False)
            ' An entry-ID string with no CRLF yields a one-element array. An empty string yields
            ' one empty element, which the publish loop skips.
            varIDsAry = Split(strAryItemEntryIDs, vbCrLf)
            mVariables.SelectedKey = mCommonCodes.fNZ(strAry(7), VariantType.Char, False)
            intExecutionMode = mCommonCodes.fNZ(strAry(8), vbInteger, False)

            On Error Resume Next
            strActionInfo = mCommonCodes.fNZ(strAry(9), VariantType.Char, False)
            intSkipProcessedItem = CInt(mCommonCodes.fNZ(strAry(10), VariantType.Char, False))
            ' The item type arrives as a number and is converted to OlItemType. It is used only
            ' when intExecutionMode is non-zero.
            nItemType = CType(CInt(mCommonCodes.fNZ(strAry(11), VariantType.Char, False)), Outlook.OlItemType)
            Err.Clear()
            On Error GoTo PROC_ERR


            mAddin.objRegistrySettings = New cGlobalSettings
            mAddin.objRegistrySettings.ReadSettings(False)
            ' The blank instance is a placeholder. Each lookup below replaces it, and the result
            ' is tested for Nothing further down.
            mVariables.objSelectedConfigureList = New cConfiguredList

            ' A non-zero execution mode means a common (item-type) configuration. It is looked up
            ' first by item type and key, then by root folder path and key. Errors in either
            ' lookup are suppressed until On Error GoTo PROC_ERR is restored.
            If intExecutionMode <> 0 Then
                On Error Resume Next
                mVariables.objSelectedConfigureList = mAddin.objRegistrySettings.GetCommonConfigureListFromKeyAndItemType(nItemType, mVariables.SelectedKey)
                If mVariables.objSelectedConfigureList Is Nothing Then
                    mVariables.objSelectedConfigureList = mAddin.objRegistrySettings.GetCommonConfigureListFromKey2(mVariables.strRootFolderPath, mVariables.SelectedKey)
                End If
            Else

                mVariables.objSelectedConfigureList = mAddin.objRegistrySettings.GetConfigureListFromKey(mVariables.SelectedKey)
            End If
            On Error GoTo PROC_ERR
            ' With no configuration found, the user is asked to resync, and control skips to
            ' PROC_In so the progress dialog still closes and subEnd still runs.
            If mVariables.objSelectedConfigureList Is Nothing Then
                mCommonCodes.subSendMessage("Unexpected Error! Please sync the Team Settings and try again!")

                GoTo PROC_In

            End If


            mVariables.objSharePoint = New cSharePointConnection
            ' Starts Redemption before any item work, because the field reads, body reads and mail
            ' sending below go through mRedemption.
            mRedemption.funcStartRedemption()


            ' Each non-empty entry ID is published or updated on its own. The store ID is the root
            ' folder's, so every listed item must live in that store.
            If nActionSelected = mVariables.enActionMode.PublishItems Or nActionSelected = mVariables.enActionMode.ProcessItem Then
                For Each strItem In varIDsAry
                    If strItem <> "" Then
                        CreateUpdateItemToSharePoint(mVariables.RootFolderStoreID, strItem)
                    End If
                Next
            ElseIf nActionSelected = mVariables.enActionMode.DeleteItems Then
                ' Position 9 carries the argument for mSharePoint.DeleteItemFromSharePoint.
                ' Without it the delete action does nothing.
                If strActionInfo <> "" Then
                    If mSharePoint.DeleteItemFromSharePoint(strActionInfo) Then

                        ' After a successful SharePoint delete, the setting decides between
                        ' deleting the first listed Outlook item and only stripping its SharePoint
                        ' fields, link and flags. Only the first entry ID is used.
                        If mAddin.objRegistrySettings.intDeleteOutlookItem <> 0 Then
                            Call subDeleteOutlookItem(varIDsAry(0), mVariables.RootFolderStoreID)
                        Else
                            Call subEmptyPublishedTagsFromOutlookItem(varIDsAry(0), mVariables.RootFolderStoreID)
                        End If
                        ' The string "3000" plus the action info is converted to a Long when
                        ' assigned. For example, info "42" becomes 300042, so this form needs
                        ' numeric action info.
                        lngMessage = "3000" & strActionInfo
                        mCommonCodes.subSendMessage(lngMessage)
                    End If
                End If

            ElseIf nActionSelected = mVariables.enActionMode.ProcessFolder Then
                ' Publishes the whole folder, then optionally opens the list's AllItems page,
                ' built from the configuration's site and list name.
                PublishWholeFolder(mVariables.objSelectedConfigureList, intSkipProcessedItem)
                If mAddin.objRegistrySettings.OpenPublishedItemInWebBrowser <> 0 Then

                    strPublishedItemURL = mCommonCodes.fncClearEndSlash(mVariables.objSelectedConfigureList.ListSiteURL) & "/Lists/" & mVariables.objSelectedConfigureList.ListName & "/AllItems.aspx"
                    On Error Resume Next
                    Call mFileHandling.ExecuteShell(strPublishedItemURL)
                    Err.Clear()
                End If
            End If

        End If

' Shared exit for normal completion and for the missing-configuration case: it closes the progress
' dialog, then calls subEnd.
PROC_In:
        mCommonCodes.EndProgressDialog()
        mCommonCodes.subEnd()

        Exit Sub
' Errors from anywhere in Main land here and are passed to the global handler with the "App.Main"
' label.
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.Main")
    End Sub
    Public Sub WriteTrailEndTokenToRegistry(ByVal blnValidSession As Boolean)

        ' CInt of a Boolean gives -1 for True and 0 for False, so the stored intSessionToken is -1
        ' or 0.
        Call mCommonCodes.WriteSettingToRegistry("", "intSessionToken", CInt(blnValidSession))

    End Sub

    ''' <summary>
    ''' Publishes every eligible item in the configured folder, one at a time, with a progress
    ''' window. A non-zero intSkipProcessedItem makes ToSharePoint leave already-published items
    ''' alone.
    ''' </summary>
    Public Sub PublishWholeFolder(ByVal objConfigureList As cConfiguredList, Optional ByVal intSkipProcessedItem As Integer = 0)
        On Error GoTo PROC_ERR

        Dim intItemCount As Long
        Dim lngProcessedItemCntr As Long
        Dim objItem As Object

        Dim oufOutlookFolder As Outlook.MAPIFolder

        lngProcessedItemCntr = 0
        ' The key is rebuilt as site URL + "/" + list name, replacing whatever the command line
        ' supplied.
        mVariables.SelectedKey = objConfigureList.ListSiteURL & "/" & objConfigureList.ListName
        On Error Resume Next

        ' The folder is found by entry and store ID first. If that fails, it is found by the root
        ' path, or by the configuration's strFolderPath when no root path was given. If both fail,
        ' nothing is processed.
        oufOutlookFolder = mOutlookCode.ounCurrNameSpace.GetFolderFromID(mVariables.RootFolderEntryID, mVariables.RootFolderStoreID)
        Err.Clear()

        If oufOutlookFolder Is Nothing Then

            If mVariables.strRootFolderPath = "" Then
                mVariables.strRootFolderPath = objConfigureList.strFolderPath
            End If

            If mVariables.strRootFolderPath <> "" Then
                On Error Resume Next
                oufOutlookFolder = mOutlookCode.funcFolderFromPath(mVariables.strRootFolderPath, False)
                Err.Clear()
            End If

        End If

        On Error GoTo PROC_ERR

        If Not oufOutlookFolder Is Nothing Then

            intItemCount = oufOutlookFolder.Items.Count
            If intItemCount > 0 Then
                Dim objFrmProcessStatus As New frmProgressDialog2
                ' The bar's maximum is the folder's full item count, but only non-report, non-note
                ' items advance it, so the bar can stop short of full.
                objFrmProcessStatus.pb.Maximum = intItemCount
                objFrmProcessStatus.pb.Minimum = 0
                objFrmProcessStatus.Show()

                For Each objItem In oufOutlookFolder.Items
                    ' The flag is checked before every item, so a batch stops between items, never
                    ' in the middle of one.
                    If mVariables.blnSkipBatchProcessing Then Exit For
                    ' Report and note items are skipped entirely and are not counted in the "x of
                    ' y" text.
                    If Not TypeOf objItem Is Outlook.ReportItem And Not TypeOf objItem Is Outlook.NoteItem Then
                        ' DoEvents lets the progress form repaint while a long folder is
                        ' processed.
                        Application.DoEvents()
                        lngProcessedItemCntr = lngProcessedItemCntr + 1
                        objFrmProcessStatus.pb.Value = lngProcessedItemCntr
                        objFrmProcessStatus.lblProgress.Text = "Checking for un-processed item " & lngProcessedItemCntr & " of " & intItemCount
                        ' ToSharePoint returns False when it exits early, for a skipped or
                        ' already-published item, so only then does the label keep its "Checking"
                        ' text.
                        If ToSharePoint(objItem, False, intSkipProcessedItem) Then
                            objFrmProcessStatus.lblProgress.Text = "Publishing item " & lngProcessedItemCntr & " of " & intItemCount
                        End If
                    End If

                Next
                On Error Resume Next
                objFrmProcessStatus.Close()
                objFrmProcessStatus = Nothing
                Err.Clear()
            End If


        End If
        oufOutlookFolder = Nothing


        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.PublishWholeFolder")
    End Sub


    ''' <summary>
    ''' Undoes the Outlook side of a publish. The body link is removed first, because
    ''' EmptySharePointURLFromOutlookItem rebuilds the link from the three SharePoint fields, and
    ''' those fields are blanked right after.
    ''' </summary>
    Private Sub subEmptyPublishedTagsFromOutlookItem(ByVal EntryID As String, ByVal StoreID As String)
        On Error GoTo PROC_ERR

        Dim objOutlookItem As Object
        Dim strMessageClass As String = ""
        ' Lazily restores the Outlook session when this runs without Main's setup.
        If mOutlookCode.ounCurrNameSpace Is Nothing Then
            Call mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
        End If

        If Not mOutlookCode.ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            objOutlookItem = mOutlookCode.ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
            Err.Clear()
            If Not objOutlookItem Is Nothing Then
                On Error Resume Next
                ' The message class is saved before the edits and written back before the save, so
                ' editing fields and the body does not leave the item with a different class.
                strMessageClass = objOutlookItem.messageclass
                Err.Clear()
                On Error GoTo PROC_ERR
                EmptySharePointURLFromOutlookItem(objOutlookItem)
                mOutlookCode.subSetUserDefinedFieldValue(objOutlookItem, "SharePointSite", "", vbString, True, True)
                mOutlookCode.subSetUserDefinedFieldValue(objOutlookItem, "SharePointList", "", vbString, True, True)
                mOutlookCode.subSetUserDefinedFieldValue(objOutlookItem, "SharePointItemID", "", vbString, True, True)
                ' Also takes out the subject text that SaveResponseFlagToOutlookItem may have
                ' added.
                mCommonCodes.EmptyTicketIDEntryInSubject(objOutlookItem)
                If TypeOf objOutlookItem Is Outlook.MailItem Then
                    ' Only mail items get a flag: the flag text records the removal time, and the
                    ' flag status is then cleared under Resume Next, as some items refuse it.
                    objOutlookItem.FlagRequest = "Deleted from SharePoint at '" & FormatDateTime(Now) & "'"
                    On Error Resume Next
                    objOutlookItem.FlagStatus = Outlook.OlFlagStatus.olNoFlag
                End If
                If strMessageClass <> "" Then
                    On Error Resume Next
                    objOutlookItem.messageclass = strMessageClass
                End If
                On Error Resume Next
                ' Save errors are suppressed, so a failed save leaves the item unchanged with no
                ' report.
                objOutlookItem.Save()
            End If

            objOutlookItem = Nothing
        End If

        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.subEmptyPublishedTagsFromOutlookItem")

    End Sub

    ''' <summary>
    ''' Closes the item, discarding unsaved inspector changes, then deletes it.
    ''' </summary>
    Private Sub subDeleteOutlookItem(ByVal EntryID As String, ByVal StoreID As String)
        On Error GoTo PROC_ERR

        Dim objOutlookItem As Object
        If mOutlookCode.ounCurrNameSpace Is Nothing Then
            Call mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
        End If

        If Not mOutlookCode.ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            objOutlookItem = mOutlookCode.ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
            Err.Clear()
            If Not objOutlookItem Is Nothing Then
                On Error Resume Next
                ' Errors from Close and Delete are cleared without being reported, so a failed
                ' deletion is silent.
                objOutlookItem.Close(Outlook.OlInspectorClose.olDiscard)
                objOutlookItem.Delete()
                Err.Clear()
            End If
            objOutlookItem = Nothing
        End If

        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.subDeleteOutlookItem")
    End Sub

    ''' <summary>
    ''' Parameters are store ID then entry ID, the reverse of GetItemFromID's order. An item that
    ''' cannot be found is ignored.
    ''' </summary>
    Public Sub CreateUpdateItemToSharePoint(ByVal StoreID As String, ByVal EntryID As String)
        On Error GoTo PROC_ERR

        Dim objOutlookItem As Object = Nothing
        If mOutlookCode.ounCurrNameSpace Is Nothing Then
            Call mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
        End If

        If Not mOutlookCode.ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            objOutlookItem = mOutlookCode.ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
            Err.Clear()
            Dim blnOpenInBrowser As Boolean = False
            ' Any non-zero OpenPublishedItemInWebBrowser opens the item's list page after
            ' publishing. A skip flag of 0 means already-published items are updated, not skipped.
            blnOpenInBrowser = mAddin.objRegistrySettings.OpenPublishedItemInWebBrowser <> 0
            If Not objOutlookItem Is Nothing Then
                ToSharePoint(objOutlookItem, blnOpenInBrowser, 0)
            End If
        End If

        objOutlookItem = Nothing
        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CreateUpdateItemToSharePoint")
    End Sub

    ''' <summary>
    ''' Returns True only when the item already has a SharePointItemID and its stored site and list
    ''' match the configuration, ignoring case. Otherwise it keeps the default of False, for example
    ''' for an unpublished item or one published to another list.
    ''' </summary>
    Public Function IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ByVal objItem As Object, ByVal objConfiguredList As cConfiguredList) As Boolean
        On Error GoTo PROC_ERR

        On Error GoTo PROC_ERR
        Dim strItemID As String
        Dim strSiteURL As String
        Dim strListName As String

        strItemID = mRedemption.GetFieldValueFromItem(objItem, "SharePointItemID", vbString, False)
        strSiteURL = mRedemption.GetFieldValueFromItem(objItem, "SharePointSite", vbString, False)
        strListName = mRedemption.GetFieldValueFromItem(objItem, "SharePointList", vbString, False)
        If strItemID <> "" Then
            ' For example, a stored list name of "tickets" matches a configured "Tickets", but a
            ' stored site with an extra trailing slash does not match.
            If LCase(objConfiguredList.ListSiteURL) = LCase(strSiteURL) And LCase(objConfiguredList.ListName) = LCase(strListName) Then
                IsToUpdatePublishedItemConfirmsToAppliedConfiguredList = True
            End If

        End If
PROC_In:

        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.IsToUpdatePublishedItemConfirmsToAppliedConfiguredList")
    End Function

    ''' <summary>
    ''' Publishes one item. The ID from cData.FromItem decides between an update ("Update") and a
    ''' create ("New"). The outcome is stamped back on the item and reported with code 1000 or 2000.
    ''' Returns False on an early exit and True after a normal pass.
    ''' </summary>
    Public Function ToSharePoint(ByVal ouiItem As Object, Optional ByVal blnOpenInBrowser As Boolean = False, Optional ByVal intSkipProcessedItem As Integer = 0) As Boolean
        On Error GoTo PROC_ERR

        Dim strSharePointID As String = ""
        Dim objSharePoint As cData
        Dim blnUpdated As Boolean
        Dim blnReturn As Boolean
        Dim blnIsEmail As Boolean
        Dim strSharePointNewID As String

        blnReturn = False
        blnIsEmail = False
        If Not ouiItem Is Nothing Then
            ' Mail and post items are flagged as email for cData.ToSharePoint.
            If TypeOf ouiItem Is Outlook.MailItem Or TypeOf ouiItem Is Outlook.PostItem Then
                blnIsEmail = True
            End If
            objSharePoint = New cData
            strSharePointID = objSharePoint.FromItem(ouiItem)

            ' An empty ID or "0" means the item has never been published.
            If strSharePointID <> "" And strSharePointID <> "0" Then
                ' During folder runs with skip enabled, published items are left untouched and the
                ' function returns False.
                If intSkipProcessedItem <> 0 Then
                    Exit Function
                End If
                ' The item was published to a different site or list. If republishing is off, the
                ' user is told and nothing changes. Otherwise the ID is cleared and control jumps
                ' into the create branch, so a second list item is created.
                If Not IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ouiItem, mVariables.objSelectedConfigureList) Then
                    If mAddin.objRegistrySettings.intDontAllowRepublish <> 0 Then
                        mCommonCodes.subSendMessage("This Outlook item is already been published earlier!")
                        Exit Function
                    Else
                        strSharePointID = ""
                        GoTo TryUpdatingSharePointItem

                    End If
                End If


                blnUpdated = False
                ' If the update returns a different non-empty ID, the item is treated as newly
                ' published. For example, stored "12" and returned "15" takes the
                ' SaveResponseFlagToOutlookItem path with ID "15".
                strSharePointNewID = objSharePoint.ToSharePoint("Update", strSharePointID, blnIsEmail)
                If strSharePointNewID <> "" And strSharePointNewID <> strSharePointID Then
                    strSharePointID = strSharePointNewID
                    blnUpdated = True
                End If

            Else
TryUpdatingSharePointItem:
                ' For a new item, any non-empty returned ID counts as published. For example, ""
                ' and then "57" stamps the item and sends 100057.
                strSharePointNewID = objSharePoint.ToSharePoint("New", strSharePointID, blnIsEmail)

                If strSharePointNewID <> "" Then
                    blnUpdated = True
                End If
            End If

            On Error GoTo PROC_ERR
            ' For creates, the returned ID becomes the working ID. If the returned ID is empty
            ' too, nothing is stamped or reported.
            If strSharePointID = "0" Or strSharePointID = "" Then
                strSharePointID = strSharePointNewID
            End If
            If strSharePointID <> "" Then

                Dim lngMessage As Long
                ' A create or changed ID does the full stamp with code 1000 ("1000" & "57" gives
                ' 100057). An unchanged update does the lighter refresh with code 2000, so ID "12"
                ' gives 200012. No message is sent if the item save failed.
                If blnUpdated Then
                    If SaveResponseFlagToOutlookItem(ouiItem, strSharePointID, blnOpenInBrowser) Then
                        lngMessage = "1000" & strSharePointID
                        mCommonCodes.subSendMessage(lngMessage)
                    End If
                Else
                    If UpdateResponseFlagToOutlookItem(ouiItem, strSharePointID) Then
                        lngMessage = "2000" & strSharePointID
                        mCommonCodes.subSendMessage(lngMessage)
                    End If
                End If
            End If

        End If
        blnReturn = True
PROC_In:
        objSharePoint = Nothing
        ToSharePoint = blnReturn
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ToSharePoint")
    End Function

    ''' <summary>
    ''' Emails the recipients configured for the item's type (mail, appointment, task, journal or
    ''' contact) about a new list item. Other types, a disabled type, or blank recipients send
    ''' nothing.
    ''' </summary>
    Public Sub SendEmailNotificationToUsersOnNewItemPublished(ByVal ouiItem As Object, ByVal ID As String)
        On Error GoTo PROC_ERR
        Dim strRecipients As String = ""
        Dim strBody As String = ""
        Dim blnSend As Boolean = False
        Dim blnInstant As Boolean
        Dim strSubject As String = ""
        If ouiItem Is Nothing Then
            Exit Sub
        End If

        ' Settings are loaded here when missing, as this can run when objRegistrySettings was
        ' never set.
        If mAddin.objRegistrySettings Is Nothing Then
            mAddin.objRegistrySettings = New cGlobalSettings
            mAddin.objRegistrySettings.ReadSettings(False)
        End If

        If TypeOf ouiItem Is Outlook.MailItem Then
            If mAddin.objRegistrySettings.intNotifyTheseUsersOnNewMailPublished <> 0 Then
                strRecipients = Trim(mAddin.objRegistrySettings.strNotifyTheseUsersOnNewMailPublished)
                If strRecipients <> "" Then
                    strSubject = "New Outlook mail item #" & ID & " published in SharePoint"
                    blnSend = True
                End If
            End If
        ElseIf TypeOf ouiItem Is Outlook.AppointmentItem Then
            If mAddin.objRegistrySettings.intNotifyTheseUsersOnNewAppointmentPublished <> 0 Then
                strRecipients = Trim(mAddin.objRegistrySettings.strNotifyTheseUsersOnNewAppointmentPublished)
                If strRecipients <> "" Then
                    strSubject = "New Outlook appointment item #" & ID & " published in SharePoint"
                    blnSend = True
                End If
            End If
        ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
            If mAddin.objRegistrySettings.intNotifyTheseUsersOnNewTaskPublished <> 0 Then
                strRecipients = Trim(mAddin.objRegistrySettings.strNotifyTheseUsersOnNewTaskPublished)
                If strRecipients <> "" Then
                    strSubject = "New Outlook task item #" & ID & " published in SharePoint"
                    blnSend = True
                End If
            End If
        ElseIf TypeOf ouiItem Is Outlook.JournalItem Then
            If mAddin.objRegistrySettings.intNotifyTheseUsersOnNewJournalPublished <> 0 Then
                strRecipients = Trim(mAddin.objRegistrySettings.strNotifyTheseUsersOnNewJournalPublished)
                If strRecipients <> "" Then
                    strSubject = "New Outlook journal item #" & ID & " published in SharePoint"
                    blnSend = True
                End If
            End If
        ElseIf TypeOf ouiItem Is Outlook.ContactItem Then
            If mAddin.objRegistrySettings.intNotifyTheseUsersOnNewContactPublished <> 0 Then
                strRecipients = Trim(mAddin.objRegistrySettings.strNotifyTheseUsersOnNewContactPublished)
                If strRecipients <> "" Then
                    strSubject = "New Outlook contact item #" & ID & " published in SharePoint"
                    blnSend = True
                End If
            End If
        End If
        If blnSend Then

            Dim strEmbeddedNumberedSharePointURL As String = ""

            ' The link's target is the configured list's site URL, and its text is the ID followed
            ' by the item subject.
            strEmbeddedNumberedSharePointURL = GetPublishedItemURL(mVariables.objSelectedConfigureList.ListSiteURL, ouiItem.Subject, ID)

            strBody = GetNotificationTemplate(ID, ouiItem.subject, strEmbeddedNumberedSharePointURL)

            ' A setting of 0 sends at once. Any other value opens the mail for the user to review.
            If mAddin.objRegistrySettings.intDisplayEmailBeforeSending = 0 Then
                blnInstant = True
            Else
                blnInstant = False
            End If

            EmailNotificationManager(strBody, strSubject, strRecipients, blnInstant)
        End If

        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Notifications.SendEmailNotificationToUsersOnNewTicket")

    End Sub

    ''' <summary>
    ''' Builds the HTML alert body. The ID, the current time, the current user name and the
    ''' already-built link markup are inserted as they are.
    ''' </summary>
    Private Function GetNotificationTemplate(ByVal ID As String, ByVal strSubject As String, ByVal strURL As String) As String
        On Error GoTo PROC_ERR

        Dim strMessage As String = ""
        strMessage = "<html>"
        strMessage = strMessage & "<head>"
        strMessage = strMessage & "<title>Alert</title>"
        strMessage = strMessage & "</head>"
        strMessage = strMessage & "<body>"
        strMessage = strMessage & "<p>This is an alert to notify you that a new SharePoint list item #<b>" & ID & "</b> has been "
        strMessage = strMessage & "published on <b>" & Now & "</b> by <b>" & mOutlookCode.strCurrentUserName & "</b>.<br><br> Link Below:<br>"
        strMessage = strMessage & strURL & "</p>"
        strMessage = strMessage & "<p>&nbsp;</p>"
        strMessage = strMessage & "</body>"
        strMessage = strMessage & "</html>"
PROC_In:
        GetNotificationTemplate = strMessage
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Notifications.GetNotificationTemplate")

    End Function

    ''' <summary>
    ''' Builds and sends, or displays, an HTML mail. Blank recipients, or a recipient string without
    ''' both "@" and ".", return without doing anything.
    ''' </summary>
    Public Sub EmailNotificationManager(ByVal strBody As String, ByVal strSubject As String, ByVal strRecipients As String, ByVal blnInstant As Boolean)
        On Error GoTo PROC_ERR
        Dim objTempResponse As Object = Nothing

        Dim strTempRecipients As String
        Dim strTempBody As String
        Dim strTempSubject As String
        Dim objMail As Outlook.MailItem

        strTempRecipients = strRecipients
        strTempBody = strBody
        strTempSubject = strSubject


        If Trim(strTempRecipients) = "" Then
            Exit Sub
        End If

        If Not IsValidEmailAddress(strTempRecipients) Then
            Exit Sub
        End If

        ' Errors are suppressed from mail creation through the save, so a failure in any property
        ' assignment leaves a partly filled draft. On Error GoTo PROC_ERR is restored only when a
        ' mail object exists.
        On Error Resume Next
        objMail = mOutlookCode.oua.CreateItem(Outlook.OlItemType.olMailItem)

        If Not objMail Is Nothing Then
            With objMail
                .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                .HTMLBody = strTempBody
                .Subject = strTempSubject
                .To = strTempRecipients
                .Save()
            End With
            On Error GoTo PROC_ERR
            ' Display is tried through Redemption first. If that returns False, Outlook's own
            ' Display is used.
            If Not blnInstant Then
                If Not mRedemption.DisplayOutgoingMailRDO(objMail, "") Then
                    objMail.Display()
                End If
            Else
                ' Sending falls back three ways: Redemption's outgoing-mail send, then a Send on
                ' Redemption's safe wrapper, then Outlook's own Send.
                If Not mRedemption.SendOutgoingMailRDO(objMail, "") Then
                    If mRedemption.funcStartRedemption() Then
                        objTempResponse = mRedemption.GetSafeObject(objMail)
                        If Not objTempResponse Is Nothing Then

                            With objTempResponse
                                On Error Resume Next
                                .send()
                                Err.Clear()
                            End With
                        Else
                            objMail.Send()
                        End If
                    Else
                        objMail.Send()
                    End If
                End If
                ' After sending, delivery is pushed through Redemption's DeliverNow and Outlook's
                ' send/receive, with errors ignored, so the mail need not wait in the Outbox.
                On Error Resume Next
                If mRedemption.objRedemption Is Nothing Then
                    mRedemption.funcStartRedemption()
                End If
                If Not mRedemption.objRedemption Is Nothing Then
                    mRedemption.objRedemption.DeliverNow()
                End If
                Err.Clear()
                mOutlookCode.ClickSendReceiveButtonInOutlook()

            End If
        End If
PROC_In:
        objTempResponse = Nothing
        objMail = Nothing
        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Notifications.EmailNotificationManager")
        ' After an error, execution resumes at PROC_In, so the mail references are still released.
        Resume PROC_In
    End Sub

    Private Function IsValidEmailAddress(ByVal strEmail As String) As Boolean
        If InStr(strEmail, "@") > 0 And InStr(strEmail, ".") > 0 Then
            IsValidEmailAddress = True
        Else
            IsValidEmailAddress = False
        End If
    End Function

    ''' <summary>
    ''' Stamps a newly created or re-IDed list item onto the Outlook item. It writes the fields,
    ''' body link, flag, subject ID, optional attachment removal and saves. Only after a successful
    ''' save does it send notifications and copy or move the item.
    ''' </summary>
    Private Function SaveResponseFlagToOutlookItem(ByRef objCaseItem As Object, ByVal strID As String, Optional ByVal blnOpenInBrowser As Boolean = False) As Boolean
        On Error GoTo PROC_ERR
        SaveResponseFlagToOutlookItem = True
        Dim strSiteURL As String
        Dim strPublishedURL As String = ""
        Dim strPublishedIDDislay As String
        Dim strListID As String
        Dim strFlagMessage As String

        Dim strMessageClass As String
        strPublishedIDDislay = ""
        strSiteURL = mRedemption.GetFieldValueFromItem(objCaseItem, "SharePointSite", vbString, False)
        If strSiteURL <> "" Then
            strPublishedURL = GetPublishedURLFromOutlookItem(objCaseItem)
            strListID = mRedemption.GetFieldValueFromItem(objCaseItem, "SharePointItemID", vbString, False)
            If strListID <> "" Then
                ' Produces "SharePoint URL #" plus the old ID. This matches the link text of
                ' GetEmbeddedURLFormatValue's HTML block, so the old label can be found in the
                ' body.
                strPublishedIDDislay = GetEmbeddedURL_ID(strListID)


            End If
        End If
        strMessageClass = ""
        On Error Resume Next
        strMessageClass = objCaseItem.MessageClass
        Err.Clear()
        On Error GoTo PROC_ERR

        ' The date format comes from the settings' strDateTimeFormat.
        strFlagMessage = "Published Time: " & Format(Now, mAddin.objRegistrySettings.strDateTimeFormat)


        mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointSite", mVariables.objSelectedConfigureList.ListSiteURL, vbString, True, True)
        mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointList", mVariables.objSelectedConfigureList.ListName, vbString, True, True)
        mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointItemID", strID, vbString, True, True)

        ' Called after the fields are set. It uses the configuration's site and list, not the
        ' fields, to build the new link.
        GetCaseOutlookEmbedURL(strID, objCaseItem, strPublishedURL, strPublishedIDDislay, blnOpenInBrowser)

        If TypeOf objCaseItem Is Outlook.MailItem Then
            objCaseItem.FlagRequest = strFlagMessage

            If mAddin.objRegistrySettings.intMarkComplete <> 0 Then
                On Error Resume Next
                objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete
                Err.Clear()
            End If
        End If


        On Error GoTo PROC_ERR

        If mAddin.objRegistrySettings.intEmbedIDToSubject <> 0 Then
            ' Appends " {ID}" to the subject, for example " {57}". Each call appends again, with
            ' no check for an earlier tag.
            objCaseItem.Subject = objCaseItem.Subject & " {" & strID & "}"
        End If

        ' Attachments are removed only when both settings are on, so files are never stripped
        ' unless they are also kept in SharePoint. The removal runs on Redemption's safe object.
        If mAddin.objRegistrySettings.intRetainAttachmentsInSharePoint <> 0 And mAddin.objRegistrySettings.intRemoveAttachmentsFromOutlook <> 0 Then
            'Delete all attachments
            Dim objSafeCaseItem As Object
            objSafeCaseItem = mRedemption.GetSafeObject(objCaseItem)
            If Not objSafeCaseItem Is Nothing Then
                RemoveAllAttachmentsFromOutlookItem(objSafeCaseItem)
            End If
            objSafeCaseItem = Nothing

        End If
        On Error Resume Next
        ' The saved message class is restored just before saving, as in
        ' subEmptyPublishedTagsFromOutlookItem.
        If strMessageClass <> "" Then
            On Error Resume Next
            objCaseItem.MessageClass = strMessageClass
        End If
        objCaseItem.Save()
        ' The return value is False only when the save raised an error. ToSharePoint then sends no
        ' 1000 message.
        If Err.Number <> 0 Then
            SaveResponseFlagToOutlookItem = False
        Else

            SendEmailNotificationToUsersOnNewItemPublished(objCaseItem, strID)

            Call mCommonCodes.CopyMoveProcessedItemToFolder(objCaseItem)

        End If
        Err.Clear()
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveResponseFlagToOutlookItem")

    End Function

    ''' <summary>
    ''' Deletes attachments that have an empty value in the field with this numeric tag; attachments
    ''' with a value there are kept. An item without an Attachments collection returns without doing
    ''' anything.
    ''' </summary>
    Public Sub RemoveAllAttachmentsFromOutlookItem(ByRef ouiSource As Object)
        Dim objAttachment As Object
        Dim varAttachments As Object
        Dim strCFID As String = ""
        On Error GoTo PROC_ERR

        If ouiSource Is Nothing Then
            Exit Sub
        End If
        On Error Resume Next
        varAttachments = ouiSource.Attachments

        If Err.Number <> 0 Then
            Err.Clear()
            Exit Sub
        End If
        On Error GoTo PROC_ERR

        If varAttachments.Count > 0 Then
            ' Backwards by index, as a deletion moves the attachments after it down by one.
            For intIndex As Integer = varAttachments.Count To 1 Step -1
                objAttachment = varAttachments.Item(intIndex)
                strCFID = ""

                strCFID = Trim(objAttachment.Fields(923926558))
                If strCFID = "" Then
                    objAttachment.Delete()
                End If
            Next
        End If

        objAttachment = Nothing
        varAttachments = Nothing

        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "RemoveAllAttachmentsFromOutlookItem")
    End Sub

    ''' <summary>
    ''' Refreshes an item whose list item was updated with the same ID. It compares the URL built
    ''' from the configuration plus the ID with the URL built from the stored fields. Only when they
    ''' differ is the body link replaced, the fields rewritten, the mail flag completed and the item
    ''' saved. Otherwise it returns True without touching the item.
    ''' </summary>
    Private Function UpdateResponseFlagToOutlookItem(ByRef objCaseItem As Object, ByVal strID As String) As Boolean
        On Error GoTo PROC_ERR
        Dim strSPListSiteURL As String
        Dim strSiteURL As String
        Dim strListID As String
        Dim strListName As String
        Dim strFlagMessage As String
        Dim strPublishedURL As String
        UpdateResponseFlagToOutlookItem = True
        strFlagMessage = "Published Time: " & Format(Now, mAddin.objRegistrySettings.strDateTimeFormat)
        strSPListSiteURL = mCommonCodes.fncClearEndSlash(mVariables.objSelectedConfigureList.ListSiteURL) & _
        "/Lists/" & mVariables.objSelectedConfigureList.ListName & "/DispForm.aspx?ID=" & strID

        strSiteURL = mRedemption.GetFieldValueFromItem(objCaseItem, "SharePointSite", vbString, False)
        strListName = mRedemption.GetFieldValueFromItem(objCaseItem, "SharePointList", vbString, False)
        strListID = mRedemption.GetFieldValueFromItem(objCaseItem, "SharePointItemID", vbString, False)

        ' Both URLs are built the same way, each site passed through fncClearEndSlash, so the
        ' comparison sees only real differences in site, list or ID.
        strPublishedURL = mCommonCodes.fncClearEndSlash(strSiteURL) & _
         "/Lists/" & strListName & "/DispForm.aspx?ID=" & strListID

        If strPublishedURL <> strSPListSiteURL Then

            ' The old URL is passed as the existing URL, so the body link is swapped in place. The
            ' ID label is not passed, so it is not rewritten here.
            GetCaseOutlookEmbedURL(strID, objCaseItem, strPublishedURL, "", False)

            ' With a blank configured site the fields keep their old values, though the body link
            ' may already have changed.
            If mVariables.objSelectedConfigureList.ListSiteURL <> "" Then

                mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointSite", mVariables.objSelectedConfigureList.ListSiteURL, vbString, True, True)
                mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointList", mVariables.objSelectedConfigureList.ListName, vbString, True, True)
                mOutlookCode.subSetUserDefinedFieldValue(objCaseItem, "SharePointItemID", strID, vbString, True, True)

            End If
            If TypeOf objCaseItem Is Outlook.MailItem Then
                objCaseItem.FlagRequest = strFlagMessage
                objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete

            End If

            On Error Resume Next


            objCaseItem.Save()
            If Err.Number <> 0 Then
                UpdateResponseFlagToOutlookItem = False
            End If
            Err.Clear()
        End If
PROC_In:

        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "UpdateResponseFlagToOutlookItem")
    End Function

    ''' <summary>
    ''' Puts the list item link into the Outlook item's body, and optionally opens it in the
    ''' browser. When both configured site and list name are non-empty, it builds site + "/Lists/" +
    ''' list + "/DispForm.aspx?ID=" + CaseID. Otherwise it does nothing.
    ''' </summary>
    Public Sub GetCaseOutlookEmbedURL(ByVal CaseID As String, ByRef objOutlookItem As Object, _
    Optional ByVal strExistingItemSiteURL As String = "", Optional ByVal strExistingPublishedIDDislay As String = "", Optional ByVal blnOpenInBrowser As Boolean = False)
        Dim blnAddURL As Boolean
        Dim strOrgBody As String
        Dim strNBSP As String = ""
        Dim strListName As String
        Dim strListSiteURL As String
        Dim strMessageClass As String
        On Error GoTo PROC_ERR
        blnAddURL = False
        Dim strPublishedURL As String
        strListSiteURL = mVariables.objSelectedConfigureList.ListSiteURL
        strListName = mVariables.objSelectedConfigureList.ListName
        strPublishedURL = mCommonCodes.fncClearEndSlash(strListSiteURL) & "/Lists/" & strListName & "/DispForm.aspx?ID=" & CaseID
        If strListSiteURL <> "" And strListName <> "" Then
            If blnOpenInBrowser Then
                On Error Resume Next
                Call mFileHandling.ExecuteShell(strPublishedURL)
                Err.Clear()
            End If

            On Error GoTo PROC_ERR
            ' Any non-zero setting counts as on. With it off, the body is never changed, but the
            ' browser may still open.
            If mAddin.objRegistrySettings.intEmbedSharePointURLToOutlook Then


                On Error Resume Next

                strMessageClass = UCase(objOutlookItem.MessageClass)
                Err.Clear()
                On Error GoTo PROC_ERR
                ' Matching is by substring of the uppercased class, so "IPM.Note.SMIME" takes the
                ' HTML path, while "IPM.Appointment" or "IPM.Task" take the plain-text path.
                If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then

                    strOrgBody = mRedemption.GetSafeBodyFromOutlookItem(objOutlookItem, False)

                    If strExistingItemSiteURL <> "" Then
                        ' If the old URL is in the HTML body, it is replaced in place, along with
                        ' its "SharePoint URL #old" label, so the link keeps its position and no
                        ' second block is added.
                        If InStr(strOrgBody, strExistingItemSiteURL) > 0 Then
                            strOrgBody = Replace(strOrgBody, strExistingItemSiteURL, strPublishedURL)
                            If strExistingPublishedIDDislay <> "" Then
                                strOrgBody = Replace(strOrgBody, strExistingPublishedIDDislay, GetEmbeddedURL_ID(CaseID))
                            End If
                            objOutlookItem.htmlbody = strOrgBody
                        Else
                            blnAddURL = True
                        End If
                    Else
                        blnAddURL = True
                    End If
                    If blnAddURL Then

                        strNBSP = GetEmbeddedURLFormatValue(strPublishedURL, CaseID, True)
                        ' An empty block means the builder failed, so the body is left as it was.
                        If strNBSP = "" Then
                            Exit Sub
                        End If

                        With objOutlookItem
                            If strExistingItemSiteURL <> "" Then
                                ' The longest forms are removed first, the URL followed by two
                                ' line breaks, then one, then the bare URL, so no blank lines are
                                ' left behind before the new block is put at the top.
                                strOrgBody = Replace(strOrgBody, strExistingItemSiteURL & vbCrLf & vbCrLf, "")
                                strOrgBody = Replace(strOrgBody, strExistingItemSiteURL & vbCrLf, "")
                                strOrgBody = Replace(strOrgBody, strExistingItemSiteURL, "")
                            End If
                            .HTMLBody = strNBSP & vbCrLf & strOrgBody
                        End With
                    End If

                    'Plain Text Message
                Else

                    strOrgBody = mRedemption.GetSafeBodyFromOutlookItem(objOutlookItem, True)

                    ' The old line goes with its "SharePoint URL: " label.
                    If strExistingItemSiteURL <> "" Then
                        ' The old line is rebuilt in the same "SharePoint URL: " format used when
                        ' it was added. Only the URL matters in plain mode, so CaseID has no
                        ' effect on it.
                        Dim strOldLine As String = GetEmbeddedURLFormatValue(strExistingItemSiteURL, CaseID, False)
                        strOrgBody = Replace(strOrgBody, strOldLine & vbCrLf & vbCrLf, "")
                        strOrgBody = Replace(strOrgBody, strOldLine & vbCrLf, "")
                        strOrgBody = Replace(strOrgBody, strOldLine, "")
                    End If
                    strNBSP = GetEmbeddedURLFormatValue(strPublishedURL, CaseID, False)
                    ' The new line goes first, followed by a blank line. This is the same "line +
                    ' CRLF + CRLF" form the removal above and EmptySharePointURLFromOutlookItem
                    ' look for.
                    objOutlookItem.Body = strNBSP & vbCrLf & vbCrLf & strOrgBody
                End If

            End If

        End If
PROC_In:
        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "EmailManager.GetCaseOutlookEmbedURL")
    End Sub

    ''' <summary>
    ''' Removes the embedded link from the body, using the URL rebuilt from the three SharePoint
    ''' fields. If any of the fields is empty the body is left alone, so this must run before the
    ''' fields are cleared.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookItem(ByRef objOutlookItem As Object)
        On Error GoTo PROC_ERR
        Dim strOrgBody As String
        Dim strNBSP As String
        Dim strSiteURL As String
        Dim strListID As String
        Dim strListName As String
        Dim strPublishedURL As String
        Dim strMessageClass As String
        strSiteURL = mRedemption.GetFieldValueFromItem(objOutlookItem, "SharePointSite", vbString, False)
        strListName = mRedemption.GetFieldValueFromItem(objOutlookItem, "SharePointList", vbString, False)
        strListID = mRedemption.GetFieldValueFromItem(objOutlookItem, "SharePointItemID", vbString, False)

        strPublishedURL = mCommonCodes.fncClearEndSlash(strSiteURL) & _
         "/Lists/" & strListName & "/DispForm.aspx?ID=" & strListID
        If strSiteURL <> "" And strListName <> "" And strListID <> "" Then
            On Error Resume Next

            strMessageClass = UCase(objOutlookItem.MessageClass)
            Err.Clear()
            On Error GoTo PROC_ERR
            ' For HTML classes, the whole link block is removed first and then any bare occurrence
            ' of the URL, such as one left in a link's href.
            If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then

                strNBSP = GetEmbeddedURLFormatValue(strPublishedURL, strListID, True)
                strOrgBody = mRedemption.GetSafeBodyFromOutlookItem(objOutlookItem, False)
                strOrgBody = Replace(strOrgBody, strNBSP, "")
                strOrgBody = Replace(strOrgBody, strPublishedURL, "")
                objOutlookItem.htmlbody = strOrgBody
            Else
                strNBSP = GetEmbeddedURLFormatValue(strPublishedURL, strListID, False)
                strOrgBody = mRedemption.GetSafeBodyFromOutlookItem(objOutlookItem, True)
                ' For plain text, the labelled line is removed first. Then the bare URL is removed
                ' with its line breaks, in longest-first order, to catch copies without the label.
                strOrgBody = Replace(strOrgBody, strNBSP, "")
                strOrgBody = Replace(strOrgBody, strPublishedURL & vbCrLf & vbCrLf, "")
                strOrgBody = Replace(strOrgBody, strPublishedURL & vbCrLf, "")
                strOrgBody = Replace(strOrgBody, strPublishedURL, "")
                objOutlookItem.Body = strOrgBody


            End If

        End If

        Exit Sub
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "EmailManager.EmptySharePointURLFromOutlookItem")
    End Sub

    ''' <summary>
    ''' Builds the link in one of two forms. The HTML form is a right-aligned one-cell table holding
    ''' a small bold link whose text is "SharePoint URL #" + ID. The plain form is "SharePoint URL:
    ''' " + URL, for example "SharePoint URL: " followed by site +
    ''' "/Lists/Tasks/DispForm.aspx?ID=12". Insertion and removal both call this, so the two forms
    ''' must stay identical between calls.
    ''' </summary>
    Public Function GetEmbeddedURLFormatValue(ByVal strPublishedURL As String, ByVal strID As String, ByVal blnHTML As Boolean) As String
        On Error GoTo PROC_ERR
        Dim strEmbedded As String
        If blnHTML Then
            Dim strBody As String
            strBody = "&nbsp;&nbsp;&nbsp;" & "<a href=""" & strPublishedURL & """>" & "<b><font size=""1"" face=""Tahoma"">SharePoint URL #" & strID & "</font></b></a>"
            strEmbedded = "<div align=""right""><table border=""0"" width=""100%"" cellspacing=""1"" cellpadding=""0""><tr><td align=""right"">" & strBody & "</td></tr></table></div>"
        Else
            strEmbedded = "SharePoint URL: " & strPublishedURL
        End If
PROC_In:
        GetEmbeddedURLFormatValue = strEmbedded
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetEmbeddedURLFormatValue")
    End Function


    Public Function GetPublishedItemURL(ByVal strPublishedURL As String, ByVal strSubject As String, ByVal strID As String) As String
        On Error GoTo PROC_ERR
        Dim strEmbedded As String

        ' Produces one bold linked line such as "57 - Printer offline". The subject is inserted as
        ' it is.
        strEmbedded = "<a href=""" & strPublishedURL & """>" & "<b><font size=""2"" face=""Tahoma"">" & strID & " - " & strSubject & "</font></b></a><br>"
PROC_In:
        GetPublishedItemURL = strEmbedded
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetPublishedItemURL")
    End Function

    ''' <summary>
    ''' Rebuilds the item's list-item URL from its stored fields, for example site +
    ''' "/Lists/Tasks/DispForm.aspx?ID=12". Returns an empty string when no SharePointItemID is
    ''' stored, even if site and list are set.
    ''' </summary>
    Public Function GetPublishedURLFromOutlookItem(ByVal ObjItem As Object) As String
        Dim strSiteURL As String
        Dim strPublishedURL As String = ""
        Dim strListID As String
        Dim strListName As String

        On Error GoTo PROC_ERR
        strListID = mRedemption.GetFieldValueFromItem(ObjItem, "SharePointItemID", vbString, False)
        strSiteURL = mRedemption.GetFieldValueFromItem(ObjItem, "SharePointSite", vbString, False)
        strListName = mRedemption.GetFieldValueFromItem(ObjItem, "SharePointList", vbString, False)
        If strListID <> "" Then
            strPublishedURL = mCommonCodes.fncClearEndSlash(strSiteURL) & _
           "/Lists/" & strListName & "/DispForm.aspx?ID=" & strListID
        End If
PROC_In:
        GetPublishedURLFromOutlookItem = strPublishedURL
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetConfiguredKeyFromPublishedItem")
    End Function
    ''' <summary>
    ''' "12" becomes "SharePoint URL #12", and an empty ID gives an empty string. The text must
    ''' match GetEmbeddedURLFormatValue's HTML link text for in-place label replacement to work.
    ''' </summary>
    Public Function GetEmbeddedURL_ID(ByVal strID As String) As String
        On Error GoTo PROC_ERR
        Dim strIDToDisplay As String = ""
        If strID <> "" Then
            strIDToDisplay = "SharePoint URL #" & strID
        End If
PROC_In:
        GetEmbeddedURL_ID = strIDToDisplay
        Exit Function
PROC_ERR:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.GetEmbeddedURL_ID")
    End Function

End Module
