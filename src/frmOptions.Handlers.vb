' Handles the options dialog: it copies stored preferences into check boxes, dropdowns and text
' boxes, marks the form dirty when the user edits them, and writes them back on OK or Apply. Load
' fills the language, font, font size and function key lists, selects the stored values and then
' marks the form clean. UpdateControlsFromGlobals copies the flags and numbers into the controls.
' Most change handlers skip work until the form is created, so filling controls from code does not
' count as an edit. OK and Apply call SaveControlsInRegistry and then RestoreGlobalsFromRegistry.
' Hotkey modifiers use the bit values Shift 1, Ctrl 2 and Alt 4.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form
    ' -----------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------
    Private Sub UpdateControlsFromGlobals()

        ' Copies the stored preferences into the controls. Each Boolean becomes a check state of
        ' Checked or Unchecked through IIf.
        Dim Idx As Integer

        chkWindowPos.CheckState = VB.IIf(bMOdRememberWindowPos, CheckState.Checked, CheckState.Unchecked)
        chkUseRelWinFilter.CheckState = VB.IIf(bMOdEnableRelativeWinFilter, CheckState.Checked, CheckState.Unchecked)

        chkAlwaysOnTop.CheckState = VB.IIf(GlobVariable.bGLObAlwaysOnTop, CheckState.Checked, CheckState.Unchecked)
        chkStartWithTabMacro.CheckState = VB.IIf(GlobVariable.bGLObStartWithTabMacro, CheckState.Checked, CheckState.Unchecked)

        '# Replay -----------
        txtDelay.Text = ""
        chkReplayMinimizeWindow.CheckState = VB.IIf(bMOdReplayMinimizeWindow, CheckState.Checked, CheckState.Unchecked)
        chkReplayShowToolBar.CheckState = VB.IIf(bMOdReplayShowToolbar, CheckState.Checked, CheckState.Unchecked)
        chkReplayShowStatusBar.CheckState = VB.IIf(bMOdReplayShowStatusbar, CheckState.Checked, CheckState.Unchecked)
        chkReplayMoveWindow.CheckState = VB.IIf(bMOdReplayMoveWindow, CheckState.Checked, CheckState.Unchecked)

        ' --- Dropdownbox initialize
        If svMOdReplayMoveWindowPos = "" Then
            ' --- Set Default
            For Idx = 0 To cbxReplayMoveWindow.Items.Count - 1
                ' An empty stored position means none was saved, so the item whose text equals
                ' Translation.Lang(685) is selected. Exit For keeps the first matching item.
                If cbxReplayMoveWindow.Items.Item(Idx) = Translation.Lang(685) Then
                    ' --- Default
                    cbxReplayMoveWindow.SelectedIndex = Idx
                    Exit For
                End If
            Next Idx
        Else
            For Idx = 0 To cbxReplayMoveWindow.Items.Count - 1
                ' The stored position is kept as the item's display text, so it only matches if
                ' the list holds exactly that text.
                If cbxReplayMoveWindow.Items.Item(Idx) = svMOdReplayMoveWindowPos Then
                    ' --- Default
                    cbxReplayMoveWindow.SelectedIndex = Idx
                    Exit For
                End If
            Next Idx
        End If

        ' --- If read from registry or default failed set to first
        If cbxReplayMoveWindow.SelectedIndex = -1 Then
            ' Runs when the stored text matched no item. It falls back to the Lang(685) item; if
            ' that item is missing too, SelectedIndex stays -1.
            For Idx = 0 To cbxReplayMoveWindow.Items.Count - 1
                If cbxReplayMoveWindow.Items.Item(Idx) = Translation.Lang(685) Then
                    ' --- Default
                    cbxReplayMoveWindow.SelectedIndex = Idx
                    Exit For
                End If
            Next Idx
        End If

        ' --- Enable / disable
        If bMOdReplayMoveWindow Then
            ' Driven by the stored flag rather than the check box, which gives the same result
            ' because the check box was set from the same flag above.
            cbxReplayMoveWindow.Enabled = True
        Else
            cbxReplayMoveWindow.Enabled = False
        End If

        chkReplaySwitchTab.CheckState = VB.IIf(bMOdReplaySwitchTab, CheckState.Checked, CheckState.Unchecked)
        chkWriteLogFile.CheckState = VB.IIf(bMOdWriteLogFile, CheckState.Checked, CheckState.Unchecked)

        chkLeftHandMouse.CheckState = VB.IIf(bMOdLeftHandedMouse, CheckState.Checked, CheckState.Unchecked)
        ' The number is shown as plain text, for example 5 becomes "5".
        txtFocusTol.Text = CStr(nMOdFocusTolerance)

        For Idx = 0 To cbxStopKey.Items.Count - 1
            ' If no item matches the stored stop key text, the previous selection is left
            ' unchanged.
            If cbxStopKey.Items.Item(Idx) = svMOdHotKeyStopKeyText Then
                ' --- Default
                cbxStopKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx

        ' The stored size is turned into text, for example 12 becomes "12", so it can be compared
        ' with the entries Load adds.
        FktControls.DropdownSelectViaItemText(cbxFontSize, CStr(nMOdFontsize))


        '# Wait for focus delay
        txtDelay.Text = CStr(nMOdInsertDelay)
        ' The value is divided by 1000 and the fraction is dropped, so 2500 shows as 2 and 999
        ' shows as 0.
        txtF2Delay.Text = CStr(Int(nMOdF2Delay / 1000))
        txtWaitForFocusTimeout.Text = CStr(nMOdF2Timeout)

        '# Hotkeys
        chkUseMacroHotKeys.CheckState = VB.IIf(GlobVariable.bGLObUseMacroHotKeys, CheckState.Checked, CheckState.Unchecked)

        chkUseHotKeyInsert.CheckState = VB.IIf(bMOdUseHotkeyInsertDelay, CheckState.Checked, CheckState.Unchecked)
        chkAlphabetic.CheckState = VB.IIf(bMOdCommandOrder, CheckState.Checked, CheckState.Unchecked)

        ' Each modifier is one bit, tested with And. Under Option Strict Off a nonzero result
        ' counts as True. For example, 6 (2 + 4) checks Ctrl and Alt and leaves Shift unchecked.
        chkInsertShift.CheckState = VB.IIf(nMOdHotKeyInsertDelayModifier And 1, CheckState.Checked, CheckState.Unchecked)
        chkInsertCtrl.CheckState = VB.IIf(nMOdHotKeyInsertDelayModifier And 2, CheckState.Checked, CheckState.Unchecked)
        chkInsertAlt.CheckState = VB.IIf(nMOdHotKeyInsertDelayModifier And 4, CheckState.Checked, CheckState.Unchecked)


        For Idx = 0 To cbxInsertFnKey.Items.Count - 1
            ' ConvertKeyCodeToTxt has to return one of the "F1" to "F12" texts added in Load.
            ' Otherwise nothing is selected here.
            If cbxInsertFnKey.Items.Item(Idx) = ConvertKeyCodeToTxt(nMOdHotKeyInsertDelayKeyCode) Then
                ' --- Default
                cbxInsertFnKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx

        ' CheckState converts to Boolean implicitly: Unchecked (0) disables the modifier controls,
        ' and Checked (1) enables them.
        chkInsertShift.Enabled = chkUseHotKeyInsert.CheckState
        chkInsertAlt.Enabled = chkUseHotKeyInsert.CheckState
        chkInsertCtrl.Enabled = chkUseHotKeyInsert.CheckState
        cbxInsertFnKey.Enabled = chkUseHotKeyInsert.CheckState

        chkUseHotkeyRec.CheckState = VB.IIf(bMOdUseHotKeyRecording, CheckState.Checked, CheckState.Unchecked)

        ' Uses the same Shift 1, Ctrl 2, Alt 4 bits as the insert hotkey. For example, 5 checks
        ' Shift and Alt.
        chkRecShift.CheckState = VB.IIf(nMOdHotKeyRecordingModifier And 1, CheckState.Checked, CheckState.Unchecked)
        chkRecCtrl.CheckState = VB.IIf(nMOdHotKeyRecordingModifier And 2, CheckState.Checked, CheckState.Unchecked)
        chkRecAlt.CheckState = VB.IIf(nMOdHotKeyRecordingModifier And 4, CheckState.Checked, CheckState.Unchecked)

        For Idx = 0 To cbxRecFnKey.Items.Count - 1
            If cbxRecFnKey.Items.Item(Idx) = ConvertKeyCodeToTxt(nMOdHotKeyRecordingKeyCode) Then
                ' --- Default
                cbxRecFnKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx

        chkRecShift.Enabled = chkUseHotkeyRec.CheckState
        chkRecCtrl.Enabled = chkUseHotkeyRec.CheckState
        chkRecAlt.Enabled = chkUseHotkeyRec.CheckState
        cbxRecFnKey.Enabled = chkUseHotkeyRec.CheckState

        chkMouseRecording.CheckState = VB.IIf(bMOdEnableMouseRecording, CheckState.Checked, CheckState.Unchecked)
        chkMouseRelativeRecording.CheckState = VB.IIf(bMOdEnableMouseRelativeRec, CheckState.Checked, CheckState.Unchecked)

        '# Record delays
        chkRecordedDelays.CheckState = VB.IIf(bMOdRecordDelays, CheckState.Checked, CheckState.Unchecked)
        chkShowIcon.CheckState = VB.IIf(bMOdShowRecIcons, CheckState.Checked, CheckState.Unchecked)

        ' --- Language dialogs
        bMOdDisallowLanguageChange = True
        ' The flag is raised only while the radio buttons are set from the stored language and is
        ' lowered right after. A language other than "en" or "de" leaves both buttons untouched.
        If GlobVariable.svGLObUILanguage = "en" Then optEnglish.Checked = True
        If GlobVariable.svGLObUILanguage = "de" Then optGerman.Checked = True
        bMOdDisallowLanguageChange = False

    End Sub
    Private Sub cbxStopKey_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxStopKey.SelectedIndexChanged
        ' Change events also fire while Load and UpdateControlsFromGlobals fill the controls.
        ' Until the form is created, this guard keeps those changes from marking it dirty.
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub
    Private Sub cbxInsertFnKey_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxInsertFnKey.SelectedIndexChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
        ' After the dirty mark, the label shows the Lang(636) text followed by the chosen key, for
        ' example that text plus "F5".
        Me.lblInsertFnKeyAgain.Text = Translation.Lang(636) & Me.cbxInsertFnKey.Text
    End Sub
    Private Sub chkAlphabetic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAlphabetic.CheckStateChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub
    Private Sub chkAlwaysOnTop_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAlwaysOnTop.CheckStateChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub
    Private Sub chkLeftHandMouse_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLeftHandMouse.CheckStateChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub
    Private Sub chkRecordedDelays_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecordedDelays.CheckStateChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub
    Private Sub chkSupressClick_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSupressClick.CheckStateChanged
        If Not Me.Created Then Exit Sub
        ' Unlike the other options, this one writes the global at once instead of marking the form
        ' dirty. Cancel therefore does not undo it.
        If chkSupressClick.CheckState = CheckState.Checked Then
            GlobVariable.bGLObSupressClick = True
        Else
            GlobVariable.bGLObSupressClick = False
        End If
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Saving comes first so that the globals are reloaded from the values just written.
        SaveControlsInRegistry()
        RestoreGlobalsFromRegistry()
        ' Close, not Hide: Mono enables the main window again only when a dialog closes.
        Me.Close()

    End Sub

	Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click

        ' Same save-then-reload order as OK, but the dialog stays open and is marked clean, so it
        ' no longer counts as having pending edits.
        SaveControlsInRegistry()
        RestoreGlobalsFromRegistry()
        SetFormClean()

    End Sub
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Hides the dialog without saving or reloading, so the stored settings and globals keep
        ' their earlier values.
        Me.Hide()

	End Sub
    Private Sub cmdEditRelWinFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditRelWinFilter.Click
        '# Edit the file with Notepad

        GlobFunktionen.OpenFileInNotepad(GlobVariable.svGLObPathAppData & "\" & "RelWinFilter.txt")

    End Sub
    Private Sub chkReplayMoveWindow_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReplayMoveWindow.CheckStateChanged

        Dim Idx As Integer

        SetFormOptionsDirty()
        ' This handler has no Created guard, so a change made from code also marks the form dirty;
        ' Load clears that mark at its end.
        FktControls.ControlSetState(cbxReplayMoveWindow, chkReplayMoveWindow.CheckState)

        ' When the dropdown has no selection, it gets the Lang(685) default, so turning the option
        ' on never shows an empty choice.
        If cbxReplayMoveWindow.SelectedIndex = -1 Then
            For Idx = 0 To cbxReplayMoveWindow.Items.Count - 1
                If cbxReplayMoveWindow.Items.Item(Idx) = Translation.Lang(685) Then
                    ' --- Default
                    cbxReplayMoveWindow.SelectedIndex = Idx
                    Exit For
                End If
            Next Idx
        End If

        ' --- Enable / disable
        If chkReplayMoveWindow.CheckState Then
            cbxReplayMoveWindow.Enabled = True
        Else
            cbxReplayMoveWindow.Enabled = False
        End If

    End Sub


    Private Sub cbxReplayMoveWindow_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxReplayMoveWindow.SelectedIndexChanged
        If Not Me.Created Then Exit Sub
        SetFormOptionsDirty()
    End Sub

    Private Sub cmdEditMacroHotkeys_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditMacroHotkeys.Click

        '# Show Editor
        frmEditMacroHotKeys.ShowDialog()

        '# Enable usage of Macro HotKeys
        If chkUseMacroHotKeys.CheckState <> CheckState.Checked Then
            ' ShowDialog above blocks until the editor closes, so the question comes only after
            ' editing. Answering Yes checks the box, and that raises its own change event.
            Select Case MsgBox(Translation.Lang(867), MsgBoxStyle.YesNo)
                Case MsgBoxResult.Yes
                    chkUseMacroHotKeys.CheckState = CheckState.Checked
                    ' --- Signal "bMOdMacroHotkeysChanged" will be set to FormOptionsDirty
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Declared with no Handles clause and no parameters, so this declaration alone does not attach
    ''' it to any button.
    ''' </summary>
    Private Sub cmdShowKeyAssignment_Click()

        ' --- Display selected KeyAssignment-file
        ' --- Unfortunately there is no way to disable The error "unable to create windows..."
        '     ;-(

        On Error Resume Next
        ' Errors from the focus call are ignored, and normal error handling is restored before the
        ' path is built. The path needs a selected item; the empty entry Load can add gives a file
        ' named just ".lng".
        cbxLanguage.Focus()
        On Error GoTo 0

        ' --- This fix fixes "File not found error"
        GlobFunktionen.OpenFileInNotepad(My.Application.Info.DirectoryPath & "\NLS\" & CStr(Me.cbxLanguage.Items(Me.cbxLanguage.SelectedIndex)) & ".lng")

    End Sub
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click

        Dim objPrinter As PCPrint

        ' A new PCPrint object is given Arial at 10 points and the main window's macro text, and
        ' is then told to print.
        objPrinter = New PCPrint

        objPrinter.PrinterFont = New Drawing.Font("Arial", 10.0!)
        objPrinter.TextToPrint = frmMain.txtMacroCode.Text
        objPrinter.Print()

    End Sub
    Private Sub frmOptions_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, not only the first, so focus goes back to OK each time the
        ' user returns to the dialog.
        On Error Resume Next
        ' Errors here, such as focusing a control that cannot take focus, are ignored. The dirty
        ' state is left as it is, so changes made before switching away stay pending.
        cmdOK.Focus()
        On Error GoTo 0
    End Sub
    Private Sub cmdOpenLogFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenLogFile.Click
        '# Edit the file with Notepad
        GlobFunktionen.OpenFileInNotepad(GlobVariable.svGLObPathAppData & "\Logfile.txt")
    End Sub
    Private Sub cmdOpenLogFile2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenLogFile2.Click
        '# Edit the file with Notepad
        GlobFunktionen.OpenFileInNotepad(GlobVariable.svGLObPathAppData & "\Logfile2.txt")
    End Sub
    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim FileName As String
        Dim objFontFamily() As FontFamily
        Dim Idx As Integer
        Dim Collection As Drawing.Text.InstalledFontCollection
        Dim objFont As FontFamily

        '#2.6.0.0
        '# Load combobox with available languages
        FileName = VB.Dir(My.Application.Info.DirectoryPath & "\NLS\*.lng")
        ' Dir with a pattern returns the first matching file, and Dir with no argument returns the
        ' next one, until it returns "". The list order is the order Dir returns the files.
        cbxLanguage.Items.Clear()
        Do While FileName <> ""
            cbxLanguage.Items.Add(FileGetNameWithoutExtension(FileName))
            FileName = VB.Dir()
        Loop

        ' --- Reset before checking
        bMOdKeyboardLanguageChosen = False
        For Idx = 0 To cbxLanguage.Items.Count - 1
            ' The stored LangFile setting defaults to "". Its name without extension is compared
            ' with each listed name, and the first match is selected.
            If cbxLanguage.Items.Item(Idx) = FileGetNameWithoutExtension(AppGetSettingString("Language", "LangFile", "")) Then
                cbxLanguage.SelectedIndex = Idx
                bMOdKeyboardLanguageChosen = True
                Exit For
            End If
        Next Idx
        ' When nothing matches, an empty entry is added and selected, so the language list always
        ' has a selection after Load.
        If bMOdKeyboardLanguageChosen = False Then
            cbxLanguage.Items.Add("")
            cbxLanguage.SelectedIndex = cbxLanguage.Items.Count - 1
        End If

        ' --- Init cbxFontsize
        cbxFontSize.Items.Clear()
        With cbxFontSize
            ' Fixed sizes from 8 to 24. A stored size not in this list, such as 13, finds no
            ' matching text.
            .Items.Add("8")
            .Items.Add("9")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .Items.Add("14")
            .Items.Add("16")
            .Items.Add("18")
            .Items.Add("20")
            .Items.Add("22")
            .Items.Add("24")
        End With
        ' Runs right after the list is filled, since a selection by text needs the items to exist
        ' first.
        FktControls.DropdownSelectViaItemText(cbxFontSize, CStr(nMOdFontsize))

        ' --- Init Hotkey-Combo boxes
        cbxInsertFnKey.Items.Clear()
        With cbxInsertFnKey
            ' Both function key lists get the same twelve texts, F1 to F12. The key code lookups
            ' below match against these texts.
            .Items.Add("F1")
            .Items.Add("F2")
            .Items.Add("F3")
            .Items.Add("F4")
            .Items.Add("F5")
            .Items.Add("F6")
            .Items.Add("F7")
            .Items.Add("F8")
            .Items.Add("F9")
            .Items.Add("F10")
            .Items.Add("F11")
            .Items.Add("F12")
        End With
        cbxRecFnKey.Items.Clear()
        With cbxRecFnKey
            .Items.Add("F1")
            .Items.Add("F2")
            .Items.Add("F3")
            .Items.Add("F4")
            .Items.Add("F5")
            .Items.Add("F6")
            .Items.Add("F7")
            .Items.Add("F8")
            .Items.Add("F9")
            .Items.Add("F10")
            .Items.Add("F11")
            .Items.Add("F12")
        End With

        ' --- Set Captions accordingly
        SetCaptionsOpt()

        ' Every installed font family name is added in the order the collection returns them.
        Collection = New Drawing.Text.InstalledFontCollection
        objFontFamily = Collection.Families
        cbxFont.Items.Clear()
        ' --- Fixed count
        For Each objFont In objFontFamily
            cbxFont.Items.Add(objFont.Name)
        Next objFont
        ' --- Font
        For Idx = 0 To cbxFont.Items.Count - 1
            ' Compared in upper case, so a stored "arial" still selects "Arial".
            If VB.Strings.UCase(cbxFont.Items(Idx)) = VB.Strings.UCase(svMOdFontName) Then
                cbxFont.SelectedIndex = Idx
                Exit For
            End If
        Next Idx
        ' An unknown or empty stored font name falls back to the first listed family.
        If cbxFont.SelectedIndex = -1 Then cbxFont.SelectedIndex = 0

        ' --- RecFnKey
        For Idx = 0 To cbxRecFnKey.Items.Count - 1
            ' Selects the stored recording key again here, because the list was only filled
            ' earlier in this method.
            If cbxRecFnKey.Items.Item(Idx) = ConvertKeyCodeToTxt(nMOdHotKeyRecordingKeyCode) Then
                ' --- Default
                cbxRecFnKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx
        ' --- InsertFnKey
        For Idx = 0 To cbxInsertFnKey.Items.Count - 1
            If cbxInsertFnKey.Items.Item(Idx) = ConvertKeyCodeToTxt(nMOdHotKeyInsertDelayKeyCode) Then
                ' --- Default
                cbxInsertFnKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx
        '# StopKey
        For Idx = 0 To cbxStopKey.Items.Count - 1
            ' cbxStopKey is not filled in this method. Its selection uses whatever items it
            ' already holds.
            If cbxStopKey.Items.Item(Idx) = svMOdHotKeyStopKeyText Then
                ' --- Default
                cbxStopKey.SelectedIndex = Idx
                Exit For
            End If
        Next Idx
        ' Filling the controls above may have marked the form dirty.
        SetFormClean()
    End Sub


    ' ------------------------------------------------------------------------
    ' Convert modifier check states to one value
    ' ------------------------------------------------------------------------
    Private Function ConvertModifiersToValue(ByRef p_bShift As CheckState, ByRef p_bCtrl As CheckState, ByRef p_bAlt As CheckState) As Integer

        ' --- Convert individual Modifierst to one Nibble-values

        Dim nModifier As Integer

        ' Adds 1, 2 and 4 for each state that converts to True. For example, Shift and Alt checked
        ' gives 1 + 4 = 5, and none checked gives 0.
        nModifier = 0
        nModifier = nModifier + VB.IIf(p_bShift, 1, 0)
        nModifier = nModifier + VB.IIf(p_bCtrl, 2, 0)
        nModifier = nModifier + VB.IIf(p_bAlt, 4, 0)

        Return nModifier

    End Function


    ' ------------------------------------------------------------------------
    ' Convert Fn-Text to Fn-Code
    ' ------------------------------------------------------------------------
    Private Function ConvertFnTxtToCode(ByRef p_FnText As String) As Short

        ' Select Case takes the first matching case. The Lang(397) text maps to 254, and "F1" to
        ' "F12" map to the matching Keys values.
        Select Case p_FnText
            Case Translation.Lang(397)
                ConvertFnTxtToCode = 254
            Case "F1"
                ConvertFnTxtToCode = Keys.F1
            Case "F2"
                ConvertFnTxtToCode = Keys.F2
            Case "F3"
                ConvertFnTxtToCode = Keys.F3
            Case "F4"
                ConvertFnTxtToCode = Keys.F4
            Case "F5"
                ConvertFnTxtToCode = Keys.F5
            Case "F6"
                ConvertFnTxtToCode = Keys.F6
            Case "F7"
                ConvertFnTxtToCode = Keys.F7
            Case "F8"
                ConvertFnTxtToCode = Keys.F8
            Case "F9"
                ConvertFnTxtToCode = Keys.F9
            Case "F10"
                ConvertFnTxtToCode = Keys.F10
            Case "F11"
                ConvertFnTxtToCode = Keys.F11
            Case "F12"
                ConvertFnTxtToCode = Keys.F12
            ' Any other text, including an empty string, maps to F12.
            Case Else
                ConvertFnTxtToCode = Keys.F12
        End Select

    End Function


End Class
