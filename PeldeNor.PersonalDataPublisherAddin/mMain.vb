Imports PeldeNor.PersonalDataPublisherHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in's commands. Publishing, updating, withdrawing and the mapping dialogs run in the
''' process exe (PUBLISHER_PROCESS_EXE), started with one "|"-separated command line: action, user,
''' e-mail, root folder path, StoreID, EntryID, item EntryIDs (CRLF), list key, execution mode (0
''' folder list, 1 common list), action info, skip flag, item type; spaces are written as "*". The
''' line goes as one quoted argument, backslashes doubled, so that it arrives whole, CRLFs included.
''' </summary>
Public Module mMain
    Public Const VENDOR_SITE As String = "http://www.vendor.example/"

    ''' <summary>
    ''' Runs once, from the splash form's start-up timer: the licence check, the session, the
    ''' update check and the monitored folders.
    ''' </summary>
    Public Sub subMain()
10:     On Error GoTo PROC_ERR
20:     ounCurrNameSpace = oua.GetNamespace("MAPI")
30:     mLicense.subGetLicense()
40:     fSilentForm.Hide()
50:     objRegistrySettings.ReadSettings(False)
60:     ReadValidSession()
70:     RefreshRibbons()
80:     If objRegistrySettings.intAutoUpdate <> 0 Then fSilentForm.timerUpdateCheck.Enabled = True
90:     RefreshMonitorMailFolders()
100:    If objRegistrySettings.intPublishUnprocessedItemsAtStartup <> 0 And mLicense.blnEval Then
110:        PublishMonitoredFolders(objRegistrySettings.objMonitoredFolderSettingsList)
120:    End If
130:    Exit Sub
PROC_ERR:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subMain")
    End Sub

    Public Function OutlookVersion2(ByVal ouaApp As Outlook._Application) As Integer
        Return CInt(Split(ouaApp.Version, ".")(0))
    End Function

    ''' <summary>
    ''' Reads the session token that the process exe writes; 0 marks an invalid session.
    ''' </summary>
    Public Sub ReadValidSession()
        blnValidSession = ReadSettingFromRegistry("", "intSessionToken", "-1") <> "0"
    End Sub

    ''' <summary>
    ''' Stops watching every monitored folder.
    ''' </summary>
    Public Sub StopAutomatedMonitoring()
        On Error Resume Next
        If colFolderMonitors Is Nothing Then Exit Sub
        For Each objMonitor As cMonitorFolder In colFolderMonitors
            objMonitor.ouiMailItems = Nothing
        Next
        colFolderMonitors = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Watches each active monitored folder whose list is configured: a new item in it is
    ''' published by itself.
    ''' </summary>
    Public Sub RefreshMonitorMailFolders()
10:     On Error GoTo PROC_ERR
        Dim objData As cMonitoredFolderData
        Dim objMonitor As cMonitorFolder
        Dim oufFolder As Outlook.MAPIFolder
20:     StopAutomatedMonitoring()
30:     colFolderMonitors = New Collection
40:     For Each objData In objRegistrySettings.objMonitoredFolderSettingsList.DicList.Values
50:         If objData.Active <> 0 And Not objData.objConfiguredList Is Nothing Then
60:             oufFolder = objData.GetOutlookFolder()
70:             If Not oufFolder Is Nothing Then
80:                 objMonitor = New cMonitorFolder
90:                 objMonitor.strKey = GetKeyForSelectedList(objData.FolderPath, objData.SharePointList)
100:                objMonitor.blnCommonList = Not objData.objConfiguredList.blnFolderSpecific
110:                objMonitor.ouiMailItems = oufFolder.Items
120:                colFolderMonitors.Add(objMonitor)
130:            End If
140:        End If
150:    Next
160:    Exit Sub
PROC_ERR:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.RefreshMonitorMailFolders")
    End Sub

    ''' <summary>
    ''' Publishes the items of the active folders of the list that are not published yet.
    ''' </summary>
    Public Sub PublishMonitoredFolders(ByVal objFolders As cMonitoredFolderDataList)
        Dim oufFolder As Outlook.MAPIFolder
        For Each objData As cMonitoredFolderData In objFolders.DicList.Values
            If objData.Active <> 0 And Not objData.objConfiguredList Is Nothing Then
                oufFolder = objData.GetOutlookFolder()
                If Not oufFolder Is Nothing Then
                    RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.ProcessFolder, oufFolder, "", GetKeyForSelectedList(objData.FolderPath, objData.SharePointList), _
                                 Not objData.objConfiguredList.blnFolderSpecific, "", 1, oufFolder.DefaultItemType)
                End If
            End If
        Next
    End Sub

    Public Sub PublishNewItemToSharePoint(ByVal ouiItem As Object, ByVal strKey As String, ByVal blnCommonList As Boolean)
