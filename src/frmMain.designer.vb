<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmbTemplates As System.Windows.Forms.ComboBox
	Public WithEvents cmdSync As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbTemplates = New System.Windows.Forms.ComboBox
        Me.cmdSync = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me._lbl_0 = New System.Windows.Forms.Label
        Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.pOBar = New System.Windows.Forms.ProgressBar
        Me.lblOper = New System.Windows.Forms.Label
        Me.lblVer = New System.Windows.Forms.Label
        Me.oFolderDlg = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdEMMDBPath = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdEMMDbConnect = New System.Windows.Forms.Button
        Me.lblEMMInfo = New System.Windows.Forms.Label
        Me.cmbEMMDB = New System.Windows.Forms.ComboBox
        Me._lbl_1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtEMMDBPath = New System.Windows.Forms.TextBox
        Me.imgEMM = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.imgPopCorn = New System.Windows.Forms.PictureBox
        Me.cmdShare = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPCShare = New System.Windows.Forms.TextBox
        Me.picCover = New System.Windows.Forms.PictureBox
        Me.lblMovie = New System.Windows.Forms.Label
        Me.txtFThumbSize = New System.Windows.Forms.NumericUpDown
        Me.txtDThumbSize = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkActors = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.imgEMM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.imgPopCorn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFThumbSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDThumbSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbTemplates
        '
        Me.cmbTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTemplates.Location = New System.Drawing.Point(12, 256)
        Me.cmbTemplates.Name = "cmbTemplates"
        Me.cmbTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTemplates.Size = New System.Drawing.Size(163, 21)
        Me.cmbTemplates.TabIndex = 2
        '
        'cmdSync
        '
        Me.cmdSync.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSync.Location = New System.Drawing.Point(325, 480)
        Me.cmdSync.Name = "cmdSync"
        Me.cmdSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSync.Size = New System.Drawing.Size(89, 33)
        Me.cmdSync.TabIndex = 1
        Me.cmdSync.Text = "Sync"
        Me.cmdSync.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(429, 480)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(89, 33)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        '_lbl_0
        '
        Me._lbl_0.AutoSize = True
        Me._lbl_0.BackColor = System.Drawing.Color.Transparent
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_0, CType(0, Short))
        Me._lbl_0.Location = New System.Drawing.Point(9, 240)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(54, 13)
        Me._lbl_0.TabIndex = 3
        Me._lbl_0.Text = "Template:"
        '
        'pOBar
        '
        Me.pOBar.Location = New System.Drawing.Point(12, 433)
        Me.pOBar.Name = "pOBar"
        Me.pOBar.Size = New System.Drawing.Size(524, 28)
        Me.pOBar.TabIndex = 8
        '
        'lblOper
        '
        Me.lblOper.AutoSize = True
        Me.lblOper.BackColor = System.Drawing.Color.Transparent
        Me.lblOper.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOper.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOper.Location = New System.Drawing.Point(12, 417)
        Me.lblOper.Name = "lblOper"
        Me.lblOper.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOper.Size = New System.Drawing.Size(62, 13)
        Me.lblOper.TabIndex = 10
        Me.lblOper.Text = "Processing:"
        '
        'lblVer
        '
        Me.lblVer.BackColor = System.Drawing.Color.Transparent
        Me.lblVer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVer.Location = New System.Drawing.Point(9, 493)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVer.Size = New System.Drawing.Size(141, 23)
        Me.lblVer.TabIndex = 11
        '
        'oFolderDlg
        '
        Me.oFolderDlg.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.oFolderDlg.ShowNewFolderButton = False
        '
        'cmdEMMDBPath
        '
        Me.cmdEMMDBPath.Location = New System.Drawing.Point(417, 31)
        Me.cmdEMMDBPath.Name = "cmdEMMDBPath"
        Me.cmdEMMDBPath.Size = New System.Drawing.Size(32, 20)
        Me.cmdEMMDBPath.TabIndex = 16
        Me.cmdEMMDBPath.Text = "..."
        Me.cmdEMMDBPath.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdEMMDbConnect)
        Me.GroupBox1.Controls.Add(Me.lblEMMInfo)
        Me.GroupBox1.Controls.Add(Me.cmbEMMDB)
        Me.GroupBox1.Controls.Add(Me._lbl_1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmdEMMDBPath)
        Me.GroupBox1.Controls.Add(Me.txtEMMDBPath)
        Me.GroupBox1.Controls.Add(Me.imgEMM)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(535, 108)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "eXtreme Movie Manager settings"
        '
        'cmdEMMDbConnect
        '
        Me.cmdEMMDbConnect.Enabled = False
        Me.cmdEMMDbConnect.Location = New System.Drawing.Point(126, 58)
        Me.cmdEMMDbConnect.Name = "cmdEMMDbConnect"
        Me.cmdEMMDbConnect.Size = New System.Drawing.Size(38, 20)
        Me.cmdEMMDbConnect.TabIndex = 25
        Me.cmdEMMDbConnect.Text = "Test"
        Me.cmdEMMDbConnect.UseVisualStyleBackColor = True
        '
        'lblEMMInfo
        '
        Me.lblEMMInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblEMMInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEMMInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEMMInfo.Location = New System.Drawing.Point(170, 64)
        Me.lblEMMInfo.Name = "lblEMMInfo"
        Me.lblEMMInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMMInfo.Size = New System.Drawing.Size(354, 38)
        Me.lblEMMInfo.TabIndex = 24
        Me.lblEMMInfo.Text = "(EMM info)"
        '
        'cmbEMMDB
        '
        Me.cmbEMMDB.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEMMDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEMMDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEMMDB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbEMMDB.Location = New System.Drawing.Point(11, 81)
        Me.cmbEMMDB.Name = "cmbEMMDB"
        Me.cmbEMMDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEMMDB.Size = New System.Drawing.Size(153, 21)
        Me.cmbEMMDB.TabIndex = 22
        '
        '_lbl_1
        '
        Me._lbl_1.AutoSize = True
        Me._lbl_1.BackColor = System.Drawing.Color.Transparent
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(8, 62)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(84, 13)
        Me._lbl_1.TabIndex = 23
        Me._lbl_1.Text = "EMM Database:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(381, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Database Path: (example: C:\Documents\eXtreme Movie Manager\Databases)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(-98, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Database path:"
        '
        'txtEMMDBPath
        '
        Me.txtEMMDBPath.Location = New System.Drawing.Point(11, 32)
        Me.txtEMMDBPath.Name = "txtEMMDBPath"
        Me.txtEMMDBPath.ReadOnly = True
        Me.txtEMMDBPath.Size = New System.Drawing.Size(400, 20)
        Me.txtEMMDBPath.TabIndex = 19
        '
        'imgEMM
        '
        Me.imgEMM.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEMM.Image = CType(resources.GetObject("imgEMM.Image"), System.Drawing.Image)
        Me.imgEMM.Location = New System.Drawing.Point(455, 16)
        Me.imgEMM.Name = "imgEMM"
        Me.imgEMM.Size = New System.Drawing.Size(74, 45)
        Me.imgEMM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgEMM.TabIndex = 18
        Me.imgEMM.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.imgPopCorn)
        Me.GroupBox2.Controls.Add(Me.cmdShare)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtPCShare)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(535, 98)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PopCorn Settings"
        '
        'imgPopCorn
        '
        Me.imgPopCorn.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgPopCorn.Image = CType(resources.GetObject("imgPopCorn.Image"), System.Drawing.Image)
        Me.imgPopCorn.Location = New System.Drawing.Point(455, 19)
        Me.imgPopCorn.Name = "imgPopCorn"
        Me.imgPopCorn.Size = New System.Drawing.Size(74, 65)
        Me.imgPopCorn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPopCorn.TabIndex = 23
        Me.imgPopCorn.TabStop = False
        '
        'cmdShare
        '
        Me.cmdShare.Location = New System.Drawing.Point(417, 34)
        Me.cmdShare.Name = "cmdShare"
        Me.cmdShare.Size = New System.Drawing.Size(32, 21)
        Me.cmdShare.TabIndex = 22
        Me.cmdShare.Text = "..."
        Me.cmdShare.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(222, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = """Share"" path : (example: \\PCH-A100\Share)"
        '
        'txtPCShare
        '
        Me.txtPCShare.Location = New System.Drawing.Point(11, 34)
        Me.txtPCShare.Name = "txtPCShare"
        Me.txtPCShare.ReadOnly = True
        Me.txtPCShare.Size = New System.Drawing.Size(400, 20)
        Me.txtPCShare.TabIndex = 20
        '
        'picCover
        '
        Me.picCover.Location = New System.Drawing.Point(185, 336)
        Me.picCover.Name = "picCover"
        Me.picCover.Size = New System.Drawing.Size(80, 91)
        Me.picCover.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCover.TabIndex = 21
        Me.picCover.TabStop = False
        '
        'lblMovie
        '
        Me.lblMovie.BackColor = System.Drawing.Color.Transparent
        Me.lblMovie.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMovie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMovie.Location = New System.Drawing.Point(271, 366)
        Me.lblMovie.Name = "lblMovie"
        Me.lblMovie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMovie.Size = New System.Drawing.Size(290, 21)
        Me.lblMovie.TabIndex = 22
        '
        'txtFThumbSize
        '
        Me.txtFThumbSize.Location = New System.Drawing.Point(142, 286)
        Me.txtFThumbSize.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.txtFThumbSize.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.txtFThumbSize.Name = "txtFThumbSize"
        Me.txtFThumbSize.Size = New System.Drawing.Size(43, 20)
        Me.txtFThumbSize.TabIndex = 23
        Me.txtFThumbSize.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'txtDThumbSize
        '
        Me.txtDThumbSize.Location = New System.Drawing.Point(142, 311)
        Me.txtDThumbSize.Maximum = New Decimal(New Integer() {700, 0, 0, 0})
        Me.txtDThumbSize.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtDThumbSize.Name = "txtDThumbSize"
        Me.txtDThumbSize.Size = New System.Drawing.Size(43, 20)
        Me.txtDThumbSize.TabIndex = 25
        Me.txtDThumbSize.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(9, 310)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(127, 18)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Movie Thumbnail Size:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(9, 285)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(127, 18)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Filter Thumbnail Size:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkActors
        '
        Me.chkActors.AutoSize = True
        Me.chkActors.Location = New System.Drawing.Point(12, 336)
        Me.chkActors.Name = "chkActors"
        Me.chkActors.Size = New System.Drawing.Size(118, 17)
        Me.chkActors.TabIndex = 28
        Me.chkActors.Text = "Create Actor Pages"
        Me.chkActors.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(34, 356)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(72, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "(experimental)"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(288, 240)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ScrollAlwaysVisible = True
        Me.ListBox1.Size = New System.Drawing.Size(248, 186)
        Me.ListBox1.TabIndex = 30
        Me.ListBox1.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(562, 527)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkActors)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDThumbSize)
        Me.Controls.Add(Me.txtFThumbSize)
        Me.Controls.Add(Me.lblMovie)
        Me.Controls.Add(Me.picCover)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.lblOper)
        Me.Controls.Add(Me.pOBar)
        Me.Controls.Add(Me.cmbTemplates)
        Me.Controls.Add(Me.cmdSync)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me._lbl_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "PopCorn MoviePortal"
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.imgEMM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.imgPopCorn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFThumbSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDThumbSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pOBar As System.Windows.Forms.ProgressBar
    Public WithEvents lblOper As System.Windows.Forms.Label
    Public WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents oFolderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdEMMDBPath As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEMMDBPath As System.Windows.Forms.TextBox
    Public WithEvents imgEMM As System.Windows.Forms.PictureBox
    Public WithEvents lblEMMInfo As System.Windows.Forms.Label
    Public WithEvents cmbEMMDB As System.Windows.Forms.ComboBox
    Public WithEvents _lbl_1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents imgPopCorn As System.Windows.Forms.PictureBox
    Friend WithEvents cmdShare As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPCShare As System.Windows.Forms.TextBox
    Friend WithEvents cmdEMMDbConnect As System.Windows.Forms.Button
    Friend WithEvents picCover As System.Windows.Forms.PictureBox
    Public WithEvents lblMovie As System.Windows.Forms.Label
    Friend WithEvents txtFThumbSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDThumbSize As System.Windows.Forms.NumericUpDown
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkActors As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
#End Region
End Class
