' Add-in Express module for Outlook that sets the add-in up at startup and keeps its explorer
' ribbon in step with the selected folder. Initialization caches the Outlook application and
' version, loads global settings and fills the views list. Startup completion shows a
' hidden-purpose helper form and starts its timer. The first ribbon creation reads four registry
' settings that decide whether the explorer groups sit on Outlook's built-in tabs or on separate
' tabs, and where they go. It then runs FolderSwitch for the Inbox, and FolderSwitch runs again on
' every explorer folder change once that setup is done.
Imports System.ComponentModel
Imports AddinExpress.MSO
Imports PeldeNor.PersonalDataPublisherHelper
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class AddinModule
    Inherits ADXAddinModule
    ''' <summary>
    ''' Read from the registry on first ribbon creation; 0 puts the explorer groups on Outlook's
    ''' built-in tabs, and any other value moves them onto separate tabs. FolderSwitch also reads it
    ''' to decide which calendar tabs to show.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    ''' <summary>
    ''' Loaded from the registry alongside the explorer settings; nothing in this file reads it
    ''' afterwards.
    ''' </summary>
    Public intUseDedicatedRibbonTabInspector As Integer = 0
    ''' <summary>
    ''' Loaded from the registry with the other ribbon settings; not otherwise used in this file.
    ''' </summary>
    Public InspectorRibbonPlacement As Integer = 0
    ''' <summary>
    ''' 0 anchors the groups or tabs before a named built-in element; any other value clears
    ''' InsertBeforeIdMso so no anchor is set.
    ''' </summary>
    Public ExplorerRibbonPlacement As Integer = 0
    ''' <summary>
    ''' Set on the first OnRibbonBeforeCreate so the placement setup runs once, and checked by the
    ''' folder-switch handler so it does nothing until then.
    ''' </summary>
    Private blnRibbonLoaded As Boolean = False

    ''' <summary>
    ''' Creates the component container lazily on first request and returns the same one after that.
    ''' </summary>
    Public Overrides Function GetContainer() As IContainer
        If components Is Nothing Then
            components = New Container()
        End If
        GetContainer = components
    End Function
    ''' <summary>
    ''' COM registration hook, run when the assembly is registered for COM; it hands the type to
    ''' Add-in Express.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Counterpart run at COM unregistration.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent so that controls created from then on
    ''' use them.
    ''' </summary>
    Public Sub New()
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shadows the base property to return the running instance already cast to this module type.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    ''' <summary>
    ''' Casts the host application to Outlook's application interface so the Outlook object model
    ''' can be used directly.
    ''' </summary>
    Public Shadows ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return CType(HostApplication, Outlook._Application)
        End Get
    End Property

    ''' <summary>
    ''' The order matters: the Outlook reference and version are stored first, then global settings
    ''' are read, and only then are the views populated, which may depend on both.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
10:     On Error GoTo PROC_ERR
20:     oua = OutlookApp
30:     intOutlookVersion = OutlookVersion2(OutlookApp)
40:     objRegistrySettings = New cGlobalSettings
50:     objRegistrySettings.ReadSettings(True)
60:     PopulateTPOViews()
70:     Exit Sub
' The numeric line labels give Erl() a value, so the shared handler receives the label of the last
' statement reached, for example 50 if reading settings failed.
PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.AddinModule_AddinInitialize")
    End Sub

    ''' <summary>
    ''' Getting the current instance runs under Resume Next and any error is then cleared, so a
    ''' failure there does not stop the helper form from being shown and its startup timer from
    ''' being enabled.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinStartupComplete
