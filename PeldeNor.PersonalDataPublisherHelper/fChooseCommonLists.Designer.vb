<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fChooseCommonLists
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseCommonLists))
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lvLists = New System.Windows.Forms.ListView()
        Me.List = New System.Windows.Forms.ColumnHeader()
        Me.Site = New System.Windows.Forms.ColumnHeader()
        Me.ilSP = New System.Windows.Forms.ImageList(Me.components)
        Me.optExisting = New System.Windows.Forms.RadioButton()
        Me.optNew = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbTypes = New System.Windows.Forms.ComboBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lvTypes = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblExistingLists = New System.Windows.Forms.Label()
        Me.ls = New System.Windows.Forms.PictureBox()
        CType(Me.ls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdDelete.Location = New System.Drawing.Point(648, 116)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(168, 30)
        Me.cmdDelete.TabIndex = 14
        Me.cmdDelete.Text = "Delete SharePoint Link"
        Me.cmdDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Image = CType(resources.GetObject("cmdEdit.Image"), System.Drawing.Image)
        Me.cmdEdit.Location = New System.Drawing.Point(648, 78)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(168, 30)
        Me.cmdEdit.TabIndex = 13
        Me.cmdEdit.Text = "Edit SharePoint Link..."
        Me.cmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(725, 396)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 30)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lvLists
        '
        Me.lvLists.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.List, Me.Site})
        Me.lvLists.FullRowSelect = True
        Me.lvLists.HideSelection = False
        Me.lvLists.Location = New System.Drawing.Point(101, 27)
        Me.lvLists.MultiSelect = False
        Me.lvLists.Name = "lvLists"
        Me.lvLists.Size = New System.Drawing.Size(541, 400)
        Me.lvLists.SmallImageList = Me.ilSP
        Me.lvLists.TabIndex = 11
        Me.lvLists.UseCompatibleStateImageBehavior = False
        Me.lvLists.View = System.Windows.Forms.View.Details
        '
        'List
        '
        Me.List.Text = "List Name"
        Me.List.Width = 172
        '
        'Site
        '
        Me.Site.Text = "SharePoint Site"
        Me.Site.Width = 342
        '
        'ilSP
        '
        Me.ilSP.ImageStream = CType(resources.GetObject("ilSP.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilSP.TransparentColor = System.Drawing.Color.Transparent
        Me.ilSP.Images.SetKeyName(0, "web1")
        Me.ilSP.Images.SetKeyName(1, "web")
        '
        'optExisting
        '
        Me.optExisting.AutoSize = True
        Me.optExisting.Checked = True
        Me.optExisting.Location = New System.Drawing.Point(141, 546)
        Me.optExisting.Name = "optExisting"
        Me.optExisting.Size = New System.Drawing.Size(331, 17)
        Me.optExisting.TabIndex = 10
        Me.optExisting.TabStop = True
        Me.optExisting.Text = "Existing SharePoint Lists that are already mapped and configured"
        Me.optExisting.UseVisualStyleBackColor = True
        '
        'optNew
        '
        Me.optNew.AutoSize = True
        Me.optNew.Location = New System.Drawing.Point(141, 523)
        Me.optNew.Name = "optNew"
        Me.optNew.Size = New System.Drawing.Size(196, 17)
        Me.optNew.TabIndex = 9
        Me.optNew.Text = "Add New SharePoint List && Mapping"
        Me.optNew.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(140, 577)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "For Outlook Item Type"
        '
        'cbTypes
        '
        Me.cbTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypes.FormattingEnabled = True
        Me.cbTypes.Location = New System.Drawing.Point(141, 596)
        Me.cbTypes.Name = "cbTypes"
        Me.cbTypes.Size = New System.Drawing.Size(300, 21)
        Me.cbTypes.TabIndex = 15
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(98, 430)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(539, 19)
        Me.lblWarning.TabIndex = 16
        '
        'lvTypes
        '
        Me.lvTypes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvTypes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvTypes.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvTypes.FullRowSelect = True
        Me.lvTypes.HideSelection = False
        Me.lvTypes.LabelWrap = False
        Me.lvTypes.LargeImageList = Me.ImageList1
        Me.lvTypes.Location = New System.Drawing.Point(0, 0)
        Me.lvTypes.MultiSelect = False
        Me.lvTypes.Name = "lvTypes"
        Me.lvTypes.Scrollable = False
        Me.lvTypes.Size = New System.Drawing.Size(85, 451)
        Me.lvTypes.TabIndex = 17
        Me.lvTypes.UseCompatibleStateImageBehavior = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 211
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Mail")
        Me.ImageList1.Images.SetKeyName(1, "Appointment")
        Me.ImageList1.Images.SetKeyName(2, "Task")
        Me.ImageList1.Images.SetKeyName(3, "Journal")
        Me.ImageList1.Images.SetKeyName(4, "Contact")
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(648, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 30)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "New SharePoint Link..."
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblExistingLists
        '
        Me.lblExistingLists.Location = New System.Drawing.Point(98, 6)
        Me.lblExistingLists.Name = "lblExistingLists"
        Me.lblExistingLists.Size = New System.Drawing.Size(539, 18)
        Me.lblExistingLists.TabIndex = 20
        Me.lblExistingLists.Text = "Existing SharePoint Lists that are already mapped and configured"
        Me.lblExistingLists.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ls
        '
        Me.ls.Image = CType(resources.GetObject("ls.Image"), System.Drawing.Image)
        Me.ls.Location = New System.Drawing.Point(85, 20)
        Me.ls.Name = "ls"
        Me.ls.Size = New System.Drawing.Size(13, 26)
        Me.ls.TabIndex = 21
        Me.ls.TabStop = False
        '
        'fChooseCommonLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(823, 451)
        Me.Controls.Add(Me.ls)
        Me.Controls.Add(Me.lblExistingLists)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cbTypes)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lvLists)
        Me.Controls.Add(Me.optExisting)
        Me.Controls.Add(Me.optNew)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvTypes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fChooseCommonLists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure Common SharePoint Lists"
        CType(Me.ls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lvLists As System.Windows.Forms.ListView
    Friend WithEvents List As System.Windows.Forms.ColumnHeader
    Friend WithEvents Site As System.Windows.Forms.ColumnHeader
    Friend WithEvents optExisting As System.Windows.Forms.RadioButton
    Friend WithEvents optNew As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbTypes As System.Windows.Forms.ComboBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lvTypes As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblExistingLists As System.Windows.Forms.Label
    Friend WithEvents ilSP As System.Windows.Forms.ImageList
    Friend WithEvents ls As System.Windows.Forms.PictureBox
End Class
