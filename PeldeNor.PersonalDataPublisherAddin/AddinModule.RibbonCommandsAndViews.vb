' Drives the add-in's ribbon. Click handlers for each item-type suffix (M, A, AT, CC, J, K, T)
' pass the click to shared routines for mapping, settings, automation, update, delete and untag.
' Two kinds of drop-down menu are rebuilt each time they open. The views menu lists four fixed
' Data Publisher views and then the current folder's own Outlook views, and a click applies the
' view and moves the check image to that entry. The shared SelectedViewID links ExecuteViewRibbon,
' which sets it, to GetSelectedViewImage, which reads it during the next rebuild. The publish menu
' lists folder-specific and common configured SharePoint lists, and each button's SuperTip carries
' a marker plus a key naming its target list.
Option Strict Off
Option Explicit On

Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalDataPublisherHelper


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "MaintainEventHandlers"

    'PUBLISHED ITEMS RIBBON

    Private Sub cmdAdminConfigureListsForFolderAT_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderAT.OnClick
        ' Each of these five handlers opens the mapping dialog for the folder shown in the active
        ' explorer, so the lists configured there belong to that folder alone.
        subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub
    Private Sub cmdAdminConfigureListsForFolderCC_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderCC.OnClick
        subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub
    Private Sub cmdAdminConfigureListsForFolderJ_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderJ.OnClick
        subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub
    Private Sub cmdAdminConfigureListsForFolderK_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderK.OnClick
        subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub
    Private Sub cmdAdminConfigureListsForFolderT_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderT.OnClick
        subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub

    ''' <summary>
    ''' Passing Nothing instead of a folder opens the mapping dialog for lists that are not tied to
    ''' one folder; all seven suffix variants behave identically.
    ''' </summary>
    Private Sub cmdAdminConfigureCommonListsM_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsM.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsA_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsA.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsAT_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsAT.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsCC_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsCC.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsJ_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsJ.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsK_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsK.OnClick
        subShowMappingDialog(Nothing)
    End Sub
    Private Sub cmdAdminConfigureCommonListsT_OnClick(ByVal sender As Object, _
ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsT.OnClick
        subShowMappingDialog(Nothing)
    End Sub

    ''' <summary>
    ''' All seven settings buttons open the same settings dialog whatever item type their ribbon
    ''' belongs to.
    ''' </summary>
    Private Sub cmdAdminConfigureSettingsM_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsM.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsA_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsA.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsAT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsAT.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsCC_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsCC.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsJ_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsJ.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsK_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsK.OnClick
        showSettings()
    End Sub

    Private Sub cmdAdminConfigureSettingsT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsT.OnClick
        showSettings()
    End Sub

    ''' <summary>
    ''' All seven automation buttons call the same dialog routine with no folder or item-type
    ''' argument.
    ''' </summary>
    Private Sub cmdAutomationM_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationM.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationA_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationA.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationAT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationAT.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationCC_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationCC.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationJ_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationJ.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationK_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationK.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomationT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationT.OnClick
        subShowAutomationDialog()
    End Sub

    ''' <summary>
    ''' Every update button runs the same update of published items to SharePoint, independent of
    ''' its suffix.
    ''' </summary>
    Private Sub cmdUpdateM_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateM.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateA_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateA.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateAT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateAT.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateCC_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateCC.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateJ_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateJ.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateK_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateK.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUpdateT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateT.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    ''' <summary>
    ''' Every delete button calls the same ribbon delete routine; the K and J handlers appear in
    ''' swapped order, which has no effect on behaviour.
    ''' </summary>
    Private Sub cmdDeleteM_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteM.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteA_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteA.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteAT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteAT.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteCC_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteCC.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteK_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteK.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteJ_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteJ.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdDeleteT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteT.OnClick
        DeleteItems_Ribbon()
    End Sub

    ''' <summary>
    ''' Every untag button clears the published tags from Outlook items through one shared routine.
    ''' </summary>
    Private Sub cmdUntagM_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagM.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagA_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagA.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagAT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagAT.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagCC_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagCC.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagJ_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagJ.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagK_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagK.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub cmdUntagT_OnClick(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagT.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    ''' <summary>
    ''' strName is the prefix for the Ids of the folder's own views and of the separators, while
    ''' strCode suffixes the fixed entries, so the first fixed entry here gets the Id
    ''' "cmdDefinedView1M" and Ids stay distinct across the seven menus.
    ''' </summary>
    Private Sub dnViewsM_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsM.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSM", "M")
    End Sub

    Private Sub dnViewsA_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsA.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSA", "A")
    End Sub

    Private Sub dnViewsAT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsAT.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSAT", "AT")
    End Sub

    Private Sub dnViewsCC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsCC.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSCC", "CC")
    End Sub

    Private Sub dnViewsK_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsK.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSK", "K")
    End Sub

    Private Sub dnViewsT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsT.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPST", "T")
    End Sub

    Private Sub dnViewsJ_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsJ.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSJ", "J")
    End Sub

#End Region

#Region "dnViews_OnCreate"
    ''' <summary>
    ''' Rebuilds a views drop-down from scratch: a separator, four fixed Data Publisher views, then
    ''' a second separator and one button per folder view whose name is not a key in
    ''' mViews.objViewList.dicList. Every button gets ExecuteViewRibbon as its click handler.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal strCode As String)
        On Error GoTo Err_Handler

        Dim olkViewItem As Outlook.View = Nothing
        Dim j As Integer = 0
        Dim oControl As ADXRibbonButton = Nothing

        Dim dnCtrl1 As New ADXRibbonButton
        Dim dnCtrl2 As New ADXRibbonButton
        Dim dnCtrl3 As New ADXRibbonButton
        Dim dnCtrl4 As New ADXRibbonButton

        Dim sepView As ADXRibbonMenuSeparator = Nothing

        'Clear the menu
        e.Clear()

        ' Reading CurrentFolder can fail when no explorer is active, so the failure is swallowed
        ' and oufFolder stays Nothing, leaving the menu empty after the clear.
        On Error Resume Next
        Dim oufFolder As Outlook.MAPIFolder
        oufFolder = oua.ActiveExplorer.CurrentFolder
        Err.Clear()

        On Error GoTo Err_Handler

        If Not oufFolder Is Nothing Then
            ' The separator Id includes strName so that the separators of different views menus do
            ' not share an Id.
            sepView = New ADXRibbonMenuSeparator(components)
            With sepView
                .Id = "sepViewFolder1" & strName
                .Caption = "Data Publisher specific Outlook Views"
                e.AddControl(sepView)
            End With

            ' The "cmdDefinedView" prefix in these Ids is what ExecuteViewRibbon checks to route
            ' the click to LoadView instead of switching to a native Outlook view.
            With dnCtrl1
                .Id = "cmdDefinedView1" & strCode
                ' The image is "AcceptTask" only when this caption equals the stored
                ' SelectedViewID, so the last chosen view reappears checked after a rebuild.
                .ImageMso = GetSelectedViewImage("Items with SharePoint ID")
                .Caption = "Items with SharePoint ID"
                AddHandler .OnClick, AddressOf Me.ExecuteViewRibbon
                e.AddControl(dnCtrl1)
            End With
            With dnCtrl2
                .Id = "cmdDefinedView2" & strCode
                .ImageMso = GetSelectedViewImage("Items grouped by SharePoint List")
                .Caption = "Items grouped by SharePoint List"
                AddHandler .OnClick, AddressOf Me.ExecuteViewRibbon
                e.AddControl(dnCtrl2)
            End With
            With dnCtrl3
                .Id = "cmdDefinedView3" & strCode
                .ImageMso = GetSelectedViewImage("Items grouped by SharePoint Site")
                .Caption = "Items grouped by SharePoint Site"
                AddHandler .OnClick, AddressOf Me.ExecuteViewRibbon
                e.AddControl(dnCtrl3)
            End With
            With dnCtrl4
                .Id = "cmdDefinedView4" & strCode
                .ImageMso = GetSelectedViewImage("Items grouped by SharePoint Site and List")
                .Caption = "Items grouped by SharePoint Site and List"
                AddHandler .OnClick, AddressOf Me.ExecuteViewRibbon
                e.AddControl(dnCtrl4)
            End With

            ' j counts only the views that pass the dictionary filter, so the second separator is
            ' added just before the first such view and is left out when every view is filtered
            ' away.
            For Each olkViewItem In oufFolder.Views
                If Not mViews.objViewList.dicList.ContainsKey(olkViewItem.Name) Then
                    j = j + 1
                    If j = 1 Then
                        'Add a separator
                        sepView = New ADXRibbonMenuSeparator(components)

                        With sepView
                            .Id = "sepViewFolder2" & strName
                            .Caption = "Original Outlook Views specific for this folder"
                            e.AddControl(sepView)
                        End With
                    End If

                    oControl = New ADXRibbonButton

                    With oControl
                        ' Ids are built from the counter, so the third added view in the M menu
                        ' becomes "cmdRibbonButtonViewsETPSM3"; the caption holds the real view
                        ' name that the click handler uses.
                        .Id = strName & CStr(j)
                        .ImageMso = GetSelectedViewImage(olkViewItem.Name)
                        .Caption = olkViewItem.Name
                        AddHandler .OnClick, AddressOf Me.ExecuteViewRibbon
                        e.AddControl(oControl)
                    End With

                End If
            Next
        End If