10:     On Error Resume Next
20:     objAddinInstance = CurrentInstance
30:     Err.Clear()
40:     On Error GoTo PROC_ERR
50:     fSilentForm.TopMost = True
60:     fSilentForm.Show()
70:     fSilentForm.timerStartup.Enabled = True
80:     Exit Sub
' Only errors from showing the form or enabling its timer reach this handler; the instance lookup
' above cannot get here.
PROC_ERR:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.AddinModule_AddinStartupComplete")
    End Sub
    ''' <summary>
    ''' Example: explorer dedicated-tab setting 0 and placement 0 puts each group on the built-in
    ''' tab, such as the Mail group on TabMail before GroupMailNew. With dedicated tab 1 and
    ''' placement 0, each tab gets an empty IdMso and is placed before the built-in tab it mirrors.
    ''' Every tab except Mail is hidden until FolderSwitch shows the right one.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As System.Object, ByVal ribbonId As String) Handles MyBase.OnRibbonBeforeCreate
10:     On Error GoTo PROC_ERR
20:     If blnRibbonLoaded = True Then Exit Sub
30:     blnRibbonLoaded = True

40:     InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
50:     intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")

60:     intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
70:     ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

80:     If intUseDedicatedRibbonTabExplorer = 0 Then
90:         DPOSExplorerMail.IdMso = "TabMail"
100:        DPOSExplorerCalendarContext.IdMso = "TabAppointment"
110:        DPOSExplorerCalendarTable.IdMso = "TabCalendarTableView"
120:        DPOSExplorerCalendar.IdMso = "TabCalendar"
130:        DPOSExplorerContact.IdMso = "TabContacts"
140:        DPOSExplorerTask.IdMso = "TabTasks"
150:        DPOSExplorerJournal.IdMso = "TabJournals"

160:        If ExplorerRibbonPlacement = 0 Then
170:            DPOSExplorerMailGroup.InsertBeforeIdMso = "GroupMailNew"
180:            DPOSExplorerCalendarContextGroup.InsertBeforeIdMso = "GroupAppointmentActions"
190:            DPOSExplorerCalendarTableGroup.InsertBeforeIdMso = "GroupCalendarNew"
200:            DPOSExplorerCalendarGroup.InsertBeforeIdMso = "GroupCalendarNew"
210:            DPOSExplorerContactGroup.InsertBeforeIdMso = "GroupContactsNew"
220:            DPOSExplorerTaskGroup.InsertBeforeIdMso = "GroupTasksNew"
230:            DPOSExplorerJournalGroup.InsertBeforeIdMso = "GroupJournalNew"
240:        Else
250:            DPOSExplorerMailGroup.InsertBeforeIdMso = ""
260:            DPOSExplorerCalendarGroup.InsertBeforeIdMso = ""
270:            DPOSExplorerCalendarContextGroup.InsertBeforeIdMso = ""
280:            DPOSExplorerCalendarTableGroup.InsertBeforeIdMso = ""
290:            DPOSExplorerContactGroup.InsertBeforeIdMso = ""
300:            DPOSExplorerTaskGroup.InsertBeforeIdMso = ""
310:            DPOSExplorerJournalGroup.InsertBeforeIdMso = ""
320:        End If
330:    Else
340:        DPOSExplorerMail.IdMso = ""
350:        DPOSExplorerCalendarContext.IdMso = ""
360:        DPOSExplorerCalendarTable.IdMso = ""
370:        DPOSExplorerCalendar.IdMso = ""
380:        DPOSExplorerContact.IdMso = ""
390:        DPOSExplorerTask.IdMso = ""
400:        DPOSExplorerJournal.IdMso = ""
410:        DPOSExplorerCalendarContext.Visible = False
420:        DPOSExplorerCalendarTable.Visible = False
430:        DPOSExplorerCalendar.Visible = False
440:        DPOSExplorerContact.Visible = False
450:        DPOSExplorerTask.Visible = False
460:        DPOSExplorerJournal.Visible = False

470:        If ExplorerRibbonPlacement = 0 Then
480:            DPOSExplorerMail.InsertBeforeIdMso = "TabMail"
490:            DPOSExplorerCalendarContext.InsertBeforeIdMso = "TabAppointment"
500:            DPOSExplorerCalendarTable.InsertBeforeIdMso = "TabCalendarTableView"
510:            DPOSExplorerCalendar.InsertBeforeIdMso = "TabCalendar"
520:            DPOSExplorerContact.InsertBeforeIdMso = "TabContacts"
530:            DPOSExplorerTask.InsertBeforeIdMso = "TabTasks"
540:            DPOSExplorerJournal.InsertBeforeIdMso = "TabJournals"
550:        Else
560:            DPOSExplorerMail.InsertBeforeIdMso = ""
570:            DPOSExplorerCalendarContext.InsertBeforeIdMso = ""
580:            DPOSExplorerCalendarTable.InsertBeforeIdMso = ""
590:            DPOSExplorerCalendar.InsertBeforeIdMso = ""
600:            DPOSExplorerContact.InsertBeforeIdMso = ""
610:            DPOSExplorerTask.InsertBeforeIdMso = ""
620:            DPOSExplorerJournal.InsertBeforeIdMso = ""
630:        End If
640:    End If

650:    If OutlookApp IsNot Nothing Then
660:        FolderSwitch(OutlookApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
670:    End If
680:    Exit Sub
' blnRibbonLoaded is already True when an error lands here, so a failed setup is not tried again
' on later ribbon creation, and folder switches still go ahead.
PROC_ERR:
690:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "AddinModule_OnRibbonBeforeCreate")
    End Sub
    ''' <summary>
    ''' Empty handler; deactivating an explorer changes nothing.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerDeactivate(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerDeactivate
    End Sub
    ''' <summary>
    ''' The explorer comes in late-bound as Object, so CurrentFolder is resolved at run time.
    ''' Switches that happen before the ribbon setup has run are ignored.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