10:     On Error GoTo PROC_ERR
20:     If Not mLicense.blnEval Or strKey = "" Then Exit Sub
30:     RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.PublishItems, ouiItem.Parent, ouiItem.EntryID, strKey, blnCommonList, "", 0, GetItemType(ouiItem))
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.PublishNewItemToSharePoint")
    End Sub

    ''' <summary>
    ''' Starts the process exe. The folder gives the root fields; common lists are looked up by
    ''' the item type.
    ''' </summary>
    Private Sub RunPublisher(ByVal nAction As Integer, ByVal oufFolder As Outlook.MAPIFolder, ByVal strItemIDs As String, ByVal strKey As String, _
                             ByVal blnCommonList As Boolean, ByVal strActionInfo As String, ByVal intSkip As Integer, ByVal intItemType As Integer)
        subGetCurrentUserSP()
        subExecute(PUBLISHER_PROCESS_EXE, BuildCommand(CStr(nAction), oufFolder, strItemIDs, strKey, IIf(blnCommonList, "1", "0"), strActionInfo, CStr(intSkip), CStr(intItemType)))
    End Sub

    Private Function BuildCommand(ByVal strAction As String, ByVal oufFolder As Outlook.MAPIFolder, ByVal ParamArray strFields() As String) As String
        Dim strCommand As String = strAction & "|" & EncodeValue(strCurrentUserName) & "|" & EncodeValue(strCurrentUserEmail)
        If oufFolder Is Nothing Then
            strCommand &= "|||"
        Else
            strCommand &= "|" & oufFolder.FolderPath & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID
        End If
        If strFields.Length > 0 Then strCommand &= "|" & Join(strFields, "|")
        Return """" & Replace(Replace(strCommand, " ", "*"), "\", "\\") & """"
    End Function

    Private Function GetItemType(ByVal ouiItem As Object) As Outlook.OlItemType
        If TypeOf ouiItem Is Outlook.AppointmentItem Then Return Outlook.OlItemType.olAppointmentItem
        If TypeOf ouiItem Is Outlook.TaskItem Then Return Outlook.OlItemType.olTaskItem
        If TypeOf ouiItem Is Outlook.JournalItem Then Return Outlook.OlItemType.olJournalItem
        If TypeOf ouiItem Is Outlook.ContactItem Then Return Outlook.OlItemType.olContactItem
        If TypeOf ouiItem Is Outlook.PostItem Then Return Outlook.OlItemType.olPostItem
        Return Outlook.OlItemType.olMailItem
    End Function

    ''' <summary>
    ''' The mapping dialogs of the process exe: for the folder, or the common lists when folder is
    ''' Nothing.
    ''' </summary>
    Public Sub subShowMappingDialog(ByVal oufFolder As Outlook.MAPIFolder)
