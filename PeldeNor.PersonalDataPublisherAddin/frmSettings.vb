''' <summary>
''' Settings dialog for the add-in: on load it copies every value from the shared settings object
''' into the form's controls, and on Save it copies them back, persists them with WriteSettings and
''' closes. A five-way option group maps to a stored integer 0–4, and only the two "this folder"
''' choices (3 and 4) enable the per-item-type folder boxes and their browse buttons. Browse buttons
''' fill those boxes from a folder picker, and notify buttons append addresses picked from the
''' address list, separated by semicolons. Each handler with numbered lines routes errors to the
''' global handler with Erl and a location tag.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' Fills the controls from the settings object. EnableControls(False) runs before the option
    ''' chain so the folder fields start disabled when the stored value is outside 0–4, which checks
    ''' no option, or when the matching option is already checked and raises no CheckedChanged.
    ''' Options 3 and 4 call EnableControls(True) directly for the same reason. Ribbon placement 0
    ''' selects "first" and any other value selects "last". Each notify text box and button is
    ''' enabled straight from its checkbox, because setting Checked to its current value fires no
    ''' handler.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     With PersonalDataPublisherHelper.mAddin.objRegistrySettings

30:         chkHideProgressDialog.Checked = .intHideProgressBar
40:         chkOpenItemAfterSuccessfulPublish.Checked = .OpenPublishedItemInWebBrowser

50:         EnableControls(False)
60:         If .intMoveCopyProcessedItemsTo = 0 Then
70:             optMoveToNone.Checked = True
80:         ElseIf .intMoveCopyProcessedItemsTo = 1 Then
90:             optCopyToSubfolder.Checked = True
100:        ElseIf .intMoveCopyProcessedItemsTo = 2 Then
110:            optMoveToSubfolder.Checked = True
120:        ElseIf .intMoveCopyProcessedItemsTo = 3 Then
130:            optCopyToThisFolder.Checked = True
140:            EnableControls(True)
150:        ElseIf .intMoveCopyProcessedItemsTo = 4 Then
160:            optMoveToThisFolder.Checked = True
170:            EnableControls(True)
180:        End If

190:        txtOwnFolderMail.Text = .strMoveProcessedItemsToFolderMail
200:        txtOwnFolderAppointment.Text = .strMoveProcessedItemsToFolderAppointment
210:        txtOwnFolderTask.Text = .strMoveProcessedItemsToFolderTask
220:        txtOwnFolderJournal.Text = .strMoveProcessedItemsToFolderJournal
230:        txtOwnFolderContact.Text = .strMoveProcessedItemsToFolderContact

240:        chkAllowMultipleItems.Checked = .intDontAllowMultipleItems
250:        chkAutoUpdate.Checked = .intAutoUpdate
260:        chkPromptFolderPublish.Checked = .intPromptFolderPublish
270:        chkUploadAttachments.Checked = .intRetainAttachmentsInSharePoint
280:        chkUpdateExistingSharePointItem.Checked = .intAllowUpdateToExistingSharePointItem
290:        chkRemoveAttachmentsFromOutlookItem.Checked = .intRemoveAttachmentsFromOutlook
300:        ckhUploadEmails.Checked = .intUploadOutlookItemAsMSG
310:        chkRetainEmbeddedImages.Checked = .intRetainImagesInSharePoint
320:        chkEmbedCaseURL.Checked = .intEmbedSharePointURLToOutlook
330:        chkDeleteSharePointCase.Checked = .intDeleteSharePointItemWhenOutlookItemIsDeleted
340:        chkDeleteOutlookItem.Checked = .intDeleteOutlookItem
350:        chkMarkCompleteToPublishedOutlookItem.Checked = .intMarkComplete
360:        chkNotAllowRePublish.Checked = .intDontAllowRepublish
370:        chkEmbedPublishedIDToOutlookItemSubject.Checked = .intEmbedIDToSubject

