' Keeps the add-in's general settings in public fields and moves them to and from registry values
' through ReadSettingFromRegistry and WriteSettingToRegistry, always passing an empty first
' argument. ReadSettings fills the fields and rebuilds the configured-list collections from stored
' strings, one for folders and one per item type. WriteSettings saves the scalar settings, while
' the monitored folders and the folder-level lists are saved through their own methods. The lookup
' functions read the collections that ReadSettings creates, so it has to run before them. Most
' methods pass errors to subGlobalErrorHandler together with Erl, so the numeric line labels
' identify the step that failed.
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The fields are instance members, not Shared, so every caller has to use the same instance that
''' ReadSettings loaded.
''' </summary>
Public Class cGlobalSettings

    '
    '    cSettings.vb
    '
    '    The purpose of this class is to provide logic for handling
    '    the reading and writing of general settings that are stored
    '    in the system registry.
    '

    Public objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' Folder-level collection, parsed from the ConfiguredLists value with blnFolderOnlyMode set.
    ''' GetConfiguredListsForFolder, GetFolderConfigureListFromKey, GetConfigureListFromKey and
    ''' RemoveFolderConfiguredListFromSharePoint all work on this collection.
    ''' </summary>
    Public objConfiguredLists As cConfiguredLists
    ''' <summary>
    ''' One collection per Outlook item type, each read from its own registry value. In both
    ''' item-type lookups, post items resolve to this mail collection.
    ''' </summary>
    Public objConfiguredListsMail As cConfiguredLists
    Public objConfiguredListsAppointment As cConfiguredLists
    Public objConfiguredListsTask As cConfiguredLists
    Public objConfiguredListsJournal As cConfiguredLists
    Public objConfiguredListsContact As cConfiguredLists
    ''' <summary>
    ''' ReadSettings assigns these Integer flags from registry reads that use text defaults such as
    ''' "1" or "0", so a stored value has to convert to Integer. If a conversion fails, the error
    ''' handler runs and every field read after it keeps its earlier value.
    ''' </summary>
    Public intAllowUpdateToExistingSharePointItem As Integer
    Public intRetainAttachmentsInSharePoint As Integer
    Public intRemoveAttachmentsFromOutlook As Integer
    Public intUploadOutlookItemAsMSG As Integer
    Public intRetainImagesInSharePoint As Integer
    Public intEmbedSharePointURLToOutlook As Integer
    Public intDeleteSharePointItemWhenOutlookItemIsDeleted As Integer
    Public intDeleteOutlookItem As Integer
    ''' <summary>
    ''' It is read and written under a registry value of the same name, without the int prefix that
    ''' the other flags use.
    ''' </summary>
    Public OpenPublishedItemInWebBrowser As Integer
    Public intHideProgressBar As Integer
    ''' <summary>
    ''' ReadSettings reads this value, but WriteSettings never writes it. Only
    ''' SaveMonitoredFolderListToRegistry saves it.
    ''' </summary>
    Public intPublishUnprocessedItemsAtStartup As Integer
    ''' <summary>
    ''' The folder strings below are read and written next to this flag, and each one defaults to an
    ''' empty string.
    ''' </summary>
    Public intMoveCopyProcessedItemsTo As Integer
    Public strMoveProcessedItemsToFolderMail As String
    Public strMoveProcessedItemsToFolderAppointment As String
    Public strMoveProcessedItemsToFolderTask As String
    Public strMoveProcessedItemsToFolderJournal As String
    Public strMoveProcessedItemsToFolderContact As String
    Public intDontAllowMultipleItems As Integer
    Public intAutoUpdate As Integer
    Public intPromptFolderPublish As Integer

    ''' <summary>
    ''' These two tab flags and the two placement values below are each read with a default of "0".
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer
    ''' <summary>
    ''' The e-mail is stored under "myUserEmail" on both read and write. Registry value names are
    ''' case-insensitive, so the lower-case first letter causes no mismatch.
    ''' </summary>
    Public MyUserName As String
    Public MyUserEmail As String

    ''' <summary>
    ''' Each item type has a flag and a string stored as a pair. The 0 initializers only matter
    ''' until ReadSettings overwrites them.
    ''' </summary>
    Public intNotifyTheseUsersOnNewMailPublished As Integer = 0
    Public strNotifyTheseUsersOnNewMailPublished As String
    Public intNotifyTheseUsersOnNewAppointmentPublished As Integer = 0
    Public strNotifyTheseUsersOnNewAppointmentPublished As String
    Public intNotifyTheseUsersOnNewTaskPublished As Integer = 0
    Public strNotifyTheseUsersOnNewTaskPublished As String
    Public intNotifyTheseUsersOnNewJournalPublished As Integer = 0
    Public strNotifyTheseUsersOnNewJournalPublished As String
    Public intNotifyTheseUsersOnNewContactPublished As Integer = 0
    Public strNotifyTheseUsersOnNewContactPublished As String

    ''' <summary>
    ''' Read with a default of "0" and written back by WriteSettings.
    ''' </summary>
    Public intDisplayEmailBeforeSending As Integer = 0
    ''' <summary>
    ''' Read with a default of "1", so it is on when no value is stored.
    ''' </summary>
    Public intMarkComplete As Integer = 0

    ''' <summary>
    ''' Read with a default of "0" and written back by WriteSettings, like the flag below.
    ''' </summary>
    Public intDontAllowRepublish As Integer = 0

    ''' <summary>
    ''' Read with a default of "1", so it is on when no value is stored.
    ''' </summary>
    Public intEmbedIDToSubject As Integer = 0

    Public DefaultRegistryKey As String

    ''' <summary>
    ''' GetDateTimeFormat fills these three format strings. They stay Nothing until that method
    ''' runs, either directly or through ReadSettings.
    ''' </summary>
    Public strDateFormat As String
    Public strTimeFormat As String
    ''' <summary>
    ''' Joins the date and time patterns with a single space. For example, en-US patterns "M/d/yyyy"
    ''' and "h:mm tt" give "M/d/yyyy h:mm tt".
    ''' </summary>
    Public strDateTimeFormat As String

    ''' <summary>
    ''' Reads the short date and time patterns of the current culture and falls back to fixed
    ''' patterns when either one is empty. The culture is read again on every call, so a culture
    ''' change only shows after the next call.
    ''' </summary>
    Sub GetDateTimeFormat()
        ' Errors from this method are reported under this source name.
        Const ERR_SOURCE As String = "Global.GetDateTimeFormat"

10:     On Error GoTo ERROR_HANDLER
20:     strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:     If strDateFormat = "" Then
            ' This pattern is used only when the culture reports an empty short date pattern.
            strDateFormat = "M/d/yyyy"
        End If

40:     strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:     If strTimeFormat = "" Then
            ' This fallback includes seconds, while culture short time patterns such as en-US
            ' "h:mm tt" usually do not.
            strTimeFormat = "h:mm:ss tt"
        End If

60:     strDateTimeFormat = (strDateFormat & " " & strTimeFormat)
' The normal path falls through to Exit Sub here and never reaches the handler below.
EXIT_PROC:
70:     Exit Sub

' After the handler returns, the sub ends. Any formats assigned before the failure keep their
' values.
ERROR_HANDLER:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Sub
    '*******************************************************************************
    Sub ReadSettings(Optional ByVal blnPartialLoad As Boolean = False)
        ' Errors are logged under this name rather than ReadSettings. With blnPartialLoad True,
        ' every setting is still reloaded except the monitored folder list. For example, a first
        ' partial load finds the list is Nothing and creates an empty one without parsing
        ' PersonalMonitoredFoldersList.
        Const ERR_SOURCE As String = "ReadGeneralSettings"
10:     Dim strTeamSiteSettings As String = ""
20:     On Error GoTo ERROR_HANDLER

        ' Each per-item-type collection is replaced with a new, empty instance before parsing. A
        ' missing or empty registry value therefore leaves an empty collection rather than
        ' Nothing, and the earlier contents are dropped.
        Dim strConfiguredListsMail As String
30:     objConfiguredListsMail = New cConfiguredLists
40:     strConfiguredListsMail = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
50:     If strConfiguredListsMail <> "" Then
60:         Call objConfiguredListsMail.FromString(strConfiguredListsMail)
        End If

        ' The same replace-then-parse pattern is repeated for the appointment, task, journal and
        ' contact collections.
        Dim strConfiguredListsAppointment As String
80:     objConfiguredListsAppointment = New cConfiguredLists
90:     strConfiguredListsAppointment = ReadSettingFromRegistry("", "ConfiguredListsAppointment", "")
100:    If strConfiguredListsAppointment <> "" Then
110:        Call objConfiguredListsAppointment.FromString(strConfiguredListsAppointment)
        End If

        Dim strConfiguredListsTask As String
130:    objConfiguredListsTask = New cConfiguredLists
140:    strConfiguredListsTask = ReadSettingFromRegistry("", "ConfiguredListsTask", "")
150:    If strConfiguredListsTask <> "" Then
160:        Call objConfiguredListsTask.FromString(strConfiguredListsTask)
        End If

        Dim strConfiguredListsJournal As String
180:    objConfiguredListsJournal = New cConfiguredLists
190:    strConfiguredListsJournal = ReadSettingFromRegistry("", "ConfiguredListsJournal", "")
200:    If strConfiguredListsJournal <> "" Then
210:        Call objConfiguredListsJournal.FromString(strConfiguredListsJournal)
        End If

        Dim strConfiguredListsContact As String
230:    objConfiguredListsContact = New cConfiguredLists
240:    strConfiguredListsContact = ReadSettingFromRegistry("", "ConfiguredListsContact", "")
250:    If strConfiguredListsContact <> "" Then
260:        Call objConfiguredListsContact.FromString(strConfiguredListsContact)
        End If

        ' The folder collection gets blnFolderOnlyMode = True before FromString runs, so the
        ' stored text is parsed in folder mode. It is also recreated empty when the
        ' ConfiguredLists value is absent.
        Dim strConfiguredLists As String
280:    strConfiguredLists = ReadSettingFromRegistry("", "ConfiguredLists", "")
290:    objConfiguredLists = New cConfiguredLists
300:    objConfiguredLists.blnFolderOnlyMode = True
310:    If strConfiguredLists <> "" Then
320:        Call objConfiguredLists.FromString(strConfiguredLists)
        End If

340:    If objMonitoredFolderSettingsList Is Nothing OrElse Not blnPartialLoad Then objMonitoredFolderSettingsList = New cMonitoredFolderDataList
350:    If Not blnPartialLoad Then
            ' The monitored folder list is replaced only on a full load; a partial load keeps any
            ' folders read before.
            Dim strPersonalMonitoredFolderSettingsList As String
370:        strPersonalMonitoredFolderSettingsList = ReadSettingFromRegistry("", "PersonalMonitoredFoldersList", "")
380:        objMonitoredFolderSettingsList.FromText(strPersonalMonitoredFolderSettingsList)
        End If

400:    GetDateTimeFormat()

410:    intAllowUpdateToExistingSharePointItem = ReadSettingFromRegistry("", "intAllowUpdateToExistingSharePointItem", "1")
420:    intRetainAttachmentsInSharePoint = ReadSettingFromRegistry("", "intRetainAttachmentsInSharePoint", "1")
430:    intRemoveAttachmentsFromOutlook = ReadSettingFromRegistry("", "intRemoveAttachmentsFromOutlook", "0")
440:    intUploadOutlookItemAsMSG = ReadSettingFromRegistry("", "intUploadOutlookItemAsMSG", "1")
450:    intRetainImagesInSharePoint = ReadSettingFromRegistry("", "intRetainImagesInSharePoint", "1")
460:    intEmbedSharePointURLToOutlook = ReadSettingFromRegistry("", "intEmbedSharePointURLToOutlook", "1")
470:    intDeleteSharePointItemWhenOutlookItemIsDeleted = ReadSettingFromRegistry("", "intDeleteSharePointItemWhenOutlookItemIsDeleted", "1")
480:    intDeleteOutlookItem = ReadSettingFromRegistry("", "intDeleteOutlookItem", "0")
490:    intPublishUnprocessedItemsAtStartup = ReadSettingFromRegistry("", "intPublishUnprocessedItemsAtStartup", "1")
500:    intHideProgressBar = ReadSettingFromRegistry("", "intHideProgressBar", "0")
510:    OpenPublishedItemInWebBrowser = ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0")
520:    MyUserName = ReadSettingFromRegistry("", "MyUserName", "")
530:    MyUserEmail = ReadSettingFromRegistry("", "myUserEmail", "")

540:    InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
550:    ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

560:    intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
570:    intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")

580:    intDontAllowMultipleItems = ReadSettingFromRegistry("", "intDontAllowMultipleItems", "0")
590:    intPromptFolderPublish = ReadSettingFromRegistry("", "intPromptFolderPublish", "1")
600:    intAutoUpdate = ReadSettingFromRegistry("", "intAutoUpdate", "1")

610:    intMoveCopyProcessedItemsTo = ReadSettingFromRegistry("", "intMoveCopyProcessedItemsTo", "0")
620:    strMoveProcessedItemsToFolderMail = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderMail", "")
630:    strMoveProcessedItemsToFolderAppointment = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderAppointment", "")
640:    strMoveProcessedItemsToFolderTask = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderTask", "")
650:    strMoveProcessedItemsToFolderJournal = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderJournal", "")
660:    strMoveProcessedItemsToFolderContact = ReadSettingFromRegistry("", "strMoveProcessedItemsToFolderContact", "")

670:    intNotifyTheseUsersOnNewMailPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewMailPublished", "0")
680:    strNotifyTheseUsersOnNewMailPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewMailPublished", "")
690:    intNotifyTheseUsersOnNewAppointmentPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewAppointmentPublished", "0")
700:    strNotifyTheseUsersOnNewAppointmentPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewAppointmentPublished", "")
710:    intNotifyTheseUsersOnNewTaskPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewTaskPublished", "0")
720:    strNotifyTheseUsersOnNewTaskPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewTaskPublished", "")
730:    intNotifyTheseUsersOnNewJournalPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewJournalPublished", "0")
740:    strNotifyTheseUsersOnNewJournalPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewJournalPublished", "")
750:    intNotifyTheseUsersOnNewContactPublished = ReadSettingFromRegistry("", "intNotifyTheseUsersOnNewContactPublished", "0")
760:    strNotifyTheseUsersOnNewContactPublished = ReadSettingFromRegistry("", "strNotifyTheseUsersOnNewContactPublished", "")

770:    intMarkComplete = ReadSettingFromRegistry("", "intMarkComplete", "1")

780:    intDontAllowRepublish = ReadSettingFromRegistry("", "intDontAllowRepublish", "0")
790:    intEmbedIDToSubject = ReadSettingFromRegistry("", "intEmbedIDToSubject", "1")
800:    intDisplayEmailBeforeSending = ReadSettingFromRegistry("", "intDisplayEmailBeforeSending", "0")
' The normal path ends here, after the last setting has been read.
EXIT_PROC:
810:    Exit Sub

' The first failing read stops every read after it. For example, an error at label 420 leaves the
' fields from label 430 onward with their values from the previous load, or with their declared
' defaults.
ERROR_HANDLER:
820:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Sub

    ''' <summary>
    ''' Writes only the scalar settings. Configured lists, the monitored folder list and
    ''' intPublishUnprocessedItemsAtStartup need SaveConfiguredList or
    ''' SaveMonitoredFolderListToRegistry. A failing write stops the remaining writes.
    ''' </summary>
    Sub WriteSettings()
        ' Errors from this method are reported under this source name.
        Const ERR_SOURCE As String = "WriteSettings"
