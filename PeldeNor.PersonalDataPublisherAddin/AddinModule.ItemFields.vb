' Keeps the SharePoint action buttons (update, untag, withdraw, open) on the Outlook explorer
' command bar and ribbon in step with the current selection. ShowFields reads the SharePoint
' fields stored on a single selected item, builds captions and tooltips from them, and shows only
' the actions allowed by the registry settings and the licence flag. ShowMultipleItemsMode hides
' every action when no single item is in focus. Both methods first set the command bar buttons,
' then pick the ribbon button set from the folder's default item type and invalidate it so the
' ribbon redraws. With Option Strict Off, the late-bound item and the integer settings tested as
' Booleans compile without casts.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalDataPublisherHelper


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "ADX Add-in Module Designer"
#End Region

    ''' <summary>
    ''' Hides all four SharePoint actions for the folder's item type, because no single item can
    ''' supply an ID to act on. Command bar buttons are hidden even when the folder is Nothing.
    ''' Ribbon buttons are hidden only when a folder is given.
    ''' </summary>
    Private Sub ShowMultipleItemsMode(ByVal oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
10:
        ' Any runtime error jumps to the handler at the end. The numeric statement labels let
        ' Erl() report which statement failed.
        On Error GoTo ShowMultipleItemsMode_Error

20:
        ' The command bar buttons are shared by every folder type, so they are hidden before the
        ' folder is inspected.
        cmdUpdate.Visible = False
30:
        cmdUntag.Visible = False
40:
        cmdDelete.Visible = False
50:
        cmdOpenInSharePoint.Visible = False
60:
        If Not oufCurrentSelectFolder Is Nothing Then
70:
            ' Each default item type has its own ribbon button set, so only the set for the
            ' current folder's type is touched. Other item types fall through the Select and leave
            ' the ribbon unchanged.
            Select Case oufCurrentSelectFolder.DefaultItemType
                ' Mail and post folders share the same ribbon buttons, the ones suffixed M.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olPostItem
80:
                    cmdUpdateM.Visible = False
90:
                    cmdUntagM.Visible = False
100:
                    cmdDeleteM.Visible = False
110:
                    cmdOpenInSharePointM.Visible = False
120:
                    ' Invalidating both the group and the tab makes the ribbon re-query the
                    ' buttons. Without it, the Visible changes would not appear until some other
                    ' refresh.
                    DPOSExplorerMailGroup.Invalidate()
130:
                    DPOSExplorerMail.Invalidate()
140:
                ' Calendar folders carry three ribbon sets, suffixed A, AT and CC. All three are
                ' hidden and invalidated here so none of them keeps showing actions for an earlier
                ' selection.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
150:
                    cmdUpdateA.Visible = False
160:
                    cmdUntagA.Visible = False
170:
                    cmdDeleteA.Visible = False
180:
                    cmdOpenInSharePointA.Visible = False
190:
                    DPOSExplorerCalendarGroup.Invalidate()
200:
                    DPOSExplorerCalendar.Invalidate()

210:
                    ' Second calendar ribbon set, suffixed AT, hidden the same way as the first.
                    cmdUpdateAT.Visible = False
220:
                    cmdUntagAT.Visible = False
230:
                    cmdDeleteAT.Visible = False
240:
                    cmdOpenInSharePointAT.Visible = False
250:
                    DPOSExplorerCalendarTableGroup.Invalidate()
260:
                    DPOSExplorerCalendarTable.Invalidate()

270:
                    ' Third calendar ribbon set, suffixed CC.
                    cmdUpdateCC.Visible = False
280:
                    cmdUntagCC.Visible = False
290:
                    cmdDeleteCC.Visible = False
300:
                    cmdOpenInSharePointCC.Visible = False
310:
                    DPOSExplorerCalendarContextGroup.Invalidate()
320:
                    DPOSExplorerCalendarContext.Invalidate()
330:
                ' Task folders use the buttons suffixed T.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
340:
                    cmdUpdateT.Visible = False
350:
                    cmdUntagT.Visible = False
360:
                    cmdDeleteT.Visible = False
370:
                    cmdOpenInSharePointT.Visible = False
380:
                    DPOSExplorerTaskGroup.Invalidate()
390:
                    DPOSExplorerTask.Invalidate()
400:
                ' Contact folders use the buttons suffixed K.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
410:
                    cmdUpdateK.Visible = False
420:
                    cmdUntagK.Visible = False
430:
                    cmdDeleteK.Visible = False
440:
                    cmdOpenInSharePointK.Visible = False
450:
                    DPOSExplorerContactGroup.Invalidate()
460:
                    DPOSExplorerContact.Invalidate()
470:
                ' Journal folders use the buttons suffixed J.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
480:
                    cmdUpdateJ.Visible = False
490:
                    cmdUntagJ.Visible = False
500:
                    cmdDeleteJ.Visible = False
510:
                    cmdOpenInSharePointJ.Visible = False
520:
                    DPOSExplorerJournalGroup.Invalidate()
530:
                    DPOSExplorerJournal.Invalidate()
540:
            End Select
550:
        End If


ShowMultipleItemsMode_Exit:
560:
        Exit Sub

' Passes the error description, number, failing label and method name to the shared handler.
ShowMultipleItemsMode_Error:
570:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Addin.ShowMultipleItemsMode")
    End Sub

    ''' <summary>
    ''' Shows the SharePoint actions for one selected item. ouiItem is late bound and is read only
    ''' through mRedemption.GetFieldValueFromItem. If the item has a non-empty SharePointItemID,
    ''' each action gets a caption and tooltip naming that ID, and its visibility is decided by the
    ''' settings and the licence flag. If not, every action for the folder's type is hidden.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object, ByVal oufCurrentSelectFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)

        ' This constant is True, so every "cblnEval And mLicense.blnEval" below reduces to
        ' mLicense.blnEval. When that flag is False, no action is shown, even for a tagged item.
        Const cblnEval As Boolean = True

        Dim blnUpdateMode As Boolean
        Dim blnDeleteMode As Boolean
        Dim blnUntagMode As Boolean
        Dim blnOpenInSharePointMode As Boolean

        Dim strSharePointItemID As String
        Dim strSharePointListName As String
        Dim strCaption As String
        Dim strSharePointSite As String
        Dim strTooltipText As String
        Dim strCaptionOpen As String
        Dim strToolTipTextOpen As String
        Dim strCaptionDelete As String
        Dim strToolTipTextDelete As String
        Dim strCaptionUntag As String
        Dim strToolTipTextUntag As String
        Dim strUpdateLink As String