380:        If .InspectorRibbonPlacement = 0 Then
390:            optInspectorRibbonFirst.Checked = True
400:        Else
410:            optInspectorRibbonLast.Checked = True
420:        End If
430:        If .ExplorerRibbonPlacement = 0 Then
440:            optExplorerRibbonFirst.Checked = True
450:        Else
460:            optExplorerRibbonLast.Checked = True
470:        End If
480:        chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
490:        chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector

500:        txtUserName.Text = .MyUserName
510:        txtUserEmail.Text = .MyUserEmail

520:        txtNotifyUsersOnNewMailPublished.Text = .strNotifyTheseUsersOnNewMailPublished
530:        chkNotifyUsersOnNewMailPublished.Checked = .intNotifyTheseUsersOnNewMailPublished
540:        txtNotifyUsersOnNewMailPublished.Enabled = chkNotifyUsersOnNewMailPublished.Checked
550:        cmdNotifyUsersOnNewMailPublished.Enabled = chkNotifyUsersOnNewMailPublished.Checked

560:        txtNotifyUsersOnNewAppointmentPublished.Text = .strNotifyTheseUsersOnNewAppointmentPublished
570:        chkNotifyUsersOnNewAppointmentPublished.Checked = .intNotifyTheseUsersOnNewAppointmentPublished
580:        txtNotifyUsersOnNewAppointmentPublished.Enabled = chkNotifyUsersOnNewAppointmentPublished.Checked
590:        cmdNotifyUsersOnNewAppointmentPublished.Enabled = chkNotifyUsersOnNewAppointmentPublished.Checked

600:        txtNotifyUsersOnNewTaskPublished.Text = .strNotifyTheseUsersOnNewTaskPublished
610:        chkNotifyUsersOnNewTaskPublished.Checked = .intNotifyTheseUsersOnNewTaskPublished
620:        txtNotifyUsersOnNewTaskPublished.Enabled = chkNotifyUsersOnNewTaskPublished.Checked
630:        cmdNotifyUsersOnNewTaskPublished.Enabled = chkNotifyUsersOnNewTaskPublished.Checked

640:        txtNotifyUsersOnNewJournalPublished.Text = .strNotifyTheseUsersOnNewJournalPublished
650:        chkNotifyUsersOnNewJournalPublished.Checked = .intNotifyTheseUsersOnNewJournalPublished
660:        cmdNotifyUsersOnNewJournalPublished.Enabled = chkNotifyUsersOnNewJournalPublished.Checked
670:        txtNotifyUsersOnNewJournalPublished.Enabled = chkNotifyUsersOnNewJournalPublished.Checked

680:        chkNotifyUsersOnNewContactPublished.Checked = .intNotifyTheseUsersOnNewContactPublished
690:        txtNotifyUsersOnNewContactPublished.Text = .strNotifyTheseUsersOnNewContactPublished
700:        txtNotifyUsersOnNewContactPublished.Enabled = chkNotifyUsersOnNewContactPublished.Checked
710:        cmdNotifyUsersOnNewContactPublished.Enabled = chkNotifyUsersOnNewContactPublished.Checked

720:        chkDisplayEmailBeforeSending.Checked = .intDisplayEmailBeforeSending

730:    End With

        ' Keeps the success path from falling into the error label below.
        Exit Sub

L0:
740:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.Form.Load")
    End Sub

    ''' <summary>
    ''' Writes the controls back in the same order Load reads them. The option chain maps None,
    ''' CopyToSubfolder, MoveToSubfolder, CopyToThisFolder and MoveToThisFolder to 0, 1, 2, 3 and 4.
    ''' If none is checked, the stored value is left as it was. Ribbon placement saves 0 for "first"
    ''' and 1 otherwise, so a stored 5 loaded as "last" comes back as 1. Folder and notify text is
    ''' saved even when its box is disabled.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0