10:     On Error GoTo ERROR_HANDLER

20:     WriteSettingToRegistry("", "MyUserName", MyUserName)
30:     WriteSettingToRegistry("", "myUserEmail", MyUserEmail)
40:     WriteSettingToRegistry("", "intHideProgressBar", intHideProgressBar)
50:     WriteSettingToRegistry("", "OpenPublishedItemInWebBrowser", OpenPublishedItemInWebBrowser)
60:     WriteSettingToRegistry("", "intDontAllowMultipleItems", intDontAllowMultipleItems)
70:     WriteSettingToRegistry("", "intPromptFolderPublish", intPromptFolderPublish)
80:     WriteSettingToRegistry("", "intAutoUpdate", intAutoUpdate)

90:     WriteSettingToRegistry("", "intRetainAttachmentsInSharePoint", intRetainAttachmentsInSharePoint)
100:    WriteSettingToRegistry("", "intRemoveAttachmentsFromOutlook", intRemoveAttachmentsFromOutlook)
110:    WriteSettingToRegistry("", "intUploadOutlookItemAsMSG", intUploadOutlookItemAsMSG)
120:    WriteSettingToRegistry("", "intRetainImagesInSharePoint", intRetainImagesInSharePoint)

130:    WriteSettingToRegistry("", "intAllowUpdateToExistingSharePointItem", intAllowUpdateToExistingSharePointItem)
140:    WriteSettingToRegistry("", "intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)
150:    WriteSettingToRegistry("", "intDeleteSharePointItemWhenOutlookItemIsDeleted", intDeleteSharePointItemWhenOutlookItemIsDeleted)
160:    WriteSettingToRegistry("", "intDeleteOutlookItem", intDeleteOutlookItem)
170:    WriteSettingToRegistry("", "intMarkComplete", intMarkComplete)

180:    WriteSettingToRegistry("", "intDontAllowRepublish", intDontAllowRepublish)
190:    WriteSettingToRegistry("", "intEmbedIDToSubject", intEmbedIDToSubject)

200:    WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", intUseDedicatedRibbonTabExplorer)
210:    WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", intUseDedicatedRibbonTabInspector)

220:    WriteSettingToRegistry("", "InspectorRibbonPlacement", InspectorRibbonPlacement)
230:    WriteSettingToRegistry("", "ExplorerRibbonPlacement", ExplorerRibbonPlacement)

240:    WriteSettingToRegistry("", "intMoveCopyProcessedItemsTo", intMoveCopyProcessedItemsTo)
250:    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderMail", strMoveProcessedItemsToFolderMail)
260:    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderAppointment", strMoveProcessedItemsToFolderAppointment)
270:    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderTask", strMoveProcessedItemsToFolderTask)
280:    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderJournal", strMoveProcessedItemsToFolderJournal)
290:    WriteSettingToRegistry("", "strMoveProcessedItemsToFolderContact", strMoveProcessedItemsToFolderContact)

300:    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewMailPublished", intNotifyTheseUsersOnNewMailPublished)
310:    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewMailPublished", strNotifyTheseUsersOnNewMailPublished)
320:    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewAppointmentPublished", intNotifyTheseUsersOnNewAppointmentPublished)
330:    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewAppointmentPublished", strNotifyTheseUsersOnNewAppointmentPublished)
340:    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewTaskPublished", intNotifyTheseUsersOnNewTaskPublished)
350:    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewTaskPublished", strNotifyTheseUsersOnNewTaskPublished)
360:    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewJournalPublished", intNotifyTheseUsersOnNewJournalPublished)
370:    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewJournalPublished", strNotifyTheseUsersOnNewJournalPublished)
380:    WriteSettingToRegistry("", "intNotifyTheseUsersOnNewContactPublished", intNotifyTheseUsersOnNewContactPublished)
390:    WriteSettingToRegistry("", "strNotifyTheseUsersOnNewContactPublished", strNotifyTheseUsersOnNewContactPublished)

400:    WriteSettingToRegistry("", "intDisplayEmailBeforeSending", intDisplayEmailBeforeSending)

' The normal path ends here, after the last value has been written.
EXIT_PROC:
410:    Exit Sub

' Values written before the failure stay in the registry, so the stored settings can end up mixing
' old and new values.
ERROR_HANDLER:
420:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Sub

    '*******************************************************************************
    Sub SaveMonitoredFolderListToRegistry()
        ' Needs objMonitoredFolderSettingsList to be set, which ReadSettings does. This method has
        ' no error handler of its own, so any failure goes to the caller.
        WriteSettingToRegistry("", "PersonalMonitoredFoldersList", objMonitoredFolderSettingsList.ToText())
        ' Saved next to the folder list, so this flag changes only when the monitored folders are
        ' saved.
        WriteSettingToRegistry("", "intPublishUnprocessedItemsAtStartup", intPublishUnprocessedItemsAtStartup)
    End Sub

    ''' <summary>
    ''' Builds a new collection holding the folder-level entries whose EntryID matches the folder's
    ''' EntryID after trimming both. It returns Nothing when objConfiguredLists is empty, and an
    ''' empty collection when nothing matches.
    ''' </summary>
    Function GetConfiguredListsForFolder(ByVal objFolder As Outlook.MAPIFolder) As cConfiguredLists
        Const ERR_SOURCE As String = "ClientAddinSettings.GetConfiguredListsForFolder"
        Dim configListThisFolder As cConfiguredLists
        Dim strFolderEntryID As String
        ' The result is collected in this new collection, so adding to or removing from the
        ' returned dictionary leaves objConfiguredLists.DicList unchanged.
        Dim objTempConfiguredLists As cConfiguredLists

10:     On Error GoTo ERROR_HANDLER

        'Get the configured list objects for the folder
60:     If objConfiguredLists.DicList.Count = 0 Then
            ' Leaving here assigns no result, so the caller gets Nothing rather than an empty
            ' collection.
            Exit Function
        End If

        'Get the entry id for the folder passed in
70:     strFolderEntryID = objFolder.EntryID

80:     Dim objFolderConfiguredList As cConfiguredList
        ' A separate collection is built for the result, keyed by the names that GetKeyNameFolder
        ' returns.
        objTempConfiguredLists = New cConfiguredLists

        ' Two matching entries that produce the same key name are kept once, and the first one met
        ' in the dictionary wins.
        Dim strKeyName As String
90:     For Each objFolderConfiguredList In objConfiguredLists.DicList.Values
100:        If Trim(objFolderConfiguredList.EntryID) = Trim(strFolderEntryID) Then
                'Add this entry to the temporary list of configured lists for this folder
110:            strKeyName = GetKeyNameFolder(objFolderConfiguredList.EntryID, objFolderConfiguredList.ListSiteURL, objFolderConfiguredList.ListName)
120:            If Not objTempConfiguredLists.DicList.ContainsKey(strKeyName) Then
130:                objTempConfiguredLists.DicList.Add(strKeyName, objFolderConfiguredList)
                End If
            End If
        Next
170:    GetConfiguredListsForFolder = objTempConfiguredLists
180:    objTempConfiguredLists = Nothing

' The normal path ends here and returns the filtered collection.
EXIT_PROC:
190:    Exit Function

' On error the function returns Nothing, or whatever was assigned to the result before the
' failure.
ERROR_HANDLER:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function

    ''' <summary>
    ''' Looks the key up in the folder-level collection through GetConfigureObjectFromDictionary. It
    ''' gives the same result as GetConfigureListFromKey, and only the reported error source
    ''' differs.
    ''' </summary>
    Function GetFolderConfigureListFromKey(ByVal strKey As String) As cConfiguredList
        Const ERR_SOURCE As String = "ClientAddinSettings.GetFolderConfigureListFromKey"
        ' This local holds the looked-up entry before it becomes the function's result.
        Dim objTempConfiguredList As cConfiguredList

10:     On Error GoTo ERROR_HANDLER

        'Get the configured list object associated with the key passed in
30:     objTempConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredLists)

        'Set the new object equal to the object passed in