10:
        On Error GoTo ShowFields_Error

20:
        ' With no folder there is no item type to choose ribbon buttons by. The method returns
        ' before touching any button, so all visibility stays as the last call left it.
        If oufCurrentSelectFolder Is Nothing Then Exit Sub
30:
        ' The update and withdraw decisions read objRegistrySettings, so nothing is changed until
        ' the settings have been loaded.
        If mAddin.objRegistrySettings Is Nothing Then Exit Sub
40:
        ' Every string starts empty and every mode flag starts False. Whatever path follows, an
        ' action that is not explicitly enabled ends up with blank text and hidden.
        strSharePointItemID = ""
50:
        strSharePointListName = ""
60:
        strSharePointSite = ""
70:
        strUpdateLink = ""
80:
        strCaption = ""
90:
        strCaptionUntag = ""
100:
        strCaptionDelete = ""
110:
        strCaptionOpen = ""
120:
        strTooltipText = ""
130:
        strToolTipTextUntag = ""
140:
        strToolTipTextDelete = ""
150:
        strToolTipTextOpen = ""
160:
        blnUpdateMode = False
170:
        blnUntagMode = False
180:
        blnDeleteMode = False
190:
        blnOpenInSharePointMode = False
200:
        strUpdateLink = ""


        ' Hide buttons
210:
        ' The command bar buttons are hidden first. An untagged item then leaves them hidden, and
        ' a tagged item re-shows only the actions that pass their checks.
        cmdUpdate.Visible = False
220:
        cmdUntag.Visible = False
230:
        cmdDelete.Visible = False
240:
        cmdOpenInSharePoint.Visible = False

250:
        ' Trim makes a whitespace-only ID count as empty, which treats the item as never
        ' published. The list name and site below are read only when an ID exists.
        strSharePointItemID = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "SharePointItemID", VariantType.String, False))
260:
        If strSharePointItemID <> "" Then
270:
            strSharePointListName = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "SharePointList", VariantType.String, False))
280:
            strSharePointSite = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "SharePointSite", VariantType.String, False))
290:
            strUpdateLink = mCommonCodes.GetTicketURLToEmbedToMail(strSharePointItemID, strSharePointSite, strSharePointListName)

300:
            cmdUpdate.FaceID = 1715
310:
            ' Example: ID "42", list "Tasks" and site "S" give the caption "Update #42" and the
            ' tooltip "Update SharePoint Item #42 in 'Tasks' list, located under S".
            strCaption = "Update #" & strSharePointItemID
320:
            cmdUpdate.Caption = strCaption