10:     On Error GoTo PROC_ERR
20:     subGetCurrentUserSP()
30:     subExecute(PUBLISHER_PROCESS_EXE, BuildCommand("MappingMode", oufFolder))
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subShowMappingDialog")
    End Sub

    ''' <summary>
    ''' Publishes the selected items (or the open item) to the list of the menu key; a key with
    ''' "*FOLDER*" publishes the whole folder, one with "*COMMON*" names a common list.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal strKey As String)
10:     On Error GoTo PROC_ERR
        Dim blnCommonList As Boolean = Left(strKey, 8) = "*COMMON*"
        If blnCommonList Then strKey = Mid(strKey, 9)
        Dim blnFolder As Boolean = Left(strKey, 8) = "*FOLDER*"
        If blnFolder Then strKey = Mid(strKey, 9)
        Dim oufFolder As Outlook.MAPIFolder
        Dim objItems As Object
        Dim strItemIDs As String = ""
        Dim intSkip As Integer = 1

20:     If blnFolder Then
30:         oufFolder = oua.ActiveExplorer.CurrentFolder
40:         If objRegistrySettings.intPromptFolderPublish <> 0 Then
50:             Select Case MsgBox("Publish all items of the folder '" & oufFolder.Name & "'?" & vbCrLf & vbCrLf & _
                                   "Yes: skip the items that are already published." & vbCrLf & "No: publish them again too.", _
                                   MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, TOOLBARNAME)
                    Case MsgBoxResult.Cancel
60:                     Exit Sub
                    Case MsgBoxResult.No
70:                     intSkip = 0
                End Select
80:         End If
90:         RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.ProcessFolder, oufFolder, "", strKey, blnCommonList, "", intSkip, oufFolder.DefaultItemType)
100:        Exit Sub
110:    End If

120:    If blnExplorer Then
130:        oufFolder = oua.ActiveExplorer.CurrentFolder
140:        objItems = oua.ActiveExplorer.Selection
150:    Else
160:        objItems = New Object() {oua.ActiveInspector.CurrentItem}
170:        If objItems(0).EntryID = "" Then objItems(0).Save()
180:        oufFolder = objItems(0).Parent
190:    End If
200:    If objRegistrySettings.intDontAllowMultipleItems <> 0 And objItems.Count > 1 Then
210:        PopupMessage("Please select one item at a time to publish.", TOOLBARNAME)
220:        Exit Sub
230:    End If
240:    For Each objItem As Object In objItems
250:        strItemIDs &= objItem.EntryID & vbCrLf
260:    Next
270:    If strItemIDs = "" Then Exit Sub
280:    RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.PublishItems, oufFolder, strItemIDs, strKey, blnCommonList, "", 0, oufFolder.DefaultItemType)
290:    Exit Sub
PROC_ERR:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.PublishItems_Ribbon")
    End Sub

    ''' <summary>
    ''' Nothing, the one selected item, or the Selection when several are selected.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(ByVal blnSelectionForMany As Boolean) As Object
        Dim objSelection As Outlook.Selection = oua.ActiveExplorer.Selection
        If objSelection.Count = 0 Then Return Nothing
        If objSelection.Count = 1 Or Not blnSelectionForMany Then Return objSelection.Item(1)
        Return objSelection
    End Function

    ''' <summary>
    ''' The item in front: the open item when an inspector is in front, else the one selected item.
    ''' </summary>
    Private Function GetCurrentItem() As Object
        If TypeOf oua.ActiveWindow Is Outlook.Inspector Then Return oua.ActiveInspector.CurrentItem
        Return GetCurrentSelectedItemExplorer(False)
    End Function

    Public Function GetCommonConfiguredListsForThisOutlook(ByVal oufFolder As Outlook.MAPIFolder) As cConfiguredLists
        If oufFolder Is Nothing Then Return Nothing
        Return GetCommonSharePointListsFolderType(oufFolder)
    End Function

    ''' <summary>
    ''' The folder's own lists and the common lists of its item type.
    ''' </summary>
    Public Function GetAllConfiguredSharePointListsCountForOutlookFolder(ByVal oufFolder As Outlook.MAPIFolder) As Integer
        Dim intCount As Integer = 0
        If oufFolder Is Nothing Or objRegistrySettings Is Nothing Then Return 0
        Dim objLists As cConfiguredLists = objRegistrySettings.GetConfiguredListsForFolder(oufFolder)
        If Not objLists Is Nothing Then intCount = objLists.DicList.Count
        objLists = GetCommonConfiguredListsForThisOutlook(oufFolder)
        If Not objLists Is Nothing Then intCount += objLists.DicList.Count
        Return intCount
    End Function

    ''' <summary>
    ''' As for the item's folder; an unsaved item counts the default folder of its type.
    ''' </summary>
    Public Function GetAllConfiguredSharePointListsCountForThisItem(ByVal ouiItem As Object) As Integer
        If ouiItem Is Nothing Then Return 0
        If ouiItem.EntryID <> "" Then Return GetAllConfiguredSharePointListsCountForOutlookFolder(ouiItem.Parent)
        Dim olFolder As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderInbox
        Select Case GetItemType(ouiItem)
            Case Outlook.OlItemType.olAppointmentItem
                olFolder = Outlook.OlDefaultFolders.olFolderCalendar
            Case Outlook.OlItemType.olTaskItem
                olFolder = Outlook.OlDefaultFolders.olFolderTasks
            Case Outlook.OlItemType.olJournalItem
                olFolder = Outlook.OlDefaultFolders.olFolderJournal
            Case Outlook.OlItemType.olContactItem
                olFolder = Outlook.OlDefaultFolders.olFolderContacts
        End Select
        Return GetAllConfiguredSharePointListsCountForOutlookFolder(ounCurrNameSpace.GetDefaultFolder(olFolder))
    End Function

    ''' <summary>
    ''' The key of the configured list that a published item names: the folder's own list when
    ''' there is one, else the common list. "" when neither is configured.
    ''' </summary>
    Private Function GetPublishedItemKey(ByVal ouiItem As Object, ByRef blnCommonList As Boolean) As String
        Dim strSite As String = mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_SITE, VariantType.String, False)
        Dim strList As String = mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_LIST, VariantType.String, False)
        Dim strKey As String = GetKeyNameFolder(ouiItem.Parent.EntryID, strSite, strList)
        blnCommonList = False
        If objRegistrySettings.objConfiguredLists.DicList.ContainsKey(strKey) Then Return strKey
        blnCommonList = True
        strKey = GetKeyName(strSite, strList)
        Dim objCommonLists As cConfiguredLists = GetCommonConfiguredListsForThisOutlook(ouiItem.Parent)
        If Not objCommonLists Is Nothing AndAlso objCommonLists.DicList.ContainsKey(strKey) Then Return strKey
        Return ""
    End Function

    ''' <summary>
    ''' Publishes the changes of the item in front to its SharePoint item.
    ''' </summary>
    Public Sub UpdatePublishedItemToSharePoint()
10:     On Error GoTo PROC_ERR
        Dim blnCommonList As Boolean
20:     Dim ouiItem As Object = GetCurrentItem()
30:     If ouiItem Is Nothing Then Exit Sub
40:     Dim strKey As String = GetPublishedItemKey(ouiItem, blnCommonList)
50:     If strKey = "" Then
60:         mCommonCodes.subSendMessage("70001")
70:         Exit Sub
80:     End If
90:     RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.ProcessItem, ouiItem.Parent, ouiItem.EntryID, strKey, blnCommonList, "", 0, GetItemType(ouiItem))
100:    Exit Sub
PROC_ERR:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.UpdatePublishedItemToSharePoint")
    End Sub

    ''' <summary>
    ''' Withdraws the item in front from SharePoint; the process exe then deletes or untags it as
    ''' the settings say.
    ''' </summary>
    Public Sub DeleteItems_Ribbon()
10:     On Error GoTo PROC_ERR
        Dim blnCommonList As Boolean
20:     Dim ouiItem As Object = GetCurrentItem()
30:     If ouiItem Is Nothing Then Exit Sub
40:     Dim strID As String = mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_ID, VariantType.String, False)
50:     Dim strKey As String = GetPublishedItemKey(ouiItem, blnCommonList)
60:     If strID = "" Or strKey = "" Then Exit Sub
70:     If MsgBox("Withdraw item #" & strID & " from SharePoint?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, TOOLBARNAME) <> MsgBoxResult.Yes Then Exit Sub
80:     RunPublisher(PersonalDataPublisherHelper.mVariables.enActionMode.DeleteItems, ouiItem.Parent, ouiItem.EntryID, strKey, blnCommonList, strID, 0, GetItemType(ouiItem))
90:     Exit Sub
PROC_ERR:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.DeleteItems_Ribbon")
    End Sub

    ''' <summary>
    ''' Removes the SharePoint tags and the subject's item ID from the item in front, leaving the
    ''' SharePoint item as it is.
    ''' </summary>
    Public Sub subEmptyPublishedTagsFromOutlookItems()
10:     On Error GoTo PROC_ERR
20:     Dim ouiItem As Object = GetCurrentItem()
30:     If ouiItem Is Nothing Then Exit Sub
40:     subSetUserDefinedFieldValue(ouiItem, PUBLISHED_SITE, "", VariantType.String, True, False)
50:     subSetUserDefinedFieldValue(ouiItem, PUBLISHED_LIST, "", VariantType.String, True, False)
60:     subSetUserDefinedFieldValue(ouiItem, PUBLISHED_ID, "", VariantType.String, True, False)
70:     EmptyTicketIDEntryInSubject(ouiItem)
80:     ouiItem.Save()
90:     RefreshRibbons()
100:    Exit Sub
PROC_ERR:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subEmptyPublishedTagsFromOutlookItems")
    End Sub

    Public Sub OpenTicketFromSharePointInWebBrowser()
10:     On Error GoTo PROC_ERR
20:     Dim ouiItem As Object = GetCurrentItem()
30:     If ouiItem Is Nothing Then Exit Sub
40:     ExecuteShell(GetTicketURLToEmbedToMail(mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_ID, VariantType.String, False), _
                                                mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_SITE, VariantType.String, False), _
                                                mRedemption.GetFieldValueFromItem(ouiItem, PUBLISHED_LIST, VariantType.String, False)))
50:     Exit Sub
PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.OpenTicketFromSharePointInWebBrowser")
    End Sub

    Public Sub showSettings()
        Dim frm As New frmSettings
        frm.ShowDialog()
        RefreshRibbons()
    End Sub

    Public Sub subShowAutomationDialog()
        Dim frm As New frmAuto
        frm.ShowDialog()
    End Sub

    Public Sub subLicenseInformation()
        mLicense.fncRegisterNow()
        RefreshRibbons()
    End Sub

    Public Sub OpenHelpFile()
        ExecuteShell(Replace(GetAppFolderPath() & HELPCHM, "\", IO.Path.DirectorySeparatorChar))
    End Sub

    Public Sub OpenVideoTour()
        ExecuteShell(VENDOR_SITE & PRODUCT_SITE & "/VideoTour.asp")
    End Sub

    Public Sub subVisitProductPage()
        ExecuteShell(VENDOR_SITE & PRODUCT_SITE & "/")
    End Sub

    Public Sub showAboutDialog()
        MsgBox(PRODUCTNAME & " Addin" & vbCrLf & fncAppVersion() & vbCrLf & My.Application.Info.Copyright & vbCrLf & vbCrLf & VENDOR_SITE & PRODUCT_SITE & "/", _
               MsgBoxStyle.Information, "About " & TOOLBARNAME)
    End Sub
End Module