20:     With PersonalDataPublisherHelper.mAddin.objRegistrySettings
30:         .intHideProgressBar = chkHideProgressDialog.Checked
40:         .OpenPublishedItemInWebBrowser = chkOpenItemAfterSuccessfulPublish.Checked


50:         If optMoveToNone.Checked Then
60:             .intMoveCopyProcessedItemsTo = 0
70:         ElseIf optCopyToSubfolder.Checked Then
80:             .intMoveCopyProcessedItemsTo = 1
90:         ElseIf optMoveToSubfolder.Checked Then
100:            .intMoveCopyProcessedItemsTo = 2
110:        ElseIf optCopyToThisFolder.Checked Then
120:            .intMoveCopyProcessedItemsTo = 3
130:        ElseIf optMoveToThisFolder.Checked Then
140:            .intMoveCopyProcessedItemsTo = 4
150:        End If
160:        .strMoveProcessedItemsToFolderMail = txtOwnFolderMail.Text
170:        .strMoveProcessedItemsToFolderAppointment = txtOwnFolderAppointment.Text
180:        .strMoveProcessedItemsToFolderTask = txtOwnFolderTask.Text
190:        .strMoveProcessedItemsToFolderJournal = txtOwnFolderJournal.Text
200:        .strMoveProcessedItemsToFolderContact = txtOwnFolderContact.Text


210:        .intDontAllowMultipleItems = chkAllowMultipleItems.Checked
220:        .intAutoUpdate = chkAutoUpdate.Checked
230:        .intPromptFolderPublish = chkPromptFolderPublish.Checked
240:        .intRetainAttachmentsInSharePoint = chkUploadAttachments.Checked
250:        .intAllowUpdateToExistingSharePointItem = chkUpdateExistingSharePointItem.Checked
260:        .intRemoveAttachmentsFromOutlook = chkRemoveAttachmentsFromOutlookItem.Checked
270:        .intUploadOutlookItemAsMSG = ckhUploadEmails.Checked
280:        .intRetainImagesInSharePoint = chkRetainEmbeddedImages.Checked
290:        .intEmbedSharePointURLToOutlook = chkEmbedCaseURL.Checked
300:        .intDeleteSharePointItemWhenOutlookItemIsDeleted = chkDeleteSharePointCase.Checked
310:        .intDeleteOutlookItem = chkDeleteOutlookItem.Checked
320:        .intMarkComplete = chkMarkCompleteToPublishedOutlookItem.Checked
330:        .intDontAllowRepublish = chkNotAllowRePublish.Checked
340:        .intEmbedIDToSubject = chkEmbedPublishedIDToOutlookItemSubject.Checked

350:        If optInspectorRibbonFirst.Checked Then
360:            .InspectorRibbonPlacement = 0
370:        Else
380:            .InspectorRibbonPlacement = 1
390:        End If

400:        If optExplorerRibbonFirst.Checked Then
410:            .ExplorerRibbonPlacement = 0
420:        Else
430:            .ExplorerRibbonPlacement = 1
440:        End If

450:        .intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
460:        .intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked
470:        .MyUserName = txtUserName.Text
480:        .MyUserEmail = txtUserEmail.Text

490:        .intNotifyTheseUsersOnNewMailPublished = chkNotifyUsersOnNewMailPublished.Checked
500:        .strNotifyTheseUsersOnNewMailPublished = txtNotifyUsersOnNewMailPublished.Text

510:        .intNotifyTheseUsersOnNewAppointmentPublished = chkNotifyUsersOnNewAppointmentPublished.Checked
520:        .strNotifyTheseUsersOnNewAppointmentPublished = txtNotifyUsersOnNewAppointmentPublished.Text

530:        .intNotifyTheseUsersOnNewTaskPublished = chkNotifyUsersOnNewTaskPublished.Checked
540:        .strNotifyTheseUsersOnNewTaskPublished = txtNotifyUsersOnNewTaskPublished.Text

