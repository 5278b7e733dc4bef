Partial Class Scanner
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Scanner))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DriverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboMenuDrive = New System.Windows.Forms.ToolStripComboBox()
        Me.FolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoscanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkDisplayPath = New System.Windows.Forms.CheckBox()
        Me.lblSelect = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.rbtFolder = New System.Windows.Forms.RadioButton()
        Me.rbtDrive = New System.Windows.Forms.RadioButton()
        Me.cboDrive = New System.Windows.Forms.ComboBox()
        Me.pnlTypes = New System.Windows.Forms.Panel()
        Me.txtOthertype = New System.Windows.Forms.TextBox()
        Me.chkJSP = New System.Windows.Forms.CheckBox()
        Me.chkPHP = New System.Windows.Forms.CheckBox()
        Me.chkASPX = New System.Windows.Forms.CheckBox()
        Me.chkASP = New System.Windows.Forms.CheckBox()
        Me.chkOther = New System.Windows.Forms.CheckBox()
        Me.lblChkfiles = New System.Windows.Forms.Label()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.lblTotalFiles = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblNormalfiles = New System.Windows.Forms.Label()
        Me.lblFolders = New System.Windows.Forms.Label()
        Me.lblSeriousFiles = New System.Windows.Forms.Label()
        Me.lblDoubtfulFiles = New System.Windows.Forms.Label()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblVolumeInfo = New System.Windows.Forms.Label()
        Me.txtDriveInfo = New System.Windows.Forms.TextBox()
        Me.prgFolders = New System.Windows.Forms.ProgressBar()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblRootFolder = New System.Windows.Forms.Label()
        Me.btnViewResult = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblSerious = New System.Windows.Forms.Label()
        Me.txtSerious = New System.Windows.Forms.TextBox()
        Me.SkinEngine1 = New Sunisoft.IrisSkin.SkinEngine(Me)
        Me.picScan = New System.Windows.Forms.PictureBox()
        Me.pnlHeading = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlTypes.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        CType(Me.picScan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeading.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ScanToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(687, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CancelToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.FileToolStripMenuItem.Text = "文件(&F)"
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Image = CType(resources.GetObject("CancelToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.CancelToolStripMenuItem.Text = "取消(&C)"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.ExitToolStripMenuItem.Text = "退出(&E)"
        '
        'ScanToolStripMenuItem
        '
        Me.ScanToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DriverToolStripMenuItem, Me.FolderToolStripMenuItem, Me.BrowseToolStripMenuItem, Me.GoscanToolStripMenuItem})
        Me.ScanToolStripMenuItem.Name = "ScanToolStripMenuItem"
        Me.ScanToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ScanToolStripMenuItem.Text = "扫描(&S)"
        '
        'DriverToolStripMenuItem
        '
        Me.DriverToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboMenuDrive})
        Me.DriverToolStripMenuItem.Image = CType(resources.GetObject("DriverToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DriverToolStripMenuItem.Name = "DriverToolStripMenuItem"
        Me.DriverToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.DriverToolStripMenuItem.Text = "驱动器(&Q)"
        '
        'cboMenuDrive
        '
        Me.cboMenuDrive.Name = "cboMenuDrive"
        Me.cboMenuDrive.Size = New System.Drawing.Size(121, 20)
        '
        'FolderToolStripMenuItem
        '
        Me.FolderToolStripMenuItem.Image = CType(resources.GetObject("FolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FolderToolStripMenuItem.Name = "FolderToolStripMenuItem"
        Me.FolderToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.FolderToolStripMenuItem.Text = "文件夹(&W)"
        '
        'BrowseToolStripMenuItem
        '
        Me.BrowseToolStripMenuItem.Image = CType(resources.GetObject("BrowseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BrowseToolStripMenuItem.Name = "BrowseToolStripMenuItem"
        Me.BrowseToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.BrowseToolStripMenuItem.Text = "浏览(&B)"
        '
        'GoscanToolStripMenuItem
        '
        Me.GoscanToolStripMenuItem.Image = CType(resources.GetObject("GoscanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GoscanToolStripMenuItem.Name = "GoscanToolStripMenuItem"
        Me.GoscanToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.GoscanToolStripMenuItem.Text = "扫描(&S)"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayPathToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.OptionsToolStripMenuItem.Text = "选项(&X)"
        '
        'DisplayPathToolStripMenuItem
        '
        Me.DisplayPathToolStripMenuItem.Image = CType(resources.GetObject("DisplayPathToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DisplayPathToolStripMenuItem.Name = "DisplayPathToolStripMenuItem"
        Me.DisplayPathToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.DisplayPathToolStripMenuItem.Text = "显示当前路径(&D)"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.HelpToolStripMenuItem.Text = "帮助(&H)"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.AboutToolStripMenuItem.Text = "关于(&A)"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Navy
        Me.lblTitle.Location = New System.Drawing.Point(99, 15)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(247, 18)
        Me.lblTitle.TabIndex = 50
        Me.lblTitle.Text = "Webshell扫描工具 Version 1.1"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkDisplayPath)
        Me.Panel1.Controls.Add(Me.lblSelect)
        Me.Panel1.Controls.Add(Me.btnBrowse)
        Me.Panel1.Controls.Add(Me.rbtFolder)
        Me.Panel1.Controls.Add(Me.rbtDrive)
        Me.Panel1.Controls.Add(Me.cboDrive)
        Me.Panel1.Location = New System.Drawing.Point(12, 78)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(176, 132)
        Me.Panel1.TabIndex = 53
        '
        'chkDisplayPath
        '
        Me.chkDisplayPath.AutoSize = True
        Me.chkDisplayPath.BackColor = System.Drawing.Color.Transparent
        Me.chkDisplayPath.ForeColor = System.Drawing.Color.MediumBlue
        Me.chkDisplayPath.Location = New System.Drawing.Point(4, 100)
        Me.chkDisplayPath.Name = "chkDisplayPath"
        Me.chkDisplayPath.Size = New System.Drawing.Size(174, 16)
        Me.chkDisplayPath.TabIndex = 8
        Me.chkDisplayPath.Text = "显示当前路径及严重可疑(&D)"
        Me.chkDisplayPath.UseVisualStyleBackColor = False
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblSelect.Location = New System.Drawing.Point(15, 10)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(77, 12)
        Me.lblSelect.TabIndex = 7
        Me.lblSelect.Text = "选择扫描路径"
        '
        'btnBrowse
        '
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(96, 64)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 22)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "浏览(&B)"
        '
        'rbtFolder
        '
        Me.rbtFolder.BackColor = System.Drawing.Color.Transparent
        Me.rbtFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbtFolder.Location = New System.Drawing.Point(3, 64)
        Me.rbtFolder.Name = "rbtFolder"
        Me.rbtFolder.Size = New System.Drawing.Size(89, 23)
        Me.rbtFolder.TabIndex = 5
        Me.rbtFolder.TabStop = True
        Me.rbtFolder.Text = "文件夹(&W)"
        Me.rbtFolder.UseVisualStyleBackColor = False
        '
        'rbtDrive
        '
        Me.rbtDrive.BackColor = System.Drawing.Color.Transparent
        Me.rbtDrive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbtDrive.Location = New System.Drawing.Point(3, 34)
        Me.rbtDrive.Name = "rbtDrive"
        Me.rbtDrive.Size = New System.Drawing.Size(89, 24)
        Me.rbtDrive.TabIndex = 4
        Me.rbtDrive.TabStop = True
        Me.rbtDrive.Text = "驱动器(&Q)"
        Me.rbtDrive.UseVisualStyleBackColor = False
        '
        'cboDrive
        '
        Me.cboDrive.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboDrive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cboDrive.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDrive.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDrive.Location = New System.Drawing.Point(106, 36)
        Me.cboDrive.Name = "cboDrive"
        Me.cboDrive.Size = New System.Drawing.Size(48, 21)
        Me.cboDrive.TabIndex = 3
        '
        'pnlTypes
        '
        Me.pnlTypes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTypes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTypes.Controls.Add(Me.txtOthertype)
        Me.pnlTypes.Controls.Add(Me.chkJSP)
        Me.pnlTypes.Controls.Add(Me.chkPHP)
        Me.pnlTypes.Controls.Add(Me.chkASPX)
        Me.pnlTypes.Controls.Add(Me.chkASP)
        Me.pnlTypes.Controls.Add(Me.chkOther)
        Me.pnlTypes.Controls.Add(Me.lblChkfiles)
        Me.pnlTypes.Location = New System.Drawing.Point(206, 78)
        Me.pnlTypes.Name = "pnlTypes"
        Me.pnlTypes.Size = New System.Drawing.Size(272, 98)
        Me.pnlTypes.TabIndex = 54
        '
        'txtOthertype
        '
        Me.txtOthertype.Location = New System.Drawing.Point(70, 62)
        Me.txtOthertype.Name = "txtOthertype"
        Me.txtOthertype.Size = New System.Drawing.Size(180, 21)
        Me.txtOthertype.TabIndex = 9
        Me.txtOthertype.Text = "ASA,CER,CDX"
        '
        'chkJSP
        '
        Me.chkJSP.AutoSize = True
        Me.chkJSP.BackColor = System.Drawing.Color.Transparent
        Me.chkJSP.Location = New System.Drawing.Point(211, 34)
        Me.chkJSP.Name = "chkJSP"
        Me.chkJSP.Size = New System.Drawing.Size(60, 16)
        Me.chkJSP.TabIndex = 8
        Me.chkJSP.Text = "JSP(&J)"
        Me.chkJSP.UseVisualStyleBackColor = False
        '
        'chkPHP
        '
        Me.chkPHP.AutoSize = True
        Me.chkPHP.BackColor = System.Drawing.Color.Transparent
        Me.chkPHP.Location = New System.Drawing.Point(145, 34)
        Me.chkPHP.Name = "chkPHP"
        Me.chkPHP.Size = New System.Drawing.Size(60, 16)
        Me.chkPHP.TabIndex = 7
        Me.chkPHP.Text = "PHP(&P)"
        Me.chkPHP.UseVisualStyleBackColor = False
        '
        'chkASPX
        '
        Me.chkASPX.AutoSize = True
        Me.chkASPX.BackColor = System.Drawing.Color.Transparent
        Me.chkASPX.Location = New System.Drawing.Point(73, 34)
        Me.chkASPX.Name = "chkASPX"
        Me.chkASPX.Size = New System.Drawing.Size(66, 16)
        Me.chkASPX.TabIndex = 6
        Me.chkASPX.Text = "ASPX(&N)"
        Me.chkASPX.UseVisualStyleBackColor = False
        '
        'chkASP
        '
        Me.chkASP.AutoSize = True
        Me.chkASP.BackColor = System.Drawing.Color.Transparent
        Me.chkASP.Location = New System.Drawing.Point(10, 34)
        Me.chkASP.Name = "chkASP"
        Me.chkASP.Size = New System.Drawing.Size(60, 16)
        Me.chkASP.TabIndex = 6
        Me.chkASP.Text = "ASP(&E)"
        Me.chkASP.UseVisualStyleBackColor = False
        '
        'chkOther
        '
        Me.chkOther.AutoSize = True
        Me.chkOther.BackColor = System.Drawing.Color.Transparent
        Me.chkOther.Location = New System.Drawing.Point(10, 64)
        Me.chkOther.Name = "chkOther"
        Me.chkOther.Size = New System.Drawing.Size(66, 16)
        Me.chkOther.TabIndex = 6
        Me.chkOther.Text = "其他(&O)"
        Me.chkOther.UseVisualStyleBackColor = False
        '
        'lblChkfiles
        '
        Me.lblChkfiles.AutoSize = True
        Me.lblChkfiles.BackColor = System.Drawing.Color.Transparent
        Me.lblChkfiles.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblChkfiles.Location = New System.Drawing.Point(10, 10)
        Me.lblChkfiles.Name = "lblChkfiles"
        Me.lblChkfiles.Size = New System.Drawing.Size(125, 12)
        Me.lblChkfiles.TabIndex = 0
        Me.lblChkfiles.Text = "选择检查的文件类型："
        '
        'pnlInfo
        '
        Me.pnlInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfo.Controls.Add(Me.lblTotalFiles)
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Controls.Add(Me.lblNormalfiles)
        Me.pnlInfo.Controls.Add(Me.lblFolders)
        Me.pnlInfo.Controls.Add(Me.lblSeriousFiles)
        Me.pnlInfo.Controls.Add(Me.lblDoubtfulFiles)
        Me.pnlInfo.Location = New System.Drawing.Point(502, 78)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(173, 176)
        Me.pnlInfo.TabIndex = 55
        '
        'lblTotalFiles
        '
        Me.lblTotalFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFiles.Location = New System.Drawing.Point(11, 137)
        Me.lblTotalFiles.Name = "lblTotalFiles"
        Me.lblTotalFiles.Size = New System.Drawing.Size(150, 16)
        Me.lblTotalFiles.TabIndex = 28
        Me.lblTotalFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblInfo.Location = New System.Drawing.Point(12, 10)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(53, 12)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "扫描信息"
        '
        'lblNormalfiles
        '
        Me.lblNormalfiles.BackColor = System.Drawing.Color.Transparent
        Me.lblNormalfiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNormalfiles.Location = New System.Drawing.Point(11, 65)
        Me.lblNormalfiles.Name = "lblNormalfiles"
        Me.lblNormalfiles.Size = New System.Drawing.Size(150, 16)
        Me.lblNormalfiles.TabIndex = 22
        Me.lblNormalfiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolders
        '
        Me.lblFolders.BackColor = System.Drawing.Color.Transparent
        Me.lblFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolders.Location = New System.Drawing.Point(11, 41)
        Me.lblFolders.Name = "lblFolders"
        Me.lblFolders.Size = New System.Drawing.Size(150, 16)
        Me.lblFolders.TabIndex = 20
        Me.lblFolders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeriousFiles
        '
        Me.lblSeriousFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblSeriousFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeriousFiles.Location = New System.Drawing.Point(11, 89)
        Me.lblSeriousFiles.Name = "lblSeriousFiles"
        Me.lblSeriousFiles.Size = New System.Drawing.Size(150, 16)
        Me.lblSeriousFiles.TabIndex = 24
        Me.lblSeriousFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDoubtfulFiles
        '
        Me.lblDoubtfulFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblDoubtfulFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoubtfulFiles.Location = New System.Drawing.Point(11, 113)
        Me.lblDoubtfulFiles.Name = "lblDoubtfulFiles"
        Me.lblDoubtfulFiles.Size = New System.Drawing.Size(150, 16)
        Me.lblDoubtfulFiles.TabIndex = 24
        Me.lblDoubtfulFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnScan
        '
        Me.btnScan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnScan.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnScan.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnScan.Location = New System.Drawing.Point(206, 189)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(72, 22)
        Me.btnScan.TabIndex = 56
        Me.btnScan.Text = "扫描(&S)"
        '
        'btnCancel
        '
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(307, 188)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 22)
        Me.btnCancel.TabIndex = 57
        Me.btnCancel.Text = "取消(&C)"
        '
        'btnExit
        '
        Me.btnExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExit.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnExit.Location = New System.Drawing.Point(406, 188)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 22)
        Me.btnExit.TabIndex = 58
        Me.btnExit.Text = "退出(&E)"
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.Location = New System.Drawing.Point(12, 222)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(53, 13)
        Me.lblProgress.TabIndex = 64
        Me.lblProgress.Text = "进度:"
        '
        'lblVolumeInfo
        '
        Me.lblVolumeInfo.AutoSize = True
        Me.lblVolumeInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblVolumeInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolumeInfo.Location = New System.Drawing.Point(12, 280)
        Me.lblVolumeInfo.Name = "lblVolumeInfo"
        Me.lblVolumeInfo.Size = New System.Drawing.Size(251, 13)
        Me.lblVolumeInfo.TabIndex = 59
        Me.lblVolumeInfo.Text = "当前卷信息:  (驱动盘符: C:\  磁盘卷标: System)"
        Me.lblVolumeInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDriveInfo
        '
        Me.txtDriveInfo.BackColor = System.Drawing.Color.White
        Me.txtDriveInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDriveInfo.Location = New System.Drawing.Point(12, 302)
        Me.txtDriveInfo.Multiline = True
        Me.txtDriveInfo.Name = "txtDriveInfo"
        Me.txtDriveInfo.ReadOnly = True
        Me.txtDriveInfo.Size = New System.Drawing.Size(660, 18)
        Me.txtDriveInfo.TabIndex = 60
        Me.txtDriveInfo.TabStop = False
        '
        'prgFolders
        '
        Me.prgFolders.Location = New System.Drawing.Point(12, 238)
        Me.prgFolders.Name = "prgFolders"
        Me.prgFolders.Size = New System.Drawing.Size(468, 16)
        Me.prgFolders.TabIndex = 63
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.BackColor = System.Drawing.Color.Transparent
        Me.lblPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(12, 391)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(59, 13)
        Me.lblPath.TabIndex = 61
        Me.lblPath.Text = "当前路径:"
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.White
        Me.txtPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.Location = New System.Drawing.Point(12, 409)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(660, 20)
        Me.txtPath.TabIndex = 62
        Me.txtPath.TabStop = False
        '
        'lblRootFolder
        '
        Me.lblRootFolder.BackColor = System.Drawing.Color.Transparent
        Me.lblRootFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRootFolder.Location = New System.Drawing.Point(12, 259)
        Me.lblRootFolder.Name = "lblRootFolder"
        Me.lblRootFolder.Size = New System.Drawing.Size(464, 16)
        Me.lblRootFolder.TabIndex = 65
        Me.lblRootFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnViewResult
        '
        Me.btnViewResult.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnViewResult.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewResult.Location = New System.Drawing.Point(539, 268)
        Me.btnViewResult.Name = "btnViewResult"
        Me.btnViewResult.Size = New System.Drawing.Size(103, 24)
        Me.btnViewResult.TabIndex = 66
        Me.btnViewResult.Text = "查看扫描结果(&V)"
        Me.btnViewResult.UseVisualStyleBackColor = True
        '
        'lblSerious
        '
        Me.lblSerious.AutoSize = True
        Me.lblSerious.BackColor = System.Drawing.Color.Transparent
        Me.lblSerious.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerious.Location = New System.Drawing.Point(12, 432)
        Me.lblSerious.Name = "lblSerious"
        Me.lblSerious.Size = New System.Drawing.Size(71, 13)
        Me.lblSerious.TabIndex = 61
        Me.lblSerious.Text = "严重可疑点:"
        Me.lblSerious.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSerious
        '
        Me.txtSerious.BackColor = System.Drawing.Color.White
        Me.txtSerious.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerious.Location = New System.Drawing.Point(12, 448)
        Me.txtSerious.Multiline = True
        Me.txtSerious.Name = "txtSerious"
        Me.txtSerious.ReadOnly = True
        Me.txtSerious.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSerious.Size = New System.Drawing.Size(660, 53)
        Me.txtSerious.TabIndex = 62
        Me.txtSerious.TabStop = False
        '
        'SkinEngine1
        '
        Me.SkinEngine1.SerialNumber = ""
        Me.SkinEngine1.SkinFile = Nothing
        Me.SkinEngine1.SkinStreamMain = CType(resources.GetObject("SkinEngine1.SkinStreamMain"), System.IO.Stream)
        '
        'picScan
        '
        Me.picScan.BackColor = System.Drawing.Color.Transparent
        Me.picScan.BackgroundImage = CType(resources.GetObject("picScan.BackgroundImage"), System.Drawing.Image)
        Me.picScan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picScan.Location = New System.Drawing.Point(35, 2)
        Me.picScan.Name = "picScan"
        Me.picScan.Size = New System.Drawing.Size(62, 54)
        Me.picScan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picScan.TabIndex = 43
        Me.picScan.TabStop = False
        '
        'pnlHeading
        '
        Me.pnlHeading.AllowDrop = True
        Me.pnlHeading.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlHeading.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlHeading.Controls.Add(Me.LinkLabel1)
        Me.pnlHeading.Controls.Add(Me.Label1)
        Me.pnlHeading.Controls.Add(Me.lblTitle)
        Me.pnlHeading.Controls.Add(Me.picScan)
        Me.pnlHeading.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeading.Name = "pnlHeading"
        Me.pnlHeading.Size = New System.Drawing.Size(690, 54)
        Me.pnlHeading.TabIndex = 52
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(528, 20)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(149, 12)
        Me.LinkLabel1.TabIndex = 52
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "示例网络安全公司"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(410, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 12)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "专业网络安全服务："
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(269, 273)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.TabIndex = 67
        Me.WebBrowser1.Url = New System.Uri("http://www.vendor.example/stat/stat.htm", System.UriKind.Absolute)
        Me.WebBrowser1.Visible = False
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Location = New System.Drawing.Point(12, 326)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.ScrollBarsEnabled = False
        Me.WebBrowser2.Size = New System.Drawing.Size(660, 62)
        Me.WebBrowser2.TabIndex = 68
        Me.WebBrowser2.Url = New System.Uri("http://www.vendor.example/stat/ad.htm", System.UriKind.Absolute)
        '
        'Scanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 507)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.btnViewResult)
        Me.Controls.Add(Me.lblRootFolder)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.lblVolumeInfo)
        Me.Controls.Add(Me.txtDriveInfo)
        Me.Controls.Add(Me.prgFolders)
        Me.Controls.Add(Me.lblSerious)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.txtSerious)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnScan)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlTypes)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlHeading)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Scanner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "示例公司－Webshell扫描工具V1.1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTypes.ResumeLayout(False)
        Me.pnlTypes.PerformLayout()
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        CType(Me.picScan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeading.ResumeLayout(False)
        Me.pnlHeading.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
