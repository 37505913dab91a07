<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuto))
        Me.lblStatus = New System.Windows.Forms.Label
        Me.chkPublishUnprocessedItemsAtStartup = New System.Windows.Forms.CheckBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdRemoveFolder = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.cmdActivateAll = New System.Windows.Forms.Button
        Me.cmdDeactivateAll = New System.Windows.Forms.Button
        Me.cmdAddFolder = New System.Windows.Forms.Button
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.lblSelectedMailbox = New System.Windows.Forms.Label
        Me.cmdPickFolder = New System.Windows.Forms.Button
        Me.lblMonitoredFoldersList = New System.Windows.Forms.Label
        Me.lblSelectAnOption = New System.Windows.Forms.Label
        Me.FPS = New FarPoint.Win.Spread.FpSpread
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(13, 105)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(522, 20)
        Me.lblStatus.TabIndex = 30
        '
        'chkPublishUnprocessedItemsAtStartup
        '
        Me.chkPublishUnprocessedItemsAtStartup.AutoSize = True
        Me.chkPublishUnprocessedItemsAtStartup.Location = New System.Drawing.Point(12, 404)
        Me.chkPublishUnprocessedItemsAtStartup.Name = "chkPublishUnprocessedItemsAtStartup"
        Me.chkPublishUnprocessedItemsAtStartup.Size = New System.Drawing.Size(471, 17)
        Me.chkPublishUnprocessedItemsAtStartup.TabIndex = 29
        Me.chkPublishUnprocessedItemsAtStartup.Text = "Publish un-processed emails to tickets (if any) in these monitored folders during" & _
            " Outlook Startup"
        Me.chkPublishUnprocessedItemsAtStartup.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(548, 453)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(126, 26)
        Me.cmdSave.TabIndex = 28
        Me.cmdSave.Text = "&Save Changes"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.Location = New System.Drawing.Point(680, 453)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(92, 26)
        Me.cmdCancel.TabIndex = 27
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Location = New System.Drawing.Point(588, 404)
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(86, 26)
        Me.cmdRemoveFolder.TabIndex = 25
        Me.cmdRemoveFolder.Text = "&Remove"
        Me.cmdRemoveFolder.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Location = New System.Drawing.Point(680, 404)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(92, 26)
        Me.cmdRemoveAll.TabIndex = 24
        Me.cmdRemoveAll.Text = "Remove &All"
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdActivateAll
        '
        Me.cmdActivateAll.Location = New System.Drawing.Point(578, 117)
        Me.cmdActivateAll.Name = "cmdActivateAll"
        Me.cmdActivateAll.Size = New System.Drawing.Size(89, 26)
        Me.cmdActivateAll.TabIndex = 23
        Me.cmdActivateAll.Text = "Activate All"
        Me.cmdActivateAll.UseVisualStyleBackColor = True
        '
        'cmdDeactivateAll
        '
        Me.cmdDeactivateAll.Location = New System.Drawing.Point(673, 117)
        Me.cmdDeactivateAll.Name = "cmdDeactivateAll"
        Me.cmdDeactivateAll.Size = New System.Drawing.Size(98, 26)
        Me.cmdDeactivateAll.TabIndex = 22
        Me.cmdDeactivateAll.Text = "&De-Activate All"
        Me.cmdDeactivateAll.UseVisualStyleBackColor = True
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.Enabled = False
        Me.cmdAddFolder.Image = CType(resources.GetObject("cmdAddFolder.Image"), System.Drawing.Image)
        Me.cmdAddFolder.Location = New System.Drawing.Point(521, 78)
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.Size = New System.Drawing.Size(128, 27)
        Me.cmdAddFolder.TabIndex = 20
        Me.cmdAddFolder.Text = "&Confirm && Add"
        Me.cmdAddFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddFolder.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.BackColor = System.Drawing.Color.AliceBlue
        Me.txtFolder.Location = New System.Drawing.Point(12, 82)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(503, 20)
        Me.txtFolder.TabIndex = 19
        '
        'lblSelectedMailbox
        '
        Me.lblSelectedMailbox.AutoSize = True
        Me.lblSelectedMailbox.Location = New System.Drawing.Point(10, 66)
        Me.lblSelectedMailbox.Name = "lblSelectedMailbox"
        Me.lblSelectedMailbox.Size = New System.Drawing.Size(143, 13)
        Me.lblSelectedMailbox.TabIndex = 18
        Me.lblSelectedMailbox.Text = "New Selected mailbox/folder"
        '
        'cmdPickFolder
        '
        Me.cmdPickFolder.Image = CType(resources.GetObject("cmdPickFolder.Image"), System.Drawing.Image)
        Me.cmdPickFolder.Location = New System.Drawing.Point(11, 25)
        Me.cmdPickFolder.Name = "cmdPickFolder"
        Me.cmdPickFolder.Size = New System.Drawing.Size(164, 27)
        Me.cmdPickFolder.TabIndex = 3
        Me.cmdPickFolder.Text = "Select &Folder ..."
        Me.cmdPickFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPickFolder.UseVisualStyleBackColor = True
        '
        'lblMonitoredFoldersList
        '
        Me.lblMonitoredFoldersList.AutoSize = True
        Me.lblMonitoredFoldersList.Location = New System.Drawing.Point(12, 133)
        Me.lblMonitoredFoldersList.Name = "lblMonitoredFoldersList"
        Me.lblMonitoredFoldersList.Size = New System.Drawing.Size(106, 13)
        Me.lblMonitoredFoldersList.TabIndex = 21
        Me.lblMonitoredFoldersList.Text = "Monitored Folders list"
        '
        'lblSelectAnOption
        '
        Me.lblSelectAnOption.AutoSize = True
        Me.lblSelectAnOption.Location = New System.Drawing.Point(9, 9)
        Me.lblSelectAnOption.Name = "lblSelectAnOption"
        Me.lblSelectAnOption.Size = New System.Drawing.Size(338, 13)
        Me.lblSelectAnOption.TabIndex = 31
        Me.lblSelectAnOption.Text = "Specify an Outlook Folder for automatic publishing to a SharePoint List"
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(12, 149)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(760, 249)
        Me.FPS.TabIndex = 32
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'frmAuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 491)
        Me.Controls.Add(Me.FPS)
        Me.Controls.Add(Me.lblSelectAnOption)
        Me.Controls.Add(Me.cmdPickFolder)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.chkPublishUnprocessedItemsAtStartup)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdRemoveFolder)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdActivateAll)
        Me.Controls.Add(Me.cmdDeactivateAll)
        Me.Controls.Add(Me.cmdAddFolder)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.lblSelectedMailbox)
        Me.Controls.Add(Me.lblMonitoredFoldersList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Automatic Live Publishing"
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents chkPublishUnprocessedItemsAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveFolder As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdActivateAll As System.Windows.Forms.Button
    Friend WithEvents cmdDeactivateAll As System.Windows.Forms.Button
    Friend WithEvents cmdAddFolder As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedMailbox As System.Windows.Forms.Label
    Friend WithEvents cmdPickFolder As System.Windows.Forms.Button
    Friend WithEvents lblMonitoredFoldersList As System.Windows.Forms.Label
    Friend WithEvents lblSelectAnOption As System.Windows.Forms.Label
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
