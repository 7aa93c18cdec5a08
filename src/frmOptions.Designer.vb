Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.theTab = New System.Windows.Forms.TabControl()
        Me._theTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.pnlGeneral = New System.Windows.Forms.GroupBox()
        Me.cmdEditMacroHotkeys = New System.Windows.Forms.Button()
        Me.chkUseMacroHotKeys = New System.Windows.Forms.CheckBox()
        Me.chkStartWithTabMacro = New System.Windows.Forms.CheckBox()
        Me.chkAlwaysOnTop = New System.Windows.Forms.CheckBox()
        Me.chkWindowPos = New System.Windows.Forms.CheckBox()
        Me._theTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlReplay = New System.Windows.Forms.GroupBox()
        Me.lblStopHotkey = New System.Windows.Forms.Label()
        Me.cbxStopKey = New System.Windows.Forms.ComboBox()
        Me.cmdOpenLogFile2 = New System.Windows.Forms.Button()
        Me.cmdOpenLogFile = New System.Windows.Forms.Button()
        Me.chkLeftHandMouse = New System.Windows.Forms.CheckBox()
        Me.chkWriteLogFile = New System.Windows.Forms.CheckBox()
        Me.pnlMainWindow = New System.Windows.Forms.GroupBox()
        Me.cbxReplayMoveWindow = New System.Windows.Forms.ComboBox()
        Me.chkReplayMinimizeWindow = New System.Windows.Forms.CheckBox()
        Me.chkReplayMoveWindow = New System.Windows.Forms.CheckBox()
        Me.chkReplayShowStatusBar = New System.Windows.Forms.CheckBox()
        Me.chkReplayShowToolBar = New System.Windows.Forms.CheckBox()
        Me.chkReplaySwitchTab = New System.Windows.Forms.CheckBox()
        Me._theTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlEdit = New System.Windows.Forms.GroupBox()
        Me.chkAlphabetic = New System.Windows.Forms.CheckBox()
        Me.lblInsertFnKeyAgain = New System.Windows.Forms.Label()
        Me.chkInsertAlt = New System.Windows.Forms.CheckBox()
        Me.chkInsertShift = New System.Windows.Forms.CheckBox()
        Me.chkInsertCtrl = New System.Windows.Forms.CheckBox()
        Me.chkUseHotKeyInsert = New System.Windows.Forms.CheckBox()
        Me.cbxInsertFnKey = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWaitForFocusTimeout = New System.Windows.Forms.NumericUpDown()
        Me.txtF2Delay = New System.Windows.Forms.NumericUpDown()
        Me.txtDelay = New System.Windows.Forms.NumericUpDown()
        Me.lblWaitForFocusDelay = New System.Windows.Forms.Label()
        Me.lblCheckFocusDelay = New System.Windows.Forms.Label()
        Me.lblInsertDelay = New System.Windows.Forms.Label()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.cbxFont = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.cbxFontSize = New System.Windows.Forms.ComboBox()
        Me._theTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBoxRecording = New System.Windows.Forms.GroupBox()
        Me.cmdEditRelWinFilter = New System.Windows.Forms.Button()
        Me.txtFocusTol = New System.Windows.Forms.NumericUpDown()
        Me.lblFocusTolerance = New System.Windows.Forms.Label()
        Me.lblPixel = New System.Windows.Forms.Label()
        Me.cbxRecFnKey = New System.Windows.Forms.ComboBox()
        Me.chkRecAlt = New System.Windows.Forms.CheckBox()
        Me.chkRecShift = New System.Windows.Forms.CheckBox()
        Me.chkRecCtrl = New System.Windows.Forms.CheckBox()
        Me.chkUseHotkeyRec = New System.Windows.Forms.CheckBox()
        Me.chkShowIcon = New System.Windows.Forms.CheckBox()
        Me.chkRecordedDelays = New System.Windows.Forms.CheckBox()
        Me.chkSupressClick = New System.Windows.Forms.CheckBox()
        Me.chkUseRelWinFilter = New System.Windows.Forms.CheckBox()
        Me.chkMouseRelativeRecording = New System.Windows.Forms.CheckBox()
        Me.chkMouseRecording = New System.Windows.Forms.CheckBox()
        Me._theTab_TabPage4 = New System.Windows.Forms.TabPage()
        Me.pnlLanguage = New System.Windows.Forms.GroupBox()
        Me.LblNote2 = New System.Windows.Forms.Label()
        Me.optGerman = New System.Windows.Forms.RadioButton()
        Me.optEnglish = New System.Windows.Forms.RadioButton()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.cbxLanguage = New System.Windows.Forms.ComboBox()
        Me.lblKeyboardLang = New System.Windows.Forms.Label()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.theTab.SuspendLayout()
        Me._theTab_TabPage0.SuspendLayout()
        Me.pnlGeneral.SuspendLayout()
        Me._theTab_TabPage1.SuspendLayout()
        Me.pnlReplay.SuspendLayout()
        Me.pnlMainWindow.SuspendLayout()
        Me._theTab_TabPage2.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        CType(Me.txtWaitForFocusTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtF2Delay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._theTab_TabPage3.SuspendLayout()
        Me.GroupBoxRecording.SuspendLayout()
        CType(Me.txtFocusTol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._theTab_TabPage4.SuspendLayout()
        Me.pnlLanguage.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(37, 349)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(86, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(264, 349)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(86, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(152, 349)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(86, 23)
        Me.cmdApply.TabIndex = 8
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'theTab
        '
        Me.theTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.theTab.Controls.Add(Me._theTab_TabPage0)
        Me.theTab.Controls.Add(Me._theTab_TabPage1)
        Me.theTab.Controls.Add(Me._theTab_TabPage2)
        Me.theTab.Controls.Add(Me._theTab_TabPage3)
        Me.theTab.Controls.Add(Me._theTab_TabPage4)
        Me.theTab.Location = New System.Drawing.Point(9, 9)
        Me.theTab.Name = "theTab"
        Me.theTab.SelectedIndex = 0
        Me.theTab.Size = New System.Drawing.Size(372, 338)
        Me.theTab.TabIndex = 20
        '
        '_theTab_TabPage0
        '
        Me._theTab_TabPage0.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage0.Controls.Add(Me.cmdPrint)
        Me._theTab_TabPage0.Controls.Add(Me.pnlGeneral)
        Me._theTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage0.Name = "_theTab_TabPage0"
        Me._theTab_TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage0.Size = New System.Drawing.Size(364, 312)
        Me._theTab_TabPage0.TabIndex = 0
        Me._theTab_TabPage0.Text = " General"
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(20, 171)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(168, 22)
        Me.cmdPrint.TabIndex = 7
        Me.cmdPrint.Text = "Print Macro"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'pnlGeneral
        '
        Me.pnlGeneral.Controls.Add(Me.cmdEditMacroHotkeys)
        Me.pnlGeneral.Controls.Add(Me.chkUseMacroHotKeys)
        Me.pnlGeneral.Controls.Add(Me.chkStartWithTabMacro)
        Me.pnlGeneral.Controls.Add(Me.chkAlwaysOnTop)
        Me.pnlGeneral.Controls.Add(Me.chkWindowPos)
        Me.pnlGeneral.Location = New System.Drawing.Point(9, 6)
        Me.pnlGeneral.Name = "pnlGeneral"
        Me.pnlGeneral.Size = New System.Drawing.Size(342, 159)
        Me.pnlGeneral.TabIndex = 0
        Me.pnlGeneral.TabStop = False
        '
        'cmdEditMacroHotkeys
        '
        Me.cmdEditMacroHotkeys.Location = New System.Drawing.Point(11, 127)
        Me.cmdEditMacroHotkeys.Name = "cmdEditMacroHotkeys"
        Me.cmdEditMacroHotkeys.Size = New System.Drawing.Size(168, 22)
        Me.cmdEditMacroHotkeys.TabIndex = 6
        Me.cmdEditMacroHotkeys.Text = "Assign Macro HotKeys"
        Me.cmdEditMacroHotkeys.UseVisualStyleBackColor = True
        '
        'chkUseMacroHotKeys
        '
        Me.chkUseMacroHotKeys.AutoSize = True
        Me.chkUseMacroHotKeys.Location = New System.Drawing.Point(11, 99)
        Me.chkUseMacroHotKeys.Name = "chkUseMacroHotKeys"
        Me.chkUseMacroHotKeys.Size = New System.Drawing.Size(121, 17)
        Me.chkUseMacroHotKeys.TabIndex = 5
        Me.chkUseMacroHotKeys.Text = "Use Macro HotKeys"
        Me.chkUseMacroHotKeys.UseVisualStyleBackColor = True
        '
        'chkStartWithTabMacro
        '
        Me.chkStartWithTabMacro.AutoSize = True
        Me.chkStartWithTabMacro.Location = New System.Drawing.Point(11, 65)
        Me.chkStartWithTabMacro.Name = "chkStartWithTabMacro"
        Me.chkStartWithTabMacro.Size = New System.Drawing.Size(204, 17)
        Me.chkStartWithTabMacro.TabIndex = 4
        Me.chkStartWithTabMacro.Text = "Start Recorder with Tab 'Macro Code'"
        Me.chkStartWithTabMacro.UseVisualStyleBackColor = True
        '
        'chkAlwaysOnTop
        '
        Me.chkAlwaysOnTop.AutoSize = True
        Me.chkAlwaysOnTop.Location = New System.Drawing.Point(11, 42)
        Me.chkAlwaysOnTop.Name = "chkAlwaysOnTop"
        Me.chkAlwaysOnTop.Size = New System.Drawing.Size(161, 17)
        Me.chkAlwaysOnTop.TabIndex = 3
        Me.chkAlwaysOnTop.Text = "Keep Window always on top"
        Me.chkAlwaysOnTop.UseVisualStyleBackColor = True
        '
        'chkWindowPos
        '
        Me.chkWindowPos.AutoSize = True
        Me.chkWindowPos.Location = New System.Drawing.Point(11, 19)
        Me.chkWindowPos.Name = "chkWindowPos"
        Me.chkWindowPos.Size = New System.Drawing.Size(191, 17)
        Me.chkWindowPos.TabIndex = 2
        Me.chkWindowPos.Text = "Remember Window Size && Position"
        Me.chkWindowPos.UseVisualStyleBackColor = True
        '
        '_theTab_TabPage1
        '
        Me._theTab_TabPage1.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage1.Controls.Add(Me.pnlReplay)
        Me._theTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage1.Name = "_theTab_TabPage1"
        Me._theTab_TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage1.Size = New System.Drawing.Size(364, 312)
        Me._theTab_TabPage1.TabIndex = 1
        Me._theTab_TabPage1.Text = "Replay"
        '
        'pnlReplay
        '
        Me.pnlReplay.Controls.Add(Me.lblStopHotkey)
        Me.pnlReplay.Controls.Add(Me.cbxStopKey)
        Me.pnlReplay.Controls.Add(Me.cmdOpenLogFile2)
        Me.pnlReplay.Controls.Add(Me.cmdOpenLogFile)
        Me.pnlReplay.Controls.Add(Me.chkLeftHandMouse)
        Me.pnlReplay.Controls.Add(Me.chkWriteLogFile)
        Me.pnlReplay.Controls.Add(Me.pnlMainWindow)
        Me.pnlReplay.Location = New System.Drawing.Point(11, 6)
        Me.pnlReplay.Name = "pnlReplay"
        Me.pnlReplay.Size = New System.Drawing.Size(340, 278)
        Me.pnlReplay.TabIndex = 0
        Me.pnlReplay.TabStop = False
        '
        'lblStopHotkey
        '
        Me.lblStopHotkey.AutoSize = True
        Me.lblStopHotkey.Location = New System.Drawing.Point(12, 185)
        Me.lblStopHotkey.Name = "lblStopHotkey"
        Me.lblStopHotkey.Size = New System.Drawing.Size(66, 13)
        Me.lblStopHotkey.TabIndex = 16
        Me.lblStopHotkey.Text = "Stop Hotkey"
        '
        'cbxStopKey
        '
        Me.cbxStopKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStopKey.FormattingEnabled = True
        Me.cbxStopKey.Items.AddRange(New Object() {"BREAK", "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "F1", "F2", "F3", "F4", "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12", "TAB", "ENTER", "ESC", "LEFT", "UP", "RIGHT", "DOWN", "PGUP", "PGDN", "END", "HOME", "INSERT", "DELETE", "+", "-", "*", "/"})
        Me.cbxStopKey.Location = New System.Drawing.Point(258, 182)
        Me.cbxStopKey.Name = "cbxStopKey"
        Me.cbxStopKey.Size = New System.Drawing.Size(68, 21)
        Me.cbxStopKey.TabIndex = 15
        '
        'cmdOpenLogFile2
        '
        Me.cmdOpenLogFile2.Location = New System.Drawing.Point(257, 218)
        Me.cmdOpenLogFile2.Name = "cmdOpenLogFile2"
        Me.cmdOpenLogFile2.Size = New System.Drawing.Size(69, 21)
        Me.cmdOpenLogFile2.TabIndex = 9
        Me.cmdOpenLogFile2.Text = "Log 2"
        Me.cmdOpenLogFile2.UseVisualStyleBackColor = True
        '
        'cmdOpenLogFile
        '
        Me.cmdOpenLogFile.Location = New System.Drawing.Point(147, 218)
        Me.cmdOpenLogFile.Name = "cmdOpenLogFile"
        Me.cmdOpenLogFile.Size = New System.Drawing.Size(104, 21)
        Me.cmdOpenLogFile.TabIndex = 8
        Me.cmdOpenLogFile.Text = "Open Log file"
        Me.cmdOpenLogFile.UseVisualStyleBackColor = True
        '
        'chkLeftHandMouse
        '
        Me.chkLeftHandMouse.AutoSize = True
        Me.chkLeftHandMouse.Location = New System.Drawing.Point(15, 249)
        Me.chkLeftHandMouse.Name = "chkLeftHandMouse"
        Me.chkLeftHandMouse.Size = New System.Drawing.Size(158, 17)
        Me.chkLeftHandMouse.TabIndex = 10
        Me.chkLeftHandMouse.Text = "Left handed mouse function"
        Me.chkLeftHandMouse.UseVisualStyleBackColor = True
        '
        'chkWriteLogFile
        '
        Me.chkWriteLogFile.AutoSize = True
        Me.chkWriteLogFile.Location = New System.Drawing.Point(15, 220)
        Me.chkWriteLogFile.Name = "chkWriteLogFile"
        Me.chkWriteLogFile.Size = New System.Drawing.Size(75, 17)
        Me.chkWriteLogFile.TabIndex = 7
        Me.chkWriteLogFile.Text = "Log replay"
        Me.chkWriteLogFile.UseVisualStyleBackColor = True
        '
        'pnlMainWindow
        '
        Me.pnlMainWindow.Controls.Add(Me.cbxReplayMoveWindow)
        Me.pnlMainWindow.Controls.Add(Me.chkReplayMinimizeWindow)
        Me.pnlMainWindow.Controls.Add(Me.chkReplayMoveWindow)
        Me.pnlMainWindow.Controls.Add(Me.chkReplayShowStatusBar)
        Me.pnlMainWindow.Controls.Add(Me.chkReplayShowToolBar)
        Me.pnlMainWindow.Controls.Add(Me.chkReplaySwitchTab)
        Me.pnlMainWindow.Location = New System.Drawing.Point(15, 21)
        Me.pnlMainWindow.Name = "pnlMainWindow"
        Me.pnlMainWindow.Size = New System.Drawing.Size(312, 147)
        Me.pnlMainWindow.TabIndex = 0
        Me.pnlMainWindow.TabStop = False
        Me.pnlMainWindow.Text = "Main window (Actions during macro run )"
        '
        'cbxReplayMoveWindow
        '
        Me.cbxReplayMoveWindow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxReplayMoveWindow.FormattingEnabled = True
        Me.cbxReplayMoveWindow.Location = New System.Drawing.Point(135, 89)
        Me.cbxReplayMoveWindow.Name = "cbxReplayMoveWindow"
        Me.cbxReplayMoveWindow.Size = New System.Drawing.Size(101, 21)
        Me.cbxReplayMoveWindow.TabIndex = 5
        '
        'chkReplayMinimizeWindow
        '
        Me.chkReplayMinimizeWindow.AutoSize = True
        Me.chkReplayMinimizeWindow.Location = New System.Drawing.Point(12, 124)
        Me.chkReplayMinimizeWindow.Name = "chkReplayMinimizeWindow"
        Me.chkReplayMinimizeWindow.Size = New System.Drawing.Size(66, 17)
        Me.chkReplayMinimizeWindow.TabIndex = 6
        Me.chkReplayMinimizeWindow.Text = "Minimize"
        Me.chkReplayMinimizeWindow.UseVisualStyleBackColor = True
        '
        'chkReplayMoveWindow
        '
        Me.chkReplayMoveWindow.AutoSize = True
        Me.chkReplayMoveWindow.Location = New System.Drawing.Point(12, 93)
        Me.chkReplayMoveWindow.Name = "chkReplayMoveWindow"
        Me.chkReplayMoveWindow.Size = New System.Drawing.Size(84, 17)
        Me.chkReplayMoveWindow.TabIndex = 4
        Me.chkReplayMoveWindow.Text = "Move aside:"
        Me.chkReplayMoveWindow.UseVisualStyleBackColor = True
        '
        'chkReplayShowStatusBar
        '
        Me.chkReplayShowStatusBar.AutoSize = True
        Me.chkReplayShowStatusBar.Location = New System.Drawing.Point(12, 70)
        Me.chkReplayShowStatusBar.Name = "chkReplayShowStatusBar"
        Me.chkReplayShowStatusBar.Size = New System.Drawing.Size(101, 17)
        Me.chkReplayShowStatusBar.TabIndex = 3
        Me.chkReplayShowStatusBar.Text = "Show Statusbar"
        Me.chkReplayShowStatusBar.UseVisualStyleBackColor = True
        '
        'chkReplayShowToolBar
        '
        Me.chkReplayShowToolBar.AutoSize = True
        Me.chkReplayShowToolBar.Location = New System.Drawing.Point(12, 47)
        Me.chkReplayShowToolBar.Name = "chkReplayShowToolBar"
        Me.chkReplayShowToolBar.Size = New System.Drawing.Size(92, 17)
        Me.chkReplayShowToolBar.TabIndex = 2
        Me.chkReplayShowToolBar.Text = "Show Toolbar"
        Me.chkReplayShowToolBar.UseVisualStyleBackColor = True
        '
        'chkReplaySwitchTab
        '
        Me.chkReplaySwitchTab.AutoSize = True
        Me.chkReplaySwitchTab.Location = New System.Drawing.Point(12, 24)
        Me.chkReplaySwitchTab.Name = "chkReplaySwitchTab"
        Me.chkReplaySwitchTab.Size = New System.Drawing.Size(136, 17)
        Me.chkReplaySwitchTab.TabIndex = 1
        Me.chkReplaySwitchTab.Text = "Switch to Tab 'General'"
        Me.chkReplaySwitchTab.UseVisualStyleBackColor = True
        '
        '_theTab_TabPage2
        '
        Me._theTab_TabPage2.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage2.Controls.Add(Me.pnlEdit)
        Me._theTab_TabPage2.Controls.Add(Me.lblFont)
        Me._theTab_TabPage2.Controls.Add(Me.cbxFont)
        Me._theTab_TabPage2.Controls.Add(Me.lblFontSize)
        Me._theTab_TabPage2.Controls.Add(Me.cbxFontSize)
        Me._theTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage2.Name = "_theTab_TabPage2"
        Me._theTab_TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage2.Size = New System.Drawing.Size(364, 312)
        Me._theTab_TabPage2.TabIndex = 2
        Me._theTab_TabPage2.Text = "Edit"
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.chkAlphabetic)
        Me.pnlEdit.Controls.Add(Me.lblInsertFnKeyAgain)
        Me.pnlEdit.Controls.Add(Me.chkInsertAlt)
        Me.pnlEdit.Controls.Add(Me.chkInsertShift)
        Me.pnlEdit.Controls.Add(Me.chkInsertCtrl)
        Me.pnlEdit.Controls.Add(Me.chkUseHotKeyInsert)
        Me.pnlEdit.Controls.Add(Me.cbxInsertFnKey)
        Me.pnlEdit.Controls.Add(Me.Label6)
        Me.pnlEdit.Controls.Add(Me.Label5)
        Me.pnlEdit.Controls.Add(Me.Label4)
        Me.pnlEdit.Controls.Add(Me.txtWaitForFocusTimeout)
        Me.pnlEdit.Controls.Add(Me.txtF2Delay)
        Me.pnlEdit.Controls.Add(Me.txtDelay)
        Me.pnlEdit.Controls.Add(Me.lblWaitForFocusDelay)
        Me.pnlEdit.Controls.Add(Me.lblCheckFocusDelay)
        Me.pnlEdit.Controls.Add(Me.lblInsertDelay)
        Me.pnlEdit.Location = New System.Drawing.Point(13, 6)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(334, 196)
        Me.pnlEdit.TabIndex = 0
        Me.pnlEdit.TabStop = False
        '
        'chkAlphabetic
        '
        Me.chkAlphabetic.AutoSize = True
        Me.chkAlphabetic.Location = New System.Drawing.Point(17, 167)
        Me.chkAlphabetic.Name = "chkAlphabetic"
        Me.chkAlphabetic.Size = New System.Drawing.Size(295, 17)
        Me.chkAlphabetic.TabIndex = 12
        Me.chkAlphabetic.Text = "Show commands in 'Insert commands' in alphabetic order"
        Me.chkAlphabetic.UseVisualStyleBackColor = True
        '
        'lblInsertFnKeyAgain
        '
        Me.lblInsertFnKeyAgain.AutoSize = True
        Me.lblInsertFnKeyAgain.Location = New System.Drawing.Point(259, 132)
        Me.lblInsertFnKeyAgain.Name = "lblInsertFnKeyAgain"
        Me.lblInsertFnKeyAgain.Size = New System.Drawing.Size(55, 13)
        Me.lblInsertFnKeyAgain.TabIndex = 6
        Me.lblInsertFnKeyAgain.Text = ", then F12"
        '
        'chkInsertAlt
        '
        Me.chkInsertAlt.AutoSize = True
        Me.chkInsertAlt.Location = New System.Drawing.Point(155, 132)
        Me.chkInsertAlt.Name = "chkInsertAlt"
        Me.chkInsertAlt.Size = New System.Drawing.Size(38, 17)
        Me.chkInsertAlt.TabIndex = 10
        Me.chkInsertAlt.Text = "Alt"
        Me.chkInsertAlt.UseVisualStyleBackColor = True
        '
        'chkInsertShift
        '
        Me.chkInsertShift.AutoSize = True
        Me.chkInsertShift.Location = New System.Drawing.Point(88, 132)
        Me.chkInsertShift.Name = "chkInsertShift"
        Me.chkInsertShift.Size = New System.Drawing.Size(47, 17)
        Me.chkInsertShift.TabIndex = 9
        Me.chkInsertShift.Text = "Shift"
        Me.chkInsertShift.UseVisualStyleBackColor = True
        '
        'chkInsertCtrl
        '
        Me.chkInsertCtrl.AutoSize = True
        Me.chkInsertCtrl.Location = New System.Drawing.Point(37, 132)
        Me.chkInsertCtrl.Name = "chkInsertCtrl"
        Me.chkInsertCtrl.Size = New System.Drawing.Size(41, 17)
        Me.chkInsertCtrl.TabIndex = 8
        Me.chkInsertCtrl.Text = "Ctrl"
        Me.chkInsertCtrl.UseVisualStyleBackColor = True
        '
        'chkUseHotKeyInsert
        '
        Me.chkUseHotKeyInsert.AutoSize = True
        Me.chkUseHotKeyInsert.Location = New System.Drawing.Point(17, 108)
        Me.chkUseHotKeyInsert.Name = "chkUseHotKeyInsert"
        Me.chkUseHotKeyInsert.Size = New System.Drawing.Size(194, 17)
        Me.chkUseHotKeyInsert.TabIndex = 7
        Me.chkUseHotKeyInsert.Text = "Use hotkey for Insert Delay/Switch:"
        Me.chkUseHotKeyInsert.UseVisualStyleBackColor = True
        '
        'cbxInsertFnKey
        '
        Me.cbxInsertFnKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxInsertFnKey.FormattingEnabled = True
        Me.cbxInsertFnKey.Location = New System.Drawing.Point(204, 129)
        Me.cbxInsertFnKey.Name = "cbxInsertFnKey"
        Me.cbxInsertFnKey.Size = New System.Drawing.Size(49, 21)
        Me.cbxInsertFnKey.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(199, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "s"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(199, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "s"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(199, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "ms"
        '
        'txtWaitForFocusTimeout
        '
        Me.txtWaitForFocusTimeout.Location = New System.Drawing.Point(148, 61)
        Me.txtWaitForFocusTimeout.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtWaitForFocusTimeout.Name = "txtWaitForFocusTimeout"
        Me.txtWaitForFocusTimeout.Size = New System.Drawing.Size(45, 20)
        Me.txtWaitForFocusTimeout.TabIndex = 6
        '
        'txtF2Delay
        '
        Me.txtF2Delay.Location = New System.Drawing.Point(148, 40)
        Me.txtF2Delay.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtF2Delay.Name = "txtF2Delay"
        Me.txtF2Delay.Size = New System.Drawing.Size(45, 20)
        Me.txtF2Delay.TabIndex = 4
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(148, 19)
        Me.txtDelay.Maximum = New Decimal(New Integer() {-294967296, 0, 0, 0})
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(45, 20)
        Me.txtDelay.TabIndex = 2
        '
        'lblWaitForFocusDelay
        '
        Me.lblWaitForFocusDelay.AutoSize = True
        Me.lblWaitForFocusDelay.Location = New System.Drawing.Point(14, 63)
        Me.lblWaitForFocusDelay.Name = "lblWaitForFocusDelay"
        Me.lblWaitForFocusDelay.Size = New System.Drawing.Size(117, 13)
        Me.lblWaitForFocusDelay.TabIndex = 5
        Me.lblWaitForFocusDelay.Text = "WaitForFocus Timeout:"
        '
        'lblCheckFocusDelay
        '
        Me.lblCheckFocusDelay.AutoSize = True
        Me.lblCheckFocusDelay.Location = New System.Drawing.Point(14, 42)
        Me.lblCheckFocusDelay.Name = "lblCheckFocusDelay"
        Me.lblCheckFocusDelay.Size = New System.Drawing.Size(100, 13)
        Me.lblCheckFocusDelay.TabIndex = 3
        Me.lblCheckFocusDelay.Text = "CheckFocus Delay:"
        '
        'lblInsertDelay
        '
        Me.lblInsertDelay.AutoSize = True
        Me.lblInsertDelay.Location = New System.Drawing.Point(14, 21)
        Me.lblInsertDelay.Name = "lblInsertDelay"
        Me.lblInsertDelay.Size = New System.Drawing.Size(66, 13)
        Me.lblInsertDelay.TabIndex = 1
        Me.lblInsertDelay.Text = "Insert Delay:"
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(27, 248)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(31, 13)
        Me.lblFont.TabIndex = 2
        Me.lblFont.Text = "Font:"
        '
        'cbxFont
        '
        Me.cbxFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFont.FormattingEnabled = True
        Me.cbxFont.Location = New System.Drawing.Point(161, 240)
        Me.cbxFont.Name = "cbxFont"
        Me.cbxFont.Size = New System.Drawing.Size(164, 21)
        Me.cbxFont.TabIndex = 14
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(27, 220)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(52, 13)
        Me.lblFontSize.TabIndex = 2
        Me.lblFontSize.Text = "Font size:"
        '
        'cbxFontSize
        '
        Me.cbxFontSize.FormattingEnabled = True
        Me.cbxFontSize.Location = New System.Drawing.Point(161, 212)
        Me.cbxFontSize.Name = "cbxFontSize"
        Me.cbxFontSize.Size = New System.Drawing.Size(45, 21)
        Me.cbxFontSize.TabIndex = 13
        '
        '_theTab_TabPage3
        '
        Me._theTab_TabPage3.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage3.Controls.Add(Me.GroupBoxRecording)
        Me._theTab_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage3.Name = "_theTab_TabPage3"
        Me._theTab_TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage3.Size = New System.Drawing.Size(364, 312)
        Me._theTab_TabPage3.TabIndex = 3
        Me._theTab_TabPage3.Text = "Recording"
        '
        'GroupBoxRecording
        '
        Me.GroupBoxRecording.Controls.Add(Me.cmdEditRelWinFilter)
        Me.GroupBoxRecording.Controls.Add(Me.txtFocusTol)
        Me.GroupBoxRecording.Controls.Add(Me.lblFocusTolerance)
        Me.GroupBoxRecording.Controls.Add(Me.lblPixel)
        Me.GroupBoxRecording.Controls.Add(Me.cbxRecFnKey)
        Me.GroupBoxRecording.Controls.Add(Me.chkRecAlt)
        Me.GroupBoxRecording.Controls.Add(Me.chkRecShift)
        Me.GroupBoxRecording.Controls.Add(Me.chkRecCtrl)
        Me.GroupBoxRecording.Controls.Add(Me.chkUseHotkeyRec)
        Me.GroupBoxRecording.Controls.Add(Me.chkShowIcon)
        Me.GroupBoxRecording.Controls.Add(Me.chkRecordedDelays)
        Me.GroupBoxRecording.Controls.Add(Me.chkSupressClick)
        Me.GroupBoxRecording.Controls.Add(Me.chkUseRelWinFilter)
        Me.GroupBoxRecording.Controls.Add(Me.chkMouseRelativeRecording)
        Me.GroupBoxRecording.Controls.Add(Me.chkMouseRecording)
        Me.GroupBoxRecording.Location = New System.Drawing.Point(11, 6)
        Me.GroupBoxRecording.Name = "GroupBoxRecording"
        Me.GroupBoxRecording.Size = New System.Drawing.Size(341, 234)
        Me.GroupBoxRecording.TabIndex = 0
        Me.GroupBoxRecording.TabStop = False
        '
        'cmdEditRelWinFilter
        '
        Me.cmdEditRelWinFilter.Location = New System.Drawing.Point(225, 60)
        Me.cmdEditRelWinFilter.Name = "cmdEditRelWinFilter"
        Me.cmdEditRelWinFilter.Size = New System.Drawing.Size(60, 22)
        Me.cmdEditRelWinFilter.TabIndex = 4
        Me.cmdEditRelWinFilter.Text = "Edit"
        Me.cmdEditRelWinFilter.UseVisualStyleBackColor = True
        '
        'txtFocusTol
        '
        Me.txtFocusTol.Location = New System.Drawing.Point(114, 86)
        Me.txtFocusTol.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtFocusTol.Name = "txtFocusTol"
        Me.txtFocusTol.Size = New System.Drawing.Size(51, 20)
        Me.txtFocusTol.TabIndex = 5
        Me.txtFocusTol.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFocusTolerance
        '
        Me.lblFocusTolerance.AutoSize = True
        Me.lblFocusTolerance.Location = New System.Drawing.Point(10, 88)
        Me.lblFocusTolerance.Name = "lblFocusTolerance"
        Me.lblFocusTolerance.Size = New System.Drawing.Size(90, 13)
        Me.lblFocusTolerance.TabIndex = 3
        Me.lblFocusTolerance.Text = "Focus Tolerance:"
        '
        'lblPixel
        '
        Me.lblPixel.AutoSize = True
        Me.lblPixel.Location = New System.Drawing.Point(171, 88)
        Me.lblPixel.Name = "lblPixel"
        Me.lblPixel.Size = New System.Drawing.Size(28, 13)
        Me.lblPixel.TabIndex = 3
        Me.lblPixel.Text = "pixel"
        '
        'cbxRecFnKey
        '
        Me.cbxRecFnKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRecFnKey.FormattingEnabled = True
        Me.cbxRecFnKey.Location = New System.Drawing.Point(225, 199)
        Me.cbxRecFnKey.Name = "cbxRecFnKey"
        Me.cbxRecFnKey.Size = New System.Drawing.Size(41, 21)
        Me.cbxRecFnKey.TabIndex = 13
        '
        'chkRecAlt
        '
        Me.chkRecAlt.AutoSize = True
        Me.chkRecAlt.Location = New System.Drawing.Point(156, 201)
        Me.chkRecAlt.Name = "chkRecAlt"
        Me.chkRecAlt.Size = New System.Drawing.Size(38, 17)
        Me.chkRecAlt.TabIndex = 12
        Me.chkRecAlt.Text = "Alt"
        Me.chkRecAlt.UseVisualStyleBackColor = True
        '
        'chkRecShift
        '
        Me.chkRecShift.AutoSize = True
        Me.chkRecShift.Location = New System.Drawing.Point(95, 201)
        Me.chkRecShift.Name = "chkRecShift"
        Me.chkRecShift.Size = New System.Drawing.Size(47, 17)
        Me.chkRecShift.TabIndex = 11
        Me.chkRecShift.Text = "Shift"
        Me.chkRecShift.UseVisualStyleBackColor = True
        '
        'chkRecCtrl
        '
        Me.chkRecCtrl.AutoSize = True
        Me.chkRecCtrl.Location = New System.Drawing.Point(31, 201)
        Me.chkRecCtrl.Name = "chkRecCtrl"
        Me.chkRecCtrl.Size = New System.Drawing.Size(41, 17)
        Me.chkRecCtrl.TabIndex = 10
        Me.chkRecCtrl.Text = "Ctrl"
        Me.chkRecCtrl.UseVisualStyleBackColor = True
        '
        'chkUseHotkeyRec
        '
        Me.chkUseHotkeyRec.AutoSize = True
        Me.chkUseHotkeyRec.Location = New System.Drawing.Point(13, 178)
        Me.chkUseHotkeyRec.Name = "chkUseHotkeyRec"
        Me.chkUseHotkeyRec.Size = New System.Drawing.Size(240, 17)
        Me.chkUseHotkeyRec.TabIndex = 9
        Me.chkUseHotkeyRec.Text = "Use hotkey for switching on and off recording"
        Me.chkUseHotkeyRec.UseVisualStyleBackColor = True
        '
        'chkShowIcon
        '
        Me.chkShowIcon.AutoSize = True
        Me.chkShowIcon.Location = New System.Drawing.Point(13, 155)
        Me.chkShowIcon.Name = "chkShowIcon"
        Me.chkShowIcon.Size = New System.Drawing.Size(194, 17)
        Me.chkShowIcon.TabIndex = 8
        Me.chkShowIcon.Text = "Show blinking icon during recording"
        Me.chkShowIcon.UseVisualStyleBackColor = True
        '
        'chkRecordedDelays
        '
        Me.chkRecordedDelays.AutoSize = True
        Me.chkRecordedDelays.Location = New System.Drawing.Point(13, 132)
        Me.chkRecordedDelays.Name = "chkRecordedDelays"
        Me.chkRecordedDelays.Size = New System.Drawing.Size(159, 17)
        Me.chkRecordedDelays.TabIndex = 7
        Me.chkRecordedDelays.Text = "Add Delays during recording"
        Me.chkRecordedDelays.UseVisualStyleBackColor = True
        '
        'chkSupressClick
        '
        Me.chkSupressClick.AutoSize = True
        Me.chkSupressClick.Location = New System.Drawing.Point(13, 109)
        Me.chkSupressClick.Name = "chkSupressClick"
        Me.chkSupressClick.Size = New System.Drawing.Size(263, 17)
        Me.chkSupressClick.TabIndex = 6
        Me.chkSupressClick.Text = "Supress Mouse clicking for single clicks and drags"
        Me.chkSupressClick.UseVisualStyleBackColor = True
        '
        'chkUseRelWinFilter
        '
        Me.chkUseRelWinFilter.AutoSize = True
        Me.chkUseRelWinFilter.Location = New System.Drawing.Point(13, 65)
        Me.chkUseRelWinFilter.Name = "chkUseRelWinFilter"
        Me.chkUseRelWinFilter.Size = New System.Drawing.Size(134, 17)
        Me.chkUseRelWinFilter.TabIndex = 3
        Me.chkUseRelWinFilter.Text = "Use Rel. Window Filter"
        Me.chkUseRelWinFilter.UseVisualStyleBackColor = True
        '
        'chkMouseRelativeRecording
        '
        Me.chkMouseRelativeRecording.AutoSize = True
        Me.chkMouseRelativeRecording.Location = New System.Drawing.Point(13, 42)
        Me.chkMouseRelativeRecording.Name = "chkMouseRelativeRecording"
        Me.chkMouseRelativeRecording.Size = New System.Drawing.Size(172, 17)
        Me.chkMouseRelativeRecording.TabIndex = 2
        Me.chkMouseRelativeRecording.Text = "Window relative Mouse events"
        Me.chkMouseRelativeRecording.UseVisualStyleBackColor = True
        '
        'chkMouseRecording
        '
        Me.chkMouseRecording.AutoSize = True
        Me.chkMouseRecording.Location = New System.Drawing.Point(13, 19)
        Me.chkMouseRecording.Name = "chkMouseRecording"
        Me.chkMouseRecording.Size = New System.Drawing.Size(131, 17)
        Me.chkMouseRecording.TabIndex = 1
        Me.chkMouseRecording.Text = "Record Mouse events"
        Me.chkMouseRecording.UseVisualStyleBackColor = True
        '
        '_theTab_TabPage4
        '
        Me._theTab_TabPage4.BackColor = System.Drawing.Color.WhiteSmoke
        Me._theTab_TabPage4.Controls.Add(Me.pnlLanguage)
        Me._theTab_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._theTab_TabPage4.Name = "_theTab_TabPage4"
        Me._theTab_TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me._theTab_TabPage4.Size = New System.Drawing.Size(364, 312)
        Me._theTab_TabPage4.TabIndex = 4
        Me._theTab_TabPage4.Text = "Language"
        '
        'pnlLanguage
        '
        Me.pnlLanguage.Controls.Add(Me.LblNote2)
        Me.pnlLanguage.Controls.Add(Me.optGerman)
        Me.pnlLanguage.Controls.Add(Me.optEnglish)
        Me.pnlLanguage.Controls.Add(Me.lblNote)
        Me.pnlLanguage.Controls.Add(Me.cbxLanguage)
        Me.pnlLanguage.Controls.Add(Me.lblKeyboardLang)
        Me.pnlLanguage.Location = New System.Drawing.Point(9, 6)
        Me.pnlLanguage.Name = "pnlLanguage"
        Me.pnlLanguage.Size = New System.Drawing.Size(344, 180)
        Me.pnlLanguage.TabIndex = 0
        Me.pnlLanguage.TabStop = False
        '
        'LblNote2
        '
        Me.LblNote2.AutoEllipsis = True
        Me.LblNote2.Location = New System.Drawing.Point(16, 71)
        Me.LblNote2.Name = "LblNote2"
        Me.LblNote2.Size = New System.Drawing.Size(312, 29)
        Me.LblNote2.TabIndex = 4
        Me.LblNote2.Text = "If your keyboard language is not listed, please contact GalneDor."
        '
        'optGerman
        '
        Me.optGerman.AutoSize = True
        Me.optGerman.Location = New System.Drawing.Point(19, 146)
        Me.optGerman.Name = "optGerman"
        Me.optGerman.Size = New System.Drawing.Size(249, 17)
        Me.optGerman.TabIndex = 3
        Me.optGerman.TabStop = True
        Me.optGerman.Text = "Benuteroberfläche Sprache: Deutsch / German"
        Me.optGerman.UseVisualStyleBackColor = True
        '
        'optEnglish
        '
        Me.optEnglish.AutoSize = True
        Me.optEnglish.Location = New System.Drawing.Point(19, 123)
        Me.optEnglish.Name = "optEnglish"
        Me.optEnglish.Size = New System.Drawing.Size(230, 17)
        Me.optEnglish.TabIndex = 2
        Me.optEnglish.TabStop = True
        Me.optEnglish.Text = "User Interface language: English / Englisch"
        Me.optEnglish.UseVisualStyleBackColor = True
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(16, 58)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(33, 13)
        Me.lblNote.TabIndex = 2
        Me.lblNote.Text = "Note:"
        '
        'cbxLanguage
        '
        Me.cbxLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLanguage.FormattingEnabled = True
        Me.cbxLanguage.Location = New System.Drawing.Point(149, 19)
        Me.cbxLanguage.Name = "cbxLanguage"
        Me.cbxLanguage.Size = New System.Drawing.Size(128, 21)
        Me.cbxLanguage.TabIndex = 1
        '
        'lblKeyboardLang
        '
        Me.lblKeyboardLang.AutoEllipsis = True
        Me.lblKeyboardLang.Location = New System.Drawing.Point(16, 16)
        Me.lblKeyboardLang.Name = "lblKeyboardLang"
        Me.lblKeyboardLang.Size = New System.Drawing.Size(115, 27)
        Me.lblKeyboardLang.TabIndex = 0
        Me.lblKeyboardLang.Text = "Keyboard language:  Tastatur Sprache:"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(389, 387)
        Me.Controls.Add(Me.theTab)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(395, 415)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(395, 415)
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.theTab.ResumeLayout(False)
        Me._theTab_TabPage0.ResumeLayout(False)
        Me.pnlGeneral.ResumeLayout(False)
        Me.pnlGeneral.PerformLayout()
        Me._theTab_TabPage1.ResumeLayout(False)
        Me.pnlReplay.ResumeLayout(False)
        Me.pnlReplay.PerformLayout()
        Me.pnlMainWindow.ResumeLayout(False)
        Me.pnlMainWindow.PerformLayout()
        Me._theTab_TabPage2.ResumeLayout(False)
        Me._theTab_TabPage2.PerformLayout()
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        CType(Me.txtWaitForFocusTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtF2Delay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me._theTab_TabPage3.ResumeLayout(False)
        Me.GroupBoxRecording.ResumeLayout(False)
        Me.GroupBoxRecording.PerformLayout()
        CType(Me.txtFocusTol, System.ComponentModel.ISupportInitialize).EndInit()
        Me._theTab_TabPage4.ResumeLayout(False)
        Me.pnlLanguage.ResumeLayout(False)
        Me.pnlLanguage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
