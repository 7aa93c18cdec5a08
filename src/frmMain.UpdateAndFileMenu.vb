' Implements the main form's menu and editing commands and keeps its controls in step with the
' current mode. UpdateForm is the central refresh: it works out whether editing is allowed,
' whether the editor tab is shown and whether run-only is on, and passes these to the title, menu,
' toolbar, control and status-bar updaters. The file commands for new, open, sample, recent and
' exit share one pattern. They ask before discarding unsaved work flagged by bGLObDirty, change
' the global file name only after a successful load, and then call UpdateForm. Change handlers on
' the script fields mark the form dirty, and the window size and position are saved to and
' restored from settings under the Startup section.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.VisualBasic.ControlChars
Imports System.IO
Imports System.Math

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
    Implements Eval3.iEvalFunctions

    ''' <summary>
    ''' Raises bGLObOptionsAreActive for as long as frmOptions.Display runs and clears it when
    ''' Display returns. The log-file button is set up beforehand so the options form opens in the
    ''' right state.
    ''' </summary>
    Public Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click

        bGLObOptionsAreActive = True

		' The button for the second log file is enabled only when Logfile2.txt exists in the
		' application data folder at the moment the options are opened.
		If System.IO.File.Exists(svGLObPathAppData & "\Logfile2.txt") Then
			frmOptions.cmdOpenLogFile2.Enabled = True
		Else
			frmOptions.cmdOpenLogFile2.Enabled = False
		End If

        frmOptions.Display()

        bGLObOptionsAreActive = False

    End Sub

	Public Sub mnuInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInfo.Click
		frmAbout.Display()
	End Sub

	'******************************************************************************************
	'******************************************************************************************
	'Section Update
	'******************************************************************************************
	'******************************************************************************************

	'******************************************************************************************
	'******************************************************************************************
	'Controls
	'******************************************************************************************
	'******************************************************************************************

    Private Sub chkStart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStart.CheckedChanged

        ' Skips events raised while the form is still being built, so setting the checkbox during
        ' setup does not mark the macro as changed.
        If Not Me.Created Then
            Exit Sub
        End If

        SetStatusTextWarning("")

        ' The day, hour and minute fields follow the checkbox state directly, so they are editable
        ' only while a start time is wanted.
        ControlSetState(txtStartHour, chkStart.CheckState)
        ControlSetState(txtStartMin, chkStart.CheckState)
        ControlSetState(txtStartDay, chkStart.CheckState)

        If (chkStart.CheckState = System.Windows.Forms.CheckState.Checked) Then
            SetStatusTextAppStatus(Lang(405))
            ' Val of an empty or non-numeric text is 0, so blank fields count as zero. When all
            ' three are zero, a start five minutes ahead is filled in; e.g. at 14:58 the fields
            ' become 15 and 03, while the day field is left as it was.
            If ((Val(txtStartHour.Text) = 0) And (Val(txtStartMin.Text) = 0) And (Val(txtStartDay.Text) = 0)) Then
                Dim StartTime As Date = DateAdd(DateInterval.Minute, 5, Now)

                txtStartHour.Text = StartTime.ToString("HH")
                txtStartMin.Text = StartTime.ToString("mm")
            End If
        Else
            SetStatusTextAppStatus(Lang(406))
        End If

        SetFormDirty()
    End Sub

    Private Sub optStartApp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optStartApp.CheckedChanged
        If Not Me.Created Then
            Exit Sub
        End If

        ' Checking one option button unchecks the other, so this handler fires for both. Sender is
        ' late bound here, and only the button that became checked does the work, which runs the
        ' updates and the dirty mark once per switch.
        If (sender.Checked) Then
            ' The start-application path and its browse button are usable only with optStartApp
            ' checked, and the window-switch text only with optSwitchWindow checked.
            ControlSetState(txtStartApp, optStartApp.Checked)
            ControlSetState(txtSwitchWindow, optSwitchWindow.Checked)
            ControlSetState(cmdStartAppBrowse, optStartApp.Checked)

            SetFormDirty()
        End If
    End Sub

    Private Sub optSwitchWindow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSwitchWindow.CheckedChanged
        If Not Me.Created Then
            Exit Sub
        End If

        ' Same filter as in optStartApp_CheckedChanged: only the newly checked button updates the
        ' three controls and marks the form dirty.
        If (sender.Checked) Then
            ControlSetState(txtStartApp, optStartApp.Checked)
            ControlSetState(txtSwitchWindow, optSwitchWindow.Checked)
            ControlSetState(cmdStartAppBrowse, optStartApp.Checked)

            SetFormDirty()
        End If
    End Sub

	Private Sub cmdStartAppBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartAppBrowse.Click
		Dim Filename As String
		
		If Not Me.Created Then
			Exit Sub
		End If
		
		' An empty result means the dialog was cancelled, which leaves the current path and the
		' dirty flag untouched.
		Filename = ShowFileOpenDialog(Lang(690), "", Lang(588), False)
		
		If Filename <> "" Then
			txtStartApp.Text = Filename
			SetFormDirty()
		End If
		
		' Focusing can fail, for example when the text box is disabled or hidden. The error is
		' ignored so the browse action still ends normally.
		On Error Resume Next
		
		txtStartApp.Focus()
		On Error GoTo 0
	End Sub

    Private Sub txtSwitchWindow_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSwitchWindow.TextChanged
        ' Like the other change handlers below, ignores changes made before the form exists and
        ' otherwise only marks the script as modified.
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    Private Sub txtStartApp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartApp.TextChanged
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    Private Sub txtLoop_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoop.ValueChanged
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    Private Sub txtGenDelay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenDelay.ValueChanged
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    ''' <summary>
    ''' Computes the three flags once and passes them to each updater, so every part of the window
    ''' is judged from the same snapshot. Editing is allowed only in FM_EDIT, and the editor counts
    ''' as shown when tab index 1 is selected.
    ''' </summary>
    Private Sub UpdateForm()
        Dim bLocCanEdit As Boolean
        Dim bLocIsInEditor As Boolean = theTab.SelectedIndex = 1
        bLocCanEdit = MOdFormMode = FormModeT.FM_EDIT
        Dim bLocRunOnly As Boolean = frmOptions.bMOdRunOnly

        UpdateTitleBar(bLocCanEdit, bLocIsInEditor, bLocRunOnly)

        UpdateMenus(bLocCanEdit, bLocIsInEditor, bLocRunOnly)

        UpdateToolbar(bLocCanEdit, bLocIsInEditor, bLocRunOnly)

        UpdateControls(bLocCanEdit, bLocIsInEditor, bLocRunOnly)

        UpdateStatusBar(bLocCanEdit, bLocIsInEditor, bLocRunOnly)
    End Sub

    Private Sub UpdateTitleBar(ByRef bCanEdit As Boolean, ByRef bIsInEditor As Boolean, ByRef bRunOnly As Boolean)
        ' The title is the fixed title text followed by the display form of the current file name
        ' in brackets.
        Me.Text = svMOdTitleBar & "  [" & GetFilenameForDisplay(txtFilename.Text) & "]"
    End Sub

    Private Sub UpdateMenus(ByRef p_bCanEdit As Boolean, ByRef p_bIsInEditor As Boolean, ByRef p_bRunOnly As Boolean)
        ' The File menu is available only in FM_EDIT, so it is off while recording or playing.
        menuFile.Enabled = p_bCanEdit

        mnuSaveTemp.Enabled = Not p_bRunOnly
        mnuLoadTemp.Enabled = Not p_bRunOnly

        ' Inserting needs the editor tab and either editing or recording, so commands can also be
        ' added during a recording.
        menuInsert.Enabled = (p_bIsInEditor And (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_RECORDING))
        menuEdit.Enabled = (p_bCanEdit And p_bIsInEditor)

        ' Execute stays enabled while playing so that Stop can be reached.
        menuExecute.Enabled = (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_PLAYING)

        mnuViewToolbar.Enabled = p_bCanEdit

        menuExtras.Enabled = p_bCanEdit
        menuHelp.Enabled = p_bCanEdit

        menuWin.Enabled = p_bCanEdit

        '==============================
        mnuFileSave.Enabled = (MOdFormMode = FormModeT.FM_EDIT And bGLObDirty)
        ' Save needs unsaved changes in edit mode. Save As needs only edit mode and no run-only
        ' restriction.
        mnuFileSaveAs.Enabled = (MOdFormMode = FormModeT.FM_EDIT And Not p_bRunOnly)
        '==============================
        mnuFileNew.Enabled = Not p_bRunOnly
        '==============================
        mnuInsertRecord.Checked = (MOdFormMode = FormModeT.FM_RECORDING And Not bMOdERecModeAppend)
        ' While recording, exactly one of the two record entries is checked, chosen by
        ' bMOdERecModeAppend. Outside recording neither is checked.
        mnuInsertRecordAppend.Checked = (MOdFormMode = FormModeT.FM_RECORDING And bMOdERecModeAppend)
        ' A checked entry disables the other one, so a running recording cannot be switched
        ' between insert and append; e.g. recording in append mode leaves Record disabled and
        ' Record Append checked.
        If mnuInsertRecord.Checked Then
            mnuInsertRecordAppend.Enabled = False
        Else
            mnuInsertRecordAppend.Enabled = True
        End If

        If mnuInsertRecordAppend.Checked Then
            mnuInsertRecord.Enabled = False
        Else
            mnuInsertRecord.Enabled = True
        End If

        ' These insert entries are always enabled here; whether they can be reached depends on
        ' menuInsert above.
        mnuInsertCommand.Enabled = True
        mnuInsertDelay.Enabled = True
        menuInsertFocus.Enabled = True

        '==============================
        mnuExecuteReplay.Enabled = MOdFormMode = FormModeT.FM_EDIT
        ' Replay is offered only in edit mode and Stop only while playing, so the two are never
        ' enabled together.
        mnuExecuteStop.Enabled = MOdFormMode = FormModeT.FM_PLAYING
        '==============================
    End Sub

    Private Sub UpdateToolbar(ByRef p_bCanEdit As Boolean, ByRef p_bIsInEditor As Boolean, ByRef p_bRunOnly As Boolean)
        Dim I As Integer

        ' In run-only mode every item is switched off first. Only Open, Replay and, while
        ' playing, Stop are switched on afterwards.
        If p_bRunOnly Then
            '----------------------------------------
            For I = 0 To theToolbar.Items.Count - 1
                theToolbar.Items(I).Enabled = False
            Next I

            TBSetState(TBKEY_FILE_OPEN, True)
            TBSetState(TBKEY_EXECUTE_STOP, MOdFormMode = FormModeT.FM_PLAYING)
            TBSetState(TBKEY_EXECUTE_REPLAY, True)
            '----------------------------------------
        Else
            '----------------------------------------
            For I = 0 To theToolbar.Items.Count - 1
                ' Outside run-only, every item first follows the edit flag, and the calls below
                ' override single items; e.g. while playing, all items go off and only Stop is
                ' switched back on.
                theToolbar.Items(I).Enabled = p_bCanEdit
            Next I

            ' The insert command and delay buttons follow the Insert menu rule: editor tab shown
            ' and edit or recording mode.
            TBSetState(TBKEY_INSERT_COMMAND, p_bIsInEditor = True And (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_RECORDING))
            TBSetState(TBKEY_INSERT_DELAY, p_bIsInEditor = True And (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_RECORDING))

            ' Only the record button of the active record mode gets an override. The other keeps
            ' the general edit-flag state set by the loop.
            If bMOdERecModeAppend Then
                TBSetState(TBKEY_APPEND_RECORD, (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_RECORDING))
            Else
                TBSetState(TBKEY_INSERT_RECORD, (MOdFormMode = FormModeT.FM_EDIT Or MOdFormMode = FormModeT.FM_RECORDING))
            End If

            ' Lets pending window messages be processed before the checked states of the record
            ' buttons are changed.
            System.Windows.Forms.Application.DoEvents()

            ' The active record button appears pressed exactly while recording. The cast requires
            ' the item under that key to be a ToolStripButton; any other item type raises an
            ' InvalidCastException.
            If bMOdERecModeAppend Then
                If MOdFormMode = FormModeT.FM_RECORDING Then
                    CType(theToolbar.Items.Item(TBKEY_APPEND_RECORD), System.Windows.Forms.ToolStripButton).Checked = True
                Else
                    CType(theToolbar.Items.Item(TBKEY_APPEND_RECORD), System.Windows.Forms.ToolStripButton).Checked = False
                End If
            Else
                If MOdFormMode = FormModeT.FM_RECORDING Then
                    CType(theToolbar.Items.Item(TBKEY_INSERT_RECORD), System.Windows.Forms.ToolStripButton).Checked = True
                Else
                    CType(theToolbar.Items.Item(TBKEY_INSERT_RECORD), System.Windows.Forms.ToolStripButton).Checked = False
                End If
            End If
            '==============================
            TBSetState(TBKEY_FILE_SAVE, MOdFormMode = FormModeT.FM_EDIT And bGLObDirty = True)
            '==============================
            TBSetState(TBKEY_EXECUTE_REPLAY, MOdFormMode = FormModeT.FM_EDIT)
            ' Replay is enabled only in edit mode and Stop only while playing. This matches the
            ' menu rules.
            TBSetState(TBKEY_EXECUTE_STOP, MOdFormMode = FormModeT.FM_PLAYING)

            '----------------------------------------
        End If
    End Sub

    ''' <summary>
    ''' Looks up the toolbar item by its key string. The key must name an existing item, since the
    ''' string indexer returns Nothing otherwise and setting Enabled then fails.
    ''' </summary>
    Private Sub TBSetState(ByRef p_TBKey As String, ByRef p_Enabled As Boolean)
        theToolbar.Items(p_TBKey).Enabled = p_Enabled
    End Sub

    ''' <summary>
    ''' Script fields are editable only when editing is allowed and run-only is off. Each dependent
    ''' field also needs its own option or checkbox.
    ''' </summary>
    Private Sub UpdateControls(ByRef p_bCanEdit As Boolean, ByRef p_bIsInEditor As Boolean, ByRef p_bRunOnly As Boolean)
        '---Script----------------------------------------
        Dim bLocCanEdit As Boolean = (p_bCanEdit And p_bRunOnly = False)
        '-------------------------------------------------
        ControlSetState(txtDescription, bLocCanEdit)
        '-------------------------------------------------
        ControlSetState(txtGenDelay, bLocCanEdit)

        '-------------------------------------------------
        ControlSetState(optStartApp, bLocCanEdit)
        ' The path box additionally needs optStartApp checked, matching the option handlers.
        ControlSetState(txtStartApp, (bLocCanEdit And optStartApp.Checked))

        '-------------------------------------------------
        ControlSetState(optSwitchWindow, bLocCanEdit)
        ControlSetState(txtSwitchWindow, (bLocCanEdit And optSwitchWindow.Checked))

        '-------------------------------------------------
        ControlSetState(txtLoop, bLocCanEdit)

        '---Editor---------------------------------------
        theTab.TabPages(1).Enabled = (p_bRunOnly = False)

        '-------------------------------------------------
        ControlSetState(txtMacroCode, bLocCanEdit)
        ' The background switches between two OLE colour values depending on whether the code may
        ' be edited.
        txtMacroCode.BackColor = System.Drawing.ColorTranslator.FromOle(IIf(bLocCanEdit, &HF6FFFF, &H8000000F))

        ' Set after ControlSetState so that Enabled ends up depending only on whether a macro
        ' runs: disabled during a run, enabled otherwise.
        If bGLObMacroRuns Then
            txtMacroCode.Enabled = False
        Else
            txtMacroCode.Enabled = True
        End If
        '-------------------------------------------------

        Const cNO_MACRO_TAB = 0
        ' The constant is 0, so this test is false and the third tab follows the edit flag.
        If cNO_MACRO_TAB Then
            theTab.TabPages(2).Enabled = False
        Else
            theTab.TabPages(2).Enabled = p_bCanEdit
        End If

        ControlSetState(chkStart, bLocCanEdit)
        '-----------
        ControlSetState(txtStartDay, (bLocCanEdit And chkStart.CheckState))
        ' With Option Strict Off, Boolean And CheckState is a bitwise And on numbers. True is -1,
        ' so with editing allowed the result is the CheckState value itself (Checked 1, Unchecked
        ' 0), and with editing off it is 0; e.g. allowed and unchecked gives 0.
        ControlSetState(txtStartHour, (bLocCanEdit And chkStart.CheckState))
        ControlSetState(txtStartMin, (bLocCanEdit And chkStart.CheckState))

    End Sub

    Private Sub UpdateStatusBar(ByRef bCanEdit As Boolean, ByRef bIsInEditor As Boolean, ByRef bRunOnly As Boolean)
        ' Shows the text for the current mode in the same label that SetStatusTextAppStatus
        ' writes, so each refresh replaces any status text set before.
        ToolStripStatusLabel2.Text = MOdFormModeAsText(MOdFormMode) & "  "
    End Sub


    '######################################################################################################################
    '######################################################################################################################
    '######################################################################################################################

    '---MDIChild-------------------------------------------------
    Private Sub FormRestorePosAndSize()
        ' A minimized window keeps its size and place, and nothing is restored.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        ' The saved size defaults to the standard size and is capped to the primary screen; e.g. a
        ' stored width of 2500 on a 1920 pixel wide screen becomes 1920.
        Dim lLoc_Width As Integer = FktCommon.AppGetSettingLong("Startup", "WidthV7", APP_STD_WIDTH)
        Dim lLoc_Height As Integer = FktCommon.AppGetSettingLong("Startup", "HeightV7", APP_STD_HEIGHT)

        If lLoc_Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width Then lLoc_Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        If lLoc_Height > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then lLoc_Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        If Not Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            '---minimized windowstate? ------------------------
            On Error Resume Next
            ' Failing size assignments are ignored, leaving the current size.
            Me.Width = lLoc_Width
            Me.Height = lLoc_Height
            On Error GoTo 0
            '--------------------------------------------------
        End If

        ' A stored Top of -1, which is also the default when nothing was saved, selects centring
        ' on the primary screen instead of the saved place.
        Dim lLoc_Top As Integer = FktCommon.AppGetSettingLong("Startup", "TopV7", -1)
        Dim lLoc_Left As Integer = FktCommon.AppGetSettingLong("Startup", "LeftV7", -1)

        Dim lVirtual_Top As Integer = System.Windows.Forms.SystemInformation.VirtualScreen.Top
        Dim lVirtual_Left As Integer = System.Windows.Forms.SystemInformation.VirtualScreen.Left
        Dim lVirtual_Right As Integer = System.Windows.Forms.SystemInformation.VirtualScreen.Right
        Dim lVirtual_Bottom As Integer = System.Windows.Forms.SystemInformation.VirtualScreen.Bottom

        ' The saved place is clamped into the virtual screen spanning all monitors. It is first
        ' pulled to the top-left bound, then moved back so the right and bottom edges fit; e.g.
        ' left 1500 with width 800 and virtual right 1920 gives left 1120.
        If lLoc_Top <> -1 Then
            '---Top, Left mode---------------------------------
            If lLoc_Top < lVirtual_Top Then lLoc_Top = lVirtual_Top
            If lLoc_Left < lVirtual_Left Then lLoc_Left = lVirtual_Left
            '--------------------------------------------------
            If (lLoc_Left + lLoc_Width) > lVirtual_Right Then lLoc_Left = (lVirtual_Right - lLoc_Width)
            If (lLoc_Top + lLoc_Height) > lVirtual_Bottom Then lLoc_Top = (lVirtual_Bottom - lLoc_Height)
            '--------------------------------------------------
            On Error Resume Next
            Me.Top = lLoc_Top
            Me.Left = lLoc_Left
            On Error GoTo 0
            '--------------------------------------------------
        Else
            On Error Resume Next
            ' Centring divides as Double and converts back to Integer; e.g. screen height 1080 and
            ' form height 600 give Top 240.
            Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
            Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
            On Error GoTo 0
            '--------------------------------------------------
        End If

    End Sub

    '---MDIChild---------------------------------------------------------------------------
    Private Sub FormSavePosAndSize()

        ' Minimized windows are not stored, so the last normal size and place survive for the next
        ' start under the keys read by FormRestorePosAndSize.
        If Not WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            '---minimized windowstate? ------------------------
            Dim pLocString As String

            pLocString = CStr(Me.Width)
            FktCommon.AppSaveSetting("Startup", "WidthV7", pLocString)
            Me.Width = CInt(pLocString)

            pLocString = CStr(Me.Height)
            FktCommon.AppSaveSetting("Startup", "HeightV7", pLocString)
            Me.Height = CInt(pLocString)

            pLocString = CStr(Me.Left)
            FktCommon.AppSaveSetting("Startup", "LeftV7", pLocString)
            Me.Left = CInt(pLocString)

            pLocString = CStr(Me.Top)
            FktCommon.AppSaveSetting("Startup", "TopV7", pLocString)
            Me.Top = CInt(pLocString)
            '--------------------------------------------------
        End If

    End Sub

    '---MDIChild---------------------------------------------------------------------------
    Private Sub BribenorFormResize()

        Dim lLoc_Width As Integer
        Dim lLoc_Height As Integer

        ' Each request flag is cleared when handled so it acts only once. Reducing first saves the
        ' current size as the large size, then targets the standard size.
        If bGLObWindowReduce Then
            bGLObWindowReduce = False

            Dim pLocString As String

            pLocString = CStr(Me.Width)
            FktCommon.AppSaveSetting("Startup", "WidthLargeV7", pLocString)
            Me.Width = CInt(pLocString)
            '==========
            pLocString = CStr(Me.Height)
            FktCommon.AppSaveSetting("Startup", "HeightLargeV7", pLocString)
            Me.Height = CInt(pLocString)
            '==========
            lLoc_Width = APP_STD_WIDTH
            lLoc_Height = APP_STD_HEIGHT
        End If

        ' Enlarging restores the stored large size, defaulting to 625 by 511. If both flags are
        ' set, this target replaces the standard size set above.
        If bGLObWindowEnlarge Then
            bGLObWindowEnlarge = False

            lLoc_Width = FktCommon.AppGetSettingLong("Startup", "WidthLargeV7", 625)
            lLoc_Height = FktCommon.AppGetSettingLong("Startup", "HeightLargeV7", 511)
        End If

        ' A maximized window is returned to Normal first so the new size applies to the visible
        ' window.
        If WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

        ' Failures while resizing are ignored.
        On Error Resume Next

        Me.Width = lLoc_Width
        Me.Height = lLoc_Height

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Pads with two trailing spaces, the same padding UpdateStatusBar gives the mode text.
    ''' </summary>
    Public Sub SetStatusTextAppStatus(ByRef p_Text As String)
        ToolStripStatusLabel2.Text = p_Text + "  "
    End Sub

    Public Sub SetStatusTextInfo(ByRef p_Text As String)
        ToolStripStatusLabel1.Text = "  " + p_Text
    End Sub

	''' <summary>
	''' Writes the same label as SetStatusTextInfo, so a warning and an info text replace each
	''' other.
	''' </summary>
	Public Sub SetStatusTextWarning(ByRef p_Text As String)
        ToolStripStatusLabel1.Text = "  " + p_Text
	End Sub

	Private Sub DoFileNew()

		Dim ResponseVal As MsgBoxResult
        ' The user is asked only when there are unsaved changes. No, which is also the default
        ' button, keeps the current macro; Yes discards it.
        If GlobVariable.bGLObDirty Then
			ResponseVal = MsgBox(Lang(667), YesNo + Question + DefaultButton2, Lang(411))
			If ResponseVal = MsgBoxResult.No Then
				Exit Sub
			End If
		End If
		
		SetInitialValues()
	End Sub
	
    Private Sub SetInitialValues()
        ' Raised while the fields are reset and lowered just before UpdateForm. While it is up,
        ' i_TryExit does not ask about unsaved changes.
        bMOdDirtyFlagBlocked = True

        MOdText = ""
        'Macrocode (Header)------------------
        txtMacroCode.Text = CodeGetHeader()
        txtMacroCode.ClearUndo()

        txtMacroCode.SelectionStart = Len(txtMacroCode.Text)
        '------------------------------------
        '------------------------------------
        SetStatusTextAppStatus(Lang(406))
        '------------------------------------
        GlobVariable.svGLObFilename = ""
        ' A new macro has no stored path, and the in-RAM file flag is reset with it.
        GlobVariable.bGLObVarFileWrittenInRAM = False


        '------------------------------------

        txtFilename.Text = GlobVariable.Macro_Name_New

        '------------------------------------
        txtLoop.Text = "1" 'Loop Counter
        ' Defaults for a new macro are one loop, a generic delay of 100 and no start time (day 0,
        ' 00:00).
        txtGenDelay.Text = "100" 'Generic Delay

        txtDescription.Text = ""

        txtSwitchWindow.Text = ""

        txtStartApp.Text = ""

        chkStart.CheckState = System.Windows.Forms.CheckState.Unchecked
        txtStartDay.Text = "0"
        txtStartHour.Text = "00"
        txtStartMin.Text = "00"

        '------------------------------------
        SetStatusTextInfo("")
        ' Info and warning share one label, so these two calls clear the same text. The dirty flag
        ' below is cleared only after all fields are set, so change marks raised by the field
        ' assignments are discarded.
        SetStatusTextWarning("")
        '------------------------------------
        bGLObDirty = False
        '------------------------------------
        lblCommCount.Text = ""
        lblMacroLine.Text = ""
        '------------------------------------
        If bGLObStartWithTabMacro Then
            ' bGLObStartWithTabMacro chooses whether a new macro opens on the editor tab (index 1)
            ' or the first tab (index 0).
            theTab.SelectedIndex = 1
        Else
            theTab.SelectedIndex = 0
        End If
        '------------------------------------
        bGLObMKRStartedOrNewMacro = True
        '------------------------------------
        bMOdDirtyFlagBlocked = False

        ' Refreshes the window once all values and flags are in their final state.
        UpdateForm()
    End Sub

    Private Sub DoFileOpen()
        Dim ResponseVal As MsgBoxResult
        Dim Filename As String
        Dim bLoc_Result As Boolean

        ' Same unsaved-changes question as for a new macro, with No as default. Answering No
        ' cancels the open.
        If bGLObDirty Then
            Beep()
            ResponseVal = MsgBox(Lang(412), (vbYesNo + vbQuestion + vbDefaultButton2), Lang(411))
            If ResponseVal = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' An empty name means the dialog was cancelled, and nothing changes.
        Filename = ShowFileOpenDialog(Lang(668), "", Lang(413), True)

        If Filename = "" Then
        Else
            ' The global file name, the RAM flag and the recent-files list change only when
            ' OpenFile succeeds, so a failed open keeps the previous file name.
            bLoc_Result = OpenFile(Filename, False)
            If bLoc_Result Then
                GlobVariable.svGLObFilename = Filename
                GlobVariable.bGLObVarFileWrittenInRAM = False
                RecentFilesAdd(GlobVariable.svGLObFilename)
                '--------------------------------------------------
                UpdateForm()
            End If
        End If
    End Sub

    Private Sub DoFileOpenSampleMacro()
        Dim ResponseVal As MsgBoxResult
        Dim bLoc_Result As Boolean
        Dim Filename As String

        If bGLObDirty Then
            Beep()
            ResponseVal = MsgBox(Lang(412), (vbYesNo + vbQuestion + vbDefaultButton2), Lang(411))
            If ResponseVal = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' The sample macro is expected in the application data folder. If it is missing, the user
        ' is told and the current macro stays.
        Filename = svGLObPathAppData & "\Example.krc"

        If Not FktFile.FileExist(Filename) Then
            '-------------------------------
            Beep()
            MsgBox(Lang(387) & Filename & Lang(389))
            '-------------------------------
        Else
            '-------------------------------
            bLoc_Result = OpenFile(Filename, False)
            If bLoc_Result Then
                GlobVariable.svGLObFilename = Filename
                GlobVariable.bGLObVarFileWrittenInRAM = False
                RecentFilesAdd(GlobVariable.svGLObFilename)
                '----------------------------------------------
                UpdateForm()
            End If
            '-------------------------------
        End If
    End Sub

    Private Sub DoFileOpenRecentFiles(ByVal p_FileName As String)
        Dim ResponseVal As MsgBoxResult
        Dim Filename As String
        Dim bLoc_Result As Boolean

        If bGLObDirty Then
            Beep()
            ResponseVal = MsgBox(Lang(412), (vbYesNo + vbQuestion + vbDefaultButton2), Lang(411))
            If ResponseVal = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Filename = p_FileName
        ' Mid from position 4 drops the first three characters of the passed entry, so the caller
        ' must pass the path behind a three-character prefix; e.g. an entry of 12 characters
        ' yields its characters 4 to 12.
        Filename = Mid(Filename, 4)

        ' A vanished file is reported and removed from the recent list. An existing one is opened
        ' and, on success, added to the list again.
        If FktFile.FileExist(Filename) Then
            bLoc_Result = OpenFile(Filename, False)
            If bLoc_Result Then
                RecentFilesAdd(Filename)
                '-----------
                GlobVariable.svGLObFilename = Filename
                GlobVariable.bGLObVarFileWrittenInRAM = False
                '--------------------------------------------------------
                UpdateForm()
            End If
        Else
            '-----------------------
            MsgBox(Lang(673) & Filename & Lang(674))
            '-----------------------
            RecentFilesRemove(Filename)
        End If
    End Sub

    Private Sub DoFileExit()
        '--------------------------
        i_TryExit()
        '--------------------------
    End Sub

	''' <summary>
	''' Returns False, and does nothing else, when the user declines to leave with unsaved changes.
	''' The question is skipped while bMOdDirtyFlagBlocked is set.
	''' </summary>
	Private Function i_TryExit() As Boolean
		Dim ResponseVal As MsgBoxResult
		Dim I As Short

        i_TryExit = False

        If (bGLObDirty = True And bMOdDirtyFlagBlocked = False) Then
            Beep()
            ResponseVal = MsgBox(Lang(410), (vbYesNo + vbQuestion + vbDefaultButton2), Lang(411))
            If ResponseVal = MsgBoxResult.No Then
                Exit Function
            End If
        End If

        ' From here on errors are ignored, so a failing shutdown step does not stop the remaining
        ' ones.
        On Error Resume Next 'ignore errors

        'Save Settings on UnLoad
        PrepareEnd()

        frmOptions.Close()

        frmDebug.Close()

        '---Recent Files----------------------------------------------------------------------
        RecentFilesStore()

        ' The result is set before End, which terminates the whole process at once.
        i_TryExit = True

        System.Windows.Forms.Application.DoEvents()

        End

        For I = 1 To 10
            System.Windows.Forms.Application.DoEvents()
        Next I
    End Function

    Private Sub DoEditSelectAll()
        ' Selecting from 0 with the full text length marks everything. The focus call may fail,
        ' and its error is ignored.
        txtMacroCode.SelectionStart = 0

        txtMacroCode.SelectionLength = Len(txtMacroCode.Text)

        On Error Resume Next

        txtMacroCode.Focus()
        On Error GoTo 0
    End Sub

    Private Sub DoEditCut()
        Dim lLoc_OldSelStart As Integer
        Dim lLoc_TailStart As Integer
        '----------
        Dim lLoc_ControlText As String
        '----------
        Dim lLoc_OldState As FormModeT
        '----------

        My.Computer.Clipboard.Clear()

        ' The clipboard has already been cleared, so cutting with an empty selection leaves it
        ' empty. The caret position is kept for restoring after the cut.
        lLoc_OldSelStart = txtMacroCode.SelectionStart
        If Not txtMacroCode.SelectionLength = 0 Then
            ' For the duration of the cut, the form is shown in FM_RECORDING_AUTO via UpdateForm.
            ' The saved mode is restored and the form refreshed afterwards.
            lLoc_OldState = MOdFormMode

            MOdFormMode = FormModeT.FM_RECORDING_AUTO

            UpdateForm()

            '==================================================================================
            My.Computer.Clipboard.SetText(txtMacroCode.SelectedText)
            '==================================================================================
            lLoc_ControlText = Mid(txtMacroCode.Text, 1, txtMacroCode.SelectionStart)
            ' SelectionStart is 0-based and Mid is 1-based, so the head is the first
            ' SelectionStart characters and the tail begins right after the selection; e.g. text
            ' abcdef with start 2 and length 2 gives head ab, tail start 5, tail ef, result abef.
            lLoc_TailStart = (txtMacroCode.SelectionStart + txtMacroCode.SelectionLength + 1)
            lLoc_ControlText = lLoc_ControlText & Mid(txtMacroCode.Text, lLoc_TailStart)
            txtMacroCode.Text = lLoc_ControlText
            ' The undo history is cleared because the text was replaced as a whole. The caret then
            ' goes back to where the cut text began.
            txtMacroCode.ClearUndo()
            '################################################
            txtMacroCode.Select(lLoc_OldSelStart, 0)
            '################################################

            '----------
            MOdFormMode = lLoc_OldState
            UpdateForm()
            '----------
        Else
            My.Computer.Clipboard.Clear()
        End If

    End Sub

    Private Sub DoEditCopy()
        '----------
        My.Computer.Clipboard.Clear()
        ' Because the clipboard is cleared before this check, an empty selection leaves it empty
        ' rather than holding older content.
        If Not txtMacroCode.SelectionLength = 0 Then
            '------------------------------------------------------------------
            'Copy Text to the Windows ClipBoard
            My.Computer.Clipboard.SetText(txtMacroCode.SelectedText)
            '------------------------------------------------------------------
        End If

    End Sub

End Class