550:        .intNotifyTheseUsersOnNewJournalPublished = chkNotifyUsersOnNewJournalPublished.Checked
560:        .strNotifyTheseUsersOnNewJournalPublished = txtNotifyUsersOnNewJournalPublished.Text

570:        .intNotifyTheseUsersOnNewContactPublished = chkNotifyUsersOnNewContactPublished.Checked
580:        .strNotifyTheseUsersOnNewContactPublished = txtNotifyUsersOnNewContactPublished.Text

590:        .intDisplayEmailBeforeSending = chkDisplayEmailBeforeSending.Checked


600:    End With
        ' Runs after the With block so every property is set before persisting. If it raises, the
        ' error jumps to L0, Me.Close is skipped and the dialog stays open. This unnumbered line
        ' reports under the preceding label, 600.
        PersonalDataPublisherHelper.mAddin.objRegistrySettings.WriteSettings()

610:    Me.Close()

620:    Exit Sub

' After a failure, properties already assigned above remain changed on the shared settings object
' even though WriteSettings may not have run.
L0:
630:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdSave.Click")
    End Sub

    ''' <summary>
    ''' Handles only the mail browse button and passes type code 0 to the picker. The other browse
    ''' handlers pass 1, 3, 4 and 2 for appointment, task, journal and contact. Resume Next around
    ''' the picker call means a cancelled or failed pick leaves the variable Nothing and is cleared,
    ''' not reported. A chosen folder's FolderPath replaces the box text.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseMail.Click
10:     On Error GoTo L0
20:     Dim objSelOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
30:     On Error Resume Next
40:     objSelOutlookFolder = PersonalDataPublisherHelper.mRedemption.PickOutlookFolder(Me, 0)
50:     Err.Clear()

60:     On Error GoTo L0

70:     If objSelOutlookFolder IsNot Nothing Then
80:         txtOwnFolderMail.Text = objSelOutlookFolder.FolderPath
90:     End If

100:    objSelOutlookFolder = Nothing


110:    Exit Sub
' Reached only for errors outside the Resume Next section, such as reading FolderPath.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Settings.cmdBrowse_Click")
    End Sub

    ''' <summary>
    ''' Choosing no move or copy disables the own-folder fields.
    ''' </summary>
    Private Sub optMoveMailsToNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveToNone.CheckedChanged
        EnableControls(False)
    End Sub

    ''' <summary>
    ''' Fires on both checking and unchecking this option and calls EnableControls(True) either way
    ''' without reading Checked.
    ''' </summary>
    Private Sub optMoveMailsToThisFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveToThisFolder.CheckedChanged
        EnableControls(True)
    End Sub

    ''' <summary>
    ''' Toggles the five folder text boxes and five browse buttons as one unit. It changes only
    ''' Enabled, not Text, so typed paths survive disabling and are still saved by cmdSave_Click.
    ''' </summary>
    Private Sub EnableControls(ByVal blnENabled As Boolean)

        ' Text boxes first, then the matching browse buttons. Each item type (mail, appointment,
        ' task, journal, contact) has one of each.
        txtOwnFolderMail.Enabled = blnENabled
        txtOwnFolderAppointment.Enabled = blnENabled
        txtOwnFolderTask.Enabled = blnENabled
        txtOwnFolderJournal.Enabled = blnENabled
        txtOwnFolderContact.Enabled = blnENabled

        ' Without these, a disabled path box could still be filled through its browse button.
        cmdBrowseMail.Enabled = blnENabled
        cmdBrowseAppointment.Enabled = blnENabled
        cmdBrowseTask.Enabled = blnENabled
        cmdBrowseJournal.Enabled = blnENabled
        cmdBrowseContact.Enabled = blnENabled
    End Sub

    ''' <summary>
    ''' Moving to a subfolder uses no chosen folder, so the fields are disabled.
    ''' </summary>
    Private Sub optMoveMailsToSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveToSubfolder.CheckedChanged
        EnableControls(False)
    End Sub

    ''' <summary>
    ''' Same pattern as the mail browse handler, with type code 1 for the appointment box.
    ''' </summary>
    Private Sub cmdBrowseAppointment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseAppointment.Click
