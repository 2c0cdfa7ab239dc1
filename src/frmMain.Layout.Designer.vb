Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtExtensions = New System.Windows.Forms.TextBox
        Me.chkNewerThan = New System.Windows.Forms.CheckBox
        Me.txtExcludeFolderFile = New System.Windows.Forms.TextBox
        Me.chkOnlyNewer = New System.Windows.Forms.CheckBox
        Me.chkOverrideNoBackup = New System.Windows.Forms.CheckBox
        Me.txtExcludeExt = New System.Windows.Forms.TextBox
        Me.txtExcludeFolders = New System.Windows.Forms.TextBox
        Me.txtExcludeFilePattern = New System.Windows.Forms.TextBox
        Me.txtDifferentialPrimary = New System.Windows.Forms.TextBox
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.txtDest = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblAfterDate = New System.Windows.Forms.Label
        Me.lblLatestError = New System.Windows.Forms.Label
        Me.TimerShowInfo = New System.Windows.Forms.Timer(Me.components)
        Me.cmdGo = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pbOverallCopy = New System.Windows.Forms.ProgressBar
        Me.PBCopyProgress = New System.Windows.Forms.ProgressBar
        Me.PBCacheMem = New System.Windows.Forms.ProgressBar
        Me.PBCacheFiles = New System.Windows.Forms.ProgressBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabJobSettings = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkDifferential = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdPickDest = New System.Windows.Forms.Button
        Me.chkSync = New System.Windows.Forms.CheckBox
        Me.cmdPickSource = New System.Windows.Forms.Button
        Me.chkCountSource = New System.Windows.Forms.CheckBox
        Me.TabFilter = New System.Windows.Forms.TabPage
        Me.chkIncludeExt = New System.Windows.Forms.CheckBox
        Me.chkExcludeFolders = New System.Windows.Forms.CheckBox
        Me.chkExcludeFiles = New System.Windows.Forms.CheckBox
        Me.chkExcludeFolderInFile = New System.Windows.Forms.CheckBox
        Me.chkExcludeExt = New System.Windows.Forms.CheckBox
        Me.TabCopyProgress = New System.Windows.Forms.TabPage
        Me.listCopy = New System.Windows.Forms.ListBox
        Me.lblCopyStatus = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.listCount = New System.Windows.Forms.ListBox
        Me.lblCountStatus = New System.Windows.Forms.Label
        Me.cmdDoCount = New System.Windows.Forms.Button
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.listClean = New System.Windows.Forms.ListBox
        Me.lblCleanupStatus = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.listErrors = New System.Windows.Forms.ListBox
        Me.lblErrorStatus = New System.Windows.Forms.Label
        Me.cmdPause = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsbCount = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsbClean = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsbCopy = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsbStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssSpace = New System.Windows.Forms.ToolStripStatusLabel
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CacheSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ForceQuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForBetaUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WhyFreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YCopy2HomePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HintsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ctxTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabJobSettings.SuspendLayout()
        Me.TabFilter.SuspendLayout()
        Me.TabCopyProgress.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ctxTray.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtExtensions
        '
        Me.txtExtensions.AcceptsReturn = True
        Me.txtExtensions.BackColor = System.Drawing.SystemColors.Window
        Me.txtExtensions.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExtensions.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExtensions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExtensions.Location = New System.Drawing.Point(233, 14)
        Me.txtExtensions.MaxLength = 0
        Me.txtExtensions.Name = "txtExtensions"
        Me.txtExtensions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExtensions.Size = New System.Drawing.Size(427, 27)
        Me.txtExtensions.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtExtensions, "Use the format ""*.ext"", separated with ;")
        '
        'chkNewerThan
        '
        Me.chkNewerThan.AutoSize = True
        Me.chkNewerThan.BackColor = System.Drawing.Color.Transparent
        Me.chkNewerThan.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNewerThan.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewerThan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewerThan.Location = New System.Drawing.Point(16, 70)
        Me.chkNewerThan.Name = "chkNewerThan"
        Me.chkNewerThan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNewerThan.Size = New System.Drawing.Size(208, 24)
        Me.chkNewerThan.TabIndex = 10
        Me.chkNewerThan.Text = "Only copy files newer than:"
        Me.chkNewerThan.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.chkNewerThan, "Only copy files newer than the specified date")
        Me.chkNewerThan.UseVisualStyleBackColor = True
        '
        'txtExcludeFolderFile
        '
        Me.txtExcludeFolderFile.AcceptsReturn = True
        Me.txtExcludeFolderFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcludeFolderFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcludeFolderFile.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcludeFolderFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcludeFolderFile.Location = New System.Drawing.Point(233, 123)
        Me.txtExcludeFolderFile.MaxLength = 0
        Me.txtExcludeFolderFile.Name = "txtExcludeFolderFile"
        Me.txtExcludeFolderFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcludeFolderFile.Size = New System.Drawing.Size(427, 27)
        Me.txtExcludeFolderFile.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtExcludeFolderFile, "File containing simple string-based excludes, one per line. (Folders, not files)")
        '
        'chkOnlyNewer
        '
        Me.chkOnlyNewer.AutoSize = True
        Me.chkOnlyNewer.BackColor = System.Drawing.Color.Transparent
        Me.chkOnlyNewer.Checked = True
        Me.chkOnlyNewer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnlyNewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlyNewer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlyNewer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlyNewer.Location = New System.Drawing.Point(93, 231)
        Me.chkOnlyNewer.Name = "chkOnlyNewer"
        Me.chkOnlyNewer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlyNewer.Size = New System.Drawing.Size(137, 24)
        Me.chkOnlyNewer.TabIndex = 12
        Me.chkOnlyNewer.Text = "Newer files only"
        Me.chkOnlyNewer.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.chkOnlyNewer, "Only copy existing files when newer")
        Me.chkOnlyNewer.UseVisualStyleBackColor = True
        '
        'chkOverrideNoBackup
        '
        Me.chkOverrideNoBackup.AutoSize = True
        Me.chkOverrideNoBackup.BackColor = System.Drawing.Color.Transparent
        Me.chkOverrideNoBackup.Checked = True
        Me.chkOverrideNoBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverrideNoBackup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOverrideNoBackup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverrideNoBackup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOverrideNoBackup.Location = New System.Drawing.Point(481, 72)
        Me.chkOverrideNoBackup.Name = "chkOverrideNoBackup"
        Me.chkOverrideNoBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOverrideNoBackup.Size = New System.Drawing.Size(186, 24)
        Me.chkOverrideNoBackup.TabIndex = 12
        Me.chkOverrideNoBackup.Text = "Override NoBackup.ycp"
        Me.chkOverrideNoBackup.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.chkOverrideNoBackup, "When ticked, nobackup.ycp files in source folders are ignored. (You can put 'noba" & _
                "ckup.ycp' files into any folder to prevent it being backed up)")
        Me.chkOverrideNoBackup.UseVisualStyleBackColor = True
        '
        'txtExcludeExt
        '
        Me.txtExcludeExt.AcceptsReturn = True
        Me.txtExcludeExt.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcludeExt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcludeExt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcludeExt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcludeExt.Location = New System.Drawing.Point(233, 41)
        Me.txtExcludeExt.MaxLength = 0
        Me.txtExcludeExt.Name = "txtExcludeExt"
        Me.txtExcludeExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcludeExt.Size = New System.Drawing.Size(427, 27)
        Me.txtExcludeExt.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtExcludeExt, "Use the format ""*.ext"", separated with ;")
        '
        'txtExcludeFolders
        '
        Me.txtExcludeFolders.AcceptsReturn = True
        Me.txtExcludeFolders.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcludeFolders.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcludeFolders.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcludeFolders.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcludeFolders.Location = New System.Drawing.Point(233, 96)
        Me.txtExcludeFolders.MaxLength = 0
        Me.txtExcludeFolders.Name = "txtExcludeFolders"
        Me.txtExcludeFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcludeFolders.Size = New System.Drawing.Size(427, 27)
        Me.txtExcludeFolders.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtExcludeFolders, "Regex allowed. Separate with ; (extra spaces will be trimmed)")
        '
        'txtExcludeFilePattern
        '
        Me.txtExcludeFilePattern.AcceptsReturn = True
        Me.txtExcludeFilePattern.BackColor = System.Drawing.SystemColors.Window
        Me.txtExcludeFilePattern.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExcludeFilePattern.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcludeFilePattern.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExcludeFilePattern.Location = New System.Drawing.Point(233, 174)
        Me.txtExcludeFilePattern.MaxLength = 0
        Me.txtExcludeFilePattern.Name = "txtExcludeFilePattern"
        Me.txtExcludeFilePattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExcludeFilePattern.Size = New System.Drawing.Size(427, 27)
        Me.txtExcludeFilePattern.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtExcludeFilePattern, "Regex allowed. Enter patterns separated with ;")
        Me.txtExcludeFilePattern.Visible = False
        '
        'txtDifferentialPrimary
        '
        Me.txtDifferentialPrimary.AcceptsReturn = True
        Me.txtDifferentialPrimary.BackColor = System.Drawing.SystemColors.Window
        Me.txtDifferentialPrimary.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDifferentialPrimary.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDifferentialPrimary.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDifferentialPrimary.Location = New System.Drawing.Point(186, 376)
        Me.txtDifferentialPrimary.MaxLength = 0
        Me.txtDifferentialPrimary.Name = "txtDifferentialPrimary"
        Me.txtDifferentialPrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDifferentialPrimary.Size = New System.Drawing.Size(432, 27)
        Me.txtDifferentialPrimary.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtDifferentialPrimary, "When Differential is ticked, this folder is also" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "scanned for existing destination files. If a" & _
                " file is present in this" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "folder, it's not copied to the Dest: folder from Source:")
        '
        'txtSource
        '
        Me.txtSource.AcceptsReturn = True
        Me.txtSource.AllowDrop = True
        Me.txtSource.BackColor = System.Drawing.SystemColors.Window
        Me.txtSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSource.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSource.Location = New System.Drawing.Point(93, 17)
        Me.txtSource.MaxLength = 0
        Me.txtSource.Multiline = True
        Me.txtSource.Name = "txtSource"
        Me.txtSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSource.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSource.Size = New System.Drawing.Size(527, 208)
        Me.txtSource.TabIndex = 14
        '
        'txtDest
        '
        Me.txtDest.AcceptsReturn = True
        Me.txtDest.BackColor = System.Drawing.SystemColors.Window
        Me.txtDest.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDest.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDest.Location = New System.Drawing.Point(93, 313)
        Me.txtDest.MaxLength = 0
        Me.txtDest.Name = "txtDest"
        Me.txtDest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDest.Size = New System.Drawing.Size(527, 27)
        Me.txtDest.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(77, 18)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Source(s):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(39, 316)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 18)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Dest:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAfterDate
        '
        Me.lblAfterDate.BackColor = System.Drawing.SystemColors.Window
        Me.lblAfterDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAfterDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterDate.Location = New System.Drawing.Point(233, 68)
        Me.lblAfterDate.Name = "lblAfterDate"
        Me.lblAfterDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterDate.Size = New System.Drawing.Size(242, 24)
        Me.lblAfterDate.TabIndex = 16
        Me.lblAfterDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAfterDate.Visible = False
        '
        'lblLatestError
        '
        Me.lblLatestError.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLatestError.Location = New System.Drawing.Point(3, 446)
        Me.lblLatestError.Name = "lblLatestError"
        Me.lblLatestError.Size = New System.Drawing.Size(693, 18)
        Me.lblLatestError.TabIndex = 26
        '
        'TimerShowInfo
        '
        Me.TimerShowInfo.Interval = 1000
        '
        'cmdGo
        '
        Me.cmdGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGo.Location = New System.Drawing.Point(635, 513)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGo.Size = New System.Drawing.Size(77, 35)
        Me.cmdGo.TabIndex = 0
        Me.cmdGo.Text = "Go"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbOverallCopy)
        Me.GroupBox1.Controls.Add(Me.PBCopyProgress)
        Me.GroupBox1.Controls.Add(Me.PBCacheMem)
        Me.GroupBox1.Controls.Add(Me.PBCacheFiles)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(3, 373)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(693, 91)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stats and Progress"
        '
        'pbOverallCopy
        '
        Me.pbOverallCopy.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pbOverallCopy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pbOverallCopy.Location = New System.Drawing.Point(130, 33)
        Me.pbOverallCopy.Name = "pbOverallCopy"
        Me.pbOverallCopy.Size = New System.Drawing.Size(214, 21)
        Me.pbOverallCopy.TabIndex = 46
        '
        'PBCopyProgress
        '
        Me.PBCopyProgress.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PBCopyProgress.Location = New System.Drawing.Point(459, 60)
        Me.PBCopyProgress.Name = "PBCopyProgress"
        Me.PBCopyProgress.Size = New System.Drawing.Size(212, 19)
        Me.PBCopyProgress.TabIndex = 45
        '
        'PBCacheMem
        '
        Me.PBCacheMem.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PBCacheMem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PBCacheMem.Location = New System.Drawing.Point(130, 60)
        Me.PBCacheMem.Name = "PBCacheMem"
        Me.PBCacheMem.Size = New System.Drawing.Size(214, 19)
        Me.PBCacheMem.TabIndex = 43
        '
        'PBCacheFiles
        '
        Me.PBCacheFiles.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PBCacheFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PBCacheFiles.Location = New System.Drawing.Point(459, 33)
        Me.PBCacheFiles.Name = "PBCacheFiles"
        Me.PBCacheFiles.Size = New System.Drawing.Size(212, 19)
        Me.PBCacheFiles.TabIndex = 44
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(7, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(117, 21)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "Job Progress:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(364, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(89, 19)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "This File:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(364, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(89, 19)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Cache Files:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(35, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(89, 19)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Cache Mem:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.cmdPause)
        Me.Panel1.Controls.Add(Me.cmdGo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(724, 553)
        Me.Panel1.TabIndex = 33
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabCopyProgress)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(8, 9)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(707, 500)
        Me.TabControl1.TabIndex = 36
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(699, 467)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Job"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabJobSettings)
        Me.TabControl2.Controls.Add(Me.TabFilter)
        Me.TabControl2.Location = New System.Drawing.Point(3, 6)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(690, 462)
        Me.TabControl2.TabIndex = 38
        '
        'TabJobSettings
        '
        Me.TabJobSettings.Controls.Add(Me.Label3)
        Me.TabJobSettings.Controls.Add(Me.Label9)
        Me.TabJobSettings.Controls.Add(Me.Label11)
        Me.TabJobSettings.Controls.Add(Me.Label1)
        Me.TabJobSettings.Controls.Add(Me.chkDifferential)
        Me.TabJobSettings.Controls.Add(Me.txtDifferentialPrimary)
        Me.TabJobSettings.Controls.Add(Me.Label8)
        Me.TabJobSettings.Controls.Add(Me.chkOnlyNewer)
        Me.TabJobSettings.Controls.Add(Me.cmdPickDest)
        Me.TabJobSettings.Controls.Add(Me.chkSync)
        Me.TabJobSettings.Controls.Add(Me.cmdPickSource)
        Me.TabJobSettings.Controls.Add(Me.txtDest)
        Me.TabJobSettings.Controls.Add(Me.Label2)
        Me.TabJobSettings.Controls.Add(Me.txtSource)
        Me.TabJobSettings.Controls.Add(Me.chkCountSource)
        Me.TabJobSettings.Location = New System.Drawing.Point(4, 29)
        Me.TabJobSettings.Name = "TabJobSettings"
        Me.TabJobSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJobSettings.Size = New System.Drawing.Size(682, 429)
        Me.TabJobSettings.TabIndex = 0
        Me.TabJobSettings.Text = "Job Settings"
        Me.TabJobSettings.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(89, 379)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 20)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Diff Primary:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(245, 236)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(283, 15)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "(Ignores changed files where source date is older)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(245, 288)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(306, 15)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "(Slows the process, but gives you a copy progress bar)"
        '
        'chkDifferential
        '
        Me.chkDifferential.AutoSize = True
        Me.chkDifferential.BackColor = System.Drawing.Color.Transparent
        Me.chkDifferential.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDifferential.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDifferential.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDifferential.Location = New System.Drawing.Point(93, 346)
        Me.chkDifferential.Name = "chkDifferential"
        Me.chkDifferential.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDifferential.Size = New System.Drawing.Size(158, 24)
        Me.chkDifferential.TabIndex = 10
        Me.chkDifferential.Text = "Differential Backup"
        Me.chkDifferential.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkDifferential.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(245, 262)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 15)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "(Warning - deletes files from destination)"
        '
        'cmdPickDest
        '
        Me.cmdPickDest.Location = New System.Drawing.Point(626, 313)
        Me.cmdPickDest.Name = "cmdPickDest"
        Me.cmdPickDest.Size = New System.Drawing.Size(31, 23)
        Me.cmdPickDest.TabIndex = 26
        Me.cmdPickDest.Text = "..."
        Me.cmdPickDest.UseVisualStyleBackColor = True
        '
        'chkSync
        '
        Me.chkSync.AutoSize = True
        Me.chkSync.BackColor = System.Drawing.Color.Transparent
        Me.chkSync.Checked = True
        Me.chkSync.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSync.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSync.Location = New System.Drawing.Point(93, 257)
        Me.chkSync.Name = "chkSync"
        Me.chkSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSync.Size = New System.Drawing.Size(61, 24)
        Me.chkSync.TabIndex = 12
        Me.chkSync.Text = "Sync"
        Me.chkSync.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkSync.UseVisualStyleBackColor = True
        '
        'cmdPickSource
        '
        Me.cmdPickSource.Location = New System.Drawing.Point(626, 17)
        Me.cmdPickSource.Name = "cmdPickSource"
        Me.cmdPickSource.Size = New System.Drawing.Size(31, 23)
        Me.cmdPickSource.TabIndex = 26
        Me.cmdPickSource.Text = "..."
        Me.cmdPickSource.UseVisualStyleBackColor = True
        '
        'chkCountSource
        '
        Me.chkCountSource.AutoSize = True
        Me.chkCountSource.BackColor = System.Drawing.Color.Transparent
        Me.chkCountSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCountSource.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCountSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCountSource.Location = New System.Drawing.Point(93, 283)
        Me.chkCountSource.Name = "chkCountSource"
        Me.chkCountSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCountSource.Size = New System.Drawing.Size(148, 24)
        Me.chkCountSource.TabIndex = 12
        Me.chkCountSource.Text = "Count source files"
        Me.chkCountSource.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkCountSource.UseVisualStyleBackColor = True
        '
        'TabFilter
        '
        Me.TabFilter.Controls.Add(Me.txtExcludeExt)
        Me.TabFilter.Controls.Add(Me.txtExtensions)
        Me.TabFilter.Controls.Add(Me.chkIncludeExt)
        Me.TabFilter.Controls.Add(Me.lblAfterDate)
        Me.TabFilter.Controls.Add(Me.txtExcludeFolderFile)
        Me.TabFilter.Controls.Add(Me.chkExcludeFolders)
        Me.TabFilter.Controls.Add(Me.txtExcludeFolders)
        Me.TabFilter.Controls.Add(Me.txtExcludeFilePattern)
        Me.TabFilter.Controls.Add(Me.chkExcludeFiles)
        Me.TabFilter.Controls.Add(Me.chkExcludeFolderInFile)
        Me.TabFilter.Controls.Add(Me.chkExcludeExt)
        Me.TabFilter.Controls.Add(Me.chkNewerThan)
        Me.TabFilter.Controls.Add(Me.chkOverrideNoBackup)
        Me.TabFilter.Location = New System.Drawing.Point(4, 29)
        Me.TabFilter.Name = "TabFilter"
        Me.TabFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFilter.Size = New System.Drawing.Size(682, 429)
        Me.TabFilter.TabIndex = 1
        Me.TabFilter.Text = "Filters"
        Me.TabFilter.UseVisualStyleBackColor = True
        '
        'chkIncludeExt
        '
        Me.chkIncludeExt.AutoSize = True
        Me.chkIncludeExt.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludeExt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeExt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeExt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeExt.Location = New System.Drawing.Point(16, 16)
        Me.chkIncludeExt.Name = "chkIncludeExt"
        Me.chkIncludeExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeExt.Size = New System.Drawing.Size(201, 24)
        Me.chkIncludeExt.TabIndex = 12
        Me.chkIncludeExt.Text = "Only these file extensions:"
        Me.chkIncludeExt.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkIncludeExt.UseVisualStyleBackColor = True
        '
        'chkExcludeFolders
        '
        Me.chkExcludeFolders.AutoSize = True
        Me.chkExcludeFolders.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeFolders.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeFolders.Location = New System.Drawing.Point(16, 97)
        Me.chkExcludeFolders.Name = "chkExcludeFolders"
        Me.chkExcludeFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeFolders.Size = New System.Drawing.Size(174, 24)
        Me.chkExcludeFolders.TabIndex = 10
        Me.chkExcludeFolders.Text = "Exclude these folders:"
        Me.chkExcludeFolders.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkExcludeFolders.UseVisualStyleBackColor = True
        '
        'chkExcludeFiles
        '
        Me.chkExcludeFiles.AutoSize = True
        Me.chkExcludeFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeFiles.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeFiles.Location = New System.Drawing.Point(16, 176)
        Me.chkExcludeFiles.Name = "chkExcludeFiles"
        Me.chkExcludeFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeFiles.Size = New System.Drawing.Size(182, 24)
        Me.chkExcludeFiles.TabIndex = 10
        Me.chkExcludeFiles.Text = "Exclude files matching:"
        Me.chkExcludeFiles.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkExcludeFiles.UseVisualStyleBackColor = True
        Me.chkExcludeFiles.Visible = False
        '
        'chkExcludeFolderInFile
        '
        Me.chkExcludeFolderInFile.AutoSize = True
        Me.chkExcludeFolderInFile.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeFolderInFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeFolderInFile.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeFolderInFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeFolderInFile.Location = New System.Drawing.Point(16, 125)
        Me.chkExcludeFolderInFile.Name = "chkExcludeFolderInFile"
        Me.chkExcludeFolderInFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeFolderInFile.Size = New System.Drawing.Size(203, 24)
        Me.chkExcludeFolderInFile.TabIndex = 10
        Me.chkExcludeFolderInFile.Text = "Exclude folders in this file:"
        Me.chkExcludeFolderInFile.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkExcludeFolderInFile.UseVisualStyleBackColor = True
        '
        'chkExcludeExt
        '
        Me.chkExcludeExt.AutoSize = True
        Me.chkExcludeExt.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeExt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExcludeExt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeExt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcludeExt.Location = New System.Drawing.Point(16, 43)
        Me.chkExcludeExt.Name = "chkExcludeExt"
        Me.chkExcludeExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcludeExt.Size = New System.Drawing.Size(183, 24)
        Me.chkExcludeExt.TabIndex = 12
        Me.chkExcludeExt.Text = "Exclude file extensions:"
        Me.chkExcludeExt.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkExcludeExt.UseVisualStyleBackColor = True
        '
        'TabCopyProgress
        '
        Me.TabCopyProgress.Controls.Add(Me.listCopy)
        Me.TabCopyProgress.Controls.Add(Me.lblCopyStatus)
        Me.TabCopyProgress.Controls.Add(Me.GroupBox1)
        Me.TabCopyProgress.Location = New System.Drawing.Point(4, 29)
        Me.TabCopyProgress.Name = "TabCopyProgress"
        Me.TabCopyProgress.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCopyProgress.Size = New System.Drawing.Size(699, 467)
        Me.TabCopyProgress.TabIndex = 1
        Me.TabCopyProgress.Text = "Copy Progress"
        Me.TabCopyProgress.UseVisualStyleBackColor = True
        '
        'listCopy
        '
        Me.listCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listCopy.FormattingEnabled = True
        Me.listCopy.ItemHeight = 20
        Me.listCopy.Location = New System.Drawing.Point(3, 25)
        Me.listCopy.Name = "listCopy"
        Me.listCopy.Size = New System.Drawing.Size(693, 344)
        Me.listCopy.TabIndex = 40
        '
        'lblCopyStatus
        '
        Me.lblCopyStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCopyStatus.Location = New System.Drawing.Point(3, 3)
        Me.lblCopyStatus.Name = "lblCopyStatus"
        Me.lblCopyStatus.Size = New System.Drawing.Size(693, 22)
        Me.lblCopyStatus.TabIndex = 41
        Me.lblCopyStatus.Text = "-"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.listCount)
        Me.TabPage3.Controls.Add(Me.lblCountStatus)
        Me.TabPage3.Controls.Add(Me.cmdDoCount)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(699, 467)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Count"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'listCount
        '
        Me.listCount.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listCount.FormattingEnabled = True
        Me.listCount.ItemHeight = 20
        Me.listCount.Location = New System.Drawing.Point(3, 25)
        Me.listCount.Name = "listCount"
        Me.listCount.Size = New System.Drawing.Size(690, 404)
        Me.listCount.TabIndex = 39
        '
        'lblCountStatus
        '
        Me.lblCountStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCountStatus.Location = New System.Drawing.Point(3, 3)
        Me.lblCountStatus.Name = "lblCountStatus"
        Me.lblCountStatus.Size = New System.Drawing.Size(693, 22)
        Me.lblCountStatus.TabIndex = 42
        Me.lblCountStatus.Text = "-"
        '
        'cmdDoCount
        '
        Me.cmdDoCount.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdDoCount.Location = New System.Drawing.Point(271, 431)
        Me.cmdDoCount.Name = "cmdDoCount"
        Me.cmdDoCount.Size = New System.Drawing.Size(156, 34)
        Me.cmdDoCount.TabIndex = 38
        Me.cmdDoCount.Text = "Start counting"
        Me.cmdDoCount.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.listClean)
        Me.TabPage4.Controls.Add(Me.lblCleanupStatus)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(699, 467)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Cleanup Progress"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'listClean
        '
        Me.listClean.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listClean.FormattingEnabled = True
        Me.listClean.ItemHeight = 20
        Me.listClean.Location = New System.Drawing.Point(3, 25)
        Me.listClean.Name = "listClean"
        Me.listClean.Size = New System.Drawing.Size(693, 424)
        Me.listClean.TabIndex = 40
        '
        'lblCleanupStatus
        '
        Me.lblCleanupStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCleanupStatus.Location = New System.Drawing.Point(3, 3)
        Me.lblCleanupStatus.Name = "lblCleanupStatus"
        Me.lblCleanupStatus.Size = New System.Drawing.Size(693, 22)
        Me.lblCleanupStatus.TabIndex = 42
        Me.lblCleanupStatus.Text = "-"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.listErrors)
        Me.TabPage5.Controls.Add(Me.lblErrorStatus)
        Me.TabPage5.Controls.Add(Me.lblLatestError)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(699, 467)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Errors"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'listErrors
        '
        Me.listErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listErrors.FormattingEnabled = True
        Me.listErrors.ItemHeight = 20
        Me.listErrors.Location = New System.Drawing.Point(3, 25)
        Me.listErrors.Name = "listErrors"
        Me.listErrors.Size = New System.Drawing.Size(693, 404)
        Me.listErrors.TabIndex = 42
        '
        'lblErrorStatus
        '
        Me.lblErrorStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblErrorStatus.Location = New System.Drawing.Point(3, 3)
        Me.lblErrorStatus.Name = "lblErrorStatus"
        Me.lblErrorStatus.Size = New System.Drawing.Size(693, 22)
        Me.lblErrorStatus.TabIndex = 43
        Me.lblErrorStatus.Text = "-"
        '
        'cmdPause
        '
        Me.cmdPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPause.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPause.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPause.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPause.Location = New System.Drawing.Point(537, 513)
        Me.cmdPause.Name = "cmdPause"
        Me.cmdPause.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPause.Size = New System.Drawing.Size(77, 35)
        Me.cmdPause.TabIndex = 0
        Me.cmdPause.Text = "Pause"
        Me.cmdPause.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCount, Me.tsbClean, Me.tsbCopy, Me.tsbStatus, Me.tssSpace})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 581)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(724, 29)
        Me.StatusStrip1.TabIndex = 34
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsbCount
        '
        Me.tsbCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsbCount.Name = "tsbCount"
        Me.tsbCount.Size = New System.Drawing.Size(25, 24)
        Me.tsbCount.Text = "   "
        '
        'tsbClean
        '
        Me.tsbClean.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsbClean.Name = "tsbClean"
        Me.tsbClean.Size = New System.Drawing.Size(25, 24)
        Me.tsbClean.Text = "   "
        '
        'tsbCopy
        '
        Me.tsbCopy.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(25, 24)
        Me.tsbCopy.Text = "   "
        '
        'tsbStatus
        '
        Me.tsbStatus.Name = "tsbStatus"
        Me.tsbStatus.Size = New System.Drawing.Size(613, 24)
        Me.tsbStatus.Spring = True
        Me.tsbStatus.Text = "  "
        Me.tsbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tssSpace
        '
        Me.tssSpace.Name = "tssSpace"
        Me.tssSpace.Size = New System.Drawing.Size(21, 24)
        Me.tssSpace.Text = "   "
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 5000
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(724, 28)
        Me.MenuStrip1.TabIndex = 35
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadJobToolStripMenuItem, Me.SaveJobToolStripMenuItem, Me.CacheSettingsToolStripMenuItem, Me.ForceQuitToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'LoadJobToolStripMenuItem
        '
        Me.LoadJobToolStripMenuItem.Name = "LoadJobToolStripMenuItem"
        Me.LoadJobToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.LoadJobToolStripMenuItem.Text = "Load Job"
        '
        'SaveJobToolStripMenuItem
        '
        Me.SaveJobToolStripMenuItem.Name = "SaveJobToolStripMenuItem"
        Me.SaveJobToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.SaveJobToolStripMenuItem.Text = "Save Job"
        '
        'CacheSettingsToolStripMenuItem
        '
        Me.CacheSettingsToolStripMenuItem.Name = "CacheSettingsToolStripMenuItem"
        Me.CacheSettingsToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.CacheSettingsToolStripMenuItem.Text = "Cache Settings"
        '
        'ForceQuitToolStripMenuItem
        '
        Me.ForceQuitToolStripMenuItem.Name = "ForceQuitToolStripMenuItem"
        Me.ForceQuitToolStripMenuItem.Size = New System.Drawing.Size(175, 24)
        Me.ForceQuitToolStripMenuItem.Text = "Force Quit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(172, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(175, 24)
        Me.mnuExit.Text = "Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForUpdateToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(57, 24)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for Update"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewLogFileToolStripMenuItem, Me.CheckForBetaUpdateToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(193, 24)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'ViewLogFileToolStripMenuItem
        '
        Me.ViewLogFileToolStripMenuItem.Name = "ViewLogFileToolStripMenuItem"
        Me.ViewLogFileToolStripMenuItem.Size = New System.Drawing.Size(227, 24)
        Me.ViewLogFileToolStripMenuItem.Text = "View Log File"
        '
        'CheckForBetaUpdateToolStripMenuItem
        '
        Me.CheckForBetaUpdateToolStripMenuItem.Name = "CheckForBetaUpdateToolStripMenuItem"
        Me.CheckForBetaUpdateToolStripMenuItem.Size = New System.Drawing.Size(227, 24)
        Me.CheckForBetaUpdateToolStripMenuItem.Text = "Check for Beta Update"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.ToolStripSeparator2, Me.HelpFileToolStripMenuItem, Me.WhyFreeToolStripMenuItem, Me.YCopy2HomePageToolStripMenuItem, Me.HintsToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(194, 6)
        '
        'HelpFileToolStripMenuItem
        '
        Me.HelpFileToolStripMenuItem.Name = "HelpFileToolStripMenuItem"
        Me.HelpFileToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.HelpFileToolStripMenuItem.Text = "Manual (HTML)"
        '
        'WhyFreeToolStripMenuItem
        '
        Me.WhyFreeToolStripMenuItem.Name = "WhyFreeToolStripMenuItem"
        Me.WhyFreeToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.WhyFreeToolStripMenuItem.Text = "Why free?"
        '
        'YCopy2HomePageToolStripMenuItem
        '
        Me.YCopy2HomePageToolStripMenuItem.Name = "YCopy2HomePageToolStripMenuItem"
        Me.YCopy2HomePageToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.YCopy2HomePageToolStripMenuItem.Text = "yCopy2 web page"
        '
        'HintsToolStripMenuItem
        '
        Me.HintsToolStripMenuItem.Name = "HintsToolStripMenuItem"
        Me.HintsToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.HintsToolStripMenuItem.Text = "Hints"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ctxTray
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = ProgName
        '
        'ctxTray
        '
        Me.ctxTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.ToolStripSeparator3, Me.QuitToolStripMenuItem})
        Me.ctxTray.Name = "ctxTray"
        Me.ctxTray.Size = New System.Drawing.Size(115, 58)
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(114, 24)
        Me.ShowToolStripMenuItem.Text = "Show"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(111, 6)
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(114, 24)
        Me.QuitToolStripMenuItem.Text = "Quit"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(724, 610)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 24)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(728, 593)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "yCopy2 (c) Lorbeto Software"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabJobSettings.ResumeLayout(False)
        Me.TabJobSettings.PerformLayout()
        Me.TabFilter.ResumeLayout(False)
        Me.TabFilter.PerformLayout()
        Me.TabCopyProgress.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ctxTray.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
