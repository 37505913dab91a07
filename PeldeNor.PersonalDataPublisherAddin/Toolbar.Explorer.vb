' Rebuilds the Outlook menu that lists SharePoint destination lists for the folder in view, with
' one version for the ribbon and one for legacy command bars. Each version first resolves a
' folder: the explorer's current folder, or for an inspector the open item's parent (or the
' parent's parent). For an item with an empty EntryID, it uses the default folder that matches the
' item's type. It then adds one button per list configured for that folder through
' mAddin.objRegistrySettings, followed by one button per common list from
' GetCommonConfiguredListsForThisOutlook, whose keys carry a "*COMMON*" prefix. Both versions show
' or hide the menu by the number of buttons added, and report failures through
' subGlobalErrorHandler with the Erl line number.
Imports PeldeNor.PersonalDataPublisherHelper
Imports System.Linq
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Toolbar Helpers"
    ''' <summary>
    ''' Fills the ribbon dynamic menu through e and then sets the visibility of dnDropDownMen.
    ''' Button Ids are strName plus a running counter, and common buttons add a "Common" suffix, so
    ''' the two sections never clash; with strName "mnu", the second folder list gets "mnu2" and the
    ''' first common list gets "mnu1Common". Each button's SuperTip holds its key and its click goes
    ''' to the explorer or inspector handler chosen by blnExplorer. Visibility is decided twice,
    ''' first by dnDropDownMen.Controls.Count and then by intRecordCount; the second decision is the
    ''' one that remains.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByRef dnDropDownMen As AddinExpress.MSO.ADXRibbonMenu, ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrorHandler
        ' Counts the folder-specific lists added; it reaches 1 on the first one, which adds that
        ' section's separator, and it numbers the button Ids.
        Dim intConfigFolderCount As Integer
        ' Counts the common lists added; the common separator is added while this is still 0,
        ' before the increment.
        Dim intConfigCommonFolderCount As Integer
        ' Sum of both counters, used to decide whether the menu is shown.
        Dim intRecordCount As Integer
        ' Current list entry; the first Nothing entry ends its loop with Exit For, so any entries
        ' after it in that dictionary get no button.
        Dim dic As cConfiguredList
        ' Folder-specific lists; replaced by an empty cConfiguredLists when the registry lookup
        ' returns Nothing, so the Count check below never meets a null.
        Dim lists As cConfiguredLists
        ' Common lists; a failed or null lookup skips the whole common section without raising.
        Dim listsCommon As cConfiguredLists
20:     Dim oItem As ADXRibbonButton = Nothing
30:     Dim oSep As ADXRibbonMenuSeparator = Nothing
40:     Dim mapiFolder As Outlook.MAPIFolder
50:     Dim keyName As String
60:     Dim oFolderType As Outlook.OlDefaultFolders
        ' Filled from the resolved folder and used only in the common section's separator caption,
        ' e.g. "Destination SharePoint lists for " followed by the name.
        Dim FolderTypeName As String = ""

70:     intConfigCommonFolderCount = 0
80:     intConfigFolderCount = 0
90:     intRecordCount = 0
120:    mapiFolder = Nothing

130:    e.Clear()

140:    If Not blnExplorer Then
150:        Dim I2 As Object = Nothing
170:        On Error Resume Next
180:        I2 = oua.ActiveInspector.CurrentItem
190:        Err.Clear()
200:        If I2 Is Nothing Then
                ' With no current item the menu stays cleared by e.Clear, and its visibility is
                ' left as it was.
                Exit Sub
            End If

210:        On Error Resume Next
220:        If I2.EntryID <> "" Then
230:            mapiFolder = I2.parent
240:            If mapiFolder Is Nothing Then
250:                mapiFolder = I2.parent.parent
                End If

            Else
290:            If TypeOf (I2) Is Microsoft.Office.Interop.Outlook.MailItem Or TypeOf (I2) Is Microsoft.Office.Interop.Outlook.PostItem Then
300:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.AppointmentItem Then
320:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderCalendar
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.TaskItem Then
340:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.JournalItem Then
360:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderJournal
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.ContactItem Then
380:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts
                End If

400:            mapiFolder = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(oFolderType)
            End If
420:        I2 = Nothing

        Else