330:
            strTooltipText = "Update SharePoint Item #" & strSharePointItemID & " in '" & _
                        strSharePointListName & "' list, located under " & strSharePointSite
340:
            cmdUpdate.TooltipText = strTooltipText
350:
            ' The setting is an integer used as a condition, so any nonzero value enables
            ' updating. When it is zero, blnUpdateMode stays False and the update button stays
            ' hidden, though its caption and tooltip are already set.
            If mAddin.objRegistrySettings.intAllowUpdateToExistingSharePointItem Then
360:
                cmdUpdate.Visible = cblnEval And mLicense.blnEval
370:
                blnUpdateMode = cblnEval And mLicense.blnEval
380:
            End If

390:
            ' Untag has no registry setting of its own. Any item with an ID offers it whenever the
            ' licence flag allows.
            strCaptionUntag = "Untag #" & strSharePointItemID
400:
            cmdUntag.Caption = strCaptionUntag
410:
            strToolTipTextUntag = "Untag references and links to published SharePoint items from the selected Outlook items"
420:
            cmdUntag.TooltipText = strToolTipTextUntag
430:
            cmdUntag.Visible = cblnEval And mLicense.blnEval
440:
            blnUntagMode = cblnEval And mLicense.blnEval

450:
            ' Withdraw is offered only when this setting is nonzero. Otherwise its caption and
            ' tooltip stay empty and blnDeleteMode stays False, so the ribbon copies below get
            ' blank text and are hidden.
            If mAddin.objRegistrySettings.intDeleteSharePointItemWhenOutlookItemIsDeleted Then
460:
                strCaptionDelete = "Withdraw #" & strSharePointItemID
470:
                cmdDelete.Caption = strCaptionDelete
480:
                strToolTipTextDelete = "Remove SharePoint Item #" & strSharePointItemID & " from '" & _
                    strSharePointListName & "' list, located under " & strSharePointSite
490:
                cmdDelete.TooltipText = strToolTipTextDelete
500:
                cmdDelete.Visible = cblnEval And mLicense.blnEval
510:
                blnDeleteMode = cblnEval And mLicense.blnEval
520:
            End If


530:
            ' Open, like untag, depends only on the item having an ID and on the licence flag.
            strCaptionOpen = "Open #" & strSharePointItemID
540:
            cmdOpenInSharePoint.Caption = strCaptionOpen
550:
            strToolTipTextOpen = "Open the corresponding SharePoint item #" & _
                strSharePointItemID & " in your web browser"
560:
            cmdOpenInSharePoint.TooltipText = strToolTipTextOpen
570:
            cmdOpenInSharePoint.Visible = cblnEval And mLicense.blnEval
580:
            blnOpenInSharePointMode = cblnEval And mLicense.blnEval

590:
            ' The ribbon buttons mirror the command bar ones. They take the same captions, their
            ' SuperTip takes the tooltip text, and their visibility comes from the mode flags
            ' computed above. Only the set for the current folder type is updated.
            Select Case oufCurrentSelectFolder.DefaultItemType
                Case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olPostItem
600:
                    cmdUpdateM.Caption = strCaption

610:
                    cmdUpdateM.SuperTip = strTooltipText
620:
                    cmdUpdateM.Visible = blnUpdateMode

630:
                    cmdUntagM.Caption = strCaptionUntag
640:
                    cmdUntagM.SuperTip = strToolTipTextUntag
650:
                    cmdUntagM.Visible = blnUntagMode

660:
                    ' When withdrawing is disabled, this assigns an empty caption along with
                    ' Visible = False.
                    cmdDeleteM.Caption = strCaptionDelete
670:
                    cmdDeleteM.SuperTip = strToolTipTextDelete
680:
                    cmdDeleteM.Visible = blnDeleteMode

690:
                    cmdOpenInSharePointM.Caption = strCaptionOpen
700:
                    cmdOpenInSharePointM.SuperTip = strToolTipTextOpen
710:
                    cmdOpenInSharePointM.Visible = blnOpenInSharePointMode

720:
                    ' Only the tab is invalidated here, unlike ShowMultipleItemsMode, which also
                    ' invalidates the group.
                    DPOSExplorerMail.Invalidate()

730:
                ' Calendar folders update all three ribbon sets (A, AT, CC) with identical values,
                ' so whichever calendar view is active shows the same actions.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
740:
                    cmdUpdateA.Caption = strCaption

750:
                    cmdUpdateA.SuperTip = strTooltipText
760:
                    cmdUpdateA.Visible = blnUpdateMode

770:
                    cmdUntagA.Caption = strCaptionUntag
