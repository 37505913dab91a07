' Module-wide shared state for the add-in. It holds separator and token constants, the names of
' stored published-item properties, the current SharePoint connections, and references to open
' dialogs and UI settings. It also holds functions that build the lower-case keys used to look up
' configured lists. GetKeyForSelectedList turns a grid display string back into one of those keys:
' GetKeyName for common lists and GetKeyNameFolder for lists bound to a folder.
Imports mImages = PeldeNor.PersonalDataPublisherHelper.mImages
Imports Microsoft.Office.Interop

Public Module mVariables
    Public objSelectedConfigureList As cConfiguredList
    Public Const APP_CODE As String = "DPOS"
    ''' <summary>
    ''' Multi-character separator between records, distinct from the single-character column and row
    ''' separators below.
    ''' </summary>
    Public Const RECORD_SEPARATOR As String = "#SEP#"
    Public Const CONFIGURED_LIST_SEPARATOR As String = "|"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const ROW_SEPARATOR As String = ":"
    Public Const SEMI_COLON_ENCODE As String = "&semicolon"
    Public Const COLON_ENCODE As String = "&colon"
    Public Const OUT_OF_OFFICE_MESSAGE_CLASS As String = "IPM.Note.Rules.OofTemplate.Microsoft"
    Public Const TOOLBARNAME As String = "Personal Publisher Helper"

    Public objSharePoint As cSharePointConnection
    Public objSettingsDataSharePoint As cSharePointConnection

    Enum enMessagingMode
        MappingFieldsSaved
        AutomationSaved
    End Enum
    ''' <summary>
    ''' Created with As New when the module is first initialized, so one progress dialog instance is
    ''' shared by every caller.
    ''' </summary>
    Public fProgressDialog As New frmProgressDialog
    Public blnSkipBatchProcessing As Boolean = False
    Public blnDisconnectedNetworkMessageDisplayed As Boolean
    Public strRootFolderPath As String = ""
    Public strRootFolderName As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""
    Public fChooseList As fChooseSharePointList
    Public fList As fChooseLists
    Public fCommonList As fChooseCommonLists
    Public fMappingDialog As fMappings
    Public fCommonMappingDialog As fCommonMappings
    Public objUISettings As cUISettings

    Public Const NOTE_TYPE As Long = 1000000
    Public Const CHOICE_TYPE As Long = 2000000

    ''' <summary>
    ''' Change tokens kept as strings; strInValidToken is the value outside the new, updated and
    ''' deleted set.
    ''' </summary>
    Public Const strNewItemToken As String = "1000"
    Public Const strUpdatedItemToken As String = "2000"
    Public Const strDeleteItemToken As String = "3000"
    Public Const strInValidToken As String = "999999"

    Public PreviousSelectedTab As String
    Public SelectedKey As String

    Enum enActionMode
        PublishItems
        ProcessItem
        DeleteItems
        ProcessFolder
    End Enum

    ''' <summary>
    ''' Sent through the pipe when a mapping change must be synced by the add-in.
    ''' </summary>
    Enum SyncProcessStatus
        COMPLETED = 0
    End Enum

    ''' <summary>
    ''' The values of intMoveCopyProcessedItemsTo that the settings form stores; 0 leaves the item.
    ''' </summary>
    Enum CopyMoveTo
        CopytoCurrentFolderSubfolder = 1
        MovetoCurrentFolderSubfolder = 2
        CopytoOtherMailFolder = 3
        MovetoOtherMailFolder = 4
    End Enum

    ''' <summary>
    ''' intHideProgressBar: 0 shows the progress window, a checked box (-1) hides it.
    ''' </summary>
    Enum ConsentHideProgressBar
        No = 0
    End Enum

    Enum enDefaultFolderMode
        MailFolder
        AppointmentFolder
        TaskFolder
        JournalFolder
        ContactFolder
    End Enum

    ''' <summary>
    ''' Names under which the published site, list and item ID are stored.
    ''' </summary>
    Public Const PUBLISHED_SITE As String = "SharePointSite"
    Public Const PUBLISHED_LIST As String = "SharePointList"
    Public Const PUBLISHED_ID As String = "SharePointItemID"

    Public DefaultFolderMode As enDefaultFolderMode
    ''' <summary>
    ''' Strips a trailing slash with fncClearEndSlash, then lower-cases. For example, site "Site/"
    ''' and list "Tasks" give "site/tasks". With no As clause, the result is returned as Object.
    ''' </summary>
    Public Function GetKeyName(ByVal strSiteURL As String, ByVal strListName As String)
        GetKeyName = LCase(fncClearEndSlash(strSiteURL) & "/" & strListName)
    End Function

    ''' <summary>
    ''' No slash trimming here, only lower-casing. For example, EntryID "AB", site "S" and list "L"
    ''' give "ab-s-l".
    ''' </summary>
    Public Function GetKeyNameFolder(ByVal EntryID As String, ByVal SiteURL As String, ByVal Listname As String)
        GetKeyNameFolder = LCase(EntryID & "-" & SiteURL & "-" & Listname)
    End Function
    ''' <summary>
    ''' Key of a monitored folder's list as shown in the automation grid: "Name (SiteURL)" gives the
    ''' folder key, "Common List - Name (SiteURL)" the common one. "" when the folder is not found.
    ''' </summary>
    Public Function GetKeyForSelectedList(ByVal strFolderPath As String, ByVal strSelectedList As String) As String
        ' Splits on the last " (", so list names that contain " (" still split correctly. For
        ' "Tasks (S1)": intPos is 6, the site is Mid from 8 for 10-6-2=2 characters, giving "S1",
        ' and the list is "Tasks".
        Dim intPos As Integer = InStrRev(strSelectedList, " (")
        ' Anything not shaped like "Name (Site)" gives "".
        If intPos = 0 Or Right(strSelectedList, 1) <> ")" Then Return ""
        Dim strSiteURL As String = Mid(strSelectedList, intPos + 2, Len(strSelectedList) - intPos - 2)
        Dim strListName As String = Left(strSelectedList, intPos - 1)
        ' The prefix is 14 characters, so Mid from 15 drops it. Common lists are keyed by site and
        ' list only, with no folder lookup.
        If Left(strListName, 14) = "Common List - " Then Return GetKeyName(strSiteURL, Mid(strListName, 15))
        Dim oufFolder As Outlook.MAPIFolder = Nothing
        ' Stays active for the rest of the function, so a failing folder lookup leaves oufFolder
        ' as Nothing and the function returns "".
        On Error Resume Next
        oufFolder = funcFolderFromPath(strFolderPath, False)
        If oufFolder Is Nothing Then Return ""
        Return GetKeyNameFolder(oufFolder.EntryID, strSiteURL, strListName)
    End Function
    Public CommonConfiguredLists As cConfiguredLists
End Module