10:     On Error GoTo L0
20:     Dim objSelOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        ' Makes the Nothing test below see "no folder" when the picker call fails under Resume
        ' Next.
        objSelOutlookFolder = Nothing
30:     On Error Resume Next
40:     objSelOutlookFolder = PersonalDataPublisherHelper.mRedemption.PickOutlookFolder(Me, 1)

50:     Err.Clear()

60:     On Error GoTo L0

70:     If objSelOutlookFolder IsNot Nothing Then
80:         txtOwnFolderAppointment.Text = objSelOutlookFolder.FolderPath
90:     End If
100:    objSelOutlookFolder = Nothing

110:    Exit Sub
' Logs failures outside the picker call, such as reading FolderPath.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Settings.cmdBrowseAppointment_Click")
    End Sub

    ''' <summary>
    ''' Task browse handler, passing type code 3 and writing the result to the task folder box.
    ''' </summary>
    Private Sub cmdBrowseTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTask.Click
10:     On Error GoTo L0
20:     Dim objSelOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        ' Guarantees Nothing if the picker raises before assigning.
        objSelOutlookFolder = Nothing
30:     On Error Resume Next
40:     objSelOutlookFolder = PersonalDataPublisherHelper.mRedemption.PickOutlookFolder(Me, 3)

50:     Err.Clear()

60:     On Error GoTo L0

70:     If objSelOutlookFolder IsNot Nothing Then
80:         txtOwnFolderTask.Text = objSelOutlookFolder.FolderPath
90:     End If
100:    objSelOutlookFolder = Nothing

110:    Exit Sub
' Same reporting as the other browse handlers, with this handler's tag.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Settings.cmdBrowseTask_Click")
    End Sub

    ''' <summary>
    ''' Journal browse handler, passing type code 4.
    ''' </summary>
    Private Sub cmdBrowseJournal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseJournal.Click
10:     On Error GoTo L0
20:     Dim objSelOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        ' Keeps a failed pick from leaving a stale folder reference.
        objSelOutlookFolder = Nothing
30:     On Error Resume Next
40:     objSelOutlookFolder = PersonalDataPublisherHelper.mRedemption.PickOutlookFolder(Me, 4)

50:     Err.Clear()

60:     On Error GoTo L0

70:     If objSelOutlookFolder IsNot Nothing Then
80:         txtOwnFolderJournal.Text = objSelOutlookFolder.FolderPath
90:     End If
100:    objSelOutlookFolder = Nothing

