<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCommonMappings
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCommonMappings))
Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
Me.FPS = New FarPoint.Win.Spread.FpSpread()
Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
Me.Panel1 = New System.Windows.Forms.Panel()
Me.PictureBox2 = New System.Windows.Forms.PictureBox()
Me.lblOptional = New System.Windows.Forms.Label()
Me.PictureBox3 = New System.Windows.Forms.PictureBox()
Me.lblCustomFields = New System.Windows.Forms.Label()
Me.lvTypes = New System.Windows.Forms.ListView()
Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
Me.cmdClearApp = New System.Windows.Forms.Button()
Me.cmdSharePointListURL = New System.Windows.Forms.Button()
Me.txtSharePointListURL = New System.Windows.Forms.TextBox()
Me.lblSelectList = New System.Windows.Forms.Label()
Me.Label1 = New System.Windows.Forms.Label()
Me.Panel2 = New System.Windows.Forms.Panel()
Me.Panel3 = New System.Windows.Forms.Panel()
Me.cmdSave = New System.Windows.Forms.Button()
Me.cmdExit = New System.Windows.Forms.Button()
Me.lblWarning = New System.Windows.Forms.Label()
Me.TableLayoutPanel1.SuspendLayout
CType(Me.FPS,System.ComponentModel.ISupportInitialize).BeginInit
CType(Me.FPS_Sheet1,System.ComponentModel.ISupportInitialize).BeginInit
Me.Panel1.SuspendLayout
CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
Me.Panel2.SuspendLayout
Me.Panel3.SuspendLayout
Me.SuspendLayout
'
'TableLayoutPanel1
'
Me.TableLayoutPanel1.ColumnCount = 1
Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
Me.TableLayoutPanel1.Controls.Add(Me.FPS, 0, 1)
Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
Me.TableLayoutPanel1.RowCount = 3
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70!))
Me.TableLayoutPanel1.Size = New System.Drawing.Size(684, 633)
Me.TableLayoutPanel1.TabIndex = 0
'
'FPS
'
Me.FPS.AccessibleDescription = ""
Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.FPS.Dock = System.Windows.Forms.DockStyle.Fill
Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
Me.FPS.Location = New System.Drawing.Point(3, 103)
Me.FPS.Name = "FPS"
Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
Me.FPS.Size = New System.Drawing.Size(678, 457)
Me.FPS.TabIndex = 8
Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
'
'FPS_Sheet1
'
Me.FPS_Sheet1.Reset
Me.FPS_Sheet1.SheetName = "Sheet1"
'
'Panel1
'
Me.Panel1.Controls.Add(Me.PictureBox2)
Me.Panel1.Controls.Add(Me.lblOptional)
Me.Panel1.Controls.Add(Me.PictureBox3)
Me.Panel1.Controls.Add(Me.lblCustomFields)
Me.Panel1.Controls.Add(Me.lvTypes)
Me.Panel1.Controls.Add(Me.cmdClearApp)
Me.Panel1.Controls.Add(Me.cmdSharePointListURL)
Me.Panel1.Controls.Add(Me.txtSharePointListURL)
Me.Panel1.Controls.Add(Me.lblSelectList)
Me.Panel1.Controls.Add(Me.Label1)
Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.Panel1.Location = New System.Drawing.Point(3, 3)
Me.Panel1.Name = "Panel1"
Me.Panel1.Size = New System.Drawing.Size(678, 94)
Me.Panel1.TabIndex = 0
'
'PictureBox2
'
Me.PictureBox2.BackColor = System.Drawing.Color.LemonChiffon
Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.PictureBox2.Location = New System.Drawing.Point(288, 79)
Me.PictureBox2.Name = "PictureBox2"
Me.PictureBox2.Size = New System.Drawing.Size(20, 12)
Me.PictureBox2.TabIndex = 43
Me.PictureBox2.TabStop = false
'
'lblOptional
'
Me.lblOptional.AutoSize = true
Me.lblOptional.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblOptional.Location = New System.Drawing.Point(314, 77)
Me.lblOptional.Name = "lblOptional"
Me.lblOptional.Size = New System.Drawing.Size(76, 12)
Me.lblOptional.TabIndex = 42
Me.lblOptional.Text = "Predefined Fields"
'
'PictureBox3
'
Me.PictureBox3.BackColor = System.Drawing.Color.LightGreen
Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.PictureBox3.Location = New System.Drawing.Point(397, 78)
Me.PictureBox3.Name = "PictureBox3"
Me.PictureBox3.Size = New System.Drawing.Size(20, 12)
Me.PictureBox3.TabIndex = 41
Me.PictureBox3.TabStop = false
'
'lblCustomFields
'
Me.lblCustomFields.AutoSize = true
Me.lblCustomFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblCustomFields.Location = New System.Drawing.Point(423, 77)
Me.lblCustomFields.Name = "lblCustomFields"
Me.lblCustomFields.Size = New System.Drawing.Size(86, 12)
Me.lblCustomFields.TabIndex = 40
Me.lblCustomFields.Text = "User Defined Fields"
'
'lvTypes
'
Me.lvTypes.Activation = System.Windows.Forms.ItemActivation.OneClick
Me.lvTypes.BackColor = System.Drawing.SystemColors.Control
Me.lvTypes.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.lvTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
Me.lvTypes.FullRowSelect = true
Me.lvTypes.LabelWrap = false
Me.lvTypes.LargeImageList = Me.ImageList1
Me.lvTypes.Location = New System.Drawing.Point(0, 0)
Me.lvTypes.MultiSelect = false
Me.lvTypes.Name = "lvTypes"
Me.lvTypes.Scrollable = false
Me.lvTypes.Size = New System.Drawing.Size(82, 73)
Me.lvTypes.TabIndex = 31
Me.lvTypes.UseCompatibleStateImageBehavior = false
'
'ColumnHeader1
'
Me.ColumnHeader1.Width = 211
'
'ImageList1
'
Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
Me.ImageList1.Images.SetKeyName(0, "Mail")
Me.ImageList1.Images.SetKeyName(1, "Appointment")
Me.ImageList1.Images.SetKeyName(2, "Task")
Me.ImageList1.Images.SetKeyName(3, "Journal")
Me.ImageList1.Images.SetKeyName(4, "Contact")
'
'cmdClearApp
'
Me.cmdClearApp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.cmdClearApp.Location = New System.Drawing.Point(621, 28)
Me.cmdClearApp.Name = "cmdClearApp"
Me.cmdClearApp.Size = New System.Drawing.Size(48, 27)
Me.cmdClearApp.TabIndex = 30
Me.cmdClearApp.Text = "Clear"
Me.cmdClearApp.UseVisualStyleBackColor = true
'
'cmdSharePointListURL
'
Me.cmdSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.cmdSharePointListURL.Image = CType(resources.GetObject("cmdSharePointListURL.Image"),System.Drawing.Image)
Me.cmdSharePointListURL.Location = New System.Drawing.Point(515, 28)
Me.cmdSharePointListURL.Name = "cmdSharePointListURL"
Me.cmdSharePointListURL.Size = New System.Drawing.Size(100, 27)
Me.cmdSharePointListURL.TabIndex = 29
Me.cmdSharePointListURL.Text = "Specify URL..."
Me.cmdSharePointListURL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdSharePointListURL.UseVisualStyleBackColor = true
'
'txtSharePointListURL
'
Me.txtSharePointListURL.BackColor = System.Drawing.Color.AliceBlue
Me.txtSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.txtSharePointListURL.Location = New System.Drawing.Point(88, 32)
Me.txtSharePointListURL.Name = "txtSharePointListURL"
Me.txtSharePointListURL.ReadOnly = true
Me.txtSharePointListURL.Size = New System.Drawing.Size(421, 21)
Me.txtSharePointListURL.TabIndex = 28
'
'lblSelectList
'
Me.lblSelectList.AutoSize = true
Me.lblSelectList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblSelectList.Location = New System.Drawing.Point(88, 16)
Me.lblSelectList.Name = "lblSelectList"
Me.lblSelectList.Size = New System.Drawing.Size(329, 13)
Me.lblSelectList.TabIndex = 27
Me.lblSelectList.Text = "SharePoint list to which items from this folder would be published to"
'
'Label1
'
Me.Label1.AutoSize = true
Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.Label1.Location = New System.Drawing.Point(3, 76)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(246, 13)
Me.Label1.TabIndex = 26
Me.Label1.Text = "Mapping of fields between Mail and SharePoint list"
'
'Panel2
'
Me.Panel2.Controls.Add(Me.Panel3)
Me.Panel2.Controls.Add(Me.lblWarning)
Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
Me.Panel2.Location = New System.Drawing.Point(3, 566)
Me.Panel2.Name = "Panel2"
Me.Panel2.Size = New System.Drawing.Size(678, 64)
Me.Panel2.TabIndex = 2
'
'Panel3
'
Me.Panel3.Controls.Add(Me.cmdSave)
Me.Panel3.Controls.Add(Me.cmdExit)
Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
Me.Panel3.Location = New System.Drawing.Point(440, 0)
Me.Panel3.Name = "Panel3"
Me.Panel3.Size = New System.Drawing.Size(238, 64)
Me.Panel3.TabIndex = 8
'
'cmdSave
'
Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"),System.Drawing.Image)
Me.cmdSave.Location = New System.Drawing.Point(5, 4)
Me.cmdSave.Name = "cmdSave"
Me.cmdSave.Size = New System.Drawing.Size(131, 28)
Me.cmdSave.TabIndex = 5
Me.cmdSave.Text = "&Save Mapping"
Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
Me.cmdSave.UseVisualStyleBackColor = true
'
'cmdExit
'
Me.cmdExit.Location = New System.Drawing.Point(142, 4)
Me.cmdExit.Name = "cmdExit"
Me.cmdExit.Size = New System.Drawing.Size(93, 28)
Me.cmdExit.TabIndex = 6
Me.cmdExit.Text = "&Cancel"
Me.cmdExit.UseVisualStyleBackColor = true
'
'lblWarning
'
Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
Me.lblWarning.Location = New System.Drawing.Point(3, 4)
Me.lblWarning.Name = "lblWarning"
Me.lblWarning.Size = New System.Drawing.Size(438, 54)
Me.lblWarning.TabIndex = 7
Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'
'fCommonMappings
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(684, 633)
Me.Controls.Add(Me.TableLayoutPanel1)
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.MinimizeBox = false
Me.Name = "fCommonMappings"
Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Common Fields Mapping - Outlook to SharePoint"
Me.TableLayoutPanel1.ResumeLayout(false)
CType(Me.FPS,System.ComponentModel.ISupportInitialize).EndInit
CType(Me.FPS_Sheet1,System.ComponentModel.ISupportInitialize).EndInit
Me.Panel1.ResumeLayout(false)
Me.Panel1.PerformLayout
CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).EndInit
CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
Me.Panel2.ResumeLayout(false)
Me.Panel3.ResumeLayout(false)
Me.ResumeLayout(false)

End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClearApp As System.Windows.Forms.Button
    Friend WithEvents cmdSharePointListURL As System.Windows.Forms.Button
    Friend WithEvents txtSharePointListURL As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectList As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOptional As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblCustomFields As System.Windows.Forms.Label
    Friend WithEvents lvTypes As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
