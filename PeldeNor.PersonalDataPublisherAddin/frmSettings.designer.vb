<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.tabMy = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.chkPromptFolderPublish = New System.Windows.Forms.CheckBox
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox
        Me.chkRetainEmbeddedImages = New System.Windows.Forms.CheckBox
        Me.chkUploadAttachments = New System.Windows.Forms.CheckBox
        Me.ckhUploadEmails = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkRemoveAttachmentsFromOutlookItem = New System.Windows.Forms.CheckBox
        Me.txtUserEmail = New System.Windows.Forms.TextBox
        Me.chkHideProgressDialog = New System.Windows.Forms.CheckBox
        Me.chkOpenItemAfterSuccessfulPublish = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkAllowMultipleItems = New System.Windows.Forms.CheckBox
        Me.lblMultipleItemsWarning = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblIam = New System.Windows.Forms.Label
        Me.tpAutomations = New System.Windows.Forms.TabPage
        Me.chkEmbedPublishedIDToOutlookItemSubject = New System.Windows.Forms.CheckBox
        Me.chkDeleteOutlookItem = New System.Windows.Forms.CheckBox
        Me.chkNotAllowRePublish = New System.Windows.Forms.CheckBox
        Me.chkDeleteSharePointCase = New System.Windows.Forms.CheckBox
        Me.chkMarkCompleteToPublishedOutlookItem = New System.Windows.Forms.CheckBox
        Me.chkEmbedCaseURL = New System.Windows.Forms.CheckBox
        Me.chkUpdateExistingSharePointItem = New System.Windows.Forms.CheckBox
        Me.tpUI = New System.Windows.Forms.TabPage
        Me.gbUIPlacementDesc = New System.Windows.Forms.GroupBox
        Me.chkDedicatedRibbonTabInspector = New System.Windows.Forms.CheckBox
        Me.lblExplorerWindow = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.optExplorerRibbonLast = New System.Windows.Forms.RadioButton
        Me.optExplorerRibbonFirst = New System.Windows.Forms.RadioButton
        Me.lblnspectorWindow = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.optInspectorRibbonLast = New System.Windows.Forms.RadioButton
        Me.optInspectorRibbonFirst = New System.Windows.Forms.RadioButton
        Me.lblRibbonRestartRequired = New System.Windows.Forms.Label
        Me.chkDedicatedRibbonTabExplorer = New System.Windows.Forms.CheckBox
        Me.tpOthers = New System.Windows.Forms.TabPage
        Me.optCopyToThisFolder = New System.Windows.Forms.RadioButton
        Me.optCopyToSubfolder = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdBrowseContact = New System.Windows.Forms.Button
        Me.txtOwnFolderContact = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdBrowseJournal = New System.Windows.Forms.Button
        Me.txtOwnFolderJournal = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdBrowseTask = New System.Windows.Forms.Button
        Me.txtOwnFolderTask = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblProcessedEmailsDesc = New System.Windows.Forms.Label
        Me.cmdBrowseAppointment = New System.Windows.Forms.Button
        Me.txtOwnFolderAppointment = New System.Windows.Forms.TextBox
        Me.optMoveToNone = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.optMoveToSubfolder = New System.Windows.Forms.RadioButton
        Me.cmdBrowseMail = New System.Windows.Forms.Button
        Me.optMoveToThisFolder = New System.Windows.Forms.RadioButton
        Me.txtOwnFolderMail = New System.Windows.Forms.TextBox
        Me.tpNotifications = New System.Windows.Forms.TabPage
        Me.chkDisplayEmailBeforeSending = New System.Windows.Forms.CheckBox
        Me.cmdNotifyUsersOnNewContactPublished = New System.Windows.Forms.Button
        Me.txtNotifyUsersOnNewContactPublished = New System.Windows.Forms.TextBox
        Me.chkNotifyUsersOnNewContactPublished = New System.Windows.Forms.CheckBox
        Me.cmdNotifyUsersOnNewJournalPublished = New System.Windows.Forms.Button
        Me.txtNotifyUsersOnNewJournalPublished = New System.Windows.Forms.TextBox
        Me.chkNotifyUsersOnNewJournalPublished = New System.Windows.Forms.CheckBox
        Me.cmdNotifyUsersOnNewTaskPublished = New System.Windows.Forms.Button
        Me.txtNotifyUsersOnNewTaskPublished = New System.Windows.Forms.TextBox
        Me.chkNotifyUsersOnNewTaskPublished = New System.Windows.Forms.CheckBox
        Me.cmdNotifyUsersOnNewAppointmentPublished = New System.Windows.Forms.Button
        Me.txtNotifyUsersOnNewAppointmentPublished = New System.Windows.Forms.TextBox
        Me.chkNotifyUsersOnNewAppointmentPublished = New System.Windows.Forms.CheckBox
        Me.cmdNotifyUsersOnNewMailPublished = New System.Windows.Forms.Button
        Me.txtNotifyUsersOnNewMailPublished = New System.Windows.Forms.TextBox
        Me.chkNotifyUsersOnNewMailPublished = New System.Windows.Forms.CheckBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabMy.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpAutomations.SuspendLayout()
        Me.tpUI.SuspendLayout()
        Me.gbUIPlacementDesc.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tpOthers.SuspendLayout()
        Me.tpNotifications.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMy
        '
        Me.tabMy.Controls.Add(Me.tpGeneral)
        Me.tabMy.Controls.Add(Me.tpAutomations)
        Me.tabMy.Controls.Add(Me.tpUI)
        Me.tabMy.Controls.Add(Me.tpOthers)
        Me.tabMy.Controls.Add(Me.tpNotifications)
        Me.tabMy.Location = New System.Drawing.Point(12, 12)
        Me.tabMy.Name = "tabMy"
        Me.tabMy.SelectedIndex = 0
        Me.tabMy.Size = New System.Drawing.Size(666, 441)
        Me.tabMy.TabIndex = 22
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkPromptFolderPublish)
        Me.tpGeneral.Controls.Add(Me.chkAutoUpdate)
        Me.tpGeneral.Controls.Add(Me.chkRetainEmbeddedImages)
        Me.tpGeneral.Controls.Add(Me.chkUploadAttachments)
        Me.tpGeneral.Controls.Add(Me.ckhUploadEmails)
        Me.tpGeneral.Controls.Add(Me.Label8)
        Me.tpGeneral.Controls.Add(Me.chkRemoveAttachmentsFromOutlookItem)
        Me.tpGeneral.Controls.Add(Me.txtUserEmail)
        Me.tpGeneral.Controls.Add(Me.chkHideProgressDialog)
        Me.tpGeneral.Controls.Add(Me.chkOpenItemAfterSuccessfulPublish)
        Me.tpGeneral.Controls.Add(Me.Label1)
        Me.tpGeneral.Controls.Add(Me.chkAllowMultipleItems)
        Me.tpGeneral.Controls.Add(Me.lblMultipleItemsWarning)
        Me.tpGeneral.Controls.Add(Me.txtUserName)
        Me.tpGeneral.Controls.Add(Me.lblIam)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(658, 415)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'chkPromptFolderPublish
        '
        Me.chkPromptFolderPublish.Location = New System.Drawing.Point(17, 129)
        Me.chkPromptFolderPublish.Name = "chkPromptFolderPublish"
        Me.chkPromptFolderPublish.Size = New System.Drawing.Size(574, 18)
        Me.chkPromptFolderPublish.TabIndex = 40
        Me.chkPromptFolderPublish.Text = "When publishing the whole contents of a folder, prompt me for confirmation to go " & _
            "ahead"
        Me.chkPromptFolderPublish.UseVisualStyleBackColor = True
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Location = New System.Drawing.Point(16, 105)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(614, 18)
        Me.chkAutoUpdate.TabIndex = 39
        Me.chkAutoUpdate.Text = "Auto-check of new version from www.peldenor.com and offer to install if a new" & _
            " version is available"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'chkRetainEmbeddedImages
        '
        Me.chkRetainEmbeddedImages.AutoSize = True
        Me.chkRetainEmbeddedImages.Location = New System.Drawing.Point(16, 258)
        Me.chkRetainEmbeddedImages.Name = "chkRetainEmbeddedImages"
        Me.chkRetainEmbeddedImages.Size = New System.Drawing.Size(234, 17)
        Me.chkRetainEmbeddedImages.TabIndex = 38
        Me.chkRetainEmbeddedImages.Text = "Retain embedded images in SharePoint item"
        Me.chkRetainEmbeddedImages.UseVisualStyleBackColor = True
        '
        'chkUploadAttachments
        '
        Me.chkUploadAttachments.AutoSize = True
        Me.chkUploadAttachments.Location = New System.Drawing.Point(17, 189)
        Me.chkUploadAttachments.Name = "chkUploadAttachments"
        Me.chkUploadAttachments.Size = New System.Drawing.Size(207, 17)
        Me.chkUploadAttachments.TabIndex = 35
        Me.chkUploadAttachments.Text = "Retain attachments in SharePoint Item"
        Me.chkUploadAttachments.UseVisualStyleBackColor = True
        '
        'ckhUploadEmails
        '
        Me.ckhUploadEmails.AutoSize = True
        Me.ckhUploadEmails.Location = New System.Drawing.Point(16, 235)
        Me.ckhUploadEmails.Name = "ckhUploadEmails"
        Me.ckhUploadEmails.Size = New System.Drawing.Size(235, 17)
        Me.ckhUploadEmails.TabIndex = 37
        Me.ckhUploadEmails.Text = "Upload Outlook item as MSG file attachment"
        Me.ckhUploadEmails.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(1, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Attachments"
        '
        'chkRemoveAttachmentsFromOutlookItem
        '
        Me.chkRemoveAttachmentsFromOutlookItem.AutoSize = True
        Me.chkRemoveAttachmentsFromOutlookItem.Location = New System.Drawing.Point(40, 212)
        Me.chkRemoveAttachmentsFromOutlookItem.Name = "chkRemoveAttachmentsFromOutlookItem"
        Me.chkRemoveAttachmentsFromOutlookItem.Size = New System.Drawing.Size(264, 17)
        Me.chkRemoveAttachmentsFromOutlookItem.TabIndex = 36
        Me.chkRemoveAttachmentsFromOutlookItem.Text = "Remove attachments from processed Outlook item"
        Me.chkRemoveAttachmentsFromOutlookItem.UseVisualStyleBackColor = True
        '
        'txtUserEmail
        '
        Me.txtUserEmail.Location = New System.Drawing.Point(145, 324)
        Me.txtUserEmail.Name = "txtUserEmail"
        Me.txtUserEmail.Size = New System.Drawing.Size(325, 20)
        Me.txtUserEmail.TabIndex = 33
        '
        'chkHideProgressDialog
        '
        Me.chkHideProgressDialog.Location = New System.Drawing.Point(16, 16)
        Me.chkHideProgressDialog.Name = "chkHideProgressDialog"
        Me.chkHideProgressDialog.Size = New System.Drawing.Size(614, 18)
        Me.chkHideProgressDialog.TabIndex = 2
        Me.chkHideProgressDialog.Text = "Hide progress dialog shown in SharePoint Upload"
        Me.chkHideProgressDialog.UseVisualStyleBackColor = True
        '
        'chkOpenItemAfterSuccessfulPublish
        '
        Me.chkOpenItemAfterSuccessfulPublish.Location = New System.Drawing.Point(16, 34)
        Me.chkOpenItemAfterSuccessfulPublish.Name = "chkOpenItemAfterSuccessfulPublish"
        Me.chkOpenItemAfterSuccessfulPublish.Size = New System.Drawing.Size(574, 18)
        Me.chkOpenItemAfterSuccessfulPublish.TabIndex = 3
        Me.chkOpenItemAfterSuccessfulPublish.Text = "Open the newly published SharePoint item in a web browser"
        Me.chkOpenItemAfterSuccessfulPublish.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 323)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 21)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "My Email Address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAllowMultipleItems
        '
        Me.chkAllowMultipleItems.Location = New System.Drawing.Point(16, 58)
        Me.chkAllowMultipleItems.Name = "chkAllowMultipleItems"
        Me.chkAllowMultipleItems.Size = New System.Drawing.Size(574, 18)
        Me.chkAllowMultipleItems.TabIndex = 5
        Me.chkAllowMultipleItems.Text = "Don't allow multiple Outlook items for publishing"
        Me.chkAllowMultipleItems.UseVisualStyleBackColor = True
        '
        'lblMultipleItemsWarning
        '
        Me.lblMultipleItemsWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMultipleItemsWarning.Location = New System.Drawing.Point(37, 79)
        Me.lblMultipleItemsWarning.Name = "lblMultipleItemsWarning"
        Me.lblMultipleItemsWarning.Size = New System.Drawing.Size(552, 11)
        Me.lblMultipleItemsWarning.TabIndex = 6
        Me.lblMultipleItemsWarning.Text = "If unchecked, only the first item of the multiple selected Outlook item would be" & _
            " published to SharePoint"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(145, 298)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(325, 20)
        Me.txtUserName.TabIndex = 31
        '
        'lblIam
        '
        Me.lblIam.Location = New System.Drawing.Point(16, 297)
        Me.lblIam.Name = "lblIam"
        Me.lblIam.Size = New System.Drawing.Size(123, 21)
        Me.lblIam.TabIndex = 30
        Me.lblIam.Text = "My Name"
        Me.lblIam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpAutomations
        '
        Me.tpAutomations.Controls.Add(Me.chkEmbedPublishedIDToOutlookItemSubject)
        Me.tpAutomations.Controls.Add(Me.chkDeleteOutlookItem)
        Me.tpAutomations.Controls.Add(Me.chkNotAllowRePublish)
        Me.tpAutomations.Controls.Add(Me.chkDeleteSharePointCase)
        Me.tpAutomations.Controls.Add(Me.chkMarkCompleteToPublishedOutlookItem)
        Me.tpAutomations.Controls.Add(Me.chkEmbedCaseURL)
        Me.tpAutomations.Controls.Add(Me.chkUpdateExistingSharePointItem)
        Me.tpAutomations.Location = New System.Drawing.Point(4, 22)
        Me.tpAutomations.Name = "tpAutomations"
        Me.tpAutomations.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAutomations.Size = New System.Drawing.Size(658, 415)
        Me.tpAutomations.TabIndex = 5
        Me.tpAutomations.Text = "Automations"
        Me.tpAutomations.UseVisualStyleBackColor = True
        '
        'chkEmbedPublishedIDToOutlookItemSubject
        '
        Me.chkEmbedPublishedIDToOutlookItemSubject.AutoSize = True
        Me.chkEmbedPublishedIDToOutlookItemSubject.Location = New System.Drawing.Point(13, 58)
        Me.chkEmbedPublishedIDToOutlookItemSubject.Name = "chkEmbedPublishedIDToOutlookItemSubject"
        Me.chkEmbedPublishedIDToOutlookItemSubject.Size = New System.Drawing.Size(444, 17)
        Me.chkEmbedPublishedIDToOutlookItemSubject.TabIndex = 47
        Me.chkEmbedPublishedIDToOutlookItemSubject.Text = "Embed the published SharePoint item ID in the corresponding subject of the Outloo" & _
            "k item"
        Me.chkEmbedPublishedIDToOutlookItemSubject.UseVisualStyleBackColor = True
        '
        'chkDeleteOutlookItem
        '
        Me.chkDeleteOutlookItem.AutoSize = True
        Me.chkDeleteOutlookItem.Location = New System.Drawing.Point(36, 152)
        Me.chkDeleteOutlookItem.Name = "chkDeleteOutlookItem"
        Me.chkDeleteOutlookItem.Size = New System.Drawing.Size(409, 17)
        Me.chkDeleteOutlookItem.TabIndex = 44
        Me.chkDeleteOutlookItem.Text = "Delete the Outlook item after successful removal of the published SharePoint item" & _
            ""
        Me.chkDeleteOutlookItem.UseVisualStyleBackColor = True
        '
        'chkNotAllowRePublish
        '
        Me.chkNotAllowRePublish.AutoSize = True
        Me.chkNotAllowRePublish.Location = New System.Drawing.Point(13, 104)
        Me.chkNotAllowRePublish.Name = "chkNotAllowRePublish"
        Me.chkNotAllowRePublish.Size = New System.Drawing.Size(312, 17)
        Me.chkNotAllowRePublish.TabIndex = 46
        Me.chkNotAllowRePublish.Text = "Do not allow re-publishing of already published Outlook Items"
        Me.chkNotAllowRePublish.UseVisualStyleBackColor = True
        '
        'chkDeleteSharePointCase
        '
        Me.chkDeleteSharePointCase.AutoSize = True
        Me.chkDeleteSharePointCase.Location = New System.Drawing.Point(13, 129)
        Me.chkDeleteSharePointCase.Name = "chkDeleteSharePointCase"
        Me.chkDeleteSharePointCase.Size = New System.Drawing.Size(300, 17)
        Me.chkDeleteSharePointCase.TabIndex = 43
        Me.chkDeleteSharePointCase.Text = "Allow removal of published SharePoint list item via Outlook"
        Me.chkDeleteSharePointCase.UseVisualStyleBackColor = True
        '
        'chkMarkCompleteToPublishedOutlookItem
        '
        Me.chkMarkCompleteToPublishedOutlookItem.AutoSize = True
        Me.chkMarkCompleteToPublishedOutlookItem.Location = New System.Drawing.Point(13, 81)
        Me.chkMarkCompleteToPublishedOutlookItem.Name = "chkMarkCompleteToPublishedOutlookItem"
        Me.chkMarkCompleteToPublishedOutlookItem.Size = New System.Drawing.Size(241, 17)
        Me.chkMarkCompleteToPublishedOutlookItem.TabIndex = 45
        Me.chkMarkCompleteToPublishedOutlookItem.Text = "Mark Complete to published Outlook mail Item"
        Me.chkMarkCompleteToPublishedOutlookItem.UseVisualStyleBackColor = True
        '
        'chkEmbedCaseURL
        '
        Me.chkEmbedCaseURL.AutoSize = True
        Me.chkEmbedCaseURL.Location = New System.Drawing.Point(13, 35)
        Me.chkEmbedCaseURL.Name = "chkEmbedCaseURL"
        Me.chkEmbedCaseURL.Size = New System.Drawing.Size(384, 17)
        Me.chkEmbedCaseURL.TabIndex = 42
        Me.chkEmbedCaseURL.Text = "Embed shortcut to the SharePoint item URL into the processed Outlook item"
        Me.chkEmbedCaseURL.UseVisualStyleBackColor = True
        '
        'chkUpdateExistingSharePointItem
        '
        Me.chkUpdateExistingSharePointItem.AutoSize = True
        Me.chkUpdateExistingSharePointItem.Location = New System.Drawing.Point(13, 12)
        Me.chkUpdateExistingSharePointItem.Name = "chkUpdateExistingSharePointItem"
        Me.chkUpdateExistingSharePointItem.Size = New System.Drawing.Size(264, 17)
        Me.chkUpdateExistingSharePointItem.TabIndex = 41
        Me.chkUpdateExistingSharePointItem.Text = "Allow update to existing/published SharePoint item"
        Me.chkUpdateExistingSharePointItem.UseVisualStyleBackColor = True
        '
        'tpUI
        '
        Me.tpUI.Controls.Add(Me.gbUIPlacementDesc)
        Me.tpUI.Location = New System.Drawing.Point(4, 22)
        Me.tpUI.Name = "tpUI"
        Me.tpUI.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUI.Size = New System.Drawing.Size(658, 415)
        Me.tpUI.TabIndex = 2
        Me.tpUI.Text = "User Interface"
        Me.tpUI.UseVisualStyleBackColor = True
        '
        'gbUIPlacementDesc
        '
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabInspector)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblExplorerWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel5)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblnspectorWindow)
        Me.gbUIPlacementDesc.Controls.Add(Me.Panel4)
        Me.gbUIPlacementDesc.Controls.Add(Me.lblRibbonRestartRequired)
        Me.gbUIPlacementDesc.Controls.Add(Me.chkDedicatedRibbonTabExplorer)
        Me.gbUIPlacementDesc.Location = New System.Drawing.Point(6, 6)
        Me.gbUIPlacementDesc.Name = "gbUIPlacementDesc"
        Me.gbUIPlacementDesc.Size = New System.Drawing.Size(646, 402)
        Me.gbUIPlacementDesc.TabIndex = 22
        Me.gbUIPlacementDesc.TabStop = False
        Me.gbUIPlacementDesc.Text = "Ribbon placement for Issue Tracker toolbars in Outlook 2007, 2010 and 2013"
        '
        'chkDedicatedRibbonTabInspector
        '
        Me.chkDedicatedRibbonTabInspector.AutoSize = True
        Me.chkDedicatedRibbonTabInspector.Location = New System.Drawing.Point(25, 138)
        Me.chkDedicatedRibbonTabInspector.Name = "chkDedicatedRibbonTabInspector"
        Me.chkDedicatedRibbonTabInspector.Size = New System.Drawing.Size(223, 17)
        Me.chkDedicatedRibbonTabInspector.TabIndex = 17
        Me.chkDedicatedRibbonTabInspector.Text = "Use a dedicated tab on Inspector window"
        Me.chkDedicatedRibbonTabInspector.UseVisualStyleBackColor = True
        '
        'lblExplorerWindow
        '
        Me.lblExplorerWindow.AutoSize = True
        Me.lblExplorerWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExplorerWindow.Location = New System.Drawing.Point(20, 17)
        Me.lblExplorerWindow.Name = "lblExplorerWindow"
        Me.lblExplorerWindow.Size = New System.Drawing.Size(114, 13)
        Me.lblExplorerWindow.TabIndex = 11
        Me.lblExplorerWindow.Text = "In Explorer window"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optExplorerRibbonLast)
        Me.Panel5.Controls.Add(Me.optExplorerRibbonFirst)
        Me.Panel5.Location = New System.Drawing.Point(20, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 24)
        Me.Panel5.TabIndex = 10
        '
        'optExplorerRibbonLast
        '
        Me.optExplorerRibbonLast.AutoSize = True
        Me.optExplorerRibbonLast.Location = New System.Drawing.Point(247, 4)
        Me.optExplorerRibbonLast.Name = "optExplorerRibbonLast"
        Me.optExplorerRibbonLast.Size = New System.Drawing.Size(98, 17)
        Me.optExplorerRibbonLast.TabIndex = 12
        Me.optExplorerRibbonLast.TabStop = True
        Me.optExplorerRibbonLast.Text = "Last Placement"
        Me.optExplorerRibbonLast.UseVisualStyleBackColor = True
        '
        'optExplorerRibbonFirst
        '
        Me.optExplorerRibbonFirst.AutoSize = True
        Me.optExplorerRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optExplorerRibbonFirst.Name = "optExplorerRibbonFirst"
        Me.optExplorerRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optExplorerRibbonFirst.TabIndex = 11
        Me.optExplorerRibbonFirst.TabStop = True
        Me.optExplorerRibbonFirst.Text = "First Placement"
        Me.optExplorerRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblnspectorWindow
        '
        Me.lblnspectorWindow.AutoSize = True
        Me.lblnspectorWindow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnspectorWindow.Location = New System.Drawing.Point(22, 88)
        Me.lblnspectorWindow.Name = "lblnspectorWindow"
        Me.lblnspectorWindow.Size = New System.Drawing.Size(124, 13)
        Me.lblnspectorWindow.TabIndex = 9
        Me.lblnspectorWindow.Text = "In Inspector Window"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optInspectorRibbonLast)
        Me.Panel4.Controls.Add(Me.optInspectorRibbonFirst)
        Me.Panel4.Location = New System.Drawing.Point(22, 107)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(530, 25)
        Me.Panel4.TabIndex = 14
        '
        'optInspectorRibbonLast
        '
        Me.optInspectorRibbonLast.AutoSize = True
        Me.optInspectorRibbonLast.Location = New System.Drawing.Point(245, 0)
        Me.optInspectorRibbonLast.Name = "optInspectorRibbonLast"
        Me.optInspectorRibbonLast.Size = New System.Drawing.Size(98, 17)
        Me.optInspectorRibbonLast.TabIndex = 16
        Me.optInspectorRibbonLast.TabStop = True
        Me.optInspectorRibbonLast.Text = "Last Placement"
        Me.optInspectorRibbonLast.UseVisualStyleBackColor = True
        '
        'optInspectorRibbonFirst
        '
        Me.optInspectorRibbonFirst.AutoSize = True
        Me.optInspectorRibbonFirst.Location = New System.Drawing.Point(11, 3)
        Me.optInspectorRibbonFirst.Name = "optInspectorRibbonFirst"
        Me.optInspectorRibbonFirst.Size = New System.Drawing.Size(97, 17)
        Me.optInspectorRibbonFirst.TabIndex = 15
        Me.optInspectorRibbonFirst.TabStop = True
        Me.optInspectorRibbonFirst.Text = "First Placement"
        Me.optInspectorRibbonFirst.UseVisualStyleBackColor = True
        '
        'lblRibbonRestartRequired
        '
        Me.lblRibbonRestartRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRibbonRestartRequired.Location = New System.Drawing.Point(6, 177)
        Me.lblRibbonRestartRequired.Name = "lblRibbonRestartRequired"
        Me.lblRibbonRestartRequired.Size = New System.Drawing.Size(546, 61)
        Me.lblRibbonRestartRequired.TabIndex = 5
        Me.lblRibbonRestartRequired.Text = "Please note that changes in these ribbon settings would be applied only after Out" & _
            "look restart"
        Me.lblRibbonRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkDedicatedRibbonTabExplorer
        '
        Me.chkDedicatedRibbonTabExplorer.AutoSize = True
        Me.chkDedicatedRibbonTabExplorer.Location = New System.Drawing.Point(25, 60)
        Me.chkDedicatedRibbonTabExplorer.Name = "chkDedicatedRibbonTabExplorer"
        Me.chkDedicatedRibbonTabExplorer.Size = New System.Drawing.Size(217, 17)
        Me.chkDedicatedRibbonTabExplorer.TabIndex = 13
        Me.chkDedicatedRibbonTabExplorer.Text = "Use a dedicated tab on Explorer window"
        Me.chkDedicatedRibbonTabExplorer.UseVisualStyleBackColor = True
        '
        'tpOthers
        '
        Me.tpOthers.Controls.Add(Me.optCopyToThisFolder)
        Me.tpOthers.Controls.Add(Me.optCopyToSubfolder)
        Me.tpOthers.Controls.Add(Me.Label6)
        Me.tpOthers.Controls.Add(Me.cmdBrowseContact)
        Me.tpOthers.Controls.Add(Me.txtOwnFolderContact)
        Me.tpOthers.Controls.Add(Me.Label7)
        Me.tpOthers.Controls.Add(Me.cmdBrowseJournal)
        Me.tpOthers.Controls.Add(Me.txtOwnFolderJournal)
        Me.tpOthers.Controls.Add(Me.Label4)
        Me.tpOthers.Controls.Add(Me.cmdBrowseTask)
        Me.tpOthers.Controls.Add(Me.txtOwnFolderTask)
        Me.tpOthers.Controls.Add(Me.Label3)
        Me.tpOthers.Controls.Add(Me.lblProcessedEmailsDesc)
        Me.tpOthers.Controls.Add(Me.cmdBrowseAppointment)
        Me.tpOthers.Controls.Add(Me.txtOwnFolderAppointment)
        Me.tpOthers.Controls.Add(Me.optMoveToNone)
        Me.tpOthers.Controls.Add(Me.Label2)
        Me.tpOthers.Controls.Add(Me.optMoveToSubfolder)
        Me.tpOthers.Controls.Add(Me.cmdBrowseMail)
        Me.tpOthers.Controls.Add(Me.optMoveToThisFolder)
        Me.tpOthers.Controls.Add(Me.txtOwnFolderMail)
        Me.tpOthers.Location = New System.Drawing.Point(4, 22)
        Me.tpOthers.Name = "tpOthers"
        Me.tpOthers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOthers.Size = New System.Drawing.Size(658, 415)
        Me.tpOthers.TabIndex = 3
        Me.tpOthers.Text = "Post-Processing"
        Me.tpOthers.UseVisualStyleBackColor = True
        '
        'optCopyToThisFolder
        '
        Me.optCopyToThisFolder.AutoSize = True
        Me.optCopyToThisFolder.Location = New System.Drawing.Point(9, 100)
        Me.optCopyToThisFolder.Name = "optCopyToThisFolder"
        Me.optCopyToThisFolder.Size = New System.Drawing.Size(195, 17)
        Me.optCopyToThisFolder.TabIndex = 45
        Me.optCopyToThisFolder.Text = "Copy to the following Outlook folder "
        Me.optCopyToThisFolder.UseVisualStyleBackColor = True
        '
        'optCopyToSubfolder
        '
        Me.optCopyToSubfolder.AutoSize = True
        Me.optCopyToSubfolder.Location = New System.Drawing.Point(9, 54)
        Me.optCopyToSubfolder.Name = "optCopyToSubfolder"
        Me.optCopyToSubfolder.Size = New System.Drawing.Size(270, 17)
        Me.optCopyToSubfolder.TabIndex = 44
        Me.optCopyToSubfolder.Text = "Copy to 'Published' subfolder within the parent folder"
        Me.optCopyToSubfolder.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(35, 334)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 19)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "For Contact Items"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseContact
        '
        Me.cmdBrowseContact.Image = CType(resources.GetObject("cmdBrowseContact.Image"), System.Drawing.Image)
        Me.cmdBrowseContact.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowseContact.Location = New System.Drawing.Point(531, 352)
        Me.cmdBrowseContact.Name = "cmdBrowseContact"
        Me.cmdBrowseContact.Size = New System.Drawing.Size(105, 26)
        Me.cmdBrowseContact.TabIndex = 42
        Me.cmdBrowseContact.Text = "Browse..."
        Me.cmdBrowseContact.UseVisualStyleBackColor = True
        '
        'txtOwnFolderContact
        '
        Me.txtOwnFolderContact.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOwnFolderContact.Location = New System.Drawing.Point(38, 356)
        Me.txtOwnFolderContact.Name = "txtOwnFolderContact"
        Me.txtOwnFolderContact.ReadOnly = True
        Me.txtOwnFolderContact.Size = New System.Drawing.Size(487, 20)
        Me.txtOwnFolderContact.TabIndex = 41
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(35, 280)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 19)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "For Jounal Items"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseJournal
        '
        Me.cmdBrowseJournal.Image = CType(resources.GetObject("cmdBrowseJournal.Image"), System.Drawing.Image)
        Me.cmdBrowseJournal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowseJournal.Location = New System.Drawing.Point(531, 298)
        Me.cmdBrowseJournal.Name = "cmdBrowseJournal"
        Me.cmdBrowseJournal.Size = New System.Drawing.Size(105, 26)
        Me.cmdBrowseJournal.TabIndex = 39
        Me.cmdBrowseJournal.Text = "Browse..."
        Me.cmdBrowseJournal.UseVisualStyleBackColor = True
        '
        'txtOwnFolderJournal
        '
        Me.txtOwnFolderJournal.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOwnFolderJournal.Location = New System.Drawing.Point(38, 302)
        Me.txtOwnFolderJournal.Name = "txtOwnFolderJournal"
        Me.txtOwnFolderJournal.ReadOnly = True
        Me.txtOwnFolderJournal.Size = New System.Drawing.Size(487, 20)
        Me.txtOwnFolderJournal.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(35, 227)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(215, 19)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "For Task Items"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseTask
        '
        Me.cmdBrowseTask.Image = CType(resources.GetObject("cmdBrowseTask.Image"), System.Drawing.Image)
        Me.cmdBrowseTask.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowseTask.Location = New System.Drawing.Point(531, 245)
        Me.cmdBrowseTask.Name = "cmdBrowseTask"
        Me.cmdBrowseTask.Size = New System.Drawing.Size(105, 26)
        Me.cmdBrowseTask.TabIndex = 36
        Me.cmdBrowseTask.Text = "Browse..."
        Me.cmdBrowseTask.UseVisualStyleBackColor = True
        '
        'txtOwnFolderTask
        '
        Me.txtOwnFolderTask.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOwnFolderTask.Location = New System.Drawing.Point(35, 249)
        Me.txtOwnFolderTask.Name = "txtOwnFolderTask"
        Me.txtOwnFolderTask.ReadOnly = True
        Me.txtOwnFolderTask.Size = New System.Drawing.Size(490, 20)
        Me.txtOwnFolderTask.TabIndex = 35
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(35, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 19)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "For Appointment Items"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProcessedEmailsDesc
        '
        Me.lblProcessedEmailsDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessedEmailsDesc.Location = New System.Drawing.Point(6, 12)
        Me.lblProcessedEmailsDesc.Name = "lblProcessedEmailsDesc"
        Me.lblProcessedEmailsDesc.Size = New System.Drawing.Size(570, 16)
        Me.lblProcessedEmailsDesc.TabIndex = 18
        Me.lblProcessedEmailsDesc.Text = "What do you want to do with the processed Outlook items?"
        '
        'cmdBrowseAppointment
        '
        Me.cmdBrowseAppointment.Image = CType(resources.GetObject("cmdBrowseAppointment.Image"), System.Drawing.Image)
        Me.cmdBrowseAppointment.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowseAppointment.Location = New System.Drawing.Point(531, 195)
        Me.cmdBrowseAppointment.Name = "cmdBrowseAppointment"
        Me.cmdBrowseAppointment.Size = New System.Drawing.Size(105, 26)
        Me.cmdBrowseAppointment.TabIndex = 33
        Me.cmdBrowseAppointment.Text = "Browse..."
        Me.cmdBrowseAppointment.UseVisualStyleBackColor = True
        '
        'txtOwnFolderAppointment
        '
        Me.txtOwnFolderAppointment.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOwnFolderAppointment.Location = New System.Drawing.Point(35, 199)
        Me.txtOwnFolderAppointment.Name = "txtOwnFolderAppointment"
        Me.txtOwnFolderAppointment.ReadOnly = True
        Me.txtOwnFolderAppointment.Size = New System.Drawing.Size(490, 20)
        Me.txtOwnFolderAppointment.TabIndex = 32
        '
        'optMoveToNone
        '
        Me.optMoveToNone.AutoSize = True
        Me.optMoveToNone.Checked = True
        Me.optMoveToNone.Location = New System.Drawing.Point(9, 31)
        Me.optMoveToNone.Name = "optMoveToNone"
        Me.optMoveToNone.Size = New System.Drawing.Size(234, 17)
        Me.optMoveToNone.TabIndex = 0
        Me.optMoveToNone.TabStop = True
        Me.optMoveToNone.Text = "Nothing (leave it intact in its original location)"
        Me.optMoveToNone.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(32, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, 19)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "For Mail Items"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optMoveToSubfolder
        '
        Me.optMoveToSubfolder.AutoSize = True
        Me.optMoveToSubfolder.Location = New System.Drawing.Point(9, 77)
        Me.optMoveToSubfolder.Name = "optMoveToSubfolder"
        Me.optMoveToSubfolder.Size = New System.Drawing.Size(273, 17)
        Me.optMoveToSubfolder.TabIndex = 1
        Me.optMoveToSubfolder.Text = "Move to 'Published' subfolder within the parent folder"
        Me.optMoveToSubfolder.UseVisualStyleBackColor = True
        '
        'cmdBrowseMail
        '
        Me.cmdBrowseMail.Image = CType(resources.GetObject("cmdBrowseMail.Image"), System.Drawing.Image)
        Me.cmdBrowseMail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBrowseMail.Location = New System.Drawing.Point(531, 144)
        Me.cmdBrowseMail.Name = "cmdBrowseMail"
        Me.cmdBrowseMail.Size = New System.Drawing.Size(105, 26)
        Me.cmdBrowseMail.TabIndex = 4
        Me.cmdBrowseMail.Text = "Browse..."
        Me.cmdBrowseMail.UseVisualStyleBackColor = True
        '
        'optMoveToThisFolder
        '
        Me.optMoveToThisFolder.AutoSize = True
        Me.optMoveToThisFolder.Location = New System.Drawing.Point(321, 100)
        Me.optMoveToThisFolder.Name = "optMoveToThisFolder"
        Me.optMoveToThisFolder.Size = New System.Drawing.Size(198, 17)
        Me.optMoveToThisFolder.TabIndex = 2
        Me.optMoveToThisFolder.Text = "Move to the following Outlook folder "
        Me.optMoveToThisFolder.UseVisualStyleBackColor = True
        '
        'txtOwnFolderMail
        '
        Me.txtOwnFolderMail.BackColor = System.Drawing.Color.AliceBlue
        Me.txtOwnFolderMail.Location = New System.Drawing.Point(35, 148)
        Me.txtOwnFolderMail.Name = "txtOwnFolderMail"
        Me.txtOwnFolderMail.ReadOnly = True
        Me.txtOwnFolderMail.Size = New System.Drawing.Size(490, 20)
        Me.txtOwnFolderMail.TabIndex = 3
        '
        'tpNotifications
        '
        Me.tpNotifications.Controls.Add(Me.chkDisplayEmailBeforeSending)
        Me.tpNotifications.Controls.Add(Me.cmdNotifyUsersOnNewContactPublished)
        Me.tpNotifications.Controls.Add(Me.txtNotifyUsersOnNewContactPublished)
        Me.tpNotifications.Controls.Add(Me.chkNotifyUsersOnNewContactPublished)
        Me.tpNotifications.Controls.Add(Me.cmdNotifyUsersOnNewJournalPublished)
        Me.tpNotifications.Controls.Add(Me.txtNotifyUsersOnNewJournalPublished)
        Me.tpNotifications.Controls.Add(Me.chkNotifyUsersOnNewJournalPublished)
        Me.tpNotifications.Controls.Add(Me.cmdNotifyUsersOnNewTaskPublished)
        Me.tpNotifications.Controls.Add(Me.txtNotifyUsersOnNewTaskPublished)
        Me.tpNotifications.Controls.Add(Me.chkNotifyUsersOnNewTaskPublished)
        Me.tpNotifications.Controls.Add(Me.cmdNotifyUsersOnNewAppointmentPublished)
        Me.tpNotifications.Controls.Add(Me.txtNotifyUsersOnNewAppointmentPublished)
        Me.tpNotifications.Controls.Add(Me.chkNotifyUsersOnNewAppointmentPublished)
        Me.tpNotifications.Controls.Add(Me.cmdNotifyUsersOnNewMailPublished)
        Me.tpNotifications.Controls.Add(Me.txtNotifyUsersOnNewMailPublished)
        Me.tpNotifications.Controls.Add(Me.chkNotifyUsersOnNewMailPublished)
        Me.tpNotifications.Location = New System.Drawing.Point(4, 22)
        Me.tpNotifications.Name = "tpNotifications"
        Me.tpNotifications.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotifications.Size = New System.Drawing.Size(658, 415)
        Me.tpNotifications.TabIndex = 4
        Me.tpNotifications.Text = "Notifications"
        Me.tpNotifications.UseVisualStyleBackColor = True
        '
        'chkDisplayEmailBeforeSending
        '
        Me.chkDisplayEmailBeforeSending.AutoSize = True
        Me.chkDisplayEmailBeforeSending.Location = New System.Drawing.Point(6, 392)
        Me.chkDisplayEmailBeforeSending.Name = "chkDisplayEmailBeforeSending"
        Me.chkDisplayEmailBeforeSending.Size = New System.Drawing.Size(232, 17)
        Me.chkDisplayEmailBeforeSending.TabIndex = 68
        Me.chkDisplayEmailBeforeSending.Text = "Display the notification email before sending"
        Me.chkDisplayEmailBeforeSending.UseVisualStyleBackColor = True
        '
        'cmdNotifyUsersOnNewContactPublished
        '
        Me.cmdNotifyUsersOnNewContactPublished.Image = CType(resources.GetObject("cmdNotifyUsersOnNewContactPublished.Image"), System.Drawing.Image)
        Me.cmdNotifyUsersOnNewContactPublished.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNotifyUsersOnNewContactPublished.Location = New System.Drawing.Point(543, 332)
        Me.cmdNotifyUsersOnNewContactPublished.Name = "cmdNotifyUsersOnNewContactPublished"
        Me.cmdNotifyUsersOnNewContactPublished.Size = New System.Drawing.Size(102, 25)
        Me.cmdNotifyUsersOnNewContactPublished.TabIndex = 67
        Me.cmdNotifyUsersOnNewContactPublished.Text = "Choose..."
        Me.cmdNotifyUsersOnNewContactPublished.UseVisualStyleBackColor = True
        '
        'txtNotifyUsersOnNewContactPublished
        '
        Me.txtNotifyUsersOnNewContactPublished.Location = New System.Drawing.Point(21, 332)
        Me.txtNotifyUsersOnNewContactPublished.Multiline = True
        Me.txtNotifyUsersOnNewContactPublished.Name = "txtNotifyUsersOnNewContactPublished"
        Me.txtNotifyUsersOnNewContactPublished.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyUsersOnNewContactPublished.Size = New System.Drawing.Size(516, 43)
        Me.txtNotifyUsersOnNewContactPublished.TabIndex = 66
        '
        'chkNotifyUsersOnNewContactPublished
        '
        Me.chkNotifyUsersOnNewContactPublished.AutoSize = True
        Me.chkNotifyUsersOnNewContactPublished.Location = New System.Drawing.Point(6, 315)
        Me.chkNotifyUsersOnNewContactPublished.Name = "chkNotifyUsersOnNewContactPublished"
        Me.chkNotifyUsersOnNewContactPublished.Size = New System.Drawing.Size(430, 17)
        Me.chkNotifyUsersOnNewContactPublished.TabIndex = 65
        Me.chkNotifyUsersOnNewContactPublished.Text = "Notify the following users when a new Outlook contact item is published to SharePo" & _
            "int"
        Me.chkNotifyUsersOnNewContactPublished.UseVisualStyleBackColor = True
        '
        'cmdNotifyUsersOnNewJournalPublished
        '
        Me.cmdNotifyUsersOnNewJournalPublished.Image = CType(resources.GetObject("cmdNotifyUsersOnNewJournalPublished.Image"), System.Drawing.Image)
        Me.cmdNotifyUsersOnNewJournalPublished.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNotifyUsersOnNewJournalPublished.Location = New System.Drawing.Point(543, 255)
        Me.cmdNotifyUsersOnNewJournalPublished.Name = "cmdNotifyUsersOnNewJournalPublished"
        Me.cmdNotifyUsersOnNewJournalPublished.Size = New System.Drawing.Size(102, 25)
        Me.cmdNotifyUsersOnNewJournalPublished.TabIndex = 64
        Me.cmdNotifyUsersOnNewJournalPublished.Text = "Choose..."
        Me.cmdNotifyUsersOnNewJournalPublished.UseVisualStyleBackColor = True
        '
        'txtNotifyUsersOnNewJournalPublished
        '
        Me.txtNotifyUsersOnNewJournalPublished.Location = New System.Drawing.Point(21, 255)
        Me.txtNotifyUsersOnNewJournalPublished.Multiline = True
        Me.txtNotifyUsersOnNewJournalPublished.Name = "txtNotifyUsersOnNewJournalPublished"
        Me.txtNotifyUsersOnNewJournalPublished.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyUsersOnNewJournalPublished.Size = New System.Drawing.Size(516, 43)
        Me.txtNotifyUsersOnNewJournalPublished.TabIndex = 63
        '
        'chkNotifyUsersOnNewJournalPublished
        '
        Me.chkNotifyUsersOnNewJournalPublished.AutoSize = True
        Me.chkNotifyUsersOnNewJournalPublished.Location = New System.Drawing.Point(6, 237)
        Me.chkNotifyUsersOnNewJournalPublished.Name = "chkNotifyUsersOnNewJournalPublished"
        Me.chkNotifyUsersOnNewJournalPublished.Size = New System.Drawing.Size(425, 17)
        Me.chkNotifyUsersOnNewJournalPublished.TabIndex = 62
        Me.chkNotifyUsersOnNewJournalPublished.Text = "Notify the following users when a new Outlook journal item is published to SharePo" & _
            "int"
        Me.chkNotifyUsersOnNewJournalPublished.UseVisualStyleBackColor = True
        '
        'cmdNotifyUsersOnNewTaskPublished
        '
        Me.cmdNotifyUsersOnNewTaskPublished.Image = CType(resources.GetObject("cmdNotifyUsersOnNewTaskPublished.Image"), System.Drawing.Image)
        Me.cmdNotifyUsersOnNewTaskPublished.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNotifyUsersOnNewTaskPublished.Location = New System.Drawing.Point(543, 180)
        Me.cmdNotifyUsersOnNewTaskPublished.Name = "cmdNotifyUsersOnNewTaskPublished"
        Me.cmdNotifyUsersOnNewTaskPublished.Size = New System.Drawing.Size(102, 25)
        Me.cmdNotifyUsersOnNewTaskPublished.TabIndex = 61
        Me.cmdNotifyUsersOnNewTaskPublished.Text = "Choose..."
        Me.cmdNotifyUsersOnNewTaskPublished.UseVisualStyleBackColor = True
        '
        'txtNotifyUsersOnNewTaskPublished
        '
        Me.txtNotifyUsersOnNewTaskPublished.Location = New System.Drawing.Point(21, 180)
        Me.txtNotifyUsersOnNewTaskPublished.Multiline = True
        Me.txtNotifyUsersOnNewTaskPublished.Name = "txtNotifyUsersOnNewTaskPublished"
        Me.txtNotifyUsersOnNewTaskPublished.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyUsersOnNewTaskPublished.Size = New System.Drawing.Size(516, 43)
        Me.txtNotifyUsersOnNewTaskPublished.TabIndex = 60
        '
        'chkNotifyUsersOnNewTaskPublished
        '
        Me.chkNotifyUsersOnNewTaskPublished.AutoSize = True
        Me.chkNotifyUsersOnNewTaskPublished.Location = New System.Drawing.Point(6, 161)
        Me.chkNotifyUsersOnNewTaskPublished.Name = "chkNotifyUsersOnNewTaskPublished"
        Me.chkNotifyUsersOnNewTaskPublished.Size = New System.Drawing.Size(414, 17)
        Me.chkNotifyUsersOnNewTaskPublished.TabIndex = 59
        Me.chkNotifyUsersOnNewTaskPublished.Text = "Notify the following users when a new Outlook task item is published to SharePoint"
        Me.chkNotifyUsersOnNewTaskPublished.UseVisualStyleBackColor = True
        '
        'cmdNotifyUsersOnNewAppointmentPublished
        '
        Me.cmdNotifyUsersOnNewAppointmentPublished.Image = CType(resources.GetObject("cmdNotifyUsersOnNewAppointmentPublished.Image"), System.Drawing.Image)
        Me.cmdNotifyUsersOnNewAppointmentPublished.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNotifyUsersOnNewAppointmentPublished.Location = New System.Drawing.Point(543, 103)
        Me.cmdNotifyUsersOnNewAppointmentPublished.Name = "cmdNotifyUsersOnNewAppointmentPublished"
        Me.cmdNotifyUsersOnNewAppointmentPublished.Size = New System.Drawing.Size(102, 25)
        Me.cmdNotifyUsersOnNewAppointmentPublished.TabIndex = 58
        Me.cmdNotifyUsersOnNewAppointmentPublished.Text = "Choose..."
        Me.cmdNotifyUsersOnNewAppointmentPublished.UseVisualStyleBackColor = True
        '
        'txtNotifyUsersOnNewAppointmentPublished
        '
        Me.txtNotifyUsersOnNewAppointmentPublished.Location = New System.Drawing.Point(21, 103)
        Me.txtNotifyUsersOnNewAppointmentPublished.Multiline = True
        Me.txtNotifyUsersOnNewAppointmentPublished.Name = "txtNotifyUsersOnNewAppointmentPublished"
        Me.txtNotifyUsersOnNewAppointmentPublished.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyUsersOnNewAppointmentPublished.Size = New System.Drawing.Size(516, 43)
        Me.txtNotifyUsersOnNewAppointmentPublished.TabIndex = 57
        '
        'chkNotifyUsersOnNewAppointmentPublished
        '
        Me.chkNotifyUsersOnNewAppointmentPublished.AutoSize = True
        Me.chkNotifyUsersOnNewAppointmentPublished.Location = New System.Drawing.Point(6, 85)
        Me.chkNotifyUsersOnNewAppointmentPublished.Name = "chkNotifyUsersOnNewAppointmentPublished"
        Me.chkNotifyUsersOnNewAppointmentPublished.Size = New System.Drawing.Size(452, 17)
        Me.chkNotifyUsersOnNewAppointmentPublished.TabIndex = 56
        Me.chkNotifyUsersOnNewAppointmentPublished.Text = "Notify the following users when a new Outlook appointment item is published to Sha" & _
            "rePoint"
        Me.chkNotifyUsersOnNewAppointmentPublished.UseVisualStyleBackColor = True
        '
        'cmdNotifyUsersOnNewMailPublished
        '
        Me.cmdNotifyUsersOnNewMailPublished.Image = CType(resources.GetObject("cmdNotifyUsersOnNewMailPublished.Image"), System.Drawing.Image)
        Me.cmdNotifyUsersOnNewMailPublished.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNotifyUsersOnNewMailPublished.Location = New System.Drawing.Point(543, 30)
        Me.cmdNotifyUsersOnNewMailPublished.Name = "cmdNotifyUsersOnNewMailPublished"
        Me.cmdNotifyUsersOnNewMailPublished.Size = New System.Drawing.Size(102, 25)
        Me.cmdNotifyUsersOnNewMailPublished.TabIndex = 55
        Me.cmdNotifyUsersOnNewMailPublished.Text = "Choose..."
        Me.cmdNotifyUsersOnNewMailPublished.UseVisualStyleBackColor = True
        '
        'txtNotifyUsersOnNewMailPublished
        '
        Me.txtNotifyUsersOnNewMailPublished.Location = New System.Drawing.Point(21, 30)
        Me.txtNotifyUsersOnNewMailPublished.Multiline = True
        Me.txtNotifyUsersOnNewMailPublished.Name = "txtNotifyUsersOnNewMailPublished"
        Me.txtNotifyUsersOnNewMailPublished.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotifyUsersOnNewMailPublished.Size = New System.Drawing.Size(516, 43)
        Me.txtNotifyUsersOnNewMailPublished.TabIndex = 54
        '
        'chkNotifyUsersOnNewMailPublished
        '
        Me.chkNotifyUsersOnNewMailPublished.AutoSize = True
        Me.chkNotifyUsersOnNewMailPublished.Location = New System.Drawing.Point(6, 11)
        Me.chkNotifyUsersOnNewMailPublished.Name = "chkNotifyUsersOnNewMailPublished"
        Me.chkNotifyUsersOnNewMailPublished.Size = New System.Drawing.Size(412, 17)
        Me.chkNotifyUsersOnNewMailPublished.TabIndex = 53
        Me.chkNotifyUsersOnNewMailPublished.Text = "Notify the following users when a new Outlook mail item is published to SharePoint"
        Me.chkNotifyUsersOnNewMailPublished.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(443, 469)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(114, 26)
        Me.cmdSave.TabIndex = 24
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.Location = New System.Drawing.Point(563, 469)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(115, 26)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 509)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tabMy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personal Settings"
        Me.tabMy.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpAutomations.ResumeLayout(False)
        Me.tpAutomations.PerformLayout()
        Me.tpUI.ResumeLayout(False)
        Me.gbUIPlacementDesc.ResumeLayout(False)
        Me.gbUIPlacementDesc.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.tpOthers.ResumeLayout(False)
        Me.tpOthers.PerformLayout()
        Me.tpNotifications.ResumeLayout(False)
        Me.tpNotifications.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMy As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkHideProgressDialog As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenItemAfterSuccessfulPublish As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowseMail As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolderMail As System.Windows.Forms.TextBox
    Friend WithEvents optMoveToThisFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optMoveToSubfolder As System.Windows.Forms.RadioButton
    Friend WithEvents optMoveToNone As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllowMultipleItems As System.Windows.Forms.CheckBox
    Friend WithEvents lblProcessedEmailsDesc As System.Windows.Forms.Label
    Friend WithEvents lblMultipleItemsWarning As System.Windows.Forms.Label
    Friend WithEvents tpUI As System.Windows.Forms.TabPage
    Friend WithEvents gbUIPlacementDesc As System.Windows.Forms.GroupBox
    Friend WithEvents chkDedicatedRibbonTabInspector As System.Windows.Forms.CheckBox
    Friend WithEvents lblExplorerWindow As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optExplorerRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optExplorerRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblnspectorWindow As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents optInspectorRibbonLast As System.Windows.Forms.RadioButton
    Friend WithEvents optInspectorRibbonFirst As System.Windows.Forms.RadioButton
    Friend WithEvents lblRibbonRestartRequired As System.Windows.Forms.Label
    Friend WithEvents chkDedicatedRibbonTabExplorer As System.Windows.Forms.CheckBox
    Friend WithEvents tpOthers As System.Windows.Forms.TabPage
    Friend WithEvents lblIam As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtUserEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseContact As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolderContact As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseJournal As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolderJournal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseTask As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolderTask As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseAppointment As System.Windows.Forms.Button
    Friend WithEvents txtOwnFolderAppointment As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optCopyToThisFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optCopyToSubfolder As System.Windows.Forms.RadioButton
    Friend WithEvents tpNotifications As System.Windows.Forms.TabPage
    Friend WithEvents cmdNotifyUsersOnNewContactPublished As System.Windows.Forms.Button
    Friend WithEvents txtNotifyUsersOnNewContactPublished As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyUsersOnNewContactPublished As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNotifyUsersOnNewJournalPublished As System.Windows.Forms.Button
    Friend WithEvents txtNotifyUsersOnNewJournalPublished As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyUsersOnNewJournalPublished As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNotifyUsersOnNewTaskPublished As System.Windows.Forms.Button
    Friend WithEvents txtNotifyUsersOnNewTaskPublished As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyUsersOnNewTaskPublished As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNotifyUsersOnNewAppointmentPublished As System.Windows.Forms.Button
    Friend WithEvents txtNotifyUsersOnNewAppointmentPublished As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyUsersOnNewAppointmentPublished As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNotifyUsersOnNewMailPublished As System.Windows.Forms.Button
    Friend WithEvents txtNotifyUsersOnNewMailPublished As System.Windows.Forms.TextBox
    Friend WithEvents chkNotifyUsersOnNewMailPublished As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisplayEmailBeforeSending As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmbedPublishedIDToOutlookItemSubject As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotAllowRePublish As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkCompleteToPublishedOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdateExistingSharePointItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteSharePointCase As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmbedCaseURL As System.Windows.Forms.CheckBox
    Friend WithEvents chkRetainEmbeddedImages As System.Windows.Forms.CheckBox
    Friend WithEvents chkUploadAttachments As System.Windows.Forms.CheckBox
    Friend WithEvents ckhUploadEmails As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveAttachmentsFromOutlookItem As System.Windows.Forms.CheckBox
    Friend WithEvents tpAutomations As System.Windows.Forms.TabPage
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkPromptFolderPublish As System.Windows.Forms.CheckBox
End Class