110:    Exit Sub
' Reports errors raised after the picker section.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Settings.cmdBrowseJournal_Click")
    End Sub

    ''' <summary>
    ''' Contact browse handler, passing type code 2, not 4.
    ''' </summary>
    Private Sub cmdBrowseContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseContact.Click
10:     On Error GoTo L0
20:     Dim objSelOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        ' Cleared before the Resume Next call so a failure reads as "nothing chosen".
        objSelOutlookFolder = Nothing
30:     On Error Resume Next
40:     objSelOutlookFolder = PersonalDataPublisherHelper.mRedemption.PickOutlookFolder(Me, 2)

50:     Err.Clear()

60:     On Error GoTo L0

70:     If objSelOutlookFolder IsNot Nothing Then
80:         txtOwnFolderContact.Text = objSelOutlookFolder.FolderPath
90:     End If
100:    objSelOutlookFolder = Nothing

110:    Exit Sub
' Reports errors from outside the guarded picker call.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Settings.cmdBrowseContact_Click")
    End Sub

    ''' <summary>
    ''' Copying to a subfolder needs no chosen folder, so the fields are disabled.
    ''' </summary>
    Private Sub optCopyToSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCopyToSubfolder.CheckedChanged
        ' Runs on uncheck too, disabling the fields either way.
        EnableControls(False)
    End Sub

    ''' <summary>
    ''' Copying to a chosen folder is one of the two choices that use the path boxes.
    ''' </summary>
    Private Sub optCopyToThisFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCopyToThisFolder.CheckedChanged
        ' Called on both check and uncheck without reading Checked.
        EnableControls(True)
    End Sub

    ''' <summary>
    ''' Keeps the mail recipient box and its picker button in step with the checkbox. Existing text
    ''' is kept while disabled and is still saved.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewMailPublished_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyUsersOnNewMailPublished.CheckedChanged
        ' Driven by the checkbox's Checked value here, unlike the option handlers above.
        txtNotifyUsersOnNewMailPublished.Enabled = chkNotifyUsersOnNewMailPublished.Checked
        cmdNotifyUsersOnNewMailPublished.Enabled = chkNotifyUsersOnNewMailPublished.Checked

    End Sub

    ''' <summary>
    ''' Same enable rule for the appointment recipients.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewAppointmentPublished_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyUsersOnNewAppointmentPublished.CheckedChanged
        txtNotifyUsersOnNewAppointmentPublished.Enabled = chkNotifyUsersOnNewAppointmentPublished.Checked
        cmdNotifyUsersOnNewAppointmentPublished.Enabled = chkNotifyUsersOnNewAppointmentPublished.Checked
    End Sub

    ''' <summary>
    ''' Same enable rule for the task recipients.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewTaskPublished_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyUsersOnNewTaskPublished.CheckedChanged
        txtNotifyUsersOnNewTaskPublished.Enabled = chkNotifyUsersOnNewTaskPublished.Checked
        cmdNotifyUsersOnNewTaskPublished.Enabled = chkNotifyUsersOnNewTaskPublished.Checked
    End Sub

    ''' <summary>
    ''' Same enable rule for the journal recipients.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewJournalPublished_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyUsersOnNewJournalPublished.CheckedChanged
        txtNotifyUsersOnNewJournalPublished.Enabled = chkNotifyUsersOnNewJournalPublished.Checked
        cmdNotifyUsersOnNewJournalPublished.Enabled = chkNotifyUsersOnNewJournalPublished.Checked
    End Sub

    ''' <summary>
    ''' Same enable rule for the contact recipients.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewContactPublished_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyUsersOnNewContactPublished.CheckedChanged
        txtNotifyUsersOnNewContactPublished.Enabled = chkNotifyUsersOnNewContactPublished.Checked
        cmdNotifyUsersOnNewContactPublished.Enabled = chkNotifyUsersOnNewContactPublished.Checked
    End Sub

    ''' <summary>
    ''' Appends addresses picked from the address list to the mail recipient box. An empty result,
    ''' as from a cancelled pick, leaves the box untouched. Otherwise the result is joined with ";".
    ''' For example, box "A;B" plus picked "C" gives "A;B;C". An empty box just takes the result.
    ''' Duplicates are not filtered, so picking "A" again gives "A;B;A".
    ''' </summary>
    Private Sub cmdNotifyUsersOnNewMailPublished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyUsersOnNewMailPublished.Click
10:     On Error GoTo L0
20:     Dim strList As String
        ' Starts empty so the <> "" test has a defined value.
        strList = ""
30:     strList = PersonalDataPublisherHelper.mRedemption.GetUserEmailsFromGAL(False)
40:     If strList <> "" Then
50:         If txtNotifyUsersOnNewMailPublished.Text = "" Then
60:             txtNotifyUsersOnNewMailPublished.Text = strList
70:         Else
80:             txtNotifyUsersOnNewMailPublished.Text = txtNotifyUsersOnNewMailPublished.Text & ";" & strList
90:         End If
100:    End If