40:     GetFolderConfigureListFromKey = objTempConfiguredList
50:     objTempConfiguredList = Nothing

' The normal path ends here and returns the looked-up entry.
EXIT_PROC:
60:     Exit Function

' On error the function returns Nothing, or whatever was assigned to the result before the
' failure.
ERROR_HANDLER:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function
    '*******************************************************************************
    Function GetCommonConfigureListFromKey2(ByVal strFolderPath As String, ByVal strKey As String) As cConfiguredList
        ' Resolves the folder from its path, then searches the collection that matches the
        ' folder's default item type.
        Const ERR_SOURCE As String = "TeamSettings.GetCommonConfigureListFromKey2"
        Dim objTmpConfiguredList As cConfiguredList = Nothing
        ' Stays Nothing when funcFolderFromPath cannot resolve the path.
        Dim objFolder As Outlook.MAPIFolder = Nothing

10:     On Error GoTo ERROR_HANDLER

        'Get the folder
40:     On Error Resume Next
50:     objFolder = funcFolderFromPath(strFolderPath, False)
60:     If objFolder Is Nothing Then
            ' On Error Resume Next at label 40 replaces the handler, so a failed path lookup
            ' leaves objFolder as Nothing and the function returns Nothing here. Errors in the
            ' steps that follow are also skipped rather than reported.
            Exit Function
        End If

        'Get the item type
