' Moves option values between the settings store, module-level variables and the controls of the
' options form. RestoreGlobalsFromRegistry reads each setting with a default and applies some at
' once (editor font, TopMost, language file). It then picks a writable data folder, makes sure it
' exists, and only after that calls CopyOriginalFilesIfNeeded and RelativeWinFilterRead.
' SaveControlsInRegistry writes check states, combo selections and text boxes back under the same
' section and key names. Those names must stay identical in both methods for a value to survive a
' save and reload.
Option Strict Off
Option Explicit On
Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form

    ' run only in queryCompl mode

    ' dim this variable public and assign it once
    ' overwrite existing files or not

    ' maximum tolerance for delta x and y, in case of position change
    ' window replay position definition

    ' hotkey and text for script playback cancel

    ' textboxsize

    ' use hotkey n times to copy a defined delay to newly inserted delay commands
    ' use command order
    ' hotkey for inserting a delay
    ' keycode = scan code * 256
    ' shift (1), ctrl (2), alt (4), combinations (2+4 = 6) become 7 on the N key
    ' hotkey to STOP & PAUSE recording
    ' keycode = scan code * 256
    ' shift (1), ctrl (2), alt (4), combinations (2+4 = 6) become 7 on the N key
    ' objects of the options form

    Public Sub RestoreGlobalsFromRegistry()
        ' svPath is reused three times: first for the font name, then for the probe file path,
        ' then for the OwnAppData override.
        Dim svPath As String
        Dim sAppData As String
        Dim sAppDataCommon As String
        Dim sProgramFiles As String
        Dim nFreeFileNr As Integer
        Dim bAppPathIsSet As Boolean
        Dim bAppPathIsAvailable As Boolean ' check other possible locations for macro and language files

        sAppDataCommon = "" ' initialize
        sProgramFiles = ""

        svPath = FktCommon.AppGetSettingString("Editor", "FontName", "Arial")

        ' Any stored font name shorter than three characters, such as an empty string or "Ms",
        ' falls back to Arial.
        If svPath.Length < 3 Then
            svPath = "Arial"
        End If

        svMOdFontName = svPath

        Dim nRunOnlyMode As Integer
        ' Only the exact values 100 and 200 change anything: 100 sets run-only, and 200 sets
        ' run-only plus protected. Any other value, including the default 0, leaves both flags as
        ' they already were rather than clearing them.
        nRunOnlyMode = FktCommon.AppGetSettingLong("Editor", "TopWindow", 0)
        ' zur Sicherheit: die Option darf nur einmal vorkommen.
        If nRunOnlyMode = 100 Then bMOdRunOnly = True
        If nRunOnlyMode = 200 Then
            bMOdRunOnly = True
            bMOdRunOnlyProtected = True
        End If

        ' Boolean settings are saved by SaveControlsInRegistry as CheckState numbers, so the
        ' second argument is only the default used when the key is missing.
        bMOdRememberWindowPos = FktCommon.AppGetSettingBoolean("Startup", "RememberWindowPos", True)
        bMOdOverwritePrompt = FktCommon.AppGetSettingBoolean("Startup", "OverwritePrompt", False)

        bGLObUseMacroHotKeys = FktCommon.AppGetSettingBoolean("Startup", "UseMacroHotKeys", True)
        bGLObAlwaysOnTop = FktCommon.AppGetSettingBoolean("Startup", "AlwaysOnTop", False)
        bGLObStartWithTabMacro = FktCommon.AppGetSettingBoolean("Startup", "StartWithTabMacroCode", False)

        bMOdReplayMinimizeWindow = FktCommon.AppGetSettingBoolean("Replay", "Minimize", False)
        bMOdReplayShowToolbar = FktCommon.AppGetSettingBoolean("Replay", "ShowToolbar", True)
        bMOdReplayShowStatusbar = FktCommon.AppGetSettingBoolean("Replay", "ShowStatusbar", True)
        bMOdReplaySwitchTab = FktCommon.AppGetSettingBoolean("Replay", "SwitchTab", False)

        bMOdWriteLogFile = FktCommon.AppGetSettingBoolean("Startup", "CreateLogFile", False)

        bMOdLeftHandedMouse = FktCommon.AppGetSettingBoolean("Startup", "LeftHandedMouse", False)

        ' Läuft das Script in einem Infenster zentriert
        bMOdReplayMoveWindow = FktCommon.AppGetSettingBoolean("Replay", "MoveWindow", False)
        ' Position des Infensters
        svMOdReplayMoveWindowPos = FktCommon.AppGetSettingString("Replay", "MoveWindowPos", Lang(685))

        ' BREAK is the default stop-key text. SaveControlsInRegistry writes back whichever item is
        ' selected in cbxStopKey.
        svMOdHotKeyStopKeyText = FktCommon.AppGetSettingString("Hotkeys", "FKeyStopText", "BREAK")

        ' in TextBox/Feldern zusammengefasste Optionswerte
        nMOdFontsize = 0
        ' A failed read is ignored here, so nMOdFontsize keeps the 0 set just above. The next
        ' block then turns it into 10 and writes 10 back.
        On Error Resume Next
        nMOdFontsize = FktCommon.AppGetSettingLong("Editor", "Font", 10)
        On Error GoTo 0
        ' durch Standardwert überschreiben,
        If nMOdFontsize = 0 Then
            nMOdFontsize = 10 ' die unterste Grenze, macht sonst keinen Sinn
            FktCommon.AppSaveSetting("Editor", "Font", "10")
        End If

        ' The font is applied to the main editor straight away, keeping its current style. For
        ' example, Arial at size 10 is set without waiting for the options form to close.
        frmMain.txtMacroCode.Font = New System.Drawing.Font(svMOdFontName, CSng(nMOdFontsize), frmMain.txtMacroCode.Font.Style)

        nMOdInsertDelay = FktCommon.AppGetSettingLong("Editor", "InsertDelay", 300)

        ' F2Delay is kept in milliseconds while the form shows seconds. SaveControlsInRegistry
        ' multiplies by 1000, so a default of 3000 corresponds to 3 seconds.
        nMOdF2Delay = FktCommon.AppGetSettingLong("Startup", "F2Delay", 3000)
        nMOdF2Timeout = FktCommon.AppGetSettingLong("Startup", "F2Timeout", 10)

        ' The insert-delay key code defaults to 0 and its modifier to 7. These are the values
        ' SaveControlsInRegistry produces with ConvertFnTxtToCode and ConvertModifiersToValue.
        nMOdHotKeyInsertDelayKeyCode = FktCommon.AppGetSettingLong("Hotkeys", "FKeyInsertDelay", 0)
        nMOdHotKeyInsertDelayModifier = FktCommon.AppGetSettingLong("Hotkeys", "FKeyAttribInsertDelay", 7)

        ' not saved to KRC files
        bMOdUseHotkeyInsertDelay = FktCommon.AppGetSettingLong("Startup", "UseInsertDelayHotKey", 1)
        ' not saved to KRC files
        bMOdCommandOrder = FktCommon.AppGetSettingLong("Startup", "CommandOrder", 0)
        ' Hotkey für PAUSE definieren,
        nMOdHotKeyRecordingKeyCode = FktCommon.AppGetSettingLong("Hotkeys", "FKeyRecording", 116)
        ' keycode = scan code * 256
        nMOdHotKeyRecordingModifier = FktCommon.AppGetSettingLong("Hotkeys", "FKeyAttribRecording", 7)
        ' shift (1), ctrl (2), alt (4), combinations (2+4 = 6) become 7 on the N key

        bMOdUseHotKeyRecording = FktCommon.AppGetSettingLong("Startup", "UseRecHotKey", 0)
        ' Mouse recording and relative mouse recording are both on when no setting exists yet.
        bMOdEnableMouseRecording = FktCommon.AppGetSettingBoolean("Startup", "EnableMouseRec", True)
        bMOdEnableMouseRelativeRec = FktCommon.AppGetSettingBoolean("Startup", "EnableRelativeMouseRec", True)

        nMOdFocusTolerance = (FktCommon.AppGetSettingLong("Startup", "FocusTol", 3))
        ' tolerance for delta x and delta y (in pixels) comparison for redundant focus instructions
        bMOdEnableRelativeWinFilter = (FktCommon.AppGetSettingBoolean("Startup", "EnableRelativeWinFilter", True))

        ' Both recording extras, added delays and recording icons, default to off.
        bMOdRecordDelays = FktCommon.AppGetSettingBoolean("Startup", "AddDelaysDuringRecording", False)
        bMOdShowRecIcons = FktCommon.AppGetSettingBoolean("Startup", "ShowIconsDuringRecording", False)

        ' Language File reading for user interface
        Dim NLSfile, sUILanguage As String

        ' An empty LangFile means no keyboard language has been chosen. That flag controls both
        ' the file load and the prompt below.
        NLSfile = FktCommon.AppGetSettingString("Language", "LangFile", "")
        bMOdKeyboardLanguageChosen = NLSfile <> ""

        ' item of the option menu
        sUILanguage = FktCommon.AppGetSettingString("Language", "UILanguage", "")
        ' The value is "en", "de" or empty, matching what SaveControlsInRegistry derives from the
        ' radio buttons.
        svGLObUILanguage = sUILanguage

        ' TopMost is set on every call, so turning the option off also clears it on the main form.
        If bGLObAlwaysOnTop = True Then frmMain.TopMost = True Else frmMain.TopMost = False

        ' The language file is read again only when its name differs from the last one loaded, so
        ' repeated calls with an unchanged setting do no file work.
        If bMOdKeyboardLanguageChosen And Not svMOdLanguageFileLoaded = NLSfile Then
            i_ReadLanguageFile(My.Application.Info.DirectoryPath & "\NLS\" & NLSfile)
            svMOdLanguageFileLoaded = NLSfile
        End If

        ' The prompt appears only when there are no command-line arguments and the program is not
        ' in run-only mode. It also needs the keyboard language file or the UI language to be
        ' unset.
        If Command() = "" And Not bMOdRunOnly And (Not bMOdKeyboardLanguageChosen Or sUILanguage = "") Then
            Call Beep()
            MsgBox("Choosing a language  /  Sprachauswahl: " & vbCr & vbCr & "Please set a language for keyboard and user interface. (Menu: Tools / Options / Language)" & vbCr & vbCr & "Bitte eine Sprache wählen für Tastatur und Benutzeroberfläche. (Menu: Tools (Extras) / Optionen / Language (Sprache))")
        End If

        ' do the inquiries here
        Dim sDirPersistent As String
        sDirPersistent = FktCommon.AppGetSettingString("Startup", "OpenDialogPathInitial", "")
        ' On first use the open-dialog path becomes MyDocuments\Recorder. It is created and saved,
        ' so later calls skip this block. If MyDocuments resolves to an empty string, nothing is
        ' saved and the path stays empty.
        If sDirPersistent = "" Then ' Startwert setzen
            sDirPersistent = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            If sDirPersistent <> "" Then
                sDirPersistent = sDirPersistent & "\Recorder"
                ' MkDir throws an error if the path already exists
                On Error Resume Next
                MkDir(sDirPersistent)
                On Error GoTo 0
                FktCommon.AppSaveSetting("Startup", "OpenDialogPathInitial", sDirPersistent)
            End If
            On Error GoTo 0
        End If
        ' The macro data path takes whatever resulted above, including an empty string.
        svGLObPathDataMacros = sDirPersistent

        ' Writability is probed by creating an empty file in the user's ApplicationData and
        ' checking that it exists, then deleting it. Errors are suppressed, so a failed create
        ' simply leaves bAppPathIsAvailable False.
        sAppData = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        If sAppData <> "" Then
            svPath = sAppData & "\Sxk5x716xpz.txtX5"
            On Error Resume Next
            nFreeFileNr = FreeFile()
            FileOpen(nFreeFileNr, svPath, OpenMode.Output)
            FileClose(nFreeFileNr)
            bAppPathIsAvailable = System.IO.File.Exists(svPath)
            Kill(svPath)
            On Error GoTo 0
            If bAppPathIsAvailable Then
                bAppPathIsSet = True
                ' The Recorder subfolder is only named here. It is created further down if
                ' missing.
                svGLObPathAppData = sAppData & "\Recorder"
            End If
        End If

        If Not bAppPathIsSet Then

            ' The common ApplicationData folder is probed the same way, but only when the user
            ' folder failed the test.
            sAppDataCommon = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
            If sAppDataCommon <> "" Then
                svPath = sAppDataCommon & "\Sxk5x716xpz.txtX5"
                On Error Resume Next
                nFreeFileNr = FreeFile()
                FileOpen(nFreeFileNr, svPath, OpenMode.Output)
                FileClose(nFreeFileNr)
                bAppPathIsAvailable = System.IO.File.Exists(svPath)
                Kill(svPath)
                On Error GoTo 0
                If bAppPathIsAvailable Then
                    bAppPathIsSet = True
                    svGLObPathAppData = sAppDataCommon & "\Recorder"
                End If
            End If

        End If

        If Not bAppPathIsSet Then
            ' The fixed fallback is used only when both probes fail. The message is suppressed
            ' when Example.krc already exists there.
            svGLObPathAppData = "C:\Recorder"
            ' if macro files are found then do nothing and be silent
            bAppPathIsAvailable = System.IO.File.Exists(svGLObPathAppData & "\Example.krc")
            If Not bAppPathIsAvailable Then
                MsgBox(Lang(701) & vbCr & vbCr & "AppData: " & sAppData & vbCr & "AppDataCommon: " & sAppDataCommon & vbCr & "ProgramFiles: " & sProgramFiles & vbCr & vbCr & Lang(702))
            End If
        End If

        ' save path for macros here, read the persistent value
        svPath = FktCommon.AppGetSettingString("Startup", "OwnAppData", "")
        ' A non-empty OwnAppData setting overrides the folder chosen by the probes, even when a
        ' probe succeeded.
        If Not svPath = "" Then
            svGLObPathAppData = svPath
        End If

        ' create the file pathes if they don't exist
        If Not System.IO.Directory.Exists(FktFile.RemoveLastBackslash(svGLObPathAppData) & "\") Then
            ' This runs outside any error suppression, so a folder that cannot be created raises
            ' an error. The check strips and re-adds the trailing backslash so both spellings test
            ' the same folder.
            MkDir(svGLObPathAppData)
        End If

        On Error GoTo 0

        ' These calls come last because they rely on svGLObPathAppData being final and its folder
        ' existing.
        Call CopyOriginalFilesIfNeeded()
        Call RelativeWinFilterRead()

    End Sub

    ''' <summary>
    ''' Check boxes are stored as CStr of their CheckState, i.e. "0" for Unchecked, "1" for Checked
    ''' and "2" for Indeterminate. RestoreGlobalsFromRegistry reads these back through the Boolean
    ''' and Long getters.
    ''' </summary>
    Private Sub SaveControlsInRegistry()
        Dim nValue As Integer

        Call FktCommon.AppSaveSetting("Startup", "RememberWindowPos", CStr(chkWindowPos.CheckState))

        Call FktCommon.AppSaveSetting("Startup", "UseMacroHotKeys", CStr(chkUseMacroHotKeys.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "AlwaysOnTop", CStr(chkAlwaysOnTop.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "StartWithTabMacroCode", CStr(chkStartWithTabMacro.CheckState))

        Call FktCommon.AppSaveSetting("Replay", "Minimize", CStr(chkReplayMinimizeWindow.CheckState))
        Call FktCommon.AppSaveSetting("Replay", "ShowToolbar", CStr(chkReplayShowToolBar.CheckState))
        Call FktCommon.AppSaveSetting("Replay", "ShowStatusbar", CStr(chkReplayShowStatusBar.CheckState))
        Call FktCommon.AppSaveSetting("Replay", "SwitchTab", CStr(chkReplaySwitchTab.CheckState))

        Call FktCommon.AppSaveSetting("Startup", "CreateLogFile", CStr(chkWriteLogFile.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "LeftHandedMouse", CStr(chkLeftHandMouse.CheckState))

        Call FktCommon.AppSaveSetting("Replay", "MoveWindow", CStr(chkReplayMoveWindow.CheckState))
        ' MoveWindowPos is written only while the option is checked, so unchecking it keeps the
        ' last saved position. It needs a selected item in cbxReplayMoveWindow.
        If chkReplayMoveWindow.CheckState <> System.Windows.Forms.CheckState.Unchecked Then Call FktCommon.AppSaveSetting("Replay", "MoveWindowPos", cbxReplayMoveWindow.Items(cbxReplayMoveWindow.SelectedIndex))

        Call FktCommon.AppSaveSetting("Hotkeys", "FKeyStopText", cbxStopKey.Items(cbxStopKey.SelectedIndex))

        ' The font size is saved as typed. Restore reads it as a number, and a 0 result there is
        ' forced to 10.
        Call FktCommon.AppSaveSetting("Editor", "Font", cbxFontSize.Text)
        Call FktCommon.AppSaveSetting("Editor", "InsertDelay", txtDelay.Text)

        ' Seconds from the text box become milliseconds, e.g. "2.5" is saved as 2500. CDbl parses
        ' the text using the current culture.
        Call FktCommon.AppSaveSetting("Startup", "F2Delay", CStr(CDbl(txtF2Delay.Text) * 1000))
        Call FktCommon.AppSaveSetting("Startup", "F2Timeout", txtWaitForFocusTimeout.Text)
        ' The alphabetic check box is stored under CommandOrder, which Restore loads into
        ' bMOdCommandOrder.
        Call FktCommon.AppSaveSetting("Startup", "CommandOrder", CStr(chkAlphabetic.CheckState))

        Call FktCommon.AppSaveSetting("Editor", "FontName", cbxFont.Items(cbxFont.SelectedIndex))
        Call FktCommon.AppSaveSetting("Startup", "UseInsertDelayHotKey", CStr(chkUseHotKeyInsert.CheckState))
        ' The code returned for the selected function-key text is what Restore later loads as
        ' nMOdHotKeyInsertDelayKeyCode.
        nValue = ConvertFnTxtToCode(cbxInsertFnKey.Items(cbxInsertFnKey.SelectedIndex))
        Call FktCommon.AppSaveSetting("Hotkeys", "FKeyInsertDelay", CStr(nValue))
        ' The three modifier check boxes are combined into the single attribute value that Restore
        ' reads with a default of 7.
        nValue = ConvertModifiersToValue(chkInsertShift.CheckState, chkInsertCtrl.CheckState, chkInsertAlt.CheckState)
        Call FktCommon.AppSaveSetting("Hotkeys", "FKeyAttribInsertDelay", nValue)
        Call FktCommon.AppSaveSetting("Startup", "EnableMouseRec", CStr(chkMouseRecording.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "EnableRelativeMouseRec", CStr(chkMouseRelativeRecording.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "EnableRelativeWinFilter", CStr(chkUseRelWinFilter.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "FocusTol", txtFocusTol.Text)
        Call FktCommon.AppSaveSetting("Startup", "AddDelaysDuringRecording", CStr(chkRecordedDelays.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "ShowIconsDuringRecording", CStr(chkShowIcon.CheckState))
        Call FktCommon.AppSaveSetting("Startup", "UseRecHotKey", CStr(chkUseHotkeyRec.CheckState))
        ' The recording hotkey is saved the same way as the insert-delay hotkey, feeding
        ' nMOdHotKeyRecordingKeyCode and nMOdHotKeyRecordingModifier on the next load.
        nValue = ConvertFnTxtToCode(cbxRecFnKey.Items(cbxRecFnKey.SelectedIndex))
        Call FktCommon.AppSaveSetting("Hotkeys", "FKeyRecording", CStr(nValue))
        nValue = ConvertModifiersToValue(chkRecShift.CheckState, chkRecCtrl.CheckState, chkRecAlt.CheckState)
        Call FktCommon.AppSaveSetting("Hotkeys", "FKeyAttribRecording", nValue)

        ' Language File writing for user interface
        If cbxLanguage.Text <> "" Then
            ' ".lng" is appended to the selected name. When the combo text is empty nothing is
            ' written, so the previously saved file name stays in effect.
            Call FktCommon.AppSaveSetting("Language", "LangFile", cbxLanguage.Items(cbxLanguage.SelectedIndex) & ".lng")
        End If

        ' The global is reset first so that neither radio button being checked saves an empty
        ' UILanguage. On the next restore that triggers the language prompt unless there are
        ' command-line arguments or the program is in run-only mode.
        svGLObUILanguage = "" ' empty string
        If optEnglish.Checked Then
            svGLObUILanguage = "en"
        End If
        If optGerman.Checked Then
            svGLObUILanguage = "de"
        End If
        Call FktCommon.AppSaveSetting("Language", "UILanguage", svGLObUILanguage)

    End Sub

End Class