110:    Exit Sub
' Passes its own location tag and Erl to the global error handler.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "NewIssueForm.cmdNotifyUsersOnNewMailPublished_Click")

    End Sub

    ''' <summary>
    ''' Appointment version of the append logic, joining with ";" and skipping empty results.
    ''' </summary>
    Private Sub cmdNotifyUsersOnNewAppointmentPublished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyUsersOnNewAppointmentPublished.Click
10:     On Error GoTo L0
20:     Dim strList As String
        ' Initialized before the picker call, as in the mail handler.
        strList = ""
30:     strList = PersonalDataPublisherHelper.mRedemption.GetUserEmailsFromGAL(False)
40:     If strList <> "" Then
50:         If txtNotifyUsersOnNewAppointmentPublished.Text = "" Then
60:             txtNotifyUsersOnNewAppointmentPublished.Text = strList
70:         Else
80:             txtNotifyUsersOnNewAppointmentPublished.Text = txtNotifyUsersOnNewAppointmentPublished.Text & ";" & strList
90:         End If
100:    End If

110:    Exit Sub
' Reports errors with the appointment handler's tag.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "NewIssueForm.cmdNotifyUsersOnNewAppointmentPublished_Click")

    End Sub

    ''' <summary>
    ''' Task version of the append logic.
    ''' </summary>
    Private Sub cmdNotifyUsersOnNewTaskPublished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyUsersOnNewTaskPublished.Click
10:     On Error GoTo L0
20:     Dim strList As String
        ' Empty default for the result string.
        strList = ""
30:     strList = PersonalDataPublisherHelper.mRedemption.GetUserEmailsFromGAL(False)
40:     If strList <> "" Then
50:         If txtNotifyUsersOnNewTaskPublished.Text = "" Then
60:             txtNotifyUsersOnNewTaskPublished.Text = strList
70:         Else
80:             txtNotifyUsersOnNewTaskPublished.Text = txtNotifyUsersOnNewTaskPublished.Text & ";" & strList
90:         End If
100:    End If

110:    Exit Sub
' Reports errors with the task handler's tag.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "NewIssueForm.cmdNotifyUsersOnNewTaskPublished_Click")

    End Sub

    ''' <summary>
    ''' Journal version of the append logic.
    ''' </summary>
    Private Sub cmdNotifyUsersOnNewJournalPublished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyUsersOnNewJournalPublished.Click
10:     On Error GoTo L0
20:     Dim strList As String

        ' Empty default for the result string.
        strList = ""
30:     strList = PersonalDataPublisherHelper.mRedemption.GetUserEmailsFromGAL(False)
40:     If strList <> "" Then
50:         If txtNotifyUsersOnNewJournalPublished.Text = "" Then
60:             txtNotifyUsersOnNewJournalPublished.Text = strList
70:         Else
80:             txtNotifyUsersOnNewJournalPublished.Text = txtNotifyUsersOnNewJournalPublished.Text & ";" & strList
90:         End If
100:    End If


110:    Exit Sub
' Reports errors with the journal handler's tag.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "NewIssueForm.cmdNotifyUsersOnNewJournalPublished_Click")

    End Sub

    ''' <summary>
    ''' Contact version of the append logic, the last of the five notify buttons.
    ''' </summary>
    Private Sub cmdNotifyUsersOnNewContactPublished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotifyUsersOnNewContactPublished.Click
10:     On Error GoTo L0
20:     Dim strList As String

        ' Empty default for the result string.
        strList = ""
30:     strList = PersonalDataPublisherHelper.mRedemption.GetUserEmailsFromGAL(False)
40:     If strList <> "" Then
50:         If txtNotifyUsersOnNewContactPublished.Text = "" Then
60:             txtNotifyUsersOnNewContactPublished.Text = strList
70:         Else
80:             txtNotifyUsersOnNewContactPublished.Text = txtNotifyUsersOnNewContactPublished.Text & ";" & strList
90:         End If
100:    End If

110:    Exit Sub
' Reports errors with the contact handler's tag.
L0:
120:    PersonalDataPublisherHelper.modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "NewIssueForm.cmdNotifyUsersOnNewContactPublished_Click")

    End Sub

End Class
