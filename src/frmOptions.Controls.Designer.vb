Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents theTab As System.Windows.Forms.TabControl
    Friend WithEvents _theTab_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents _theTab_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents _theTab_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents _theTab_TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents _theTab_TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents pnlGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents cmdEditMacroHotkeys As System.Windows.Forms.Button
    Friend WithEvents chkUseMacroHotKeys As System.Windows.Forms.CheckBox
    Friend WithEvents chkStartWithTabMacro As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlwaysOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowPos As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents pnlReplay As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMainWindow As System.Windows.Forms.GroupBox
    Friend WithEvents cbxReplayMoveWindow As System.Windows.Forms.ComboBox
    Friend WithEvents chkReplayMinimizeWindow As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplayMoveWindow As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplayShowStatusBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplayShowToolBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkReplaySwitchTab As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenLogFile2 As System.Windows.Forms.Button
    Friend WithEvents cmdOpenLogFile As System.Windows.Forms.Button
    Friend WithEvents chkLeftHandMouse As System.Windows.Forms.CheckBox
    Friend WithEvents chkWriteLogFile As System.Windows.Forms.CheckBox
    Friend WithEvents pnlEdit As System.Windows.Forms.GroupBox
    Friend WithEvents lblWaitForFocusDelay As System.Windows.Forms.Label
    Friend WithEvents lblCheckFocusDelay As System.Windows.Forms.Label
    Friend WithEvents lblInsertDelay As System.Windows.Forms.Label
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWaitForFocusTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtF2Delay As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAlphabetic As System.Windows.Forms.CheckBox
    Friend WithEvents lblInsertFnKeyAgain As System.Windows.Forms.Label
    Friend WithEvents chkInsertAlt As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsertShift As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsertCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseHotKeyInsert As System.Windows.Forms.CheckBox
    Friend WithEvents cbxInsertFnKey As System.Windows.Forms.ComboBox
    Friend WithEvents cbxFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxRecording As System.Windows.Forms.GroupBox
    Friend WithEvents chkMouseRecording As System.Windows.Forms.CheckBox
    Friend WithEvents cmdEditRelWinFilter As System.Windows.Forms.Button
#End Region
End Class
