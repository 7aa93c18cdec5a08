' Tracks unsaved edits on the options form, switches the interface language, and loads the filter
' and language files that the rest of the program relies on. Almost every control handler first
' returns if the form is not yet created and then calls SetFormOptionsDirty, which sets the shared
' flag bMOdFormDirty and enables Apply; SetFormClean reverses both. A language radio button
' reloads translations, reapplies the form captions through SetCaptionsOpt and refreshes the main
' window's captions. RelativeWinFilterRead and ReadLanguageFile check that a file exists and then
' hand it to an inner reader, which fills shared global arrays and counters line by line. Option
' Strict Off allows the late-bound eventSender.Checked and the use of InStr results and CheckState
' values as Booleans.
Option Strict Off
Option Explicit On
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'Convert the key code received from a control to the keycode as text
	'Parameter:
	'p_FnNumber - Virtual key code
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function ConvertKeyCodeToTxt(ByRef p_FnNumber As Integer) As String

        ' The Integer argument is compared with the Keys enumeration values of the twelve function
        ' keys and returns the matching label.
        Select Case p_FnNumber
            Case Keys.F1
                ConvertKeyCodeToTxt = "F1"
            Case Keys.F2
                ConvertKeyCodeToTxt = "F2"
            Case Keys.F3
                ConvertKeyCodeToTxt = "F3"
            Case Keys.F4
                ConvertKeyCodeToTxt = "F4"
            Case Keys.F5
                ConvertKeyCodeToTxt = "F5"
            Case Keys.F6
                ConvertKeyCodeToTxt = "F6"
            Case Keys.F7
                ConvertKeyCodeToTxt = "F7"
            Case Keys.F8
                ConvertKeyCodeToTxt = "F8"
            Case Keys.F9
                ConvertKeyCodeToTxt = "F9"
            Case Keys.F10
                ConvertKeyCodeToTxt = "F10"
            Case Keys.F11
                ConvertKeyCodeToTxt = "F11"
            Case Keys.F12
                ConvertKeyCodeToTxt = "F12"
            Case Else
                ' A code outside F1 to F12, such as 0 or a letter key, also yields "F12", so the
                ' result is never an empty string.
                ConvertKeyCodeToTxt = "F12"
        End Select

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Set the form as saved, no more changes pending
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetFormClean()
        ' bMOdFormDirty and the Apply button's Enabled state are set together here and in
        ' SetFormOptionsDirty, so the button always shows whether unsaved changes exist.
        bMOdFormDirty = False

        cmdApply.Enabled = False
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Set the options form as dirty
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetFormOptionsDirty()
        ' Every change handler below comes through here, so edits to any control raise this flag
        ' and enable Apply.
        bMOdFormDirty = True

        cmdApply.Enabled = True
    End Sub


    Private Sub chkWindowPos_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWindowPos.CheckStateChanged
        ' Created stays False until the form's window handle exists, so values set while the form
        ' is being built do not count as user edits.
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkUseRelWinFilter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseRelWinFilter.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkStartWithTabMacro_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStartWithTabMacro.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkReplayMinimizeWindow_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReplayMinimizeWindow.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()

        ' A CheckState is used as a Boolean here: Unchecked (0) is False, while Checked and
        ' Indeterminate are both True.
        If chkReplayMinimizeWindow.CheckState Then
            ' Setting each of these boxes fires its own CheckStateChanged handler, and each of
            ' those calls SetFormOptionsDirty again.
            chkReplayMoveWindow.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkReplaySwitchTab.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkReplayShowToolBar.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkReplayShowStatusBar.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ' When minimizing is switched off, tab switching, toolbar and status bar are turned
            ' back on, but moving the window stays off in both branches.
            chkReplayMoveWindow.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkReplaySwitchTab.CheckState = System.Windows.Forms.CheckState.Checked
            chkReplayShowToolBar.CheckState = System.Windows.Forms.CheckState.Checked
            chkReplayShowStatusBar.CheckState = System.Windows.Forms.CheckState.Checked
        End If
    End Sub

    Private Sub chkReplayShowToolbar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReplayShowToolBar.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkReplayShowStatusbar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReplayShowStatusBar.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkReplaySwitchTab_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReplaySwitchTab.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub cbxFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxFontSize.SelectedIndexChanged, cbxFont.SelectedIndexChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub cbxFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxFontSize.SelectedIndexChanged, cbxFont.SelectedIndexChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkMouseRecording_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMouseRecording.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkMouseRelativeRecording_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMouseRelativeRecording.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Checkbox hotkey UI changed
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub chkUseHotKeyInsert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseHotKeyInsert.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()

        ' CBool of a CheckState enables the four hotkey controls for both Checked and
        ' Indeterminate and disables them only for Unchecked.
        chkInsertShift.Enabled = CBool(chkUseHotKeyInsert.CheckState)
        chkInsertAlt.Enabled = CBool(chkUseHotKeyInsert.CheckState)
        chkInsertCtrl.Enabled = CBool(chkUseHotKeyInsert.CheckState)
        cbxInsertFnKey.Enabled = CBool(chkUseHotKeyInsert.CheckState)
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Checkbox hotkey UI changed
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub chkUseHotkeyRec_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseHotkeyRec.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()

        ' This mirrors the insert hotkey handler: the modifier boxes and the function-key list for
        ' recording are usable only while the record hotkey box is checked.
        chkRecShift.Enabled = CBool(chkUseHotkeyRec.CheckState)
        chkRecAlt.Enabled = CBool(chkUseHotkeyRec.CheckState)
        chkRecCtrl.Enabled = CBool(chkUseHotkeyRec.CheckState)
        cbxRecFnKey.Enabled = CBool(chkUseHotkeyRec.CheckState)
    End Sub

    Private Sub chkRecCtrl_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecCtrl.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkRecShift_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecShift.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkRecAlt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecAlt.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkInsertShift_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsertShift.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkInsertCtrl_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsertCtrl.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkInsertAlt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsertAlt.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Enable/disable the use of the macro Fn keys
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub chkUseMacroHotKeys_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseMacroHotKeys.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        ' Unlike the other options, the hooks are switched on or off immediately through frmMain,
        ' before Apply or OK is pressed.
        If chkUseMacroHotKeys.Checked Then
            frmMain.WindowsHooksEnable()
            ' Both branches show the same text from the language table.
            MsgBox(Lang(987))
        Else
            frmMain.WindowsHooksDisable()
            MsgBox(Lang(987))
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub chkWriteLogFile_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWriteLogFile.CheckStateChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub cbxLanguage_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxLanguage.SelectedIndexChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Language combobox checks were clicked
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ComboLang_Click()

        SetFormOptionsDirty()

    End Sub
    Private Sub optEnglish_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optEnglish.CheckedChanged
        If Me.Created = False Then
            Exit Sub
        End If

        ' eventSender.Checked is resolved at run time, which works only because Option Strict is
        ' Off. bMOdDisallowLanguageChange lets the language buttons be set from code without
        ' reloading the translation.
        If eventSender.Checked And Not bMOdDisallowLanguageChange Then
            ' Apply is enabled directly here, without calling SetFormOptionsDirty, so
            ' bMOdFormDirty keeps its previous value.
            cmdApply.Enabled = True
            svGLObUILanguage = "en"
            ' The translation must be reloaded before the captions are reapplied, because
            ' SetCaptionsOpt and setCaptionsMain read their texts through Lang.
            Call MyTranslation()
            SetCaptionsOpt()
            ' SetCaptionsOpt resets the tab to index 0, so this step returns the user to the fifth
            ' tab after the captions are rebuilt.
            theTab.SelectedIndex = 4
            ' Main window captions are refreshed at once, so both forms show the new language
            ' without a restart.
            frmMain.setCaptionsMain()
        End If
    End Sub

    ''' <summary>
    ''' This follows the same steps as the English handler and differs only in the language code
    ''' "de".
    ''' </summary>
    Private Sub optGerman_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optGerman.CheckedChanged
        If Me.Created = False Then
            Exit Sub
        End If

        If eventSender.Checked And Not bMOdDisallowLanguageChange Then
            cmdApply.Enabled = True
            svGLObUILanguage = "de"
            Call MyTranslation()
            SetCaptionsOpt()
            theTab.SelectedIndex = 4
            frmMain.setCaptionsMain()
        End If
    End Sub

    Private Sub txtFocusTol_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFocusTol.TextChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub txtDelay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDelay.TextChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub txtF2Delay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtF2Delay.TextChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    Private Sub txtWaitForFocusTimeout_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaitForFocusTimeout.TextChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Focus tolerance input validation
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtFocusTol_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFocusTol.KeyPress
        ' The typed character is turned into a Short so it can be passed to the shared
        ' whole-number helper in the older KeyAscii style.
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        ' Whatever value KeyAscii holds after this call is written back into the event. A value of
        ' 0 marks the event as handled, so the character never reaches the text box.
        EditTextGanzzahl_KeyPress(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Delay input validation
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtDelay_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDelay.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        EditTextGanzzahl_KeyPress(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'F2 delay input validation
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtF2Delay_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtF2Delay.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        EditTextGanzzahl_KeyPress(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Wait for focus delay input validation
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtWaitForFocusTimeout_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtWaitForFocusTimeout.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        EditTextGanzzahl_KeyPress(KeyAscii)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

	Private Sub CopyOriginalFilesIfNeeded()

        'Copy the original example file from the installation for the user to play with
        'Warning: On Error Resume Next will also catch file copy problems, 
        'but don't react on these errors.
        Dim s_SourceFile As String
        Dim s_FileName As String
        ' The example file is copied without first checking whether a copy already exists in the
        ' data folder, and any copy error is ignored.
        s_SourceFile = My.Application.Info.DirectoryPath & "\Example.krc"
        s_FileName = svGLObPathAppData & "\Example.krc"
		' Resume Next covers only the copy. On Error GoTo 0 follows straight after, so errors in
		' later statements are raised normally again.
		On Error Resume Next
        FileCopy(s_SourceFile, s_FileName)
		On Error GoTo 0

        '-----------------------------------------------------------------------
        'Create relative window filter file if it does not exist
        '-----------------------------------------------------------------------
        'Copy default relative window filter file with all window supress option
        s_SourceFile = My.Application.Info.DirectoryPath & "\RelWinFilter.txt"
        ' The filter files are copied into the data folder only when no copy exists there yet, so
        ' a filter the user has edited is not replaced.
        s_FileName = svGLObPathAppData & "\RelWinFilter.txt"
        If FileExist(s_SourceFile) Then
            If Not FileExist(s_FileName) Then
                On Error Resume Next
                FileCopy(s_SourceFile, s_FileName)
                On Error GoTo 0
            End If
        End If

        'If there is no RelWinFilter file then look for the second file and use it instead
        'This file has no filter at all
        s_SourceFile = My.Application.Info.DirectoryPath & "\RelWinFilterOrg.txt"
        ' s_FileName still names RelWinFilter.txt in the data folder. If the first copy succeeded,
        ' the existence check below skips this fallback; if it did not, the unfiltered
        ' RelWinFilterOrg.txt is copied under that same name.
        If FileExist(s_SourceFile) = False Then
            Beep()
            MsgBox(Lang(676) & vbCr & My.Application.Info.DirectoryPath & "\RelWinFilterOrg.txt" & Lang(677))
        Else
            ' The fallback is copied only when the data-folder filter is still missing after the
            ' preferred copy was tried.
            If Not FileExist(s_FileName) Then
                On Error Resume Next
                FileCopy(s_SourceFile, s_FileName)
                On Error GoTo 0
            End If
        End If

        '-----------------------------------------------------------------------
        ' Copy macro hotkey definition file
        '-----------------------------------------------------------------------
        s_SourceFile = My.Application.Info.DirectoryPath & "\MacroHotKeys.txt"
        ' The macro hotkey definitions are seeded only once. A missing installed source or an
        ' existing user copy both leave the data folder unchanged.
        s_FileName = svGLObPathAppData & "\MacroHotKeys.txt"
        If FileExist(s_SourceFile) Then
            If Not FileExist(s_FileName) Then
                On Error Resume Next
                FileCopy(s_SourceFile, s_FileName)
                On Error GoTo 0
            End If
        End If

        '-----------------------------------------------------------------------
        ' Copy global variable file
        '-----------------------------------------------------------------------
        s_SourceFile = My.Application.Info.DirectoryPath & "\Global4107Bribenor.var"
        ' The global variable file follows the same copy-once rule as the files above.
        s_FileName = svGLObPathAppData & "\Global4107Bribenor.var"
        If FileExist(s_SourceFile) Then
            If Not FileExist(s_FileName) Then
                On Error Resume Next
                FileCopy(s_SourceFile, s_FileName)
                On Error GoTo 0
            End If
        End If

    End Sub

    Private Sub RelativeWinFilterRead()
        ' The filter is always read from the user's data folder, which CopyOriginalFilesIfNeeded
        ' seeds from the installation folder.
        Dim s_FileName As String = svGLObPathAppData & "\RelWinFilter.txt"
        If FileExist(s_FileName) Then
            i_RelativeWinFilterRead(s_FileName)
        Else
            Beep()
            MsgBox(Lang(481) & vbCr & s_FileName & Lang(386))
            ' With no filter file, the line count is set to zero so that code using
            ' arrGLObFilterArray sees an empty filter instead of entries left from an earlier
            ' read.
            nMOdRelFilterLines = 0
        End If
    End Sub

    Private Sub i_RelativeWinFilterRead(ByRef p_Filename As String)
        Dim t As String
        Dim i As Short
        Dim snFile As Short
        ' FreeFile supplies an unused file number. It is narrowed to Short to match the variable's
        ' type.
        snFile = CShort(FreeFile())
        FileOpen(snFile, p_Filename, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        i = 0
        ' The loop stops once i reaches UBound, so at most UBound entries are stored, at indexes 1
        ' to UBound. For example, with UBound 50 and a file of 60 non-blank lines, only the first
        ' 50 lines are kept.
        Do While Not EOF(snFile) And i < UBound(arrGLObFilterArray) ' Loop until end of file or a full array.
            t = LineInput(snFile)
            ' Blank and whitespace-only lines are skipped; entries are stored from index 1, so the
            ' count equals the last index used. Non-blank lines beyond the array's last index are
            ' not read.
            If Trim(t) <> "" Then
                i = i + 1
                arrGLObFilterArray(i) = t
            End If
        Loop
        ' Because entries start at index 1, the count also gives the last filled index. A file
        ' with three lines, one of them blank, gives a count of 2.
        nMOdRelFilterLines = i

        ' An error while opening or reading is not caught here, so it passes to the caller and the
        ' file number may stay open.
        FileClose(snFile)
    End Sub


	Private Function ReadLanguageFile() As Integer
        'Display an error if no keyboard layout is set in the config file
        If bMOdKeyboardLanguageChosen = False Then
            ' Command() is empty when the program is started without command-line arguments. The
            ' warning is shown only in an interactive start that is not run-only mode.
            If Command() = "" And bMOdRunOnly = False Then
                Beep()
                MsgBox(Lang(482))
            End If
            Exit Function
        End If

        '-----------------------
        'Check if file exists.
        '-----------------------
		Dim s_LangFile As String = My.Application.Info.DirectoryPath & "\NLS\" & AppGetSettingString("Language", "LangFile", "")
        If FileExist(s_LangFile) = False Then
            Beep()
            MsgBox(Lang(483) & vbCr & "'" & s_LangFile & Lang(484) & vbCr & Lang(485))
            ' The setting is cleared so that the next start does not try the same missing file
            ' again.
            AppSaveSetting("Language", "LangFile", "")
            Exit Function
        End If
        'Get language file code
        '-----------------------
        i_ReadLanguageFile((s_LangFile))
    End Function

    Private Sub i_ReadLanguageFile(ByRef p_Filename As String)
        'Read language file code
        '-----------------------
        Dim snFile As Short
        Dim nRow As Short
        Dim part1 As String
        Dim part2 As String
        Dim part3 As String
        Dim keyassign As Boolean = False
        Dim shiftaltassign As Boolean = False
        Dim str As String

        'The language array should be empty. If not, the language was not
        'unloaded and more recent assignments will overwrite the older ones
        'From the file.
        For nRow = 0 To UBound(arrGLObKeyArray)
            arrGLObKeyArray(nRow, 0) = ""
            arrGLObKeyArray(nRow, 1) = ""
        Next nRow
        For nRow = 0 To UBound(arrGLObCharArray)
            arrGLObCharArray(nRow, 0) = ""
            arrGLObCharArray(nRow, 1) = ""
            arrGLObCharArray(nRow, 2) = ""
        Next nRow

        ' Every line below reads or writes shared globals: the key and character tables, the
        ' quotation mark and the shift/alt counter. Other code that uses these tables depends on
        ' this method having run.
        snFile = CShort(FreeFile())
        str = ""
        part1 = ""
        part2 = ""
        part3 = ""
        'This file is the character definition file, it decodes characters to Windows numbers
        'The Eval3 function is also used to interpret these numbers to key and button presses, by including
        'the shift, alt and ctrl characters at the numbers 18, 19 and 20.
        'In windows, the ALT key is called the MENU key
        'Code page UTF-8, as FileOpen reads it under Mono
        On Error GoTo open_error
        ' Only a failure to open the file goes to open_error. The handler switch on the next line
        ' sends every error raised while reading to line_error.
        FileOpen(snFile, p_Filename, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' A line that cannot be stored is reported at line_error and skipped.
        On Error GoTo line_error
        ' Both globals are reset before reading. A file without a QuotationMark line is then
        ' detected below, and shift/alt entries start again at index 1.
        svGLObQuotationMark = ""
        lngGLObShiftAltCounter = 0
        Do While Not EOF(snFile) 'Loop until end of file.
            str = LineInput(snFile)
            ' InStr returns the match position, which is treated as True when it is not zero. The
            ' tests run in this order, so a line is handled by the first marker it contains,
            ' wherever in the line that marker appears.
            If InStr(str, "QuotationMark=") Then
                ' "QuotationMark=" is 14 characters long, so Mid from position 15 takes everything
                ' after the equals sign when the marker starts the line.
                svGLObQuotationMark = Mid(str, 15)
            ElseIf InStr(str, "Language=") Then
                'Not needed
            ElseIf InStr(str, "KeyAssignments") Then
                ' The two section flags are never both True. A section header decides which table
                ' the following assignment lines fill until the next header.
                keyassign = True
                shiftaltassign = False
            ElseIf InStr(str, "ShiftAltAssignments") Then
                keyassign = False
                shiftaltassign = True
            Else
                'Seperate the line into three parts
                part3 = Nothing
                ' LngSeperateLine writes part3 only when the line splits successfully. Resetting
                ' part3 to Nothing just before the call lets a failed split be recognized by the
                ' checks that follow.
                LngSeperateLine(str, part1, part2, part3)
                ' Assignment lines that come before any section header are split but not stored. An
                ' empty line, or one without '=' or ',', leaves part3 Nothing and is not stored
                ' either.
                If keyassign And part3 IsNot Nothing Then
                    ' The first part is used as the array row, so it must be a whole number within
                    ' the array bounds; anything else raises an error here, which line_error
                    ' reports before the next line is read.
                    arrGLObKeyArray(CInt(part1), 1) = part2
                    arrGLObKeyArray(CInt(part1), 2) = part3
                    arrGLObKeyArray(CInt(part1), 0) = "KeyAssignments"
                ElseIf shiftaltassign And part3 IsNot Nothing Then
                    ' The counter is raised before storing, so shift/alt entries start at index 1
                    ' and the counter ends equal to the number of stored entries.
                    lngGLObShiftAltCounter = lngGLObShiftAltCounter + 1
                    arrGLObCharArray(lngGLObShiftAltCounter, 1) = part1
                    arrGLObCharArray(lngGLObShiftAltCounter, 2) = part2
                    arrGLObCharArray(lngGLObShiftAltCounter, 3) = part3
                    arrGLObCharArray(lngGLObShiftAltCounter, 0) = "ShiftAltAssignments"
                Else
                    'Do nothing
                    Debug.Assert(True, "")
                End If
            End If
next_line:
        Loop
        On Error GoTo 0
        ' This check runs only after the whole file has been read, so a QuotationMark line
        ' anywhere in the file counts.
        If svGLObQuotationMark = "" Then
            Beep()
            MsgBox(Lang(483) & vbCr & p_Filename & vbCr & Lang(486))
            svGLObQuotationMark = "å" 'Dummy value
        End If
        ' The file is closed only on the normal path; open_error is reached before any file has
        ' been opened.
        FileClose((snFile))
        ' Exit Sub keeps the normal path from falling through into the error labels below.
        Exit Sub
' Reached when a line cannot be stored, such as a row number that is not a whole number within
' the array bounds; the line is shown as the other malformed lines are, and reading goes on.
line_error: MsgBox(Lang(493) & vbCr & str)
        ' Resume clears the current error and continues at next_line, which goes straight on to
        ' the next loop test, so one bad line does not stop the rest of the file.
        Resume next_line
' On an open failure, the saved LangFile setting is cleared so the next start does not try the
' same file again.
open_error: MsgBox(Lang(387) & p_Filename & Lang(388))
        AppSaveSetting("Language", "LangFile", "")
        ' No tables are filled on this path. The shared end-program flag is set instead of raising
        ' an error to the caller.
        GlobVariable.bGLObEndProgram = True
    End Sub


    'Seperate a line form a language file into three parts
    '   p_text - Line to seperate
    '   r_part1 - Text of the first part
    '   r_part2 - Text of the second part
    '   r_part3 - Text of the third part
    Private Sub LngSeperateLine(ByRef p_Text As String, ByRef r_Part1 As String, ByRef r_Part2 As String, ByRef r_Part3 As String)
        Dim i As Integer
        Dim j As Integer
        Dim errtxt(4) As String
        ' An empty line returns at once and leaves all three output parts exactly as the caller
        ' passed them.
        If p_Text <> "" Then
            ' The first "=" ends the first part, so the first part itself can never contain "=".
            i = InStr(p_Text, "=")
            If i = 0 Then
                Beep()
                errtxt(0) = Lang(493)
                errtxt(1) = vbCr & "'=' "
                errtxt(2) = Lang(494)
                errtxt(3) = vbCr
                errtxt(4) = p_Text
                'Wrong line in the language file
                MsgBox(errtxt(0) & errtxt(1) & errtxt(2) & errtxt(3) & errtxt(4))
                Exit Sub
            Else
                ' When a later check fails, r_Part1, and possibly r_Part2 and r_Part3, are already
                ' written before the early exit.
                r_Part1 = Mid(p_Text, 1, i - 1)
                j = i
            End If
            ' The search for the comma starts after the equals sign, so the second part can never
            ' contain ",". The third part keeps everything after that comma, including any further
            ' commas or equals signs.
            i = InStr(j + 1, p_Text, ",")
            If i = 0 Then
                Beep()
                errtxt(0) = Lang(493)
                errtxt(1) = vbCr & "',' "
                errtxt(2) = Lang(494)
                errtxt(3) = vbCr
                errtxt(4) = p_Text
                'Wrong line in the language file
                MsgBox(errtxt(0) & errtxt(1) & errtxt(2) & errtxt(3) & errtxt(4))
                Exit Sub
            Else
                ' Worked example: for "65=a,A", "=" is at position 3 and "," at position 5, so the
                ' three parts are "65", "a" and "A".
                r_Part2 = Mid(p_Text, j + 1, (i - j - 1))
                ' r_Part3 is assigned before the emptiness check below, so a line such as "65=a,"
                ' returns an empty string rather than Nothing.
                r_Part3 = Mid(p_Text, i + 1)
            End If
            If r_Part3 = "" Then
                Beep()
                errtxt(0) = Lang(493)
                errtxt(1) = vbCr
                errtxt(2) = Lang(495)
                errtxt(3) = vbCr
                errtxt(4) = p_Text
                'Wrong line in the language file
                MsgBox(errtxt(0) & errtxt(1) & errtxt(2) & errtxt(3) & errtxt(4))
                Exit Sub
            End If
            ' The placeholders stand in for the two separator characters, which cannot be written
            ' literally in the first two parts. A part is replaced only when it equals the
            ' placeholder exactly, ignoring letter case.
            If LCase(r_Part1) = "_comma_" Then r_Part1 = ","
            If LCase(r_Part2) = "_comma_" Then r_Part2 = ","
            If LCase(r_Part3) = "_comma_" Then r_Part3 = ","
            If LCase(r_Part1) = "_equal_" Then r_Part1 = "="
            If LCase(r_Part2) = "_equal_" Then r_Part2 = "="
            If LCase(r_Part3) = "_equal_" Then r_Part3 = "="
        End If
    End Sub

	''' <summary>
	''' This method is public and only reads texts through Lang, so it can be called again after
	''' every translation reload. The language handlers call it and then restore the tab they need.
	''' </summary>
	Public Sub SetCaptionsOpt()

        'Set tabs back to their original location
        theTab.SelectedIndex = 0

        'change the captions on the options form
        theTab.TabPages(0).Text = Lang(120)
        theTab.TabPages(1).Text = Lang(121)
        theTab.TabPages(2).Text = Lang(122)
        theTab.TabPages(3).Text = Lang(123)
        theTab.TabPages(4).Text = Lang(124)
        ' The tab is set back to the first page again after the page titles are renamed.
        theTab.SelectedIndex = 0

        chkWindowPos.Text = Lang(610)
        chkUseMacroHotKeys.Text = Lang(611)
        cmdEditMacroHotkeys.Text = Lang(612)

        'Command buttons
        cmdOK.Text = Lang(613)
        cmdCancel.Text = Lang(614)
        cmdApply.Text = Lang(615)

        'Set form Caption
        Text = Lang(616)

        'frame 1
        pnlMainWindow.Text = Lang(620)
        chkReplaySwitchTab.Text = Lang(621)
        chkReplayShowToolBar.Text = Lang(622)
        chkReplayShowStatusBar.Text = Lang(623)
        chkReplayMoveWindow.Text = Lang(624)
        chkReplayMinimizeWindow.Text = Lang(625)
        chkWriteLogFile.Text = Lang(626)
        chkLeftHandMouse.Text = Lang(699)
        cmdOpenLogFile.Text = Lang(627)

        lblInsertDelay.Text = Lang(628)
        lblFontSize.Text = Lang(629)
        lblFont.Text = Lang(985)
        lblCheckFocusDelay.Text = Lang(630)
        lblWaitForFocusDelay.Text = Lang(631)

        'Frame 3 label
        chkUseHotKeyInsert.Text = Lang(632)
        chkInsertCtrl.Text = Lang(633)
        chkInsertShift.Text = Lang(634)
        chkInsertAlt.Text = Lang(635)
        ' This label joins a translated prefix with the function key currently shown in
        ' cbxInsertFnKey. It reflects the selection at the time of this call and is not updated by
        ' later selection changes.
        lblInsertFnKeyAgain.Text = Lang(636) & cbxInsertFnKey.Text
        lblFocusTolerance.Text = Lang(637)
        lblPixel.Text = Lang(638)
        chkMouseRecording.Text = Lang(639)
        chkMouseRelativeRecording.Text = Lang(640)
        chkUseRelWinFilter.Text = Lang(641)
        chkSupressClick.Text = Lang(642)
        lblNote.Text = Lang(644)
        LblNote2.Text = Lang(645)
        cmdEditRelWinFilter.Text = Lang(646)
        chkAlwaysOnTop.Text = Lang(675)

        chkRecordedDelays.Text = Lang(728)
        cmdPrint.Text = Lang(865)
        chkShowIcon.Text = Lang(888)
        chkStartWithTabMacro.Text = Lang(906)

        'Use these function keys to start and stop recording
        '---------------------------------------------------
        chkRecCtrl.Text = Lang(633)
        ' The record hotkey modifier boxes reuse the same Ctrl, Shift and Alt texts (633 to 635)
        ' as the insert hotkey boxes.
        chkRecShift.Text = Lang(634)
        chkRecAlt.Text = Lang(635)

        chkUseHotkeyRec.Text = Lang(907)
        chkAlphabetic.Text = Lang(936)
        lblStopHotkey.Text = Lang(1022)
    End Sub

	''' <summary>
	''' Choosing a different record function key marks the form as changed, in the same way as the
	''' other hotkey controls.
	''' </summary>
	Private Sub cbxRecFnKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRecFnKey.SelectedIndexChanged
        If Me.Created = False Then
            Exit Sub
        End If

        SetFormOptionsDirty()
	End Sub

End Class
