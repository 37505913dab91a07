' Adapts the add-in's Outlook ribbon and command-bar controls to the item an inspector or explorer
' is showing. When an inspector opens, NewInspector reads the item's message class and entry ID,
' attaches the add-in's inspector tab or group next to the matching built-in Outlook tab (or hides
' it), then hands the item to ShowFieldsInspector. ShowFieldsInspector rebuilds the publish menu
' and, when the item carries a SharePointItemID field, fills and shows the update, untag, withdraw
' and open buttons in both their command-bar and ribbon forms. InvalidateRibbon and
' Reload_Folder_Switch refresh every explorer tab, group and menu, and the OnCreate handlers fill
' each explorer dropdown through one shared list helper. Each routine passes its location name and
' Erl to the global error handler, so failures are logged rather than raised to Outlook.
Option Strict Off
Option Explicit On

Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook


Imports PeldeNor.PersonalDataPublisherAddin.mMain

Partial Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

#Region "Open SharePoint Li"

  ''' <summary>
  ''' The tab is made visible first and hidden only when the message class matches none of the known
  ''' prefixes. In the default mode (intUseDedicatedRibbonTabInspector = 0), the add-in's tab reuses
  ''' a built-in tab through IdMso and its group goes before a built-in group. Otherwise the add-in
  ''' keeps its own tab and places it before the built-in tab. With InspectorRibbonPlacement 0 the
  ''' anchor is set; any other value gives an empty anchor. Example: a new unsent mail has an empty
  ''' EntryID, so it gets TabNewMailMessage with the group before GroupClipboard.
  ''' </summary>
  Private Sub adxOutlookEvents_NewInspector(ByVal sender As System.Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector

10:    On Error GoTo ErrorHandler

    ' Late-bound Object (Option Strict Off), so EntryID and MessageClass resolve at run time for
    ' mail, task, contact and other item types alike.
    Dim ouiItem As Object
    ' Stays empty for an item that has never been saved, which is how the mail/post branches tell
    ' a compose window from a read window.
    Dim strItemID As String
20:    Dim strLCaseMessageClass As String = ""
30:    strItemID = ""

40:    ouiItem = inspector.CurrentItem  'get current item

50:    DPOSInspector.Visible = True

60:    If Not ouiItem Is Nothing Then

70:      strItemID = ouiItem.EntryID

      ' Some items may not expose MessageClass. If the read fails, the assignment is skipped and
      ' the class stays "", which falls through to the branches that hide the tab. Despite its
      ' name, the variable holds the upper-cased class.
      On Error Resume Next
80:      strLCaseMessageClass = UCase(ouiItem.MessageClass)
      ' Clears the swallowed error so it is not carried into the code that follows once normal
      ' handling resumes.
      Err.Clear()

      ' InStr matches anywhere in the class, so subclasses such as "IPM.NOTE.SOMETHING" take the
      ' IPM.NOTE branch. Tests run in a fixed order, and the first match wins.
      On Error GoTo ErrorHandler
90:      If intUseDedicatedRibbonTabInspector = 0 Then


100:        If InStr(strLCaseMessageClass, "IPM.TASK") > 0 Then
110:          DPOSInspector.IdMso = "TabTask"
120:          If InspectorRibbonPlacement = 0 Then
130:            DPOSInspectorGroup.InsertBeforeIdMso = "GroupActions"
140:          Else
150:            DPOSInspectorGroup.InsertBeforeIdMso = ""
160:          End If
170:        ElseIf InStr(strLCaseMessageClass, "IPM.APPOINTMENT") > 0 Then
180:          DPOSInspector.IdMso = "TabAppointment"
190:          If InspectorRibbonPlacement = 0 Then
200:            DPOSInspectorGroup.InsertBeforeIdMso = "GroupActions"
210:          Else
220:            DPOSInspectorGroup.InsertBeforeIdMso = ""
230:          End If
240:        ElseIf InStr(strLCaseMessageClass, "IPM.NOTE") > 0 Or InStr(strLCaseMessageClass, "IPM.POST") > 0 Then
250:          If strItemID <> "" Then
260:            DPOSInspector.IdMso = "TabReadMessage"
270:            If InspectorRibbonPlacement = 0 Then
280:              DPOSInspectorGroup.InsertBeforeIdMso = "GroupRespond"
290:            Else
300:              DPOSInspectorGroup.InsertBeforeIdMso = ""
310:            End If
320:          Else
330:            DPOSInspector.IdMso = "TabNewMailMessage"
340:            If InspectorRibbonPlacement = 0 Then
350:              DPOSInspectorGroup.InsertBeforeIdMso = "GroupClipboard"
360:            Else
370:              DPOSInspectorGroup.InsertBeforeIdMso = ""
380:            End If
390:          End If
400:        ElseIf InStr(strLCaseMessageClass, "IPM.CONTACT") > 0 Then
410:          DPOSInspector.IdMso = "TabContact"
420:          If InspectorRibbonPlacement = 0 Then
430:            DPOSInspectorGroup.InsertBeforeIdMso = "GroupActions"
440:          Else
450:            DPOSInspectorGroup.InsertBeforeIdMso = ""
460:          End If
470:        ElseIf InStr(strLCaseMessageClass, "IPM.ACTIVITY") > 0 Then
480:          DPOSInspector.IdMso = "TabJournal"
490:          If InspectorRibbonPlacement = 0 Then
500:            DPOSInspectorGroup.InsertBeforeIdMso = "GroupActions"
510:          Else
520:            DPOSInspectorGroup.InsertBeforeIdMso = ""
530:          End If
540:        Else
550:          DPOSInspector.Visible = False
560:        End If
570:      Else
        ' intUseDedicatedRibbonTabInspector <> 0

580:        If InStr(strLCaseMessageClass, "IPM.TASK") > 0 Then
590:          If InspectorRibbonPlacement = 0 Then
600:            DPOSInspector.InsertBeforeIdMso = "TabTask"
610:          Else
620:            DPOSInspector.InsertBeforeIdMso = ""
630:          End If
640:        ElseIf InStr(strLCaseMessageClass, "IPM.APPOINTMENT") > 0 Then
650:          If InspectorRibbonPlacement = 0 Then
660:            DPOSInspector.InsertBeforeIdMso = "TabAppointment"
670:          Else
680:            DPOSInspector.InsertBeforeIdMso = ""
690:          End If
700:        ElseIf InStr(strLCaseMessageClass, "IPM.NOTE") > 0 Or InStr(strLCaseMessageClass, "IPM.POST") > 0 Then
710:          If strItemID <> "" Then
720:            If InspectorRibbonPlacement = 0 Then
730:              DPOSInspector.InsertBeforeIdMso = "TabReadMessage"
740:            Else
750:              DPOSInspector.InsertBeforeIdMso = ""
760:            End If
770:          Else
780:            If InspectorRibbonPlacement = 0 Then
790:              DPOSInspector.InsertBeforeIdMso = "TabNewMailMessage"
800:            Else
810:              DPOSInspector.InsertBeforeIdMso = ""
820:            End If
830:          End If
840:        ElseIf InStr(strLCaseMessageClass, "IPM.CONTACT") > 0 Then
850:          If InspectorRibbonPlacement = 0 Then
860:            DPOSInspector.InsertBeforeIdMso = "TabContact"
870:          Else
880:            DPOSInspector.InsertBeforeIdMso = ""
890:          End If
900:        ElseIf InStr(strLCaseMessageClass, "IPM.ACTIVITY") > 0 Then
910:          If InspectorRibbonPlacement = 0 Then
920:            DPOSInspector.InsertBeforeIdMso = "TabJournal"
930:          Else
940:            DPOSInspector.InsertBeforeIdMso = ""
950:          End If
960:        Else
970:          DPOSInspector.Visible = False
980:        End If
990:      End If

1000:      ShowFieldsInspector(ouiItem)

1010:    End If

1020:    DPOSInspector.Invalidate()
1030:    DPOSInspectorGroup.Invalidate()

1040:    Exit Sub
' On any failure above, the sub ends here and the closing Invalidate calls are skipped, so the
' ribbon keeps whatever state was set before the error.
ErrorHandler:
1050:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.adxOutlookEvents_NewInspector")

  End Sub

  ''' <summary>
  ''' Re-evaluates the inspector buttons for the item in the ribbon context whenever the group
  ''' raises PropertyChanging with PropertyType 0. Other property types are ignored. The context
  ''' object is used late-bound, so currentitem resolves at run time.
  ''' </summary>
  Private Sub TPOSInspectorGroup_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles DPOSInspectorGroup.PropertyChanging
10:    On Error GoTo ErrorHandler

20:    If (e.PropertyType = 0) Then
30:      ShowFieldsInspector(e.Context.currentitem)
40:    End If

50:    Exit Sub
' Uses a "Toolbar." location prefix, unlike the "Addin." prefix of the other handlers in this
' file.
ErrorHandler:
60:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.TPOSInspectorGroup_PropertyChanging")
  End Sub

  ''' <summary>
  ''' Rebuilds the inspector's publish popup, then shows the publish menu only when at least one
  ''' configured list applies to the item. Because "True And blnEval" equals blnEval, every
  ''' "visible" assignment here also depends on blnEval. It then hides all eight
  ''' update/untag/withdraw/open buttons and reveals them only when the item's SharePointItemID
  ''' field, after trimming, is non-empty. The update and withdraw buttons further depend on their
  ''' registry settings. Nothing happens if the registry settings object has not been loaded yet.
  ''' </summary>
  Private Sub ShowFieldsInspector(ByVal ouiItem As Object)

10:    On Error GoTo ErrorHandler

20:    If PersonalDataPublisherHelper.mAddin.objRegistrySettings Is Nothing Then Return
    ' Returning here, before any button is hidden, leaves the controls as they were set for the
    ' previously shown item.
    If ouiItem Is Nothing Then Return

    ' These flags copy the command-bar visibility decisions over to the ribbon buttons. They start
    ' False, so a ribbon button stays hidden when its feature is switched off or when blnEval is
    ' False.
    Dim blnEnableUpdate, blnEnableUntag, blnEnableDelete, blnEnableOpenTicket As Boolean
30:    Dim strSharePointItemID As String = ""
40:    Dim strSharePointList As String = ""
50:    Dim strSharePointSite As String = ""
60:    Dim strNewURL As String = ""
    ' Captions and tips start empty and are built only for a tagged item. Example:
    ' SharePointItemID "42" yields "Update #42", "Untag #42", "Withdraw #42" and "Open #42". A
    ' disabled withdraw keeps an empty caption but is hidden anyway.
    Dim strUpdateCaption, strUpdateSuperTip, strUntagCaption, strUntagSuperTip, strOpenCaption, strOpenSuperTip As String
70:    strUpdateCaption = ""
80:    strUntagCaption = ""
90:    Dim strDeleteCaption As String = ""
100:    strOpenCaption = ""
110:    strUpdateSuperTip = ""
120:    strUntagSuperTip = ""
130:    Dim strDeleteSuperTip As String = ""
140:    strOpenSuperTip = ""
150:    blnEnableUpdate = False
160:    blnEnableUntag = False
170:    blnEnableDelete = False
180:    blnEnableOpenTicket = False

190:    Dim strMessageClass As String = ""
200:    Dim strLCaseMessageClass As String = ""

210:    Dim intListCount As Integer = 0

220:    ListAllSPSitesInCommandBarPopup(dnPublishToIC, "cmdCommandButtonSPListI", False)

230:    intListCount = GetAllConfiguredSharePointListsCountForThisItem(ouiItem)

240:    If intListCount > 0 Then

250:      dnPublishToI.Visible = True And blnEval
260:      dnPublishToIC.Visible = True And blnEval

270:    Else

280:      dnPublishToI.Visible = False
290:      dnPublishToIC.Visible = False

300:    End If

    ' Errors are ignored for the image choice and its Invalidate call. If MessageClass cannot be
    ' read, no branch matches and the publish menu keeps its previous image.
    On Error Resume Next
310:    strLCaseMessageClass = UCase(ouiItem.MessageClass)

320:    If InStr(strLCaseMessageClass, "IPM.TASK") > 0 Then
330:      dnPublishToI.Image = 2 'task
340:    ElseIf InStr(strLCaseMessageClass, "IPM.APPOINTMENT") > 0 Then
350:      dnPublishToI.Image = 1 'calendar
360:    ElseIf InStr(strLCaseMessageClass, "IPM.NOTE") > 0 Or InStr(strLCaseMessageClass, "IPM.POST") > 0 Then
370:      dnPublishToI.Image = 0 'mail
380:    ElseIf InStr(strLCaseMessageClass, "IPM.CONTACT") > 0 Then
390:      dnPublishToI.Image = 4 'contact
400:    ElseIf InStr(strLCaseMessageClass, "IPM.ACTIVITY") > 0 Then
410:      dnPublishToI.Image = 3 'journal
420:    End If

430:    dnPublishToI.Invalidate()

    'now we'll hide what we don't want visible

    On Error GoTo ErrorHandler

440:    cmdUpdateIC.Visible = False
450:    cmdUntagIC.Visible = False
460:    cmdDeleteIC.Visible = False
470:    cmdOpenInSharePointIC.Visible = False
480:    cmdUpdateI.Visible = False
490:    cmdUntagI.Visible = False
500:    cmdDeleteI.Visible = False
510:    cmdOpenInSharePointI.Visible = False

520:    strSharePointItemID = Trim(PersonalDataPublisherHelper.mRedemption.GetFieldValueFromItem(ouiItem, "SharePointItemID", VariantType.String, False))

530:    If strSharePointItemID <> "" Then

540:      strSharePointList = Trim(PersonalDataPublisherHelper.mRedemption.GetFieldValueFromItem(ouiItem, "SharePointList", VariantType.String, False))

550:      strSharePointSite = Trim(PersonalDataPublisherHelper.mRedemption.GetFieldValueFromItem(ouiItem, "SharePointSite", VariantType.String, False))

560:      strNewURL = PersonalDataPublisherHelper.mCommonCodes.GetTicketURLToEmbedToMail(strSharePointItemID, strSharePointSite, strSharePointList)

570:      cmdUpdateIC.FaceID = 1715

580:      strUpdateCaption = "Update #" & strSharePointItemID
590:      cmdUpdateIC.Caption = strUpdateCaption

600:      strUpdateSuperTip = "Update SharePoint Item #" & strSharePointItemID & " in '" & strSharePointList & "' list, located under " & strSharePointSite
610:      cmdUpdateIC.TooltipText = strUpdateSuperTip
620:      If PersonalDataPublisherHelper.mAddin.objRegistrySettings.intAllowUpdateToExistingSharePointItem Then
630:        cmdUpdateIC.Visible = True And blnEval
640:        blnEnableUpdate = True And blnEval
650:      End If

660:      strUntagCaption = "Untag #" & strSharePointItemID
670:      cmdUntagIC.Caption = strUntagCaption
680:      strUntagSuperTip = "Untag references and links to published SharePoint items from the selected Outlook items"
690:      cmdUntagIC.TooltipText = strUntagSuperTip
700:      cmdUntagIC.Visible = True And blnEval
710:      blnEnableUntag = True And blnEval

720:      If PersonalDataPublisherHelper.mAddin.objRegistrySettings.intDeleteSharePointItemWhenOutlookItemIsDeleted Then
730:        strDeleteCaption = "Withdraw #" & strSharePointItemID
740:        cmdDeleteIC.Caption = strDeleteCaption
750:        strDeleteSuperTip = "Remove SharePoint Item #" & strSharePointItemID & " from '" & strSharePointList & "' list, located under " & strSharePointSite
760:        cmdDeleteIC.TooltipText = strDeleteSuperTip
770:        cmdDeleteIC.Visible = True And blnEval
780:        blnEnableDelete = True And blnEval
790:      End If

800:      strOpenCaption = "Open #" & strSharePointItemID
810:      cmdOpenInSharePointIC.Caption = strOpenCaption
820:      strOpenSuperTip = "Open the corresponding SharePoint item #" & strSharePointItemID & " in your web browser"
830:      cmdOpenInSharePointIC.TooltipText = strOpenSuperTip
840:      cmdOpenInSharePointIC.Visible = True And blnEval
850:      blnEnableOpenTicket = True And blnEval

860:      cmdUpdateI.Caption = strUpdateCaption
870:      cmdUpdateI.SuperTip = strUpdateSuperTip
880:      cmdUpdateI.Visible = blnEnableUpdate

890:      cmdUntagI.Caption = strUntagCaption
900:      cmdUntagI.SuperTip = strUntagSuperTip
910:      cmdUntagI.Visible = blnEnableUntag

920:      cmdDeleteI.Caption = strDeleteCaption
930:      cmdDeleteI.SuperTip = strDeleteSuperTip
940:      cmdDeleteI.Visible = blnEnableDelete

950:      cmdOpenInSharePointI.Caption = strOpenCaption
960:      cmdOpenInSharePointI.SuperTip = strOpenSuperTip
970:      cmdOpenInSharePointI.Visible = blnEnableOpenTicket

980:    End If

990:    DPOSInspectorGroup.Invalidate()
1000:    DPOSInspector.Invalidate()

1010:    Exit Sub

' Reports through the shared handler. Any buttons already hidden earlier in the routine stay
' hidden.
ErrorHandler:
1020:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Addin.ShowFieldsInspector")

  End Sub

  ''' <summary>
  ''' Re-runs FolderSwitch for the active explorer's current folder, then refreshes every ribbon
  ''' control. Resume Next lets InvalidateRibbon still run if FolderSwitch fails, for example when
  ''' there is no active explorer. The closing Err.Clear keeps that error from leaking to the
  ''' caller.
  ''' </summary>
  Public Sub Reload_Folder_Switch()

10:    On Error Resume Next

20:    FolderSwitch(PersonalDataPublisherHelper.mOutlookCode.oua.ActiveExplorer.CurrentFolder)

30:    InvalidateRibbon()

40:    Err.Clear()

  End Sub

#End Region

  ''' <summary>
  ''' Clears objSelectedItem before calling Explorer_Item_Selection_Change with the active folder.
  ''' It then invalidates every explorer dropdown, group and tab, so the ribbon re-queries their
  ''' state. The inspector tab and group are checked for Nothing because no inspector controls may
  ''' exist when this runs. Finally it repopulates the explorer publish popup (True, where the
  ''' inspector path passes False) and the views popup. Resume Next means one failing step does not
  ''' stop the later ones.
  ''' </summary>
  Public Sub InvalidateRibbon()

10:    On Error Resume Next

20:    objSelectedItem = Nothing


30:    Explorer_Item_Selection_Change(PersonalDataPublisherHelper.mOutlookCode.oua.ActiveExplorer.CurrentFolder)

40:    dnPublishToM.Invalidate()
50:    dnPublishToA.Invalidate()
60:    dnPublishToAT.Invalidate()
70:    dnPublishToCC.Invalidate()
80:    dnPublishToK.Invalidate()
90:    dnPublishToT.Invalidate()
100:    dnPublishToJ.Invalidate()
110:    DPOSExplorerMailGroup.Invalidate()
120:    DPOSExplorerCalendarContextGroup.Invalidate()
130:    DPOSExplorerCalendarGroup.Invalidate()
140:    DPOSExplorerCalendarTableGroup.Invalidate()
150:    DPOSExplorerTaskGroup.Invalidate()
160:    DPOSExplorerContactGroup.Invalidate()
170:    DPOSExplorerJournalGroup.Invalidate()

180:    DPOSExplorerMail.Invalidate()
190:    DPOSExplorerCalendarContext.Invalidate()
200:    DPOSExplorerCalendar.Invalidate()
210:    DPOSExplorerCalendarTable.Invalidate()
220:    DPOSExplorerTask.Invalidate()
230:    DPOSExplorerContact.Invalidate()
240:    DPOSExplorerJournal.Invalidate()
250:    If Not (DPOSInspectorGroup Is Nothing) Then
260:      DPOSInspectorGroup.Invalidate()
270:    End If
280:    If Not (DPOSInspector Is Nothing) Then
290:      DPOSInspector.Invalidate()
300:    End If

310:    ListAllSPSitesInCommandBarPopup(dnPublishTo, "cmdCommandButtonSPListE", True)

320:    ListAllViewsInCommandBarPopup(dnViews, "cmdCommandButtonViewsI")

330:    Err.Clear()

340:    Exit Sub

  End Sub


#Region "Ribbon Menu Handlers"

  ''' <summary>
  ''' Each explorer dropdown is filled when the ribbon builds its menu. Every dropdown passes its
  ''' own button-id prefix and itself to the shared helper, with True as in the other explorer
  ''' calls.
  ''' </summary>
  Private Sub dnPublishToM_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToM.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListTPSEM", dnPublishToM, True)
  End Sub

  ''' <summary>
  ''' Same as the other OnCreate handlers, with the prefix and dropdown of this control.
  ''' </summary>
  Private Sub dnPublishToA_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToA.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPSA", dnPublishToA, True)
  End Sub

  Private Sub dnPublishToAT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToAT.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPSAT", dnPublishToAT, True)
  End Sub

  Private Sub dnPublishToCC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToCC.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPSCC", dnPublishToCC, True)
  End Sub

  Private Sub dnPublishToK_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToK.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPSK", dnPublishToK, True)
  End Sub

  Private Sub dnPublishToT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToT.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPST", dnPublishToT, True)
  End Sub

  ''' <summary>
  ''' Same pattern for the last explorer dropdown.
  ''' </summary>
  Private Sub dnPublishToJ_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToJ.OnCreate
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListETPSJ", dnPublishToJ, True)
  End Sub

  ''' <summary>
  ''' Forwards to ExecuteListsRibbon with True to mark the explorer path. The control and pressed
  ''' arguments are not used; only sender is passed on.
  ''' </summary>
  Private Sub ExecuteListsExplorerRibbon(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) 'dpos
    ExecuteListsRibbon(True, sender)
  End Sub

  ''' <summary>
  ''' Inspector counterpart of the handler above: it passes False so ExecuteListsRibbon takes the
  ''' inspector path.
  ''' </summary>
  Private Sub ExecuteListsInspectorRibbon(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) 'dpos
    ExecuteListsRibbon(False, sender)
  End Sub

#End Region

#Region "Click Handler Administration"

  ''' <summary>
  ''' Opens the mapping dialog for the active explorer's current folder. Unlike most routines here,
  ''' it has no On Error handler of its own.
  ''' </summary>
  Private Sub cmdAdminConfigureListsForFolderM_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderM.OnClick 'ConfigureFolders
    'Configure one folder with one list
    subShowMappingDialog(PersonalDataPublisherHelper.mOutlookCode.oua.ActiveExplorer.CurrentFolder)
  End Sub

  ''' <summary>
  ''' Behaves the same as the handler above, bound to a different ribbon button.
  ''' </summary>
  Private Sub cmdAdminConfigureListsForFolderA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderA.OnClick 'ConfigureFolders
    'Configure one folder with one list
    subShowMappingDialog(PersonalDataPublisherHelper.mOutlookCode.oua.ActiveExplorer.CurrentFolder)
  End Sub

#End Region

End Class
