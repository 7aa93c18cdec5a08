' Declares the main window's controls as Friend WithEvents fields of the partial frmMain form, so
' event handlers elsewhere in the class can bind to them with Handles clauses. The fields cover a
' tab control with two pages, a status strip and two status labels, inputs for a macro file,
' description, startup action, start time, loops and line delay, task buttons, a help provider,
' four timers and a toolbar. Because the fields are WithEvents, assigning a new control to one
' moves its Handles-bound handlers to that new instance.
#Region " imports "
Imports System
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32

Imports Eval3

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region " declarations "


    ''' <summary>
    ''' The tab page fields carry index suffixes 0 and 2, and no page with suffix 1 is declared
    ''' here.
    ''' </summary>
    Friend WithEvents _theTab_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents theTab As System.Windows.Forms.TabControl
    Friend WithEvents _theTab_TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents theStatusBar_Panel As System.Windows.Forms.StatusStrip
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents lblMacroFile As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents pnlStartup As System.Windows.Forms.GroupBox
    Friend WithEvents optSwitchWindow As System.Windows.Forms.RadioButton
    Friend WithEvents optStartApp As System.Windows.Forms.RadioButton
    Friend WithEvents cmdStartAppBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSwitchWindow As System.Windows.Forms.TextBox
    Friend WithEvents txtStartApp As System.Windows.Forms.TextBox
    Friend WithEvents chkStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStartHour As System.Windows.Forms.TextBox
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents txtStartMin As System.Windows.Forms.TextBox
    ''' <summary>
    ''' txtStartDay is a NumericUpDown despite its txt prefix, so code reads its Value as a Decimal
    ''' rather than parsing Text.
    ''' </summary>
    Friend WithEvents txtStartDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlExecution As System.Windows.Forms.GroupBox
    Friend WithEvents lblLoops As System.Windows.Forms.Label
    Friend WithEvents txtLoop As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMs As System.Windows.Forms.Label
    Friend WithEvents lblLineDelay As System.Windows.Forms.Label
    Friend WithEvents txtGenDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAtLine As System.Windows.Forms.Label
    ''' <summary>
    ''' lblMacroLine and lblCommCount are TextBoxes, not Labels, despite their prefix.
    ''' </summary>
    Friend WithEvents lblMacroLine As System.Windows.Forms.TextBox
    Friend WithEvents lblCommCount As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddTask As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseMacro As System.Windows.Forms.Button
    Friend WithEvents txtScheduleMacro As System.Windows.Forms.TextBox
    Friend WithEvents cmdDeleteTask As System.Windows.Forms.Button
    Friend WithEvents cmdEditTask As System.Windows.Forms.Button
    Friend WithEvents cmdRunTask As System.Windows.Forms.Button
    ''' <summary>
    ''' A HelpProvider attaches help strings or help topics to individual controls, which are shown
    ''' when the user presses F1 on them.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' These are System.Windows.Forms timers, so their Tick handlers run on the UI thread and can
    ''' update the controls above without Invoke.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The toolbar is typed as ToolStripEx, while its buttons and separators are standard
    ''' ToolStripButton and ToolStripSeparator items.
    ''' </summary>
    Friend WithEvents theToolbar As ToolStripEx
    Friend WithEvents FILE_NEW As ToolStripButton
    Friend WithEvents FILE_OPEN As ToolStripButton
    Friend WithEvents FILE_SAVE As ToolStripButton
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents INSERT_DELAY As ToolStripButton
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents WINDOW_REDUCED As ToolStripButton
    Friend WithEvents WINDOW_ENLARGED As ToolStripButton
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents SAVE_TEMPORARY As ToolStripButton
    Friend WithEvents LOAD_TEMPORARY As ToolStripButton
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents INSERT_RECORD As ToolStripButton
    Friend WithEvents APPEND_RECORD As ToolStripButton


#End Region
End Class
