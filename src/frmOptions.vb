Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents txtFocusTol As NumericUpDown
	Friend WithEvents lblFocusTolerance As Label
	Friend WithEvents lblPixel As Label
	Friend WithEvents cbxRecFnKey As ComboBox
	Friend WithEvents chkRecAlt As CheckBox
	Friend WithEvents chkRecShift As CheckBox
	Friend WithEvents chkRecCtrl As CheckBox
	Friend WithEvents chkUseHotkeyRec As CheckBox
	Friend WithEvents chkShowIcon As CheckBox
	Friend WithEvents chkRecordedDelays As CheckBox
	Friend WithEvents chkSupressClick As CheckBox
	Friend WithEvents chkUseRelWinFilter As CheckBox
	Friend WithEvents chkMouseRelativeRecording As CheckBox
	Friend WithEvents pnlLanguage As GroupBox
	Friend WithEvents optGerman As RadioButton
	Friend WithEvents optEnglish As RadioButton
	Friend WithEvents lblNote As Label
	Friend WithEvents cbxLanguage As ComboBox
	Friend WithEvents lblKeyboardLang As Label
	Friend WithEvents LblNote2 As Label
	Friend WithEvents lblFont As Label
	Friend WithEvents cbxFont As ComboBox
    ''' <summary>
    ''' PrintDocument1 is declared WithEvents so its print events can be handled through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents lblStopHotkey As Label
    Friend WithEvents cbxStopKey As ComboBox

        Public bMOdRunOnly As Boolean                                       'will only be set once and used in other classes like frmMacroHot
        Public bMOdRunOnlyProtected As Boolean                              'boolean to check if the program is in runonly or macroMode (used to lock functions)
	'--------------------------------------------------------------------------------
	'Active settings as chosen by the user
    Public svMOdFontName As String
    Public bMOdRememberWindowPos As Boolean 'Indicates if the main window is loaded from its last position
    Public bMOdOverwritePrompt As Boolean 'Show confirmation dialog when saving the current action list
    Public bMOdEnableRelativeWinFilter As Boolean                'Indicates if checking the target window is active
    Public nMOdRelFilterLines As Integer                         'Number of commands to be checked before an assert window is automatically inserted
    Public bMOdReplayMinimizeWindow As Boolean                          'Indicates if the replay window should be minimized
    Public bMOdReplayShowToolbar As Boolean                             'Indicates if the replay window toolbar should be shown when replaying
    Public bMOdReplayShowStatusbar As Boolean                           'Indicates if the replay window statusbar should be shown when replaying
    Public bMOdReplaySwitchTab As Boolean                               'Indicates if the replay switches to logging tab when replaying
    Public bMOdWriteLogFile As Boolean                                  'Indicates if the replay should write a log file
    Public nMOdFocusTolerance As Integer                         'number of pixel focus is allowed to be off
    Public bMOdReplayMoveWindow As Boolean                       'Move the target application when replaying
    ''' <summary>
    ''' Starts as Nothing rather than an empty string until a position is assigned.
    ''' </summary>
    Public svMOdReplayMoveWindowPos As String         'Target position when replaying
    Public bMOdLeftHandedMouse As Boolean                      'Swap the mouse buttons for replaying
    ''' <summary>
    ''' Starts as Nothing until a stop key is assigned, so callers must allow for a missing value.
    ''' </summary>
    Public svMOdHotKeyStopKeyText As String      'String for the current stop key
    Public nMOdFontsize As Integer
    Public nMOdInsertDelay As Integer
    Public nMOdF2Delay As Integer
    Public nMOdF2Timeout As Integer
    Public bMOdUseHotkeyInsertDelay As Integer
    Public bMOdCommandOrder As Integer
    Public nMOdHotKeyInsertDelayKeyCode As Integer
    Public nMOdHotKeyInsertDelayModifier As Integer
    Public bMOdUseHotKeyRecording As Integer
    Public nMOdHotKeyRecordingKeyCode As Integer
    Public nMOdHotKeyRecordingModifier As Integer
    Public bMOdEnableMouseRecording As Boolean                          'Indicates if the mouse movement recording is enabled
    Public bMOdEnableMouseRelativeRec As Boolean                        'Add relative mouse recording
    Public bMOdRecordDelays As Boolean                                  'Add delay command during recording of a macro
    Public bMOdShowRecIcons As Boolean                                  'Indicates if the tooltip shows the related icon
    '--------------------------------------------------------------------------------
    'Helper variables for the languagefile
    Public bMOdKeyboardLanguageChosen As Boolean                        'Has the user selected a language
    Private bMOdDisallowLanguageChange As Boolean                        'Abort changing the language caused by selection changed
    Private bMOdFormDirty As Boolean                                     'Currently not used [for a future change]
    Private svMOdLanguageFileLoaded As String                            'Current language file [for future change]

	''' <summary>
	''' Every WithEvents control field is Nothing until InitializeComponent runs, so no setting may
	''' be pushed into a control before this call.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' components stays Nothing when the designer added no container-owned components, so
			' it is checked first. Managed objects are only touched when disposing is True, not
			' when called from a finalizer.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			' Base disposal sits in Finally so the form's own handles are released even when
			' disposing the component container throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