780:
                    cmdUntagA.SuperTip = strToolTipTextUntag
790:
                    cmdUntagA.Visible = blnUntagMode

800:
                    cmdDeleteA.Caption = strCaptionDelete
810:
                    cmdDeleteA.SuperTip = strToolTipTextDelete
820:
                    cmdDeleteA.Visible = blnDeleteMode

830:
                    cmdOpenInSharePointA.Caption = strCaptionOpen
840:
                    cmdOpenInSharePointA.SuperTip = strToolTipTextOpen
850:
                    cmdOpenInSharePointA.Visible = blnOpenInSharePointMode
860:
                    DPOSExplorerCalendar.Invalidate()

870:
                    ' Same values copied to the AT calendar set.
                    cmdUpdateAT.Caption = strCaption
880:
                    cmdUpdateAT.SuperTip = strTooltipText
890:
                    cmdUpdateAT.Visible = blnUpdateMode

900:
                    cmdUntagAT.Caption = strCaptionUntag
910:
                    cmdUntagAT.SuperTip = strToolTipTextUntag
920:
                    cmdUntagAT.Visible = blnUntagMode

930:
                    cmdDeleteAT.Caption = strCaptionDelete
940:
                    cmdDeleteAT.SuperTip = strToolTipTextDelete
950:
                    cmdDeleteAT.Visible = blnDeleteMode

960:
                    cmdOpenInSharePointAT.Caption = strCaptionOpen
970:
                    cmdOpenInSharePointAT.SuperTip = strToolTipTextOpen
980:
                    cmdOpenInSharePointAT.Visible = blnOpenInSharePointMode
990:
                    DPOSExplorerCalendarTable.Invalidate()

1000:
                    ' Same values copied to the CC calendar set.
                    cmdUpdateCC.Caption = strCaption
1010:
                    cmdUpdateCC.SuperTip = strTooltipText
1020:
                    cmdUpdateCC.Visible = blnUpdateMode

1030:
                    cmdUntagCC.Caption = strCaptionUntag
1040:
                    cmdUntagCC.SuperTip = strToolTipTextUntag
1050:
                    cmdUntagCC.Visible = blnUntagMode

1060:
                    cmdDeleteCC.Caption = strCaptionDelete
1070:
                    cmdDeleteCC.SuperTip = strToolTipTextDelete
1080:
                    cmdDeleteCC.Visible = blnDeleteMode

1090:
                    cmdOpenInSharePointCC.Caption = strCaptionOpen
1100:
                    cmdOpenInSharePointCC.SuperTip = strToolTipTextOpen
1110:
                    cmdOpenInSharePointCC.Visible = blnOpenInSharePointMode
1120:
                    DPOSExplorerCalendarContext.Invalidate()
1130:
                ' Task folders receive the same captions, tips and flags on the T buttons.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
1140:
                    cmdUpdateT.Caption = strCaption
1150:
                    cmdUpdateT.SuperTip = strTooltipText
1160:
                    cmdUpdateT.Visible = blnUpdateMode

1170:
                    cmdUntagT.Caption = strCaptionUntag
1180:
                    cmdUntagT.SuperTip = strToolTipTextUntag
1190:
                    cmdUntagT.Visible = blnUntagMode

1200:
                    cmdDeleteT.Caption = strCaptionDelete
1210:
                    cmdDeleteT.SuperTip = strToolTipTextDelete
1220:
                    cmdDeleteT.Visible = blnDeleteMode

1230:
                    cmdOpenInSharePointT.Caption = strCaptionOpen
1240:
                    cmdOpenInSharePointT.SuperTip = strToolTipTextOpen
1250:
                    cmdOpenInSharePointT.Visible = blnOpenInSharePointMode
1260:
                    DPOSExplorerTask.Invalidate()
1270:
                ' Contact folders receive them on the K buttons.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
1280:
                    cmdUpdateK.Caption = strCaption
1290:
                    cmdUpdateK.SuperTip = strTooltipText
1300:
                    cmdUpdateK.Visible = blnUpdateMode

1310:
                    cmdUntagK.Caption = strCaptionUntag
1320:
                    cmdUntagK.SuperTip = strToolTipTextUntag
1330:
                    cmdUntagK.Visible = blnUntagMode

1340:
                    cmdDeleteK.Caption = strCaptionDelete
1350:
                    cmdDeleteK.SuperTip = strToolTipTextDelete
1360:
                    cmdDeleteK.Visible = blnDeleteMode

1370:
                    cmdOpenInSharePointK.Caption = strCaptionOpen
1380:
                    cmdOpenInSharePointK.SuperTip = strToolTipTextOpen