' Outlook COM references are released here on the normal exit path.
TidyUpAndExit:
        olkViewItem = Nothing
        oControl = Nothing
        oufFolder = Nothing
        Exit Sub

' Errors are passed to the global handler with this routine's label, and the sub then ends without
' resuming, so the menu may be only partly built.
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon")
    End Sub

    ''' <summary>
    ''' Shared click handler for every views-menu button. It applies the chosen view, then clears
    ''' the image on every button of the folder's views menu and checks the clicked one.
    ''' </summary>
    Private Sub ExecuteViewRibbon(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        On Error GoTo Err_Handler

        Dim oufFolder As Outlook.MAPIFolder = Nothing
        Dim dnMen As ADXRibbonMenu = Nothing
        Dim objItem As Object
        Dim strViewName As String
        ' The sender is cast to a button here; a sender of any other type raises an error that
        ' goes to Err_Handler.
        Dim cntMen As ADXRibbonButton = CType(sender, ADXRibbonButton)

        oufFolder = oua.ActiveExplorer.CurrentFolder
        If oufFolder Is Nothing Then
            GoTo TidyUpAndExit
        End If
        ' The menu to update is found from the folder's default item type rather than from the
        ' clicked button. When no menu matches, the handler exits before the view is applied, so
        ' the click changes nothing.
        dnMen = CType(GetRelevantRibbonMenuFromFolder(oufFolder), ADXRibbonMenu)
        If dnMen Is Nothing Then
            GoTo TidyUpAndExit
        End If
        If cntMen Is Nothing Then
            GoTo TidyUpAndExit
        End If

        ' The caption doubles as the view name: for fixed entries it is the name passed to
        ' LoadView, and for native views it is the Outlook view name.
        strViewName = cntMen.Caption

        ' InStr returns a position greater than zero when the Id contains the prefix, so
        ' "cmdDefinedView2M" goes to LoadView while "cmdRibbonButtonViewsETPSM1" sets the
        ' explorer's current view by name.
        If InStr(cntMen.Id, "cmdDefinedView") > 0 Then
            LoadView(oufFolder, strViewName)
        Else
            oua.ActiveExplorer.CurrentView = strViewName
        End If
        ' objItem is late bound, so setting ImageMso on it relies on Option Strict Off; blanking
        ' every button's image leaves only the clicked one checked.
        If dnMen.Controls.Count > 0 Then
            For Each objItem In dnMen.Controls
                If TypeOf (objItem) Is ADXRibbonButton Then
                    objItem.ImageMso = ""
                End If
            Next
        End If

        cntMen.ImageMso = "AcceptTask"
        ' Storing the name lets GetSelectedViewImage recheck this view on the next rebuild, and
        ' Invalidate makes the ribbon refresh the menu's images.
        SelectedViewID = strViewName
        dnMen.Invalidate()

TidyUpAndExit:
        oufFolder = Nothing
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.ExecuteViewRibbon")
    End Sub

    ''' <summary>
    ''' Returns a views menu as an untyped Object. Mail and post folders share dnViewsM, while
    ''' appointment, task, journal and contact folders map to their own menus. Any other item type
    ''' returns Nothing, and so does an error, because the return value is never assigned on that
    ''' path.
    ''' </summary>
    Public Function GetRelevantRibbonMenuFromFolder(ByVal oufFolder As Outlook.MAPIFolder)
        On Error GoTo Err_Handler
        Dim dnMen As ADXRibbonMenu = Nothing

        Select Case oufFolder.DefaultItemType
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                dnMen = dnViewsM
            Case Outlook.OlItemType.olAppointmentItem
                dnMen = dnViewsA
            Case Outlook.OlItemType.olTaskItem
                dnMen = dnViewsT
            Case Outlook.OlItemType.olJournalItem
                dnMen = dnViewsJ
            Case Outlook.OlItemType.olContactItem
                dnMen = dnViewsK
            Case Else
                'not supported at present
                dnMen = Nothing
        End Select

        GetRelevantRibbonMenuFromFolder = dnMen

TidyUpAndExit:
        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.GetRelevantRibbonMenuFromFolder")

    End Function

    ''' <summary>
    ''' SelectedViewID of "Items with SharePoint ID" gives "AcceptTask" for that name and "" for
    ''' every other; while SelectedViewID is empty, every name gets "", so nothing shows as checked
    ''' before a first choice.
    ''' </summary>
    Public Function GetSelectedViewImage(ByVal ViewName As String) As String
        On Error GoTo Err_Handler

        If ViewName = SelectedViewID And SelectedViewID <> "" Then
            GetSelectedViewImage = "AcceptTask"
        Else
            GetSelectedViewImage = ""
        End If

TidyUpAndExit:
        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.GetSelectedViewImage")
    End Function
#End Region

#Region "ListAllSPSitesInDropDownRibbon_Folder"

    ''' <summary>
    ''' Rebuilds a publish drop-down: first the lists configured for the current folder, then the
    ''' common lists for this folder's type, each under its own separator. Every button is wired to
    ''' ExecuteListsExplorerRibbon_Folder, and the drop-down is then shown or hidden depending on
    ''' whether it holds any controls.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon_Folder(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByRef dnDropDownMen As ADXRibbonMenu)
        On Error GoTo Err_Handler

        Dim oControl As ADXRibbonButton = Nothing
        Dim objList As cConfiguredList
        Dim sepSite2 As ADXRibbonMenuSeparator = Nothing

        Dim i As Integer = 0
        Dim j As Integer = 0

        Dim olkEntryID As String
        Dim colLists As cConfiguredLists
        Dim colLists2 As cConfiguredLists

        Dim strFolderTypeName As String = ""

        Dim oufFolder As Outlook.MAPIFolder = Nothing

        oufFolder = Nothing

        'Clear the menu
        e.Clear()

        ' Resume Next stays in force until the common-lists section, so a failing step in the
        ' folder-specific part moves on to the next statement instead of reaching Err_Handler.
        ' Without a folder, the routine exits with the menu cleared and its visibility left
        ' unchanged.
        On Error Resume Next
        oufFolder = oua.ActiveExplorer.CurrentFolder
        Err.Clear()

        If oufFolder Is Nothing Then
            GoTo TidyUpAndExit
        End If

        strFolderTypeName = GetDefaultFolderTypeName(oufFolder)

        ' A Nothing result is replaced by an empty collection so the Count check below can run
        ' without a null test.
        colLists2 = objRegistrySettings.GetConfiguredListsForFolder(oufFolder)

        If colLists2 Is Nothing Then
            colLists2 = New cConfiguredLists
        End If

        If colLists2.DicList.Count > 0 Then
            'are any additional sites defined for this Folder?
            For Each objList In colLists2.DicList.Values
                ' A Nothing value ends the loop, so any entries after it are not listed either.
                If objList Is Nothing Then Exit For
                j = j + 1
                If j = 1 Then
                    sepSite2 = New ADXRibbonMenuSeparator(components)

                    With sepSite2
                        .Id = "sepConfiguredListsFolder1" & strName
                        .Caption = "Destination SharePoint lists specific for this Folder"
                        e.AddControl(sepSite2)
                    End With
                End If

                ' The key combines the folder entry ID, site URL and list name; it goes into
                ' SuperTip behind a "*FOLDER*" marker so the button itself records which list it
                ' targets.
                olkEntryID = GetKeyNameFolder(objList.EntryID, objList.ListSiteURL, objList.ListName)

                oControl = New ADXRibbonButton(components)
                With oControl
                    .Caption = objList.ListName & " (" & objList.ListSiteURL & ")"
                    .ImageMso = "AccessListCustom"
                    ' Folder-specific Ids are strName plus the counter, for example
                    ' "cmdRibbonButtonSPListTPSEMFolder2" for the second list.
                    .Id = strName & j
                    .SuperTip = "*FOLDER*" & olkEntryID
                    .Description = "Publish all items of this Outlook folder to the SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL
                End With

                AddHandler oControl.OnClick, AddressOf Me.ExecuteListsExplorerRibbon_Folder
                e.AddControl(oControl)
            Next
        End If

        colLists2 = Nothing

        On Error Resume Next
        ' Fetching the common lists is guarded; when it fails, colLists keeps its Nothing default
        ' and the whole common section is skipped.
        colLists = GetCommonConfiguredListsForThisOutlook(oufFolder)

        Err.Clear()

        If colLists IsNot Nothing Then
            On Error GoTo Err_Handler
            If colLists.DicList.Count > 0 Then
                For Each objList In colLists.DicList.Values
                    If objList Is Nothing Then Exit For

                    ' i is tested before it is incremented, so zero marks the first common list
                    ' and triggers its separator; the first button's Id then ends in "1Common",
                    ' which keeps it distinct from the folder-specific "…Folder1".
                    If i = 0 Then
                        sepSite2 = New ADXRibbonMenuSeparator(components)

                        With sepSite2
                            .Id = "sepConfiguredListsCommon1" & strName
                            .Caption = "Destination SharePoint lists for " & strFolderTypeName
                            e.AddControl(sepSite2)
                        End With
                    End If
                    i = i + 1

                    olkEntryID = GetKeyName(objList.ListSiteURL, objList.ListName)

                    oControl = New ADXRibbonButton(components)
                    With oControl
                        .Caption = "Common List - " & objList.ListName & " (" & objList.ListSiteURL & ")"
                        .ImageMso = "AccessListCustom"
                        .Id = strName & i & "Common"
                        ' Common lists carry the "*COMMON**FOLDER*" marker and a key built from
                        ' site URL and list name only, with no folder entry ID.
                        .SuperTip = "*COMMON**FOLDER*" & olkEntryID
                        .Description = "Publish all items of this Outlook folder to the SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL
                    End With

                    AddHandler oControl.OnClick, AddressOf Me.ExecuteListsExplorerRibbon_Folder
                    e.AddControl(oControl)
                Next
            End If
        End If

        ' Visibility follows the Controls count of the menu passed in, so a folder with no
        ' folder-specific or common lists hides the publish drop-down.
        If dnDropDownMen.Controls.Count > 0 Then
            'Enable the drop down
            dnDropDownMen.Visible = True
        Else
            'Disable the drop down
            dnDropDownMen.Visible = False
        End If
        dnDropDownMen.Invalidate()

TidyUpAndExit:
        oControl = Nothing
        sepSite2 = Nothing
        oufFolder = Nothing
        colLists = Nothing
        colLists2 = Nothing
        objList = Nothing
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon")
    End Sub

    ''' <summary>
    ''' Forwards the clicked button and True to the shared ExecuteListsRibbon, which is also what
    ''' separates this folder-publish path from other callers.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon_Folder(ByVal sender As Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsRibbon(True, sender)
    End Sub

    ''' <summary>
    ''' Builds the mail publish menu, prefixing button Ids with "cmdRibbonButtonSPListTPSEMFolder"
    ''' and passing dnPublishToFolderM so its visibility can be set.
    ''' </summary>
    Private Sub dnPublishToFolderM_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderM.OnCreate
        ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListTPSEMFolder", dnPublishToFolderM)
    End Sub


#End Region
End Class