440:        On Error Resume Next
450:        mapiFolder = oua.ActiveExplorer.CurrentFolder
460:        Err.Clear()
        End If

        ' Restores trapping after the Resume Next blocks used for resolving the folder, so later
        ' failures jump to ErrorHandler instead of being skipped silently.
        On Error GoTo ErrorHandler
480:    If mapiFolder Is Nothing Then Exit Sub

490:    FolderTypeName = mCommonCodes.GetDefaultFolderTypeName(mapiFolder)
        'get the configured lists for this Outlook Folder 
500:    lists = mAddin.objRegistrySettings.GetConfiguredListsForFolder(mapiFolder)
510:    If lists Is Nothing Then
520:        lists = New cConfiguredLists
        End If
        'and add them to the menu
540:    If lists.DicList.Count > 0 Then
550:        For Each dic In lists.DicList.Values

560:            If dic Is Nothing Then Exit For

570:            intConfigFolderCount += 1

                'add the separator if necessary 
580:            If intConfigFolderCount = 1 Then
590:                oSep = New ADXRibbonMenuSeparator(Me.components)
600:                oSep.Id = "sepConfiguredListsFolder1" & strName
610:                oSep.Caption = "Destination SharePoint lists specific for this Folder"
620:                e.AddControl(oSep)
                End If

                'create the menu item
640:            keyName = GetKeyNameFolder(dic.EntryID, dic.ListSiteURL, dic.ListName)
650:            oItem = New ADXRibbonButton(Me.components)
660:            With oItem
670:                .Caption = dic.ListName & " (" & dic.ListSiteURL & ")"
680:                .ImageMso = "AccessListCustom"
690:                .Id = strName & CStr(intConfigFolderCount)
700:                .SuperTip = keyName
710:                .Description = "Publish selected Outlook items to the SharePoint list '" & dic.ListName & "' under " & dic.ListSiteURL
                End With
                'add the event handler
                If blnExplorer Then
730:                AddHandler oItem.OnClick, AddressOf ExecuteListsExplorerRibbon
                Else
750:                AddHandler oItem.OnClick, AddressOf ExecuteListsInspectorRibbon
                End If
                'add the control to the menu
770:            e.AddControl(oItem)

            Next
        End If
800:    lists = Nothing

        'get the specific configured lists for this Outlook Store 
810:    On Error Resume Next
820:    listsCommon = GetCommonConfiguredListsForThisOutlook(mapiFolder)
830:    Err.Clear()
840:    If listsCommon IsNot Nothing Then
850:        On Error GoTo ErrorHandler
860:        If listsCommon.DicList.Count > 0 Then
870:            For Each dic In listsCommon.DicList.Values

880:                If dic Is Nothing Then Exit For

                    'add the separator if necessary 
890:                If intConfigCommonFolderCount = 0 Then
900:                    oSep = New ADXRibbonMenuSeparator(Me.components)
910:                    oSep.Id = "sepConfiguredListsCommon1" & strName
920:                    oSep.Caption = "Destination SharePoint lists for " & FolderTypeName
930:                    e.AddControl(oSep)
                    End If

950:                intConfigCommonFolderCount += 1

960:                keyName = GetKeyName(dic.ListSiteURL, dic.ListName)
970:                oItem = New ADXRibbonButton(Me.components)

980:                With oItem
990:                    .Caption = "Common List - " & dic.ListName & " (" & dic.ListSiteURL & ")"
1000:                   .ImageMso = "AccessListCustom"
1010:                   .Id = strName & CStr(intConfigCommonFolderCount) & "Common"
1020:                   .SuperTip = "*COMMON*" & keyName
1030:                   .Description = "Publish selected Outlook items to the SharePoint list '" & dic.ListName & "' under " & dic.ListSiteURL

                    End With
                    'add the event handler
                    If blnExplorer Then
1050:                   AddHandler oItem.OnClick, AddressOf ExecuteListsExplorerRibbon
                    Else
1070:                   AddHandler oItem.OnClick, AddressOf ExecuteListsInspectorRibbon
                    End If
                    'add the control to the menu
1090:               e.AddControl(oItem)

                Next

            End If
        End If

1130:   intRecordCount = intConfigCommonFolderCount + intConfigFolderCount

        'if we have some configured lists then make the menu visible
1140:   If dnDropDownMen.Controls.Count > 0 Then
1150:       dnDropDownMen.Visible = True
        Else