1390:
                    cmdOpenInSharePointK.Visible = blnOpenInSharePointMode
1400:
                    DPOSExplorerContact.Invalidate()
1410:
                ' Journal folders receive them on the J buttons.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
1420:
                    cmdUpdateJ.Caption = strCaption
1430:
                    cmdUpdateJ.SuperTip = strTooltipText
1440:
                    cmdUpdateJ.Visible = blnUpdateMode

1450:
                    cmdUntagJ.Caption = strCaptionUntag
1460:
                    cmdUntagJ.SuperTip = strToolTipTextUntag
1470:
                    cmdUntagJ.Visible = blnUntagMode

1480:
                    cmdDeleteJ.Caption = strCaptionDelete
1490:
                    cmdDeleteJ.SuperTip = strToolTipTextDelete
1500:
                    cmdDeleteJ.Visible = blnDeleteMode

1510:
                    cmdOpenInSharePointJ.Caption = strCaptionOpen
1520:
                    cmdOpenInSharePointJ.SuperTip = strToolTipTextOpen
1530:
                    cmdOpenInSharePointJ.Visible = blnOpenInSharePointMode
1540:
                    DPOSExplorerJournal.Invalidate()
1550:
            End Select
1560:
        Else
1570:
            ' The item has no SharePoint ID, and every mode flag still holds its initial False.
            ' Each assignment below therefore hides the corresponding ribbon button for the folder
            ' type, and the captions from an earlier selection are left untouched.
            Select Case oufCurrentSelectFolder.DefaultItemType
                Case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olPostItem
1580:
                    cmdUpdateM.Visible = blnUpdateMode
1590:
                    cmdUntagM.Visible = blnUntagMode
1600:
                    cmdDeleteM.Visible = blnDeleteMode
1610:
                    cmdOpenInSharePointM.Visible = blnOpenInSharePointMode
1620:
                    DPOSExplorerMail.Invalidate()
1630:
                ' All three calendar ribbon sets are hidden, matching the three sets filled in for
                ' a tagged item.
                Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
1640:
                    cmdUpdateA.Visible = blnUpdateMode
1650:
                    cmdUntagA.Visible = blnUntagMode
1660:
                    cmdDeleteA.Visible = blnDeleteMode
1670:
                    cmdOpenInSharePointA.Visible = blnOpenInSharePointMode
1680:
                    DPOSExplorerCalendar.Invalidate()

1690:
                    cmdUpdateAT.Visible = blnUpdateMode
1700:
                    cmdUntagAT.Visible = blnUntagMode
1710:
                    cmdDeleteAT.Visible = blnDeleteMode
1720:
                    cmdOpenInSharePointAT.Visible = blnOpenInSharePointMode
1730:
                    DPOSExplorerCalendarTable.Invalidate()

1740:
                    cmdUpdateCC.Visible = blnUpdateMode
1750:
                    cmdUntagCC.Visible = blnUntagMode
1760:
                    cmdDeleteCC.Visible = blnDeleteMode
1770:
                    cmdOpenInSharePointCC.Visible = blnOpenInSharePointMode
1780:
                    DPOSExplorerCalendarContext.Invalidate()
1790:
                Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
1800:
                    cmdUpdateT.Visible = blnUpdateMode
1810:
                    cmdUntagT.Visible = blnUntagMode
1820:
                    cmdDeleteT.Visible = blnDeleteMode
1830:
                    cmdOpenInSharePointT.Visible = blnOpenInSharePointMode
1840:
                    DPOSExplorerTask.Invalidate()
1850:
                Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
1860:
                    cmdUpdateK.Visible = blnUpdateMode
1870:
                    cmdUntagK.Visible = blnUntagMode
1880:
                    cmdDeleteK.Visible = blnDeleteMode
1890:
                    cmdOpenInSharePointK.Visible = blnOpenInSharePointMode
1900:
                    DPOSExplorerContact.Invalidate()
1910:
                Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
1920:
                    cmdUpdateJ.Visible = blnUpdateMode
1930:
                    cmdUntagJ.Visible = blnUntagMode
1940:
                    cmdDeleteJ.Visible = blnDeleteMode
1950:
                    cmdOpenInSharePointJ.Visible = blnOpenInSharePointMode
1960:
                    DPOSExplorerJournal.Invalidate()
1970:
            End Select
1980:
        End If

1990:
ShowFields_Exit:

        Exit Sub

' After reporting the error, control resumes at the exit label, so the method ends without
' retrying the failed statement.
ShowFields_Error:
2000:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Addin.ShowFields")
        Resume ShowFields_Exit

    End Sub

End Class
