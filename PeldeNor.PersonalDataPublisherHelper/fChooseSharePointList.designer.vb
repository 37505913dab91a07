<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fChooseSharePointList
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
        Me.components = New System.ComponentModel.Container
        Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseSharePointList))
        Dim CBlendItems1 As AMTWebEditNET.cBlendItems = New AMTWebEditNET.cBlendItems
        Dim CFocalPoints1 As AMTWebEditNET.cFocalPoints = New AMTWebEditNET.cFocalPoints
        Me.lblEnterChoose = New System.Windows.Forms.Label
        Me.tvSites = New System.Windows.Forms.TreeView
        Me.ilTree = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdConfirm = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdRetrieveLists = New System.Windows.Forms.Button
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkShowSubsites = New System.Windows.Forms.CheckBox
        Me.txtSiteURL = New System.Windows.Forms.ComboBox
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.lblWarning = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pb = New AMTWebEditNET.ProgBarPlus
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel
        Me.tmrRetrieve = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTop.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tlpParent.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblEnterChoose
        '
        Me.lblEnterChoose.AutoSize = True
        Me.lblEnterChoose.Location = New System.Drawing.Point(6, 6)
        Me.lblEnterChoose.Name = "lblEnterChoose"
        Me.lblEnterChoose.Size = New System.Drawing.Size(211, 13)
        Me.lblEnterChoose.TabIndex = 0
        Me.lblEnterChoose.Text = "Enter or Choose SharePoint site or list URL"
        '
        'tvSites
        '
        Me.tvSites.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tvSites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSites.FullRowSelect = True
        Me.tvSites.HideSelection = False
        Me.tvSites.ImageKey = "site"
        Me.tvSites.ImageList = Me.ilTree
        Me.tvSites.Location = New System.Drawing.Point(3, 93)
        Me.tvSites.Name = "tvSites"
        Me.tvSites.SelectedImageKey = "selected"
        Me.tvSites.ShowLines = False
        Me.tvSites.Size = New System.Drawing.Size(528, 312)
        Me.tvSites.TabIndex = 3
        '
        'ilTree
        '
        Me.ilTree.ImageStream = CType(componentResourceManager.GetObject("ilTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTree.Images.SetKeyName(0, "site")
        Me.ilTree.Images.SetKeyName(1, "list")
        Me.ilTree.Images.SetKeyName(2, "selected")
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(101, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.Image = CType(componentResourceManager.GetObject("cmdConfirm.Image"), System.Drawing.Image)
        Me.cmdConfirm.Location = New System.Drawing.Point(0, 3)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(95, 27)
        Me.cmdConfirm.TabIndex = 6
        Me.cmdConfirm.Text = "Confirm"
        Me.cmdConfirm.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Select a particular list"
        '
        'cmdRetrieveLists
        '
        Me.cmdRetrieveLists.Image = CType(componentResourceManager.GetObject("cmdRetrieveLists.Image"), System.Drawing.Image)
        Me.cmdRetrieveLists.Location = New System.Drawing.Point(406, 22)
        Me.cmdRetrieveLists.Name = "cmdRetrieveLists"
        Me.cmdRetrieveLists.Size = New System.Drawing.Size(112, 27)
        Me.cmdRetrieveLists.TabIndex = 8
        Me.cmdRetrieveLists.Text = "Retrieve"
        Me.cmdRetrieveLists.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRetrieveLists.UseVisualStyleBackColor = True
        '
        'PanelTop
        '
        Me.PanelTop.Controls.Add(Me.Label1)
        Me.PanelTop.Controls.Add(Me.chkShowSubsites)
        Me.PanelTop.Controls.Add(Me.txtSiteURL)
        Me.PanelTop.Controls.Add(Me.lblEnterChoose)
        Me.PanelTop.Controls.Add(Me.Label3)
        Me.PanelTop.Controls.Add(Me.cmdRetrieveLists)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTop.Location = New System.Drawing.Point(3, 3)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(528, 84)
        Me.PanelTop.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(9, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "(eg. https://mysite.sharepoint.com)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkShowSubsites
        '
        Me.chkShowSubsites.AutoSize = True
        Me.chkShowSubsites.Location = New System.Drawing.Point(302, 49)
        Me.chkShowSubsites.Name = "chkShowSubsites"
        Me.chkShowSubsites.Size = New System.Drawing.Size(98, 17)
        Me.chkShowSubsites.TabIndex = 11
        Me.chkShowSubsites.Text = "Show sub-sites"
        Me.chkShowSubsites.UseVisualStyleBackColor = True
        '
        'txtSiteURL
        '
        Me.txtSiteURL.FormattingEnabled = True
        Me.txtSiteURL.Location = New System.Drawing.Point(6, 26)
        Me.txtSiteURL.Name = "txtSiteURL"
        Me.txtSiteURL.Size = New System.Drawing.Size(394, 21)
        Me.txtSiteURL.Sorted = True
        Me.txtSiteURL.TabIndex = 10
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.lblWarning)
        Me.PanelBottom.Controls.Add(Me.Panel1)
        Me.PanelBottom.Controls.Add(Me.pb)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBottom.Location = New System.Drawing.Point(3, 411)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(528, 54)
        Me.PanelBottom.TabIndex = 10
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(3, 3)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(288, 27)
        Me.lblWarning.TabIndex = 11
        Me.lblWarning.Text = "Please wait... retrieving lists"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWarning.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdConfirm)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(322, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(206, 54)
        Me.Panel1.TabIndex = 12
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = AMTWebEditNET.ProgBarPlus.eBarStyle.GradientFill3D
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarType = AMTWebEditNET.ProgBarPlus.eBarType.Marquee
        Me.pb.BorderWidth = CType(1, Short)
        Me.pb.Corners.All = CType(0, Short)
        Me.pb.Corners.LowerLeft = CType(0, Short)
        Me.pb.Corners.LowerRight = CType(0, Short)
        Me.pb.Corners.UpperLeft = CType(0, Short)
        Me.pb.Corners.UpperRight = CType(0, Short)
        Me.pb.CylonInterval = CType(2, Short)
        Me.pb.CylonMove = 3.0!
        Me.pb.CylonRun = True
        CFocalPoints1.CenterPoint = CType(componentResourceManager.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(componentResourceManager.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(12, 33)
        Me.pb.Name = "pb"
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.Size = New System.Drawing.Size(285, 10)
        Me.pb.TabIndex = 10
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 1
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.Controls.Add(Me.tvSites, 0, 1)
        Me.tlpParent.Controls.Add(Me.PanelBottom, 0, 2)
        Me.tlpParent.Controls.Add(Me.PanelTop, 0, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(0, 0)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 3
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpParent.Size = New System.Drawing.Size(534, 468)
        Me.tlpParent.TabIndex = 11
        '
        'tmrRetrieve
        '
        Me.tmrRetrieve.Interval = 1000
        '
        'fChooseSharePointList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 468)
        Me.Controls.Add(Me.tlpParent)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(componentResourceManager.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fChooseSharePointList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose a SharePoint List"
        Me.PanelTop.ResumeLayout(False)
        Me.PanelTop.PerformLayout()
        Me.PanelBottom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tlpParent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEnterChoose As System.Windows.Forms.Label
    Friend WithEvents tvSites As System.Windows.Forms.TreeView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdRetrieveLists As System.Windows.Forms.Button
    Friend WithEvents ilTree As System.Windows.Forms.ImageList
    Friend WithEvents PanelTop As System.Windows.Forms.Panel
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents tlpParent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tmrRetrieve As System.Windows.Forms.Timer
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Public WithEvents pb As AMTWebEditNET.ProgBarPlus
    Friend WithEvents txtSiteURL As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowSubsites As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