70:     Select Case objFolder.DefaultItemType
            ' Mail and post folders share the mail collection. Any other item type matches no
            ' case, so the result stays Nothing.
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
80:             objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsMail)
            Case Outlook.OlItemType.olAppointmentItem
100:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsAppointment)
            Case Outlook.OlItemType.olTaskItem
120:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsTask)
            Case Outlook.OlItemType.olJournalItem
140:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsJournal)
            Case Outlook.OlItemType.olContactItem
160:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsContact)
        End Select

180:    GetCommonConfigureListFromKey2 = objTmpConfiguredList

190:    objFolder = Nothing
200:    objTmpConfiguredList = Nothing

EXIT_PROC:
210:    Exit Function

ERROR_HANDLER:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function

    ''' <summary>
    ''' Performs the same type-to-collection mapping as GetCommonConfigureListFromKey2, but starts
    ''' from an item type instead of a folder path. It keeps the GoTo handler, so errors are
    ''' reported.
    ''' </summary>
    Function GetCommonConfigureListFromKeyAndItemType(ByVal intOutlookItem As Outlook.OlItemType, ByVal strKey As String) As cConfiguredList
        Const ERR_SOURCE As String = "ClientSettings.GetCommonConfigureListFromKeyAndItemType"
        ' Set to Nothing first, so an item type that matches no case returns Nothing.
        Dim objTmpConfiguredList As cConfiguredList

10:     On Error GoTo ERROR_HANDLER

        'Get the item type
20:     objTmpConfiguredList = Nothing
30:     Select Case intOutlookItem
            ' For example, olPostItem takes this branch and is searched in the mail collection.
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
40:             objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsMail)
            Case Outlook.OlItemType.olAppointmentItem
60:             objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsAppointment)
            Case Outlook.OlItemType.olTaskItem
80:             objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsTask)
            Case Outlook.OlItemType.olJournalItem
100:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsJournal)
            Case Outlook.OlItemType.olContactItem
120:            objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredListsContact)
        End Select

140:    GetCommonConfigureListFromKeyAndItemType = objTmpConfiguredList

' The normal path ends here and returns the lookup result.
EXIT_PROC:
150:    Exit Function

' On error the function returns Nothing, or whatever was assigned to the result before the
' failure.
ERROR_HANDLER:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function

    ''' <summary>
    ''' Searches only the folder-level collection, and it logs errors under the name
    ''' GetCommonConfigureListFromKey.
    ''' </summary>
    Function GetConfigureListFromKey(ByVal strKey As String) As cConfiguredList
        Const ERR_SOURCE As String = "TeamSettings.GetCommonConfigureListFromKey"
        ' Set to Nothing first, so the result is Nothing unless the lookup assigns an entry.
        Dim objTmpConfiguredList As cConfiguredList

10:     On Error GoTo ERROR_HANDLER

20:     objTmpConfiguredList = Nothing
30:     objTmpConfiguredList = GetConfigureObjectFromDictionary(strKey, objConfiguredLists)

40:     GetConfigureListFromKey = objTmpConfiguredList
' The normal path ends here and returns the lookup result.
EXIT_PROC:
50:     Exit Function

' On error the function returns Nothing, or whatever was assigned to the result before the
' failure.
ERROR_HANDLER:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)
    End Function

    ''' <summary>
    ''' Writes any named value through WriteSettingToRegistry. It declares no return type and never
    ''' assigns a result, so it returns Nothing, and callers use it as a statement.
    ''' </summary>
    Function SaveConfiguredList(ByVal strFieldName As String, ByVal strFieldValue As String)
        Const ERR_SOURCE As String = "TeamSettings.SaveConfiguredList"
10:     On Error GoTo ERROR_HANDLER

20:     WriteSettingToRegistry("", strFieldName, strFieldValue)

' The normal path ends here after the single registry write.
EXIT_PROC:
30:     Exit Function

' A failed write is reported here and not raised, so the caller carries on as if the save had
' worked.
ERROR_HANDLER:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function
    ''' <summary>
    ''' Changes only objConfiguredLists and the ConfiguredLists registry value, which is rewritten
    ''' in full from ToStringValues. A key that is not present returns False and writes nothing.
    ''' </summary>
    Function RemoveFolderConfiguredListFromSharePoint(ByVal strKey As String) As Boolean
        Const ERR_SOURCE As String = "TeamSettings.RemoveFolderConfiguredListFromSharePoint"
        ' Starts as False and becomes True only after the entry is removed and the save call has
        ' run.
        Dim blnReturn As Boolean = False

10:     On Error GoTo ERROR_HANDLER

        'Check if the key exists
30:     If objConfiguredLists.DicList.ContainsKey(strKey) Then
            'Remove the item from the dictionary
40:         objConfiguredLists.DicList.Remove(strKey)
50:         SaveConfiguredList("ConfiguredLists", objConfiguredLists.ToStringValues)
60:         blnReturn = True
        End If

80:     RemoveFolderConfiguredListFromSharePoint = blnReturn

' The normal path ends here and returns whether an entry was removed.
EXIT_PROC:
90:     Exit Function

' SaveConfiguredList handles its own errors, so a failed registry write does not reach this
' handler, and the function still returns True.
ERROR_HANDLER:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, ERR_SOURCE)

    End Function
End Class
