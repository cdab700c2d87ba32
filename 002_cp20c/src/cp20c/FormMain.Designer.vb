Namespace cp20c
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Toolbar = New System.Windows.Forms.ToolStrip()
        Me.btnStart = New System.Windows.Forms.ToolStripButton()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnServiceInstall = New System.Windows.Forms.ToolStripButton()
        Me.btnServiceUninstall = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddStartMenu = New System.Windows.Forms.ToolStripButton()
        Me.btnRemoveStartMenu = New System.Windows.Forms.ToolStripButton()
        Me.btnLanguage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.btnInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenLog = New System.Windows.Forms.ToolStripButton()
        Me.btnExportLog = New System.Windows.Forms.ToolStripButton()
        Me.TimerStatus = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Tabs = New System.Windows.Forms.TabControl()
        Me.TabStatus = New System.Windows.Forms.TabPage()
        Me.StatusSplitter = New System.Windows.Forms.SplitContainer()
        Me.gridProcs = New System.Windows.Forms.DataGridView()
        Me.colPID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colArgs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridLog = New System.Windows.Forms.DataGridView()
        Me.colDateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMessage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolbarLog = New System.Windows.Forms.ToolStrip()
        Me.lblLogFile = New System.Windows.Forms.ToolStripLabel()
        Me.TabConfig = New System.Windows.Forms.TabPage()
        Me.btnInstallGhostscript = New System.Windows.Forms.Button()
        Me.btnRunAsAdmin = New System.Windows.Forms.Button()
        Me.lnkEditConfig = New System.Windows.Forms.LinkLabel()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.cmbProfile = New System.Windows.Forms.ComboBox()
        Me.lnkAutosend = New System.Windows.Forms.LinkLabel()
        Me.lblServerHelp = New System.Windows.Forms.Label()
        Me.chkLogDetail = New System.Windows.Forms.CheckBox()
        Me.btnTestConfig = New System.Windows.Forms.Button()
        Me.btnShowPassword = New System.Windows.Forms.Button()
        Me.btnSaveConfig = New System.Windows.Forms.Button()
        Me.chkUseSSL = New System.Windows.Forms.CheckBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtLocID = New System.Windows.Forms.TextBox()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblLocID = New System.Windows.Forms.Label()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.TimerGrid = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.Toolbar.SuspendLayout()
        Me.Tabs.SuspendLayout()
        Me.TabStatus.SuspendLayout()
        CType(Me.StatusSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusSplitter.Panel1.SuspendLayout()
        Me.StatusSplitter.Panel2.SuspendLayout()
        Me.StatusSplitter.SuspendLayout()
        CType(Me.gridProcs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolbarLog.SuspendLayout()
        Me.TabConfig.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Toolbar
        '
        Me.Toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStart, Me.btnStop, Me.ToolStripSeparator1, Me.btnServiceInstall, Me.btnServiceUninstall, Me.ToolStripSeparator2, Me.btnAddStartMenu, Me.btnRemoveStartMenu, Me.btnLanguage, Me.btnHelp, Me.btnInfo, Me.ToolStripSeparator3})
        Me.Toolbar.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(784, 25)
        Me.Toolbar.TabIndex = 0
        Me.Toolbar.Text = "ToolStrip1"
        '
        'btnStart
        '
        Me.btnStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStart.Image = My.Resources.Resources.Play_16
        Me.btnStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(23, 22)
        Me.btnStart.Text = "ToolStripButton1"
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(23, 22)
        Me.btnStop.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnServiceInstall
        '
        Me.btnServiceInstall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnServiceInstall.Image = CType(resources.GetObject("btnServiceInstall.Image"), System.Drawing.Image)
        Me.btnServiceInstall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnServiceInstall.Name = "btnServiceInstall"
        Me.btnServiceInstall.Size = New System.Drawing.Size(23, 22)
        Me.btnServiceInstall.Text = "ToolStripButton1"
        '
        'btnServiceUninstall
        '
        Me.btnServiceUninstall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnServiceUninstall.Image = CType(resources.GetObject("btnServiceUninstall.Image"), System.Drawing.Image)
        Me.btnServiceUninstall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnServiceUninstall.Name = "btnServiceUninstall"
        Me.btnServiceUninstall.Size = New System.Drawing.Size(23, 22)
        Me.btnServiceUninstall.Text = "ToolStripButton1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddStartMenu
        '
        Me.btnAddStartMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddStartMenu.Image = CType(resources.GetObject("btnAddStartMenu.Image"), System.Drawing.Image)
        Me.btnAddStartMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddStartMenu.Name = "btnAddStartMenu"
        Me.btnAddStartMenu.Size = New System.Drawing.Size(23, 22)
        Me.btnAddStartMenu.Text = "btnAddStartMenu"
        '
        'btnRemoveStartMenu
        '
        Me.btnRemoveStartMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRemoveStartMenu.Image = CType(resources.GetObject("btnRemoveStartMenu.Image"), System.Drawing.Image)
        Me.btnRemoveStartMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemoveStartMenu.Name = "btnRemoveStartMenu"
        Me.btnRemoveStartMenu.Size = New System.Drawing.Size(23, 22)
        Me.btnRemoveStartMenu.Text = "btnRemoveStartMenu"
        '
        'btnLanguage
        '
        Me.btnLanguage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnLanguage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLanguage.Image = CType(resources.GetObject("btnLanguage.Image"), System.Drawing.Image)
        Me.btnLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.Size = New System.Drawing.Size(29, 22)
        Me.btnLanguage.Text = "ToolStripDropDownButton1"
        '
        'btnHelp
        '
        Me.btnHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(23, 22)
        Me.btnHelp.Text = "btnHelp"
        '
        'btnInfo
        '
        Me.btnInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInfo.Image = My.Resources.Resources.Info_16
        Me.btnInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'btnOpenLog
        '
        Me.btnOpenLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenLog.Image = CType(resources.GetObject("btnOpenLog.Image"), System.Drawing.Image)
        Me.btnOpenLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenLog.Name = "btnOpenLog"
        Me.btnOpenLog.Size = New System.Drawing.Size(23, 22)
        Me.btnOpenLog.Text = "ToolStripButton1"
        '
        'btnExportLog
        '
        Me.btnExportLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExportLog.Image = CType(resources.GetObject("btnExportLog.Image"), System.Drawing.Image)
        Me.btnExportLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportLog.Name = "btnExportLog"
        Me.btnExportLog.Size = New System.Drawing.Size(23, 22)
        Me.btnExportLog.Text = "btnExportLog"
        '
        'TimerStatus
        '
        Me.TimerStatus.Enabled = True
        Me.TimerStatus.Interval = 2000
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.TabStatus)
        Me.Tabs.Controls.Add(Me.TabConfig)
        Me.Tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tabs.Location = New System.Drawing.Point(0, 25)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(784, 436)
        Me.Tabs.TabIndex = 2
        '
        'TabStatus
        '
        Me.TabStatus.Controls.Add(Me.StatusSplitter)
        Me.TabStatus.Location = New System.Drawing.Point(4, 22)
        Me.TabStatus.Name = "TabStatus"
        Me.TabStatus.Padding = New System.Windows.Forms.Padding(3)
        Me.TabStatus.Size = New System.Drawing.Size(776, 410)
        Me.TabStatus.TabIndex = 0
        Me.TabStatus.Text = "TabStatus"
        Me.TabStatus.UseVisualStyleBackColor = True
        '
        'StatusSplitter
        '
        Me.StatusSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusSplitter.Location = New System.Drawing.Point(3, 3)
        Me.StatusSplitter.Name = "StatusSplitter"
        Me.StatusSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'StatusSplitter.Panel1
        '
        Me.StatusSplitter.Panel1.Controls.Add(Me.gridProcs)
        '
        'StatusSplitter.Panel2
        '
        Me.StatusSplitter.Panel2.Controls.Add(Me.GridLog)
        Me.StatusSplitter.Panel2.Controls.Add(Me.ToolbarLog)
        Me.StatusSplitter.Size = New System.Drawing.Size(770, 404)
        Me.StatusSplitter.SplitterDistance = 182
        Me.StatusSplitter.SplitterWidth = 8
        Me.StatusSplitter.TabIndex = 0
        '
        'gridProcs
        '
        Me.gridProcs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridProcs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPID, Me.colStartTime, Me.colArgs})
        Me.gridProcs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridProcs.Location = New System.Drawing.Point(0, 0)
        Me.gridProcs.Name = "gridProcs"
        Me.gridProcs.ReadOnly = True
        Me.gridProcs.RowHeadersVisible = False
        Me.gridProcs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridProcs.Size = New System.Drawing.Size(770, 182)
        Me.gridProcs.TabIndex = 4
        '
        'colPID
        '
        Me.colPID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPID.HeaderText = "colPID"
        Me.colPID.Name = "colPID"
        Me.colPID.ReadOnly = True
        Me.colPID.Width = 64
        '
        'colStartTime
        '
        Me.colStartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colStartTime.HeaderText = "colStartTime"
        Me.colStartTime.Name = "colStartTime"
        Me.colStartTime.ReadOnly = True
        Me.colStartTime.Width = 91
        '
        'colArgs
        '
        Me.colArgs.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colArgs.HeaderText = "colArgs"
        Me.colArgs.Name = "colArgs"
        Me.colArgs.ReadOnly = True
        '
        'GridLog
        '
        Me.GridLog.AllowUserToAddRows = False
        Me.GridLog.AllowUserToDeleteRows = False
        Me.GridLog.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridLog.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.GridLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridLog.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDateTime, Me.colMessage})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridLog.DefaultCellStyle = DataGridViewCellStyle9
        Me.GridLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLog.Location = New System.Drawing.Point(0, 25)
        Me.GridLog.Name = "GridLog"
        Me.GridLog.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridLog.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.GridLog.RowHeadersVisible = False
        Me.GridLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridLog.Size = New System.Drawing.Size(770, 189)
        Me.GridLog.TabIndex = 0
        '
        'colDateTime
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colDateTime.DefaultCellStyle = DataGridViewCellStyle11
        Me.colDateTime.HeaderText = "colDateTime"
        Me.colDateTime.Name = "colDateTime"
        Me.colDateTime.ReadOnly = True
        Me.colDateTime.Width = 92
        '
        'colMessage
        '
        Me.colMessage.HeaderText = "colMessage"
        Me.colMessage.Name = "colMessage"
        Me.colMessage.ReadOnly = True
        Me.colMessage.Width = 89
        '
        'ToolbarLog
        '
        Me.ToolbarLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpenLog, Me.btnExportLog, Me.lblLogFile})
        Me.ToolbarLog.Location = New System.Drawing.Point(0, 0)
        Me.ToolbarLog.Name = "ToolbarLog"
        Me.ToolbarLog.Size = New System.Drawing.Size(770, 25)
        Me.ToolbarLog.TabIndex = 1
        Me.ToolbarLog.Text = "ToolStrip1"
        '
        'lblLogFile
        '
        Me.lblLogFile.Name = "lblLogFile"
        Me.lblLogFile.Size = New System.Drawing.Size(53, 22)
        Me.lblLogFile.Text = "lbllogfile"
        '
        'TabConfig
        '
        Me.TabConfig.Controls.Add(Me.btnInstallGhostscript)
        Me.TabConfig.Controls.Add(Me.btnRunAsAdmin)
        Me.TabConfig.Controls.Add(Me.lnkEditConfig)
        Me.TabConfig.Controls.Add(Me.lblProfile)
        Me.TabConfig.Controls.Add(Me.cmbProfile)
        Me.TabConfig.Controls.Add(Me.lnkAutosend)
        Me.TabConfig.Controls.Add(Me.lblServerHelp)
        Me.TabConfig.Controls.Add(Me.chkLogDetail)
        Me.TabConfig.Controls.Add(Me.btnTestConfig)
        Me.TabConfig.Controls.Add(Me.btnShowPassword)
        Me.TabConfig.Controls.Add(Me.btnSaveConfig)
        Me.TabConfig.Controls.Add(Me.chkUseSSL)
        Me.TabConfig.Controls.Add(Me.txtPassword)
        Me.TabConfig.Controls.Add(Me.txtLocID)
        Me.TabConfig.Controls.Add(Me.txtServer)
        Me.TabConfig.Controls.Add(Me.lblPassword)
        Me.TabConfig.Controls.Add(Me.lblLocID)
        Me.TabConfig.Controls.Add(Me.lblServer)
        Me.TabConfig.Location = New System.Drawing.Point(4, 22)
        Me.TabConfig.Name = "TabConfig"
        Me.TabConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.TabConfig.Size = New System.Drawing.Size(776, 410)
        Me.TabConfig.TabIndex = 1
        Me.TabConfig.Text = "TabConfig"
        Me.TabConfig.UseVisualStyleBackColor = True
        '
        'btnInstallGhostscript
        '
        Me.btnInstallGhostscript.AutoSize = True
        Me.btnInstallGhostscript.Location = New System.Drawing.Point(127, 306)
        Me.btnInstallGhostscript.Name = "btnInstallGhostscript"
        Me.btnInstallGhostscript.Size = New System.Drawing.Size(192, 28)
        Me.btnInstallGhostscript.TabIndex = 22
        Me.btnInstallGhostscript.Text = "btnInstallGhostscript"
        Me.btnInstallGhostscript.UseVisualStyleBackColor = True
        '
        'btnRunAsAdmin
        '
        Me.btnRunAsAdmin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRunAsAdmin.Location = New System.Drawing.Point(677, 82)
        Me.btnRunAsAdmin.Name = "btnRunAsAdmin"
        Me.btnRunAsAdmin.Size = New System.Drawing.Size(93, 23)
        Me.btnRunAsAdmin.TabIndex = 21
        Me.btnRunAsAdmin.Text = "btnRunAsAdmin"
        Me.btnRunAsAdmin.UseVisualStyleBackColor = True
        '
        'lnkEditConfig
        '
        Me.lnkEditConfig.AutoSize = True
        Me.lnkEditConfig.Location = New System.Drawing.Point(124, 275)
        Me.lnkEditConfig.Name = "lnkEditConfig"
        Me.lnkEditConfig.Size = New System.Drawing.Size(69, 13)
        Me.lnkEditConfig.TabIndex = 9
        Me.lnkEditConfig.TabStop = True
        Me.lnkEditConfig.Text = "lnkEditConfig"
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = True
        Me.lblProfile.Location = New System.Drawing.Point(21, 18)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.Size = New System.Drawing.Size(46, 13)
        Me.lblProfile.TabIndex = 19
        Me.lblProfile.Text = "lblProfile"
        '
        'cmbProfile
        '
        Me.cmbProfile.FormattingEnabled = True
        Me.cmbProfile.Location = New System.Drawing.Point(129, 15)
        Me.cmbProfile.Name = "cmbProfile"
        Me.cmbProfile.Size = New System.Drawing.Size(222, 21)
        Me.cmbProfile.TabIndex = 0
        '
        'lnkAutosend
        '
        Me.lnkAutosend.AutoSize = True
        Me.lnkAutosend.Location = New System.Drawing.Point(124, 250)
        Me.lnkAutosend.Name = "lnkAutosend"
        Me.lnkAutosend.Size = New System.Drawing.Size(68, 13)
        Me.lnkAutosend.TabIndex = 8
        Me.lnkAutosend.TabStop = True
        Me.lnkAutosend.Text = "lnkAutoSend"
        '
        'lblServerHelp
        '
        Me.lblServerHelp.AutoSize = True
        Me.lblServerHelp.Location = New System.Drawing.Point(130, 91)
        Me.lblServerHelp.Name = "lblServerHelp"
        Me.lblServerHelp.Size = New System.Drawing.Size(70, 13)
        Me.lblServerHelp.TabIndex = 13
        Me.lblServerHelp.Text = "lblServerHelp"
        '
        'chkLogDetail
        '
        Me.chkLogDetail.AutoSize = True
        Me.chkLogDetail.Location = New System.Drawing.Point(127, 191)
        Me.chkLogDetail.Name = "chkLogDetail"
        Me.chkLogDetail.Size = New System.Drawing.Size(89, 17)
        Me.chkLogDetail.TabIndex = 6
        Me.chkLogDetail.Text = "chkLogDetail"
        Me.chkLogDetail.UseVisualStyleBackColor = True
        '
        'btnTestConfig
        '
        Me.btnTestConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestConfig.Location = New System.Drawing.Point(687, 44)
        Me.btnTestConfig.Name = "btnTestConfig"
        Me.btnTestConfig.Size = New System.Drawing.Size(83, 23)
        Me.btnTestConfig.TabIndex = 13
        Me.btnTestConfig.Text = "btnTestConfig"
        Me.btnTestConfig.UseVisualStyleBackColor = True
        '
        'btnShowPassword
        '
        Me.btnShowPassword.Location = New System.Drawing.Point(263, 153)
        Me.btnShowPassword.Name = "btnShowPassword"
        Me.btnShowPassword.Size = New System.Drawing.Size(93, 23)
        Me.btnShowPassword.TabIndex = 5
        Me.btnShowPassword.TabStop = False
        Me.btnShowPassword.Text = "btnShowPassword"
        Me.btnShowPassword.UseVisualStyleBackColor = True
        '
        'btnSaveConfig
        '
        Me.btnSaveConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveConfig.Location = New System.Drawing.Point(683, 6)
        Me.btnSaveConfig.Name = "btnSaveConfig"
        Me.btnSaveConfig.Size = New System.Drawing.Size(87, 23)
        Me.btnSaveConfig.TabIndex = 12
        Me.btnSaveConfig.Text = "btnSaveConfig"
        Me.btnSaveConfig.UseVisualStyleBackColor = True
        '
        'chkUseSSL
        '
        Me.chkUseSSL.AutoSize = True
        Me.chkUseSSL.Location = New System.Drawing.Point(127, 214)
        Me.chkUseSSL.Name = "chkUseSSL"
        Me.chkUseSSL.Size = New System.Drawing.Size(83, 17)
        Me.chkUseSSL.TabIndex = 7
        Me.chkUseSSL.Text = "chkUseSSL"
        Me.chkUseSSL.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(127, 154)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(119, 20)
        Me.txtPassword.TabIndex = 4
        '
        'txtLocID
        '
        Me.txtLocID.Location = New System.Drawing.Point(127, 125)
        Me.txtLocID.Name = "txtLocID"
        Me.txtLocID.Size = New System.Drawing.Size(119, 20)
        Me.txtLocID.TabIndex = 3
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(129, 63)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(353, 20)
        Me.txtServer.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(21, 157)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(63, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "lblPassword"
        '
        'lblLocID
        '
        Me.lblLocID.AutoSize = True
        Me.lblLocID.Location = New System.Drawing.Point(21, 128)
        Me.lblLocID.Name = "lblLocID"
        Me.lblLocID.Size = New System.Drawing.Size(46, 13)
        Me.lblLocID.TabIndex = 2
        Me.lblLocID.Text = "lblLocID"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(21, 66)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(48, 13)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "lblServer"
        '
        'TimerGrid
        '
        Me.TimerGrid.Enabled = True
        Me.TimerGrid.Interval = 10000
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'PrintDialog
        '
        Me.PrintDialog.AllowCurrentPage = True
        Me.PrintDialog.UseEXDialog = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.Toolbar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "FormMain"
        Me.Toolbar.ResumeLayout(False)
        Me.Toolbar.PerformLayout()
        Me.Tabs.ResumeLayout(False)
        Me.TabStatus.ResumeLayout(False)
        Me.StatusSplitter.Panel1.ResumeLayout(False)
        Me.StatusSplitter.Panel2.ResumeLayout(False)
        Me.StatusSplitter.Panel2.PerformLayout()
        CType(Me.StatusSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusSplitter.ResumeLayout(False)
        CType(Me.gridProcs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolbarLog.ResumeLayout(False)
        Me.ToolbarLog.PerformLayout()
        Me.TabConfig.ResumeLayout(False)
        Me.TabConfig.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Toolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents btnStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnServiceInstall As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnServiceUninstall As System.Windows.Forms.ToolStripButton
    Friend WithEvents TimerStatus As System.Windows.Forms.Timer
    Friend WithEvents btnOpenLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnExportLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddStartMenu As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRemoveStartMenu As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLanguage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TabStatus As System.Windows.Forms.TabPage
    Friend WithEvents StatusSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents GridLog As System.Windows.Forms.DataGridView
    Friend WithEvents ToolbarLog As System.Windows.Forms.ToolStrip
    Friend WithEvents TabConfig As System.Windows.Forms.TabPage
    Friend WithEvents lblServerHelp As System.Windows.Forms.Label
    Friend WithEvents chkLogDetail As System.Windows.Forms.CheckBox
    Friend WithEvents btnTestConfig As System.Windows.Forms.Button
    Friend WithEvents btnShowPassword As System.Windows.Forms.Button
    Friend WithEvents btnSaveConfig As System.Windows.Forms.Button
    Friend WithEvents chkUseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtLocID As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblLocID As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblLogFile As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lnkAutosend As System.Windows.Forms.LinkLabel
    Friend WithEvents btnAutoSetup As System.Windows.Forms.Button
    Friend WithEvents txtAutoSetup As System.Windows.Forms.TextBox
    Friend WithEvents lblAutoSetup As System.Windows.Forms.Label
    Friend WithEvents lblProfile As System.Windows.Forms.Label
    Friend WithEvents cmbProfile As System.Windows.Forms.ComboBox
    Friend WithEvents lnkEditConfig As System.Windows.Forms.LinkLabel
    Friend WithEvents gridProcs As System.Windows.Forms.DataGridView
    Friend WithEvents colPID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colArgs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimerGrid As System.Windows.Forms.Timer
    Friend WithEvents btnInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents lnkGSDownload As System.Windows.Forms.LinkLabel
    Friend WithEvents colDateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMessage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents btnRunAsAdmin As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents btnInstallGhostscript As System.Windows.Forms.Button
    Friend WithEvents btnCancelGS As Button
End Class
End Namespace