10:     On Error GoTo PROC_ERR
20:     If blnRibbonLoaded = False Then Exit Sub
30:     FolderSwitch(explorer.CurrentFolder)
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Addin.adxOutlookEvents_ExplorerFolderSwitch")
    End Sub
    ''' <summary>
    ''' Takes the folder now shown and shows only the tab and group for its default item type. The
    ''' publish buttons for that type appear only when at least one SharePoint list is configured
    ''' for the folder and blnEval is True. The popups are then rebuilt, the view name is recorded,
    ''' and every group and tab is invalidated so the ribbon redraws.
    ''' </summary>
    Private Sub FolderSwitch(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
        ' bln is always True, so each "bln And blnEval" below comes out the same as blnEval.
        Dim bln As Boolean
        ' The general publish buttons are set before the Nothing check, but the per-type buttons
        ' and tabs are only changed when a folder is present.
        bln = True

10:     On Error GoTo PROC_ERR
20:     Dim intTotalSPListCount As Integer = 0

30:     intTotalSPListCount = GetAllConfiguredSharePointListsCountForOutlookFolder(oufCurrentSelectFolder)
40:     If intTotalSPListCount > 0 Then
50:         dnPublishTo.Visible = bln And blnEval
60:         dnPublishToFolder.Visible = bln And blnEval
70:     Else
80:         dnPublishTo.Visible = False
90:         dnPublishToFolder.Visible = False
100:    End If

110:    If Not oufCurrentSelectFolder Is Nothing Then

120:        Select Case oufCurrentSelectFolder.DefaultItemType
                ' Post folders share the mail tab and its M-suffixed buttons. Example: a list
                ' count of 3 with blnEval True shows both mail publish buttons, while a count of 0
                ' hides them whatever blnEval is.
                Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
130:                DPOSExplorerMail.Visible = True
140:                DPOSExplorerCalendarContext.Visible = False
150:                DPOSExplorerCalendar.Visible = False
160:                DPOSExplorerCalendarTable.Visible = False
170:                DPOSExplorerContact.Visible = False
180:                DPOSExplorerTask.Visible = False
190:                DPOSExplorerJournal.Visible = False
200:                If intTotalSPListCount > 0 Then
210:                    Me.dnPublishToM.Visible = bln And blnEval
220:                    Me.dnPublishToFolderM.Visible = bln And blnEval
230:                Else
240:                    Me.dnPublishToM.Visible = False
250:                    Me.dnPublishToFolderM.Visible = False
260:                End If
270:                dnPublishToM.Invalidate()
280:                dnPublishToFolderM.Invalidate()
290:            Case Outlook.OlItemType.olAppointmentItem
300:                DPOSExplorerMail.Visible = False
310:                DPOSExplorerCalendarContext.Visible = True
320:                DPOSExplorerCalendar.Visible = True
330:                DPOSExplorerCalendarTable.Visible = True


340:                DPOSExplorerCalendarContext.Visible = True
350:                If intUseDedicatedRibbonTabExplorer <> 0 Then
360:                    DPOSExplorerCalendarContext.Visible = False

370:                    DPOSExplorerCalendar.Visible = False

380:                End If

390:                DPOSExplorerContact.Visible = False
400:                DPOSExplorerTask.Visible = False
410:                DPOSExplorerJournal.Visible = False
420:                If intTotalSPListCount > 0 Then
430:                    Me.dnPublishToA.Visible = bln And blnEval
440:                    Me.dnPublishToAT.Visible = bln And blnEval
450:                    Me.dnPublishToFolderA.Visible = bln And blnEval
460:                    Me.dnPublishToFolderAT.Visible = bln And blnEval
470:                    Me.dnPublishToCC.Visible = bln And blnEval
480:                    Me.dnPublishToFolderCC.Visible = bln And blnEval

490:                Else
500:                    Me.dnPublishToA.Visible = False
510:                    Me.dnPublishToAT.Visible = False
520:                    Me.dnPublishToFolderA.Visible = False
530:                    Me.dnPublishToFolderAT.Visible = False
540:                    Me.dnPublishToCC.Visible = False
550:                    Me.dnPublishToFolderCC.Visible = False
560:                End If
570:                dnPublishToA.Invalidate()
580:                dnPublishToAT.Invalidate()
590:                dnPublishToFolderA.Invalidate()
600:                dnPublishToFolderAT.Invalidate()
610:                dnPublishToCC.Invalidate()
620:                dnPublishToFolderCC.Invalidate()
630:            Case Outlook.OlItemType.olTaskItem
640:                DPOSExplorerMail.Visible = False
650:                DPOSExplorerCalendarContext.Visible = False
660:                DPOSExplorerCalendar.Visible = False
670:                DPOSExplorerCalendarTable.Visible = False
680:                DPOSExplorerContact.Visible = False
690:                DPOSExplorerTask.Visible = True
700:                DPOSExplorerJournal.Visible = False
710:                If intTotalSPListCount > 0 Then
720:                    Me.dnPublishToT.Visible = bln And blnEval
730:                    Me.dnPublishToFolderT.Visible = bln And blnEval
740:                Else
750:                    Me.dnPublishToT.Visible = False
760:                    Me.dnPublishToFolderT.Visible = False
770:                End If
780:                dnPublishToT.Invalidate()
790:                dnPublishToFolderT.Invalidate()
800:            Case Outlook.OlItemType.olContactItem
810:                DPOSExplorerMail.Visible = False
820:                DPOSExplorerCalendarContext.Visible = False
830:                DPOSExplorerCalendar.Visible = False
840:                DPOSExplorerCalendarTable.Visible = False
850:                DPOSExplorerContact.Visible = True
860:                DPOSExplorerTask.Visible = False
870:                DPOSExplorerJournal.Visible = False
880:                If intTotalSPListCount > 0 Then
890:                    Me.dnPublishToK.Visible = bln And blnEval
900:                    Me.dnPublishToFolderK.Visible = bln And blnEval
910:                Else
920:                    Me.dnPublishToK.Visible = False
930:                    Me.dnPublishToFolderK.Visible = False
940:                End If
950:                dnPublishToK.Invalidate()
960:                dnPublishToFolderK.Invalidate()
970:            Case Outlook.OlItemType.olJournalItem
980:                DPOSExplorerMail.Visible = False
990:                DPOSExplorerCalendarContext.Visible = False
1000:               DPOSExplorerCalendar.Visible = False
1010:               DPOSExplorerCalendarTable.Visible = False
1020:               DPOSExplorerContact.Visible = False
1030:               DPOSExplorerTask.Visible = False
1040:               DPOSExplorerJournal.Visible = True
1050:               If intTotalSPListCount > 0 Then
1060:                   Me.dnPublishToJ.Visible = bln And blnEval
1070:                   Me.dnPublishToFolderJ.Visible = bln And blnEval
1080:               Else
1090:                   Me.dnPublishToJ.Visible = False
1100:                   Me.dnPublishToFolderJ.Visible = False
1110:               End If
1120:               dnPublishToJ.Invalidate()
1130:               dnPublishToFolderJ.Invalidate()
1140:           Case Else
1150:               DPOSExplorerMail.Visible = False
1160:               DPOSExplorerCalendarContext.Visible = False
1170:               DPOSExplorerCalendar.Visible = False
1180:               DPOSExplorerCalendarTable.Visible = False
1190:               DPOSExplorerContact.Visible = False
1200:               DPOSExplorerTask.Visible = False
1210:               DPOSExplorerJournal.Visible = False
1220:       End Select
            ' The site, folder and view popups are rebuilt on every folder switch with a folder
            ' present, after the visibility changes and before SelectedViewID is updated.
            SetExplorerButtonsLicenseVisibility()
            ' Records the name of the folder's current view. Because this comes after the popup
            ' rebuild above, anything in that rebuild that reads SelectedViewID still sees the
            ' previous value.
            SelectedViewID = oufCurrentSelectFolder.CurrentView.Name

1230:       DPOSExplorerMailGroup.Invalidate()
1240:       DPOSExplorerCalendarContextGroup.Invalidate()
1250:       DPOSExplorerCalendarGroup.Invalidate()
1260:       DPOSExplorerCalendarTableGroup.Invalidate()
1270:       DPOSExplorerContactGroup.Invalidate()
1280:       DPOSExplorerTaskGroup.Invalidate()
1290:       DPOSExplorerJournalGroup.Invalidate()
            ' SPTICKET 989
1300:       DPOSExplorerC.Visible = False
1310:       DPOSExplorerC.Visible = True
1320:       DPOSExplorerMail.Invalidate()
1330:       DPOSExplorerCalendarContext.Invalidate()
1340:       DPOSExplorerCalendar.Invalidate()
1350:       DPOSExplorerCalendarTable.Invalidate()
1360:       DPOSExplorerContact.Invalidate()
1370:       DPOSExplorerTask.Invalidate()
1380:       DPOSExplorerJournal.Invalidate()
1390:   End If

1400:   Exit Sub
' Errors from FolderSwitch are reported under the folder-switch event's name, whichever caller
' started it.
PROC_ERR:
1410:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Addin.adxOutlookEvents_ExplorerFolderSwitch")
    End Sub
    ''' <summary>
    ''' Refills the explorer popups for SharePoint sites, per-folder publishing and views, each with
    ''' its own command-button name prefix.
    ''' </summary>
    Private Sub SetExplorerButtonsLicenseVisibility()
10:     On Error GoTo PROC_ERR
20:     ListAllSPSitesInCommandBarPopup(dnPublishTo, "cmdCommandButtonSPListE", True)
30:     ListAllSPSitesInCommandBarPopup_Folder(dnPublishToFolder, "cmdCommandButtonSPListEFolder")
40:     ListAllViewsInCommandBarPopup(dnViews, "cmdCommandButtonViewsI")
50:     Exit Sub
' The label passed to the handler shows which of the three popup fills failed.
PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility")
    End Sub

End Class
