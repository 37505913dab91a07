' Stands in for: the enumerations of Outlook's object model (Microsoft.Office.Interop.Outlook),
' with Outlook's own numeric values. Only the enums the project uses, plus the neighbouring members.

Public Enum OlItemType
    olMailItem = 0
    olAppointmentItem = 1
    olContactItem = 2
    olTaskItem = 3
    olJournalItem = 4
    olNoteItem = 5
    olPostItem = 6
    ''' <summary>
    ''' CreateItem in this stub throws a COMException for this value, whereas Outlook's CreateItem
    ''' returns a new distribution list item.
    ''' </summary>
    olDistributionListItem = 7
End Enum

Public Enum OlDefaultFolders
    olFolderDeletedItems = 3
    olFolderOutbox = 4
    olFolderSentMail = 5
    olFolderInbox = 6
    olFolderCalendar = 9
    olFolderContacts = 10
    olFolderJournal = 11
    olFolderNotes = 12
    olFolderTasks = 13
    olFolderDrafts = 16
End Enum

Public Enum OlUserPropertyType
    olOutlookInternal = 0
    olText = 1
    olNumber = 3
    olDateTime = 5
    olYesNo = 6
    olDuration = 7
    olKeywords = 11
    olPercent = 12
    olCurrency = 14
    olFormula = 18
    olCombination = 19
    olInteger = 20
End Enum

Public Enum OlFlagStatus
    olNoFlag = 0
    olFlagComplete = 1
    olFlagMarked = 2
End Enum

Public Enum OlInspectorClose
    olSave = 0
    olDiscard = 1
    olPromptForSave = 2
End Enum

Public Enum OlBodyFormat
    olFormatUnspecified = 0
    olFormatPlain = 1
    olFormatHTML = 2
    olFormatRichText = 3
End Enum

Public Enum OlSaveAsType
    olTXT = 0
    olRTF = 1
    olTemplate = 2
    olMSG = 3
    olDoc = 4
    olHTML = 5
    olVCard = 6
    olVCal = 7
    olICal = 8
    olMSGUnicode = 9
End Enum

Public Enum OlViewType
    olTableView = 0
    olCardView = 1
    olCalendarView = 2
    olIconView = 3
    olTimelineView = 4
End Enum

Public Enum OlViewSaveOption
    olViewSaveOptionThisFolderEveryone = 0
    olViewSaveOptionThisFolderOnlyMe = 1
    olViewSaveOptionAllFoldersOfType = 2
End Enum
