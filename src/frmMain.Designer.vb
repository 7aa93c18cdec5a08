<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form Designer generierter Code"

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me._theTab_TabPage0 = New System.Windows.Forms.TabPage
        Me.pnlExecution = New System.Windows.Forms.GroupBox
        Me.lblMacroLine = New System.Windows.Forms.TextBox
        Me.lblMs = New System.Windows.Forms.Label
        Me.lblLineDelay = New System.Windows.Forms.Label
        Me.txtGenDelay = New System.Windows.Forms.NumericUpDown
        Me.txtLoop = New System.Windows.Forms.NumericUpDown
        Me.lblCommCount = New System.Windows.Forms.TextBox
        Me.lblAtLine = New System.Windows.Forms.Label
        Me.lblLoops = New System.Windows.Forms.Label
        Me.pnlStartup = New System.Windows.Forms.GroupBox
        Me.txtStartDay = New System.Windows.Forms.NumericUpDown
        Me.lblDays = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStartMin = New System.Windows.Forms.TextBox
        Me.txtStartHour = New System.Windows.Forms.TextBox
        Me.chkStart = New System.Windows.Forms.CheckBox
        Me.cmdStartAppBrowse = New System.Windows.Forms.Button
        Me.txtSwitchWindow = New System.Windows.Forms.TextBox
        Me.txtStartApp = New System.Windows.Forms.TextBox
        Me.optSwitchWindow = New System.Windows.Forms.RadioButton
        Me.optStartApp = New System.Windows.Forms.RadioButton
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.lblMacroFile = New System.Windows.Forms.Label
        Me.theTab = New System.Windows.Forms.TabControl
        Me._theTab_TabPage1 = New System.Windows.Forms.TabPage
        Me.txtMacroCode = New System.Windows.Forms.RichTextBox
        Me.ContextMenuStripEditor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutCTRLXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyCTRLCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteCTRLVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._theTab_TabPage2 = New System.Windows.Forms.TabPage
        Me.picWatch = New System.Windows.Forms.PictureBox
        Me.cmdDeleteTask = New System.Windows.Forms.Button
        Me.cmdEditTask = New System.Windows.Forms.Button
        Me.cmdAddTask = New System.Windows.Forms.Button
        Me.cmdRunTask = New System.Windows.Forms.Button
        Me.cmdBrowseMacro = New System.Windows.Forms.Button
        Me.txtScheduleMacro = New System.Windows.Forms.TextBox
        Me.theStatusBar_Panel = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.theToolbar = New ToolStripEx
        Me.FILE_NEW = New System.Windows.Forms.ToolStripButton
        Me.FILE_OPEN = New System.Windows.Forms.ToolStripButton
        Me.FILE_SAVE = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.INSERT_COMMAND = New System.Windows.Forms.ToolStripButton
        Me.INSERT_DELAY = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.WINDOW_REDUCED = New System.Windows.Forms.ToolStripButton
        Me.WINDOW_ENLARGED = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.SAVE_TEMPORARY = New System.Windows.Forms.ToolStripButton
        Me.LOAD_TEMPORARY = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.INSERT_RECORD = New System.Windows.Forms.ToolStripButton
        Me.APPEND_RECORD = New System.Windows.Forms.ToolStripButton
        Me.EXECUTE_STOP = New System.Windows.Forms.ToolStripButton
        Me.EXECUTE_REPLAY = New System.Windows.Forms.ToolStripButton
        Me.MenuStripEx1 = New MenuStripEx
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadTemp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveTemp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me._mnuFileRecentFiles_0 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_1 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_2 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_3 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_4 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_5 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_6 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_7 = New System.Windows.Forms.ToolStripMenuItem
        Me._mnuFileRecentFiles_8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFindAgain = New System.Windows.Forms.ToolStripMenuItem
        Me.menuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewStatusbar = New System.Windows.Forms.ToolStripMenuItem
        Me.menuInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertRecord = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertRecordAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertCommand = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuInsertDelay = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.menuInsertFocus = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertCheckFocus = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertWaitFocus = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertWaitFocusEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFindPattern = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMouseEntry = New System.Windows.Forms.ToolStripMenuItem
        Me.menuExecute = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExecuteReplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExecuteStop = New System.Windows.Forms.ToolStripMenuItem
        Me.menuExtras = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.menuWin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReduceWin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnlargeWin = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpHints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpManual = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpOpenSampleMacro = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpOrderLicence = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem
        Me._theTab_TabPage0.SuspendLayout()
        Me.pnlExecution.SuspendLayout()
        CType(Me.txtGenDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLoop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStartup.SuspendLayout()
        CType(Me.txtStartDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.theTab.SuspendLayout()
        Me._theTab_TabPage1.SuspendLayout()
        Me.ContextMenuStripEditor.SuspendLayout()
        Me._theTab_TabPage2.SuspendLayout()
        CType(Me.picWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.theStatusBar_Panel.SuspendLayout()
        Me.theToolbar.SuspendLayout()
        Me.MenuStripEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_theTab_TabPage0
        '
        Me._theTab_TabPage0.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage0.Controls.Add(Me.pnlExecution)
        Me._theTab_TabPage0.Controls.Add(Me.pnlStartup)
        Me._theTab_TabPage0.Controls.Add(Me.txtDescription)
        Me._theTab_TabPage0.Controls.Add(Me.lblDescription)
        Me._theTab_TabPage0.Controls.Add(Me.txtFilename)
        Me._theTab_TabPage0.Controls.Add(Me.lblMacroFile)
        Me._theTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage0.Name = "_theTab_TabPage0"
        Me._theTab_TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage0.Size = New System.Drawing.Size(396, 273)
        Me._theTab_TabPage0.TabIndex = 0
        Me._theTab_TabPage0.Text = "General"
        '
        'pnlExecution
        '
        Me.pnlExecution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExecution.Controls.Add(Me.lblMacroLine)
        Me.pnlExecution.Controls.Add(Me.lblMs)
        Me.pnlExecution.Controls.Add(Me.lblLineDelay)
        Me.pnlExecution.Controls.Add(Me.txtGenDelay)
        Me.pnlExecution.Controls.Add(Me.txtLoop)
        Me.pnlExecution.Controls.Add(Me.lblCommCount)
        Me.pnlExecution.Controls.Add(Me.lblAtLine)
        Me.pnlExecution.Controls.Add(Me.lblLoops)
        Me.pnlExecution.Location = New System.Drawing.Point(9, 194)
        Me.pnlExecution.Name = "pnlExecution"
        Me.pnlExecution.Size = New System.Drawing.Size(377, 73)
        Me.pnlExecution.TabIndex = 5
        Me.pnlExecution.TabStop = False
        Me.pnlExecution.Text = "Replay"
        '
        'lblMacroLine
        '
        Me.lblMacroLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMacroLine.BackColor = System.Drawing.SystemColors.Menu
        Me.lblMacroLine.Location = New System.Drawing.Point(108, 45)
        Me.lblMacroLine.Name = "lblMacroLine"
        Me.lblMacroLine.ReadOnly = True
        Me.lblMacroLine.Size = New System.Drawing.Size(263, 20)
        Me.lblMacroLine.TabIndex = 14
        '
        'lblMs
        '
        Me.lblMs.AutoSize = True
        Me.lblMs.Location = New System.Drawing.Point(287, 23)
        Me.lblMs.Name = "lblMs"
        Me.lblMs.Size = New System.Drawing.Size(20, 13)
        Me.lblMs.TabIndex = 9
        Me.lblMs.Text = "ms"
        '
        'lblLineDelay
        '
        Me.lblLineDelay.AutoSize = True
        Me.lblLineDelay.Location = New System.Drawing.Point(140, 24)
        Me.lblLineDelay.Name = "lblLineDelay"
        Me.lblLineDelay.Size = New System.Drawing.Size(57, 13)
        Me.lblLineDelay.TabIndex = 8
        Me.lblLineDelay.Text = "Line Delay"
        '
        'txtGenDelay
        '
        Me.txtGenDelay.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.txtGenDelay.Location = New System.Drawing.Point(215, 22)
        Me.txtGenDelay.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.txtGenDelay.Name = "txtGenDelay"
        Me.txtGenDelay.Size = New System.Drawing.Size(65, 20)
        Me.txtGenDelay.TabIndex = 11
        Me.txtGenDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoop
        '
        Me.txtLoop.Location = New System.Drawing.Point(64, 22)
        Me.txtLoop.Maximum = New Decimal(New Integer() {-1486618625, 232830643, 0, 0})
        Me.txtLoop.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtLoop.Name = "txtLoop"
        Me.txtLoop.Size = New System.Drawing.Size(63, 20)
        Me.txtLoop.TabIndex = 10
        Me.txtLoop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLoop.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCommCount
        '
        Me.lblCommCount.BackColor = System.Drawing.SystemColors.Menu
        Me.lblCommCount.Location = New System.Drawing.Point(64, 45)
        Me.lblCommCount.Name = "lblCommCount"
        Me.lblCommCount.ReadOnly = True
        Me.lblCommCount.Size = New System.Drawing.Size(43, 20)
        Me.lblCommCount.TabIndex = 13
        Me.lblCommCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAtLine
        '
        Me.lblAtLine.AutoSize = True
        Me.lblAtLine.Location = New System.Drawing.Point(12, 48)
        Me.lblAtLine.Name = "lblAtLine"
        Me.lblAtLine.Size = New System.Drawing.Size(40, 13)
        Me.lblAtLine.TabIndex = 0
        Me.lblAtLine.Text = "At Line"
        '
        'lblLoops
        '
        Me.lblLoops.AutoSize = True
        Me.lblLoops.Location = New System.Drawing.Point(12, 22)
        Me.lblLoops.Name = "lblLoops"
        Me.lblLoops.Size = New System.Drawing.Size(36, 13)
        Me.lblLoops.TabIndex = 0
        Me.lblLoops.Text = "Loops"
        '
        'pnlStartup
        '
        Me.pnlStartup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStartup.Controls.Add(Me.txtStartDay)
        Me.pnlStartup.Controls.Add(Me.lblDays)
        Me.pnlStartup.Controls.Add(Me.Label1)
        Me.pnlStartup.Controls.Add(Me.txtStartMin)
        Me.pnlStartup.Controls.Add(Me.txtStartHour)
        Me.pnlStartup.Controls.Add(Me.chkStart)
        Me.pnlStartup.Controls.Add(Me.cmdStartAppBrowse)
        Me.pnlStartup.Controls.Add(Me.txtSwitchWindow)
        Me.pnlStartup.Controls.Add(Me.txtStartApp)
        Me.pnlStartup.Controls.Add(Me.optSwitchWindow)
        Me.pnlStartup.Controls.Add(Me.optStartApp)
        Me.pnlStartup.Location = New System.Drawing.Point(6, 88)
        Me.pnlStartup.Name = "pnlStartup"
        Me.pnlStartup.Size = New System.Drawing.Size(381, 100)
        Me.pnlStartup.TabIndex = 4
        Me.pnlStartup.TabStop = False
        Me.pnlStartup.Text = "Start up"
        '
        'txtStartDay
        '
        Me.txtStartDay.BackColor = System.Drawing.SystemColors.Menu
        Me.txtStartDay.Location = New System.Drawing.Point(242, 70)
        Me.txtStartDay.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtStartDay.Name = "txtStartDay"
        Me.txtStartDay.Size = New System.Drawing.Size(41, 20)
        Me.txtStartDay.TabIndex = 9
        Me.txtStartDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDays
        '
        Me.lblDays.AutoSize = True
        Me.lblDays.Location = New System.Drawing.Point(199, 74)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(37, 13)
        Me.lblDays.TabIndex = 6
        Me.lblDays.Text = "Days+"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(160, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = ":"
        '
        'txtStartMin
        '
        Me.txtStartMin.BackColor = System.Drawing.SystemColors.Menu
        Me.txtStartMin.Location = New System.Drawing.Point(170, 71)
        Me.txtStartMin.Name = "txtStartMin"
        Me.txtStartMin.Size = New System.Drawing.Size(21, 20)
        Me.txtStartMin.TabIndex = 8
        Me.txtStartMin.Text = "00"
        '
        'txtStartHour
        '
        Me.txtStartHour.BackColor = System.Drawing.SystemColors.Menu
        Me.txtStartHour.Location = New System.Drawing.Point(139, 71)
        Me.txtStartHour.Name = "txtStartHour"
        Me.txtStartHour.Size = New System.Drawing.Size(21, 20)
        Me.txtStartHour.TabIndex = 7
        Me.txtStartHour.Text = "00"
        '
        'chkStart
        '
        Me.chkStart.AutoSize = True
        Me.chkStart.Location = New System.Drawing.Point(16, 72)
        Me.chkStart.Name = "chkStart"
        Me.chkStart.Size = New System.Drawing.Size(99, 17)
        Me.chkStart.TabIndex = 6
        Me.chkStart.Text = "Start R&eplay at:"
        Me.chkStart.UseVisualStyleBackColor = True
        '
        'cmdStartAppBrowse
        '
        Me.cmdStartAppBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStartAppBrowse.Enabled = False
        Me.cmdStartAppBrowse.Location = New System.Drawing.Point(322, 15)
        Me.cmdStartAppBrowse.Name = "cmdStartAppBrowse"
        Me.cmdStartAppBrowse.Size = New System.Drawing.Size(52, 21)
        Me.cmdStartAppBrowse.TabIndex = 3
        Me.cmdStartAppBrowse.Text = "Browse"
        Me.cmdStartAppBrowse.UseVisualStyleBackColor = True
        '
        'txtSwitchWindow
        '
        Me.txtSwitchWindow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSwitchWindow.Location = New System.Drawing.Point(141, 38)
        Me.txtSwitchWindow.Name = "txtSwitchWindow"
        Me.txtSwitchWindow.Size = New System.Drawing.Size(234, 20)
        Me.txtSwitchWindow.TabIndex = 5
        '
        'txtStartApp
        '
        Me.txtStartApp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStartApp.BackColor = System.Drawing.SystemColors.Menu
        Me.txtStartApp.Location = New System.Drawing.Point(141, 16)
        Me.txtStartApp.Name = "txtStartApp"
        Me.txtStartApp.Size = New System.Drawing.Size(182, 20)
        Me.txtStartApp.TabIndex = 2
        '
        'optSwitchWindow
        '
        Me.optSwitchWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optSwitchWindow.AutoSize = True
        Me.optSwitchWindow.Checked = True
        Me.optSwitchWindow.Location = New System.Drawing.Point(16, 39)
        Me.optSwitchWindow.Name = "optSwitchWindow"
        Me.optSwitchWindow.Size = New System.Drawing.Size(111, 17)
        Me.optSwitchWindow.TabIndex = 4
        Me.optSwitchWindow.TabStop = True
        Me.optSwitchWindow.Text = "Swit&ch to Window"
        Me.optSwitchWindow.UseVisualStyleBackColor = True
        '
        'optStartApp
        '
        Me.optStartApp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optStartApp.AutoSize = True
        Me.optStartApp.Location = New System.Drawing.Point(16, 16)
        Me.optStartApp.Name = "optStartApp"
        Me.optStartApp.Size = New System.Drawing.Size(102, 17)
        Me.optStartApp.TabIndex = 1
        Me.optStartApp.Text = "Start &Application"
        Me.optStartApp.UseVisualStyleBackColor = True
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(73, 44)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(314, 38)
        Me.txtDescription.TabIndex = 0
        '
        'lblDescription
        '
        Me.lblDescription.AutoEllipsis = True
        Me.lblDescription.Location = New System.Drawing.Point(3, 47)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(64, 35)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description:"
        '
        'txtFilename
        '
        Me.txtFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilename.BackColor = System.Drawing.SystemColors.Menu
        Me.txtFilename.Location = New System.Drawing.Point(71, 11)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.ReadOnly = True
        Me.txtFilename.Size = New System.Drawing.Size(317, 20)
        Me.txtFilename.TabIndex = 12
        '
        'lblMacroFile
        '
        Me.lblMacroFile.AutoSize = True
        Me.lblMacroFile.Location = New System.Drawing.Point(6, 14)
        Me.lblMacroFile.Name = "lblMacroFile"
        Me.lblMacroFile.Size = New System.Drawing.Size(37, 13)
        Me.lblMacroFile.TabIndex = 0
        Me.lblMacroFile.Text = "Macro"
        '
        'theTab
        '
        Me.theTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.theTab.Controls.Add(Me._theTab_TabPage0)
        Me.theTab.Controls.Add(Me._theTab_TabPage1)
        Me.theTab.Controls.Add(Me._theTab_TabPage2)
        Me.theTab.Location = New System.Drawing.Point(5, 52)
        Me.theTab.Name = "theTab"
        Me.theTab.SelectedIndex = 0
        Me.theTab.Size = New System.Drawing.Size(404, 299)
        Me.theTab.TabIndex = 2
        '
        '_theTab_TabPage1
        '
        Me._theTab_TabPage1.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage1.Controls.Add(Me.txtMacroCode)
        Me._theTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage1.Name = "_theTab_TabPage1"
        Me._theTab_TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage1.Size = New System.Drawing.Size(396, 273)
        Me._theTab_TabPage1.TabIndex = 1
        Me._theTab_TabPage1.Text = "Macro Code"
        '
        'txtMacroCode
        '
        Me.txtMacroCode.AcceptsTab = True
        Me.txtMacroCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMacroCode.AutoWordSelection = True
        Me.txtMacroCode.ContextMenuStrip = Me.ContextMenuStripEditor
        Me.txtMacroCode.DetectUrls = False
        Me.txtMacroCode.EnableAutoDragDrop = True
        Me.txtMacroCode.Location = New System.Drawing.Point(0, 0)
        Me.txtMacroCode.Name = "txtMacroCode"
        Me.txtMacroCode.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtMacroCode.ShowSelectionMargin = True
        Me.txtMacroCode.Size = New System.Drawing.Size(400, 277)
        Me.txtMacroCode.TabIndex = 0
        Me.txtMacroCode.Text = ""
        Me.txtMacroCode.WordWrap = False
        '
        'ContextMenuStripEditor
        '
        Me.ContextMenuStripEditor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutCTRLXToolStripMenuItem, Me.CopyCTRLCToolStripMenuItem, Me.PasteCTRLVToolStripMenuItem})
        Me.ContextMenuStripEditor.Name = "ContextMenuStripEditor"
        Me.ContextMenuStripEditor.Size = New System.Drawing.Size(103, 70)
        '
        'CutCTRLXToolStripMenuItem
        '
        Me.CutCTRLXToolStripMenuItem.Name = "CutCTRLXToolStripMenuItem"
        Me.CutCTRLXToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CutCTRLXToolStripMenuItem.Text = "Cut"
        '
        'CopyCTRLCToolStripMenuItem
        '
        Me.CopyCTRLCToolStripMenuItem.Name = "CopyCTRLCToolStripMenuItem"
        Me.CopyCTRLCToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CopyCTRLCToolStripMenuItem.Text = "Copy"
        '
        'PasteCTRLVToolStripMenuItem
        '
        Me.PasteCTRLVToolStripMenuItem.Name = "PasteCTRLVToolStripMenuItem"
        Me.PasteCTRLVToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.PasteCTRLVToolStripMenuItem.Text = "Paste"
        '
        '_theTab_TabPage2
        '
        Me._theTab_TabPage2.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage2.Controls.Add(Me.picWatch)
        Me._theTab_TabPage2.Controls.Add(Me.cmdDeleteTask)
        Me._theTab_TabPage2.Controls.Add(Me.cmdEditTask)
        Me._theTab_TabPage2.Controls.Add(Me.cmdAddTask)
        Me._theTab_TabPage2.Controls.Add(Me.cmdRunTask)
        Me._theTab_TabPage2.Controls.Add(Me.cmdBrowseMacro)
        Me._theTab_TabPage2.Controls.Add(Me.txtScheduleMacro)
        Me._theTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage2.Name = "_theTab_TabPage2"
        Me._theTab_TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage2.Size = New System.Drawing.Size(396, 273)
        Me._theTab_TabPage2.TabIndex = 2
        Me._theTab_TabPage2.Text = "Scheduler"
        '
        'picWatch
        '
        Me.picWatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picWatch.BackgroundImage = CType(resources.GetObject("picWatch.BackgroundImage"), System.Drawing.Image)
        Me.picWatch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picWatch.InitialImage = CType(resources.GetObject("picWatch.InitialImage"), System.Drawing.Image)
        Me.picWatch.Location = New System.Drawing.Point(108, 86)
        Me.picWatch.Name = "picWatch"
        Me.picWatch.Size = New System.Drawing.Size(171, 110)
        Me.picWatch.TabIndex = 43
        Me.picWatch.TabStop = False
        '
        'cmdDeleteTask
        '
        Me.cmdDeleteTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteTask.Location = New System.Drawing.Point(200, 246)
        Me.cmdDeleteTask.Name = "cmdDeleteTask"
        Me.cmdDeleteTask.Size = New System.Drawing.Size(79, 21)
        Me.cmdDeleteTask.TabIndex = 1
        Me.cmdDeleteTask.Text = "&Delete Task"
        Me.cmdDeleteTask.UseVisualStyleBackColor = True
        '
        'cmdEditTask
        '
        Me.cmdEditTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditTask.Location = New System.Drawing.Point(298, 246)
        Me.cmdEditTask.Name = "cmdEditTask"
        Me.cmdEditTask.Size = New System.Drawing.Size(79, 21)
        Me.cmdEditTask.TabIndex = 1
        Me.cmdEditTask.Text = "&Edit Task"
        Me.cmdEditTask.UseVisualStyleBackColor = True
        '
        'cmdAddTask
        '
        Me.cmdAddTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddTask.Location = New System.Drawing.Point(298, 40)
        Me.cmdAddTask.Name = "cmdAddTask"
        Me.cmdAddTask.Size = New System.Drawing.Size(79, 21)
        Me.cmdAddTask.TabIndex = 1
        Me.cmdAddTask.Text = "&Add Task"
        Me.cmdAddTask.UseVisualStyleBackColor = True
        '
        'cmdRunTask
        '
        Me.cmdRunTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRunTask.Location = New System.Drawing.Point(12, 246)
        Me.cmdRunTask.Name = "cmdRunTask"
        Me.cmdRunTask.Size = New System.Drawing.Size(88, 21)
        Me.cmdRunTask.TabIndex = 1
        Me.cmdRunTask.Text = "Ru&n Task"
        Me.cmdRunTask.UseVisualStyleBackColor = True
        '
        'cmdBrowseMacro
        '
        Me.cmdBrowseMacro.Location = New System.Drawing.Point(12, 40)
        Me.cmdBrowseMacro.Name = "cmdBrowseMacro"
        Me.cmdBrowseMacro.Size = New System.Drawing.Size(88, 21)
        Me.cmdBrowseMacro.TabIndex = 1
        Me.cmdBrowseMacro.Text = "&Browse"
        Me.cmdBrowseMacro.UseVisualStyleBackColor = True
        '
        'txtScheduleMacro
        '
        Me.txtScheduleMacro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScheduleMacro.Location = New System.Drawing.Point(12, 14)
        Me.txtScheduleMacro.Name = "txtScheduleMacro"
        Me.txtScheduleMacro.Size = New System.Drawing.Size(365, 20)
        Me.txtScheduleMacro.TabIndex = 0
        '
        'theStatusBar_Panel
        '
        Me.theStatusBar_Panel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.theStatusBar_Panel.Location = New System.Drawing.Point(0, 351)
        Me.theStatusBar_Panel.Name = "theStatusBar_Panel"
        Me.theStatusBar_Panel.Size = New System.Drawing.Size(409, 22)
        Me.theStatusBar_Panel.TabIndex = 3
        Me.theStatusBar_Panel.Tag = ""
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(355, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "15  / 30 sec"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel2.Text = "Ready"
        '
        'Timer6
        '
        Me.Timer6.Interval = 60000
        '
        'theToolbar
        '
        Me.theToolbar.ClickThrough = True
        Me.theToolbar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.theToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FILE_NEW, Me.FILE_OPEN, Me.FILE_SAVE, Me.ToolStripSeparator18, Me.INSERT_COMMAND, Me.INSERT_DELAY, Me.ToolStripSeparator19, Me.WINDOW_REDUCED, Me.WINDOW_ENLARGED, Me.ToolStripSeparator20, Me.SAVE_TEMPORARY, Me.LOAD_TEMPORARY, Me.ToolStripSeparator21, Me.INSERT_RECORD, Me.APPEND_RECORD, Me.EXECUTE_STOP, Me.EXECUTE_REPLAY})
        Me.theToolbar.Location = New System.Drawing.Point(0, 24)
        Me.theToolbar.Name = "theToolbar"
        Me.theToolbar.Size = New System.Drawing.Size(409, 25)
        Me.theToolbar.TabIndex = 4
        Me.theToolbar.Text = "ToolStripEx1"
        '
        'FILE_NEW
        '
        Me.FILE_NEW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FILE_NEW.Image = CType(resources.GetObject("FILE_NEW.Image"), System.Drawing.Image)
        Me.FILE_NEW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FILE_NEW.Name = TBKEY_FILE_NEW
        Me.FILE_NEW.Size = New System.Drawing.Size(23, 22)
        Me.FILE_NEW.ToolTipText = "New"
        '
        'FILE_OPEN
        '
        Me.FILE_OPEN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FILE_OPEN.Image = CType(resources.GetObject("FILE_OPEN.Image"), System.Drawing.Image)
        Me.FILE_OPEN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FILE_OPEN.Name = TBKEY_FILE_OPEN
        Me.FILE_OPEN.Size = New System.Drawing.Size(23, 22)
        Me.FILE_OPEN.ToolTipText = "Open"
        '
        'FILE_SAVE
        '
        Me.FILE_SAVE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FILE_SAVE.Image = CType(resources.GetObject("FILE_SAVE.Image"), System.Drawing.Image)
        Me.FILE_SAVE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FILE_SAVE.Name = TBKEY_FILE_SAVE
        Me.FILE_SAVE.Size = New System.Drawing.Size(23, 22)
        Me.FILE_SAVE.ToolTipText = "Save"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 25)
        '
        'INSERT_COMMAND
        '
        Me.INSERT_COMMAND.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.INSERT_COMMAND.BackColor = System.Drawing.SystemColors.Control
        Me.INSERT_COMMAND.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.INSERT_COMMAND.Image = CType(resources.GetObject("INSERT_COMMAND.Image"), System.Drawing.Image)
        Me.INSERT_COMMAND.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.INSERT_COMMAND.Name = TBKEY_INSERT_COMMAND
        Me.INSERT_COMMAND.Size = New System.Drawing.Size(23, 22)
        Me.INSERT_COMMAND.ToolTipText = "Insert Command"
        '
        'INSERT_DELAY
        '
        Me.INSERT_DELAY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.INSERT_DELAY.Image = CType(resources.GetObject("INSERT_DELAY.Image"), System.Drawing.Image)
        Me.INSERT_DELAY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.INSERT_DELAY.Name = TBKEY_INSERT_DELAY
        Me.INSERT_DELAY.Size = New System.Drawing.Size(23, 22)
        Me.INSERT_DELAY.ToolTipText = "Insert Delay"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 25)
        '
        'WINDOW_REDUCED
        '
        Me.WINDOW_REDUCED.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.WINDOW_REDUCED.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WINDOW_REDUCED.Image = CType(resources.GetObject("WINDOW_REDUCED.Image"), System.Drawing.Image)
        Me.WINDOW_REDUCED.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WINDOW_REDUCED.Name = TBKEY_WINDOW_REDUCED
        Me.WINDOW_REDUCED.Size = New System.Drawing.Size(23, 22)
        Me.WINDOW_REDUCED.ToolTipText = "Reduce Window"
        '
        'WINDOW_ENLARGED
        '
        Me.WINDOW_ENLARGED.AutoSize = False
        Me.WINDOW_ENLARGED.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WINDOW_ENLARGED.Image = CType(resources.GetObject("WINDOW_ENLARGED.Image"), System.Drawing.Image)
        Me.WINDOW_ENLARGED.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WINDOW_ENLARGED.Name = TBKEY_WINDOW_ENLARGED
        Me.WINDOW_ENLARGED.Size = New System.Drawing.Size(23, 22)
        Me.WINDOW_ENLARGED.ToolTipText = "Enlarge Window"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'SAVE_TEMPORARY
        '
        Me.SAVE_TEMPORARY.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.SAVE_TEMPORARY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SAVE_TEMPORARY.Image = CType(resources.GetObject("SAVE_TEMPORARY.Image"), System.Drawing.Image)
        Me.SAVE_TEMPORARY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SAVE_TEMPORARY.Name = TBKEY_SAVE_TEMPORARY
        Me.SAVE_TEMPORARY.Size = New System.Drawing.Size(23, 22)
        Me.SAVE_TEMPORARY.ToolTipText = "Save temporary file"
        '
        'LOAD_TEMPORARY
        '
        Me.LOAD_TEMPORARY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LOAD_TEMPORARY.Image = CType(resources.GetObject("LOAD_TEMPORARY.Image"), System.Drawing.Image)
        Me.LOAD_TEMPORARY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LOAD_TEMPORARY.Name = TBKEY_LOAD_TEMPORARY
        Me.LOAD_TEMPORARY.Size = New System.Drawing.Size(23, 22)
        Me.LOAD_TEMPORARY.ToolTipText = "Load temporary file"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 25)
        '
        'INSERT_RECORD
        '
        Me.INSERT_RECORD.BackColor = System.Drawing.SystemColors.Control
        Me.INSERT_RECORD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.INSERT_RECORD.Image = CType(resources.GetObject("INSERT_RECORD.Image"), System.Drawing.Image)
        Me.INSERT_RECORD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.INSERT_RECORD.Name = TBKEY_INSERT_RECORD
        Me.INSERT_RECORD.Size = New System.Drawing.Size(23, 22)
        Me.INSERT_RECORD.ToolTipText = "Insert Recording "
        '
        'APPEND_RECORD
        '
        Me.APPEND_RECORD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.APPEND_RECORD.Image = CType(resources.GetObject("APPEND_RECORD.Image"), System.Drawing.Image)
        Me.APPEND_RECORD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.APPEND_RECORD.Name = TBKEY_APPEND_RECORD
        Me.APPEND_RECORD.Size = New System.Drawing.Size(23, 22)
        Me.APPEND_RECORD.ToolTipText = "Append Recording"
        '
        'EXECUTE_STOP
        '
        Me.EXECUTE_STOP.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.EXECUTE_STOP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EXECUTE_STOP.Image = CType(resources.GetObject("EXECUTE_STOP.Image"), System.Drawing.Image)
        Me.EXECUTE_STOP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EXECUTE_STOP.Name = TBKEY_EXECUTE_STOP
        Me.EXECUTE_STOP.Size = New System.Drawing.Size(23, 22)
        Me.EXECUTE_STOP.ToolTipText = "Stop"
        '
        'EXECUTE_REPLAY
        '
        Me.EXECUTE_REPLAY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EXECUTE_REPLAY.Image = CType(resources.GetObject("EXECUTE_REPLAY.Image"), System.Drawing.Image)
        Me.EXECUTE_REPLAY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EXECUTE_REPLAY.Name = TBKEY_EXECUTE_REPLAY
        Me.EXECUTE_REPLAY.Size = New System.Drawing.Size(23, 22)
        Me.EXECUTE_REPLAY.ToolTipText = "Run"
        '
        'MenuStripEx1
        '
        Me.MenuStripEx1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStripEx1.ClickThrough = True
        Me.MenuStripEx1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuEdit, Me.menuView, Me.menuInsert, Me.menuExecute, Me.menuExtras, Me.menuWin, Me.menuHelp})
        Me.MenuStripEx1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripEx1.Name = "MenuStripEx1"
        Me.MenuStripEx1.Size = New System.Drawing.Size(409, 24)
        Me.MenuStripEx1.TabIndex = 5
        Me.MenuStripEx1.Text = "MenuStripEx1"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuLoadTemp, Me.ToolStripSeparator11, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuSaveTemp, Me.ToolStripSeparator12, Me._mnuFileRecentFiles_0, Me._mnuFileRecentFiles_1, Me._mnuFileRecentFiles_2, Me._mnuFileRecentFiles_3, Me._mnuFileRecentFiles_4, Me._mnuFileRecentFiles_5, Me._mnuFileRecentFiles_6, Me._mnuFileRecentFiles_7, Me._mnuFileRecentFiles_8, Me.ToolStripSeparator13, Me.mnuFileExit})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(37, 20)
        Me.menuFile.Text = "File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New System.Drawing.Size(161, 22)
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New System.Drawing.Size(161, 22)
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuLoadTemp
        '
        Me.mnuLoadTemp.Name = "mnuLoadTemp"
        Me.mnuLoadTemp.Size = New System.Drawing.Size(161, 22)
        Me.mnuLoadTemp.Text = "&Load Temporary"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(158, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(161, 22)
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(161, 22)
        Me.mnuFileSaveAs.Text = "Save &as..."
        '
        'mnuSaveTemp
        '
        Me.mnuSaveTemp.Name = "mnuSaveTemp"
        Me.mnuSaveTemp.Size = New System.Drawing.Size(161, 22)
        Me.mnuSaveTemp.Text = "Save &Temporary"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(158, 6)
        '
        '_mnuFileRecentFiles_0
        '
        Me._mnuFileRecentFiles_0.Name = "_mnuFileRecentFiles_0"
        Me._mnuFileRecentFiles_0.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_0.Text = "..."
        '
        '_mnuFileRecentFiles_1
        '
        Me._mnuFileRecentFiles_1.Name = "_mnuFileRecentFiles_1"
        Me._mnuFileRecentFiles_1.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_1.Text = "..."
        '
        '_mnuFileRecentFiles_2
        '
        Me._mnuFileRecentFiles_2.Name = "_mnuFileRecentFiles_2"
        Me._mnuFileRecentFiles_2.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_2.Text = "..."
        '
        '_mnuFileRecentFiles_3
        '
        Me._mnuFileRecentFiles_3.Name = "_mnuFileRecentFiles_3"
        Me._mnuFileRecentFiles_3.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_3.Text = "..."
        '
        '_mnuFileRecentFiles_4
        '
        Me._mnuFileRecentFiles_4.Name = "_mnuFileRecentFiles_4"
        Me._mnuFileRecentFiles_4.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_4.Text = "..."
        '
        '_mnuFileRecentFiles_5
        '
        Me._mnuFileRecentFiles_5.Name = "_mnuFileRecentFiles_5"
        Me._mnuFileRecentFiles_5.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_5.Text = "..."
        '
        '_mnuFileRecentFiles_6
        '
        Me._mnuFileRecentFiles_6.Name = "_mnuFileRecentFiles_6"
        Me._mnuFileRecentFiles_6.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_6.Text = "..."
        '
        '_mnuFileRecentFiles_7
        '
        Me._mnuFileRecentFiles_7.Name = "_mnuFileRecentFiles_7"
        Me._mnuFileRecentFiles_7.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_7.Text = "..."
        '
        '_mnuFileRecentFiles_8
        '
        Me._mnuFileRecentFiles_8.Name = "_mnuFileRecentFiles_8"
        Me._mnuFileRecentFiles_8.Size = New System.Drawing.Size(161, 22)
        Me._mnuFileRecentFiles_8.Text = "..."
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(158, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(161, 22)
        Me.mnuFileExit.Text = "&Exit"
        '
        'menuEdit
        '
        Me.menuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditUndo, Me.ToolStripSeparator14, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.ToolStripSeparator22, Me.mnuEditSelectAll, Me.ToolStripSeparator23, Me.mnuEditFind, Me.mnuEditFindAgain})
        Me.menuEdit.Name = "menuEdit"
        Me.menuEdit.Size = New System.Drawing.Size(39, 20)
        Me.menuEdit.Text = "&Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Name = "mnuEditUndo"
        Me.mnuEditUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuEditUndo.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditUndo.Text = "&Undo"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(161, 6)
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Name = "mnuEditCut"
        Me.mnuEditCut.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditCut.Text = "Cut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditCopy.Text = "Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Name = "mnuEditPaste"
        Me.mnuEditPaste.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditPaste.Text = "Paste"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(161, 6)
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditSelectAll.Text = "&Select all"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(161, 6)
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditFind.Text = "&Find..."
        '
        'mnuEditFindAgain
        '
        Me.mnuEditFindAgain.Name = "mnuEditFindAgain"
        Me.mnuEditFindAgain.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuEditFindAgain.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditFindAgain.Text = "Find &again"
        '
        'menuView
        '
        Me.menuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewToolbar, Me.mnuViewStatusbar})
        Me.menuView.Name = "menuView"
        Me.menuView.Size = New System.Drawing.Size(44, 20)
        Me.menuView.Text = "View"
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Checked = True
        Me.mnuViewToolbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolbar.Name = "mnuViewToolbar"
        Me.mnuViewToolbar.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewToolbar.Text = "&Toolbar"
        '
        'mnuViewStatusbar
        '
        Me.mnuViewStatusbar.Checked = True
        Me.mnuViewStatusbar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewStatusbar.Name = "mnuViewStatusbar"
        Me.mnuViewStatusbar.Size = New System.Drawing.Size(123, 22)
        Me.mnuViewStatusbar.Text = "&Statusbar"
        '
        'menuInsert
        '
        Me.menuInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertRecord, Me.mnuInsertRecordAppend, Me.mnuInsertCommand, Me.ToolStripSeparator24, Me.mnuInsertDelay, Me.ToolStripSeparator25, Me.menuInsertFocus, Me.ToolStripSeparator26, Me.mnuFindPattern, Me.ToolStripSeparator27, Me.mnuMouseEntry})
        Me.menuInsert.Name = "menuInsert"
        Me.menuInsert.Size = New System.Drawing.Size(48, 20)
        Me.menuInsert.Text = "&Insert"
        '
        'mnuInsertRecord
        '
        Me.mnuInsertRecord.Name = "mnuInsertRecord"
        Me.mnuInsertRecord.Size = New System.Drawing.Size(181, 22)
        Me.mnuInsertRecord.Text = "&Recording"
        '
        'mnuInsertRecordAppend
        '
        Me.mnuInsertRecordAppend.Name = "mnuInsertRecordAppend"
        Me.mnuInsertRecordAppend.Size = New System.Drawing.Size(181, 22)
        Me.mnuInsertRecordAppend.Text = "Recording (&Append)"
        '
        'mnuInsertCommand
        '
        Me.mnuInsertCommand.Name = "mnuInsertCommand"
        Me.mnuInsertCommand.Size = New System.Drawing.Size(181, 22)
        Me.mnuInsertCommand.Text = "&Command..."
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(178, 6)
        '
        'mnuInsertDelay
        '
        Me.mnuInsertDelay.Name = "mnuInsertDelay"
        Me.mnuInsertDelay.Size = New System.Drawing.Size(181, 22)
        Me.mnuInsertDelay.Text = "&Delay"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(178, 6)
        '
        'menuInsertFocus
        '
        Me.menuInsertFocus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertCheckFocus, Me.mnuInsertWaitFocus, Me.mnuInsertWaitFocusEnd})
        Me.menuInsertFocus.Name = "menuInsertFocus"
        Me.menuInsertFocus.Size = New System.Drawing.Size(181, 22)
        Me.menuInsertFocus.Text = "&Focused object"
        '
        'mnuInsertCheckFocus
        '
        Me.mnuInsertCheckFocus.Name = "mnuInsertCheckFocus"
        Me.mnuInsertCheckFocus.Size = New System.Drawing.Size(173, 22)
        Me.mnuInsertCheckFocus.Text = "&Check Focus"
        '
        'mnuInsertWaitFocus
        '
        Me.mnuInsertWaitFocus.Name = "mnuInsertWaitFocus"
        Me.mnuInsertWaitFocus.Size = New System.Drawing.Size(173, 22)
        Me.mnuInsertWaitFocus.Text = "&Wait For Focus"
        '
        'mnuInsertWaitFocusEnd
        '
        Me.mnuInsertWaitFocusEnd.Name = "mnuInsertWaitFocusEnd"
        Me.mnuInsertWaitFocusEnd.Size = New System.Drawing.Size(173, 22)
        Me.mnuInsertWaitFocusEnd.Text = "Wait for &End Focus"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(178, 6)
        '
        'mnuFindPattern
        '
        Me.mnuFindPattern.Name = "mnuFindPattern"
        Me.mnuFindPattern.Size = New System.Drawing.Size(181, 22)
        Me.mnuFindPattern.Text = "&Find Pattern"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(178, 6)
        '
        'mnuMouseEntry
        '
        Me.mnuMouseEntry.Name = "mnuMouseEntry"
        Me.mnuMouseEntry.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuMouseEntry.Size = New System.Drawing.Size(181, 22)
        Me.mnuMouseEntry.Text = "&Mouse Entry"
        '
        'menuExecute
        '
        Me.menuExecute.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExecuteReplay, Me.mnuExecuteStop})
        Me.menuExecute.Name = "menuExecute"
        Me.menuExecute.Size = New System.Drawing.Size(54, 20)
        Me.menuExecute.Text = "&Replay"
        '
        'mnuExecuteReplay
        '
        Me.mnuExecuteReplay.Name = "mnuExecuteReplay"
        Me.mnuExecuteReplay.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuExecuteReplay.Size = New System.Drawing.Size(117, 22)
        Me.mnuExecuteReplay.Text = "&Start"
        '
        'mnuExecuteStop
        '
        Me.mnuExecuteStop.Enabled = False
        Me.mnuExecuteStop.Name = "mnuExecuteStop"
        Me.mnuExecuteStop.Size = New System.Drawing.Size(117, 22)
        Me.mnuExecuteStop.Text = "&Stop"
        '
        'menuExtras
        '
        Me.menuExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions})
        Me.menuExtras.Name = "menuExtras"
        Me.menuExtras.Size = New System.Drawing.Size(48, 20)
        Me.menuExtras.Text = "&Tools"
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(116, 22)
        Me.mnuOptions.Text = "&Options"
        '
        'menuWin
        '
        Me.menuWin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReduceWin, Me.mnuEnlargeWin})
        Me.menuWin.Name = "menuWin"
        Me.menuWin.Size = New System.Drawing.Size(63, 20)
        Me.menuWin.Text = "&Window"
        '
        'mnuReduceWin
        '
        Me.mnuReduceWin.Name = "mnuReduceWin"
        Me.mnuReduceWin.Size = New System.Drawing.Size(160, 22)
        Me.mnuReduceWin.Text = "&Reduce Window"
        '
        'mnuEnlargeWin
        '
        Me.mnuEnlargeWin.Name = "mnuEnlargeWin"
        Me.mnuEnlargeWin.Size = New System.Drawing.Size(160, 22)
        Me.mnuEnlargeWin.Text = "&Enlarge Window"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpHints, Me.mnuHelpManual, Me.ToolStripSeparator28, Me.mnuHelpOpenSampleMacro, Me.ToolStripSeparator29, Me.mnuHelpOrderLicence, Me.ToolStripSeparator30, Me.mnuInfo})
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.Size = New System.Drawing.Size(24, 20)
        Me.menuHelp.Text = "?"
        '
        'mnuHelpHints
        '
        Me.mnuHelpHints.Name = "mnuHelpHints"
        Me.mnuHelpHints.Size = New System.Drawing.Size(182, 22)
        Me.mnuHelpHints.Text = "&Important hints"
        '
        'mnuHelpManual
        '
        Me.mnuHelpManual.Name = "mnuHelpManual"
        Me.mnuHelpManual.Size = New System.Drawing.Size(182, 22)
        Me.mnuHelpManual.Text = "Open &Manual"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(179, 6)
        '
        'mnuHelpOpenSampleMacro
        '
        Me.mnuHelpOpenSampleMacro.Name = "mnuHelpOpenSampleMacro"
        Me.mnuHelpOpenSampleMacro.Size = New System.Drawing.Size(182, 22)
        Me.mnuHelpOpenSampleMacro.Text = "Open &Sample macro"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(179, 6)
        '
        'mnuHelpOrderLicence
        '
        Me.mnuHelpOrderLicence.Name = "mnuHelpOrderLicence"
        Me.mnuHelpOrderLicence.Size = New System.Drawing.Size(182, 22)
        Me.mnuHelpOrderLicence.Text = "&Order Licence"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(179, 6)
        '
        'mnuInfo
        '
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(182, 22)
        Me.mnuInfo.Text = "&Info"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 373)
        Me.Controls.Add(Me.theToolbar)
        Me.Controls.Add(Me.theStatusBar_Panel)
        Me.Controls.Add(Me.theTab)
        Me.Controls.Add(Me.MenuStripEx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(425, 411)
        Me.Name = "frmMain"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "MKR - example.mkr"
        Me._theTab_TabPage0.ResumeLayout(False)
        Me._theTab_TabPage0.PerformLayout()
        Me.pnlExecution.ResumeLayout(False)
        Me.pnlExecution.PerformLayout()
        CType(Me.txtGenDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLoop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStartup.ResumeLayout(False)
        Me.pnlStartup.PerformLayout()
        CType(Me.txtStartDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.theTab.ResumeLayout(False)
        Me._theTab_TabPage1.ResumeLayout(False)
        Me.ContextMenuStripEditor.ResumeLayout(False)
        Me._theTab_TabPage2.ResumeLayout(False)
        Me._theTab_TabPage2.PerformLayout()
        CType(Me.picWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.theStatusBar_Panel.ResumeLayout(False)
        Me.theStatusBar_Panel.PerformLayout()
        Me.theToolbar.ResumeLayout(False)
        Me.theToolbar.PerformLayout()
        Me.MenuStripEx1.ResumeLayout(False)
        Me.MenuStripEx1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region


    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
    End Sub

    'Für den Windows Form-Designer erforderlich.
    Private components As System.ComponentModel.IContainer

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    Friend WithEvents MenuStripEx1 As MenuStripEx
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuExecute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuInsertFocus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuWin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnlargeWin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExecuteReplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExecuteStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindPattern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpHints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpOpenSampleMacro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpOrderLicence As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertCheckFocus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertDelay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertRecord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertRecordAppend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertWaitFocus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertWaitFocusEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMouseEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReduceWin As System.Windows.Forms.ToolStripMenuItem

End Class
