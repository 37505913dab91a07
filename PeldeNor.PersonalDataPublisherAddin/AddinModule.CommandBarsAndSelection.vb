' Builds and refreshes the Outlook explorer command-bar popups and routes their clicks. One popup
' lists the SharePoint lists configured for the current folder and then the common lists, and each
' button carries a routing key in its Tag. A click goes through ExecuteListsCommandBar into
' PublishItems_Ribbon, and ribbon buttons take the same route with the key read from SuperTip. A
' second popup offers four fixed SharePoint views plus the folder's own Outlook views; a click
' loads or switches the view and then invalidates the view controls so they redraw. Explorer
' selection changes decide whether the item commands are hidden, switched to multiple-item mode,
' or filled with the selected item's fields.
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalDataPublisherHelper

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Rebuilds the popup from scratch on every call. strName prefixes each ControlTag: with
    ''' strName "Pub", folder lists become "Pub1", "Pub2" and common lists "Pub1Common",
    ''' "Pub2Common". The Tag prefix "*FOLDER*" or "*COMMON**FOLDER*" plus the list key is what
    ''' later reaches PublishItems_Ribbon.
    ''' </summary>
    Private Sub ListAllSPSitesInCommandBarPopup_Folder(ByRef dbPopup As AddinExpress.MSO.ADXCommandBarPopup, ByVal strName As String)
        On Error GoTo L0

        Dim count As Integer = 0
        Dim ct As Integer = 0
        Dim intIndex As Integer = 0

        ' Clearing first means buttons left from a previously selected folder never remain in the
        ' popup.
        dbPopup.Controls.Clear()

        Dim cll As cConfiguredList
        Dim cllS As cConfiguredLists
        Dim cllF As cConfiguredLists

        Dim dbbutcall As ADXCommandBarButton
        Dim oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

        ' If reading the active explorer's current folder raises, the folder stays Nothing and the
        ' method exits quietly instead of reaching the global handler.
        On Error Resume Next
        oufCurrentSelectFolder = mOutlookCode.oua.ActiveExplorer.CurrentFolder
        Err.Clear()
        On Error GoTo L0

        If oufCurrentSelectFolder Is Nothing Then Exit Sub

        cllF = mAddin.objRegistrySettings.GetConfiguredListsForFolder(oufCurrentSelectFolder)
        ' A Nothing result from the registry settings is replaced by an empty collection, so the
        ' loop below is simply skipped.
        If cllF Is Nothing Then
            cllF = New cConfiguredLists
        End If

        If cllF.DicList.Count > 0 Then
            For Each cll In cllF.DicList.Values
                ' A Nothing entry ends the loop, so no later entries get buttons and count stops
                ' at the entries shown.
                If cll Is Nothing Then
                    Exit For
                Else
                    count = count + 1
                End If

                ' The folder key combines the item folder's EntryID with the site URL and list
                ' name, which keeps the same list configured on two folders distinct.
                Dim strMenuID As String = GetKeyNameFolder(cll.EntryID, cll.ListSiteURL, cll.ListName)

                dbbutcall = New ADXCommandBarButton(components)
                dbPopup.Controls.Add(dbbutcall)
                With dbbutcall
                    .ControlTag = strName & count
                    .Caption = cll.ListName & " (" & cll.ListSiteURL & ")"
                    .FaceID = 2765
                    .Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption
                    .Tag = "*FOLDER*" & strMenuID
                    .DescriptionText = "Publish selected Outlook items to the SharePoint list '" & cll.ListName & "' under " & cll.ListSiteURL
                    .Visible = True
                    ' Temporary controls are not persisted by Office, so the popup has to be
                    ' rebuilt in each session.
                    .Temporary = True
                    .UpdateCounter = 10
                End With

                ' Because the controls are cleared before each rebuild, every new button gets
                ' exactly one Click handler.
                AddHandler dbbutcall.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteListsCommandBarExplorer)
                dbbutcall.UpdateControlObj(Me)

                dbPopup.Visible = True
                cll = Nothing
            Next
        End If

        cllF = Nothing

        On Error Resume Next
        ' Any failure while looking up common lists leaves cllS Nothing, and the common section is
        ' skipped.
        cllS = GetCommonConfiguredListsForThisOutlook(oufCurrentSelectFolder)
        Err.Clear()
        On Error GoTo L0
        If Not cllS Is Nothing Then
            If cllS.DicList.Count > 0 Then
                For Each cll In cllS.DicList.Values
                    If cll Is Nothing Then
                        Exit For
                    Else
                        ct = ct + 1
                    End If

                    ' Common lists are keyed only by site URL and list name, without a folder
                    ' EntryID.
                    Dim strMenuID As String = GetKeyName(cll.ListSiteURL, cll.ListName)

                    dbbutcall = New ADXCommandBarButton(components)
                    dbPopup.Controls.Add(dbbutcall)
                    With dbbutcall
                        .ControlTag = strName & ct & "Common"
                        .Caption = "Common List - " & cll.ListName & " (" & cll.ListSiteURL & ")"
                        .FaceID = 2765
                        .Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption
                        .Tag = "*COMMON**FOLDER*" & strMenuID
                        .DescriptionText = "Publish selected Outlook items to the SharePoint list '" & cll.ListName & "' under " & cll.ListSiteURL
                        .Visible = True
                        .Temporary = True
                        .UpdateCounter = 10

                        ' The first common button starts a new group, drawing a separator after
                        ' the folder lists.
                        If ct = 1 Then
                            .BeginGroup = True
                        End If
                    End With

                    AddHandler dbbutcall.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteListsCommandBarExplorer)
                    dbbutcall.UpdateControlObj(Me)

                    dbPopup.Visible = True
                    cll = Nothing
                Next
            End If
        End If

        ' The final visibility is decided here, overriding the Visible = True set inside the
        ' loops. With 2 folder lists and 1 common list the total is 3 and visibility follows
        ' blnEval; with 0 the popup is hidden.
        intIndex = ct + count

        If intIndex > 0 Then
            dbPopup.Visible = blnEval
        Else
            dbPopup.Visible = False
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.Explorer.ListAllSPSitesInCommandBarPopup_Folder")

    End Sub

    Private Sub ExecuteListsCommandBarExplorer_Folder(sender As Object)
        ExecuteListsCommandBar(True, sender)
    End Sub

    Private Sub ExecuteListsCommandBarExplorer(sender As Object)
        ExecuteListsCommandBar(True, sender)
    End Sub

    Private Sub ExecuteListsCommandBarInspector(sender As Object)
        ExecuteListsCommandBar(False, sender)
    End Sub

    ''' <summary>
    ''' Shared by the explorer and inspector wrappers, which differ only in blnExplorer. The
    ''' button's Tag holds the routing key; an empty Tag publishes nothing. Under Resume Next, a
    ''' sender that is not a command-bar button leaves strControlTag empty, so nothing runs.
    ''' </summary>
    Private Sub ExecuteListsCommandBar(blnExplorer As Boolean, sender As Object)

        On Error Resume Next

        Dim buCall As ADXCommandBarButton = sender
        Dim strControlTag As String = buCall.Tag

        If strControlTag <> "" Then

            PublishItems_Ribbon(blnExplorer, strControlTag)

        End If

        Err.Clear()
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.ExecuteListsCommandBar")

    End Sub

    ''' <summary>
    ''' Ribbon buttons store the routing key in SuperTip instead of Tag; otherwise the flow is the
    ''' same as for command-bar buttons.
    ''' </summary>
    Private Sub ExecuteListsRibbon(blnExplorer As Boolean, sender As Object)

        On Error Resume Next

        Dim buCall As ADXRibbonButton = sender
        Dim strControlTag As String = buCall.SuperTip

        If strControlTag <> "" Then

            PublishItems_Ribbon(blnExplorer, strControlTag)

        End If

        Err.Clear()
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.ExecuteListsRibbon")


    End Sub


    ''' <summary>
    ''' Fills the views popup with four fixed SharePoint view buttons, followed by the folder's
    ''' Outlook views whose names are not keys in mViews.objViewList.dicList.
    ''' </summary>
    Private Sub ListAllViewsInCommandBarPopup(ByVal dbPopup As AddinExpress.MSO.ADXCommandBarPopup, ByVal strName As String)

        On Error GoTo L0

        Dim objView As Microsoft.Office.Interop.Outlook.View = Nothing
        Dim cllActions As cConfiguredLists

        Dim intIndex As Integer = 0
        Dim dbBu As ADXCommandBarButton = Nothing

        dbPopup.Controls.Clear()

        ' These buttons are created unconditionally but are added to the popup only when a current
        ' folder exists.
        Dim dbButDefinedView As New ADXCommandBarButton
        Dim dbButDefinedViewList As New ADXCommandBarButton
        Dim dbButDefinedViewSite As New ADXCommandBarButton
        Dim dbButDefinedViewSiteList As New ADXCommandBarButton

        Dim oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        On Error Resume Next
        oufCurrentSelectFolder = mOutlookCode.oua.ActiveExplorer.CurrentFolder
        Err.Clear()
        On Error GoTo L0

        If Not oufCurrentSelectFolder Is Nothing Then

            ' Every fixed ControlTag contains "cmdDefinedView", which is how ExecuteViewCommandBar
            ' tells them apart from Outlook views. They carry no Tag; their Caption names the view
            ' to load.
            dbPopup.Controls.Add(dbButDefinedView)

            With dbButDefinedView
                .ControlTag = "cmdDefinedViewID"
                .FaceID = 6843
                .Caption = "Items with SharePoint ID"
                .Temporary = True
                .UpdateCounter = 10
            End With

            AddHandler dbButDefinedView.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteViewCommandBar)

            dbPopup.Controls.Add(dbButDefinedViewList)

            With dbButDefinedViewList
                .ControlTag = "cmdDefinedViewList"
                .FaceID = 6843
                .Caption = "Items grouped by SharePoint List"
                .Temporary = True
                .UpdateCounter = 10
            End With

            AddHandler dbButDefinedViewList.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteViewCommandBar)

            dbPopup.Controls.Add(dbButDefinedViewSite)

            With dbButDefinedViewSite
                .ControlTag = "cmdDefinedViewSite"
                .FaceID = 6843
                .Caption = "Items grouped by SharePoint Site"
                .Temporary = True
                .UpdateCounter = 10
            End With

            AddHandler dbButDefinedViewSite.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteViewCommandBar)

            dbPopup.Controls.Add(dbButDefinedViewSiteList)

            With dbButDefinedViewSiteList
                .ControlTag = "cmdDefinedViewSiteList"
                .FaceID = 6843
                .Caption = "Items grouped by SharePoint Site and List"
                .Temporary = True
                .UpdateCounter = 10
            End With

            AddHandler dbButDefinedViewSiteList.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteViewCommandBar)

            ' For folder views "Messages", "Compact" and "X", where "X" is a dicList key,
            ' "Messages" becomes strName & "1" and starts a new group, and "Compact" becomes
            ' strName & "2".
            For Each objView In oufCurrentSelectFolder.Views
                If mViews.objViewList.dicList.ContainsKey(objView.Name) = False Then
                    intIndex = intIndex + 1
                    dbBu = New ADXCommandBarButton()
                    dbPopup.Controls.Add(dbBu)

                    With dbBu
                        .ControlTag = strName & intIndex
                        .FaceID = 6843
                        .Caption = objView.Name
                        ' Tag holds the exact view name, which ExecuteViewCommandBar assigns to
                        ' the explorer's CurrentView.
                        .Tag = objView.Name
                        .Temporary = True
                        .UpdateCounter = 10
                        If intIndex = 1 Then
                            .BeginGroup = True
                        End If
                    End With

                    AddHandler dbBu.Click, New AddinExpress.MSO.ADXClick_EventHandler(AddressOf ExecuteViewCommandBar)
                End If
            Next
            objView = Nothing

        End If
        oufCurrentSelectFolder = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.Explorer.ListAllViewsInCommandBarPopup")
    End Sub

    ''' <summary>
    ''' Either loads a SharePoint view by caption or switches the Outlook view by Tag. It then
    ''' records the caption and invalidates the seven view controls so they repaint with the new
    ''' selection.
    ''' </summary>
    Private Sub ExecuteViewCommandBar(ByVal sender As Object)

        On Error GoTo L0


        Dim buCall As ADXCommandBarButton = sender

        ' InStr returns a 1-based position or 0, so any ControlTag containing "cmdDefinedView" loads a
        ' SharePoint view.
        If InStr(buCall.ControlTag, "cmdDefinedView") > 0 Then
            ' SharePoint Defined View
            mViews.LoadView(oua.ActiveExplorer.CurrentFolder, buCall.Caption)
        Else
            ' Outlook Standard view
            oua.ActiveExplorer.CurrentView = buCall.Tag
        End If


        ' SelectedViewID is set only after the view change succeeded, because an error jumps
        ' straight to the handler. For Outlook views, Caption and Tag hold the same name.
        SelectedViewID = buCall.Caption

        ' Invalidate Views Items
        dnViewsM.Invalidate()
        dnViewsA.Invalidate()
        dnViewsAT.Invalidate()
        dnViewsCC.Invalidate()
        dnViewsK.Invalidate()
        dnViewsT.Invalidate()
        dnViewsJ.Invalidate()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.ExecuteViewCommandBar")

    End Sub


    ''' <summary>
    ''' The explorer argument is late-bound, so CurrentFolder is resolved at run time; any error
    ''' from it or from the refresh is discarded.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange

        On Error Resume Next
        Explorer_Item_Selection_Change(explorer.CurrentFolder)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Refreshes the item commands for the explorer's new selection, skipping the work when the
    ''' same single item is still selected.
    ''' </summary>
    Private Sub Explorer_Item_Selection_Change(ByVal oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        On Error GoTo L0


        If oufCurrentSelectFolder Is Nothing Then
            Exit Sub
        End If

        Dim Selection As String = ""
        Dim strOldItemEntryId As String = ""

        ' Resume Next covers EntryID reads on items that may no longer be accessible.
        On Error Resume Next
        If objSelectedItem IsNot Nothing Then
            strOldItemEntryId = objSelectedItem.EntryID
        End If
        ' The result is either a single item or a Selection; for a Selection the comparison string
        ' stays empty.
        objSelectedItem = GetCurrentSelectedItemExplorer(True)
        If objSelectedItem IsNot Nothing Then
            If Not TypeOf (objSelectedItem) Is Microsoft.Office.Interop.Outlook.Selection Then
                Selection = objSelectedItem.EntryID
            End If
        End If

        ' If the old and new items both have EntryID "ABC", nothing is redrawn. A multiple
        ' selection yields "", so it always refreshes.
        If strOldItemEntryId = Selection And Selection <> "" Then
            Exit Sub
        End If

        Err.Clear()
        On Error Resume Next

        ' A Selection with Count 0 falls through all branches and leaves the commands as they are.
        If objSelectedItem Is Nothing Then
            'Hide everything
            HideAll(oufCurrentSelectFolder)
        ElseIf TypeOf (objSelectedItem) Is Microsoft.Office.Interop.Outlook.Selection Then
            'an object is selected
            If objSelectedItem.Count > 0 Then
                ShowMultipleItemsMode(oufCurrentSelectFolder)
            End If
        Else
            ShowFields(objSelectedItem, oufCurrentSelectFolder)
        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.SelectionChange")
    End Sub

    ''' <summary>
    ''' Always hides the four generic item commands. It then hides the command set for the folder's
    ''' default item type and invalidates that type's group and tab so the change is drawn.
    ''' Appointment folders hide three sets (A, AT and CC). Item types without a case, such as
    ''' notes, only get the generic four hidden.
    ''' </summary>
    Private Sub HideAll(ByVal oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        On Error GoTo L1

        cmdUpdate.Visible = False
        cmdUntag.Visible = False
        cmdDelete.Visible = False
        cmdOpenInSharePoint.Visible = False

        If Not oufCurrentSelectFolder Is Nothing Then
            Select Case oufCurrentSelectFolder.DefaultItemType
                Case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olPostItem
                    cmdUpdateM.Visible = False
                    cmdUntagM.Visible = False
                    cmdDeleteM.Visible = False
                    cmdOpenInSharePointM.Visible = False
                    DPOSExplorerMailGroup.Invalidate()
                    DPOSExplorerMail.Invalidate()
                Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
                    cmdUpdateA.Visible = False
                    cmdUntagA.Visible = False
                    cmdDeleteA.Visible = False
                    cmdOpenInSharePointA.Visible = False
                    DPOSExplorerCalendarGroup.Invalidate()
                    DPOSExplorerCalendar.Invalidate()

                    cmdUpdateAT.Visible = False
                    cmdUntagAT.Visible = False
                    cmdDeleteAT.Visible = False
                    cmdOpenInSharePointAT.Visible = False
                    DPOSExplorerCalendarTableGroup.Invalidate()
                    DPOSExplorerCalendarTable.Invalidate()

                    cmdUpdateCC.Visible = False
                    cmdUntagCC.Visible = False
                    cmdDeleteCC.Visible = False
                    cmdOpenInSharePointCC.Visible = False
                    DPOSExplorerCalendarContextGroup.Invalidate()
                    DPOSExplorerCalendarContext.Invalidate()
                Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
                    cmdUpdateT.Visible = False
                    cmdUntagT.Visible = False
                    cmdDeleteT.Visible = False
                    cmdOpenInSharePointT.Visible = False
                    DPOSExplorerTaskGroup.Invalidate()
                    DPOSExplorerTask.Invalidate()
                Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
                    cmdUpdateK.Visible = False
                    cmdUntagK.Visible = False
                    cmdDeleteK.Visible = False
                    cmdOpenInSharePointK.Visible = False
                    DPOSExplorerContactGroup.Invalidate()
                    DPOSExplorerContact.Invalidate()
                Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
                    cmdUpdateJ.Visible = False
                    cmdUntagJ.Visible = False
                    cmdDeleteJ.Visible = False
                    cmdOpenInSharePointJ.Visible = False
                    DPOSExplorerJournalGroup.Invalidate()
                    DPOSExplorerJournal.Invalidate()
            End Select
        End If

' Reached only when the Select ends normally, so the error handler below is skipped.
L0:
        Exit Sub

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.HideAll")
    End Sub


End Class