1170:       dnDropDownMen.Visible = False
        End If
1190:   dnDropDownMen.Invalidate()

1200:   If intRecordCount > 0 Then
1210:       dnDropDownMen.Visible = True
        Else
1230:       dnDropDownMen.Visible = False
        End If

1250:   dnDropDownMen.Invalidate()

1260:   mapiFolder = Nothing
1270:   Exit Sub

' Passes the error text, number, the numbered line from Erl and the method name to the shared
' handler; the method ends there and the menu may be left partly built.
ErrorHandler:
1280:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon")
    End Sub

    ''' <summary>
    ''' Command bar counterpart of the ribbon method. It empties dbPopup.Controls and adds
    ''' ADXCommandBarButton objects at runtime, marked Temporary, with each key stored in Tag
    ''' (common keys prefixed "*COMMON*"). ControlTag is built like the ribbon Ids, e.g. "mnu3" or
    ''' "mnu1Common". UpdateControlObj(Me) is called after each button is added and its handler
    ''' attached. The common section starts with BeginGroup on its first button instead of a
    ''' separator. The popup is set visible as buttons are added, and at the end it takes the value
    ''' of blnEval when any list was added, or False otherwise.
    ''' </summary>
    Private Sub ListAllSPSitesInCommandBarPopup(ByRef dbPopup As AddinExpress.MSO.ADXCommandBarPopup, ByVal strName As String, ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrorHandler
70:     Dim intConfigFolderCount As Integer = 0
80:     Dim intConfigCommonFolderCount As Integer = 0
        ' Total of folder and common buttons; the final visibility depends only on whether this is
        ' above zero.
        Dim intRecordCount As Integer
        ' Set to Nothing after each pass; as in the ribbon version, a Nothing entry ends its loop
        ' early.
        Dim dic As cConfiguredList
        ' Left unset when GetCommonConfiguredListsForThisOutlook fails under Resume Next, which
        ' makes the IsNot Nothing check skip the common section.
        Dim listsCommon As cConfiguredLists
        ' Gets an empty cConfiguredLists when the registry returns Nothing, so the folder section
        ' is simply skipped.
        Dim lists As cConfiguredLists
        ' Reused for each new button; each instance is added to dbPopup.Controls before its
        ' properties are set.
        Dim oButton As AddinExpress.MSO.ADXCommandBarButton
        ' Starts as Nothing so that a failed lookup under Resume Next leaves it Nothing, and the
        ' method exits before reading any settings.
        Dim mapiFolder As Outlook.MAPIFolder = Nothing
        ' Key passed to Tag: GetKeyNameFolder(EntryID, site, list) for folder lists and
        ' GetKeyName(site, list) for common lists.
        Dim keyName As String
        ' Chosen from the unsaved item's type; for any type not matched by the If chain it keeps
        ' the enum's default value, which is then passed to GetDefaultFolder.
        Dim oFolderType As Outlook.OlDefaultFolders

90:     intRecordCount = 0

        'cleanup the existing ones
100:    dbPopup.Controls.Clear()
120:    If Not blnExplorer Then
130:        Dim I2 As Object = Nothing
            'attempt to get the folder for this inspector
140:        On Error Resume Next
150:        I2 = oua.ActiveInspector.CurrentItem
160:        Err.Clear()
170:        If I2 Is Nothing Then
                ' The popup was already emptied by Controls.Clear, so with no current item it is
                ' left without buttons and its visibility unchanged.
                Exit Sub
            End If

180:        On Error Resume Next
190:        If I2.EntryID <> "" Then
200:            mapiFolder = I2.parent
210:            If mapiFolder Is Nothing Then
220:                mapiFolder = I2.parent.parent
                End If

            Else
260:            If TypeOf (I2) Is Microsoft.Office.Interop.Outlook.MailItem Or TypeOf (I2) Is Microsoft.Office.Interop.Outlook.PostItem Then
270:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.AppointmentItem Then
290:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderCalendar
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.TaskItem Then
310:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.JournalItem Then
330:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderJournal
                ElseIf TypeOf (I2) Is Microsoft.Office.Interop.Outlook.ContactItem Then
350:                oFolderType = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts
                End If

370:            mapiFolder = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(oFolderType)
            End If
390:        I2 = Nothing
        Else
410:        On Error Resume Next
420:        mapiFolder = oua.ActiveExplorer.CurrentFolder
430:        Err.Clear()
        End If
450:    On Error GoTo ErrorHandler
460:    If mapiFolder Is Nothing Then Exit Sub

        'get the configured lists for this Outlook Folder 
470:    lists = mAddin.objRegistrySettings.GetConfiguredListsForFolder(mapiFolder)
480:    If lists Is Nothing Then
490:        lists = New cConfiguredLists
        End If
        'and add them to the menu
510:    If lists.DicList.Count > 0 Then
520:        For Each dic In lists.DicList.Values
530:            If dic Is Nothing Then Exit For
540:            intConfigFolderCount = intConfigFolderCount + 1
550:            keyName = GetKeyNameFolder(dic.EntryID, dic.ListSiteURL, dic.ListName)

                'creating it via runtime cause designtime only allows 10 buttons.commandbarbuttoncollection
560:            oButton = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
570:            dbPopup.Controls.Add(oButton)
580:            With oButton
590:                .ControlTag = strName & CStr(intConfigFolderCount)
600:                .Caption = dic.ListName & " (" & dic.ListSiteURL & ")"
610:                .FaceID = 2765
620:                .Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption
630:                .Tag = keyName
640:                .DescriptionText = "Publish selected Outlook items to the SharePoint list '" & dic.ListName & "' under " & dic.ListSiteURL
650:                .Visible = True
660:                .Temporary = True
670:                .UpdateCounter = 10
                End With

690:            If blnExplorer Then
700:                AddHandler oButton.Click, AddressOf ExecuteListsCommandBarExplorer
                Else
720:                AddHandler oButton.Click, AddressOf ExecuteListsCommandBarInspector
                End If

740:            oButton.UpdateControlObj(Me)


750:            dbPopup.Visible = True

760:            dic = Nothing
            Next
        End If

790:    lists = Nothing

        'get the specific configured lists for this Outlook Store 
800:    On Error Resume Next
810:    listsCommon = GetCommonConfiguredListsForThisOutlook(mapiFolder)
820:    Err.Clear()
830:    On Error GoTo ErrorHandler
840:    If listsCommon IsNot Nothing Then
850:        If listsCommon.DicList.Count > 0 Then
860:            For Each dic In listsCommon.DicList.Values
870:                If dic Is Nothing Then Exit For
880:                intConfigCommonFolderCount += 1
890:                keyName = GetKeyName(dic.ListSiteURL, dic.ListName)

                    'create the menu item
900:                oButton = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
910:                dbPopup.Controls.Add(oButton)
920:                With oButton
930:                    .ControlTag = strName & CStr(intConfigCommonFolderCount) & "Common"
940:                    .Caption = "Common List - " & dic.ListName & " (" & dic.ListSiteURL & ")"
950:                    .FaceID = 2765
960:                    .Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption
970:                    .Tag = "*COMMON*" & keyName
980:                    .DescriptionText = "Publish selected Outlook items to the SharePoint list '" & dic.ListName & "' under " & dic.ListSiteURL
990:                    .Visible = True
1000:                   .Temporary = True
1010:                   .UpdateCounter = 10
1020:                   If intConfigCommonFolderCount = 1 Then
1030:                       .BeginGroup = True
                        End If
                    End With
1060:               If blnExplorer Then
1070:                   AddHandler oButton.Click, AddressOf ExecuteListsCommandBarExplorer
                    Else
1090:                   AddHandler oButton.Click, AddressOf ExecuteListsCommandBarInspector
                    End If

1110:               oButton.UpdateControlObj(Me)

1120:               dbPopup.Visible = True
1130:               dic = Nothing
                Next

            End If
        End If

        'if configured lists found,then make the menu visible
1170:   intRecordCount = intConfigCommonFolderCount + intConfigFolderCount
1180:   If intRecordCount > 0 Then
1190:       dbPopup.Visible = blnEval
        Else
1210:       dbPopup.Visible = False
        End If
1230:   Exit Sub

' Same reporting as the ribbon version, tagged with this method's name; buttons added before the
' failure remain in the popup.
ErrorHandler:
1240:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.ListAllSPSitesInCommandBarPopup")
    End Sub

#End Region

End Class
