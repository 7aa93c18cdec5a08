Imports System.Drawing
Imports System.Reflection
Imports Recorder

' Recording, hot keys and mouse lines as a user does them: xdotool types and clicks into a window of
' the program. A small form with a text box and a button stands for the application recorded.
Public Class RecordingTests
    Implements IDisposable

    ''' <summary>
    ''' The target form and its controls are shared fields; Dispose closes the form and clears
    ''' Target, so each test builds a fresh form.
    ''' </summary>
    Private Shared Target As Form
    Private Shared TargetText As TextBox
    Private Shared TargetButton As Button
    ''' <summary>
    ''' Clicks is raised by the button's Click handler and reset in ShowTarget; LastDown keeps the
    ''' mouse button of the latest press so a swapped button can be checked.
    ''' </summary>
    Private Shared Clicks As Integer
    Private Shared LastDown As MouseButtons

    Private Shared ReadOnly Property Main As frmMain
        Get
            Return CType(MainForm, frmMain)
        End Get
    End Property

    ' The options form's default instance (of the UI thread)
    Private Shared ReadOnly Property Options As frmOptions
        Get
            ' The default instance from My.Forms is used, so option changes made here are the ones
            ' the main form reads.
            Return Recorder.My.MyProject.Forms.frmOptions
        End Get
    End Property

    Private Shared Sub X(ByVal args As String)
        ' The call blocks until xdotool exits, so each key or mouse action is sent before the next
        ' line runs.
        Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    Private Shared Function Field(ByVal name As String) As Object
        ' Private instance fields of the main form are read by name through reflection; a wrong
        ' name makes GetField return Nothing and the call throw.
        Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
    End Function

    Private Shared Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, value)
    End Sub

    ' Starts the program, shows the target form (once) and makes it active with the focus in its text box
    Private Shared Sub ShowTarget()
        StartApp()
        ' The test waits until the main form has enabled Timer6 before acting on it.
        WaitFor(Function() OnUI(Function() CType(MainForm, Recorder.frmMain).Timer6.Enabled), 10000)
        If Target Is Nothing Then
            OnUI(Sub()
                     ' A manual start position keeps the form's left edge at 700, which the
                     ' relative mouse lines subtract from the screen x.
                     Target = New Form With {.Text = "RecTarget", .StartPosition = FormStartPosition.Manual, .Location = New Point(700, 100)}
                     TargetText = New TextBox With {.Location = New Point(10, 10)}
                     TargetButton = New Button With {.Location = New Point(10, 60), .Text = "Go"}
                     AddHandler TargetButton.Click, Sub() Clicks += 1
                     ' LastDown records which button was pressed, so a left-click line replayed
                     ' with a left-handed mouse can be seen to arrive as a right press.
                     AddHandler TargetButton.MouseDown, Sub(s, e) LastDown = e.Button
                     Target.Controls.Add(TargetText)
                     Target.Controls.Add(TargetButton)
                 End Sub)
            ' Show is queued onto the UI thread, and the following wait confirms the form became
            ' visible.
            MainForm.BeginInvoke(New Action(Sub() Target.Show()))
            Assert.True(WaitFor(Function() OnUI(Function() Target.Visible), 5000))
        End If
        OnUI(Sub() TargetText.Text = "")
        Activate(Target, TargetText)
        Clicks = 0
    End Sub

    ' Activates the form with the focus in the control, until the window manager leaves it so
    Private Shared Sub Activate(ByVal f As Form, ByVal c As Control)
        ' The window manager may take the focus back, so activation and focus are retried every
        ' 300 ms until the form is active with the control focused, for up to 10 seconds.
        Assert.True(WaitFor(Function()
                                OnUI(Sub()
                                         f.Activate()
                                         c.Focus()
                                     End Sub)
                                Threading.Thread.Sleep(300)
                                Return OnUI(Function() Form.ActiveForm Is f AndAlso c.Focused)
                            End Function, 10000))
    End Sub

    ' A stored macro is loaded (the variables need one)
    Private Shared Sub LoadMacro()
        Dim svMacro = GlobVariable.svGLObPathAppData & "\RecVars.krc"
        ' The sample macro is copied under a new name, so the variables the test writes never
        ' touch Example.krc.
        File.Copy(GlobVariable.svGLObPathAppData & "\Example.krc", svMacro, True)
        OnUI(Sub() Assert.True(Main.OpenFile(svMacro)))
        GlobVariable.svGLObFilename = svMacro
        GlobVariable.bGLObVarFileWrittenInRAM = False
    End Sub

    ' A point of the target form's button, on the screen
    Private Shared Function OnButton(ByVal dx As Integer) As Point
        ' dx moves the point sideways from the button's centre, so one button gives three separate
        ' spots for click, double click and drag.
        Return OnUI(Function() TargetButton.PointToScreen(New Point(TargetButton.Width \ 2 + dx, TargetButton.Height \ 2)))
    End Function

    Private Shared Function Code() As String
        Return OnUI(Function() Main.txtMacroCode.Text)
    End Function

    ' Runs a replay line helper on the UI thread without waiting (it may wait for input itself)
    Private Shared Function Run(ByVal helper As String, ByVal line As String) As IAsyncResult
        ' The arguments mirror the replay loop's call: the line, its lower-case copy, True for the
        ' key flag and False for the end flag. BeginInvoke returns at once, so the caller can send
        ' input the helper is waiting for.
        Return MainForm.BeginInvoke(New Action(Sub() CallByName(Main, helper, CallType.Method, line, LCase(line), True, False)))
    End Function

    ' After each test: the target form closed, the macro unchanged
    Public Sub Dispose() Implements IDisposable.Dispose
        If Target Is Nothing Then Exit Sub
        OnUI(Sub()
                 Target.Close()
                 ' SetFormUnDirty marks the editor as unchanged, so the recorded lines do not
                 ' leave unsaved changes behind.
                 Main.SetFormUnDirty()
             End Sub)
        Target = Nothing
    End Sub

    <Fact>
    Public Sub RecordingTypingAndAClickWritesKeyAndMouseLinesAndTheMouseLineClicksAgain()
        ShowTarget()
        OnUI(Sub()
                 Main.txtMacroCode.Text = ""
                 Main.INSERT_RECORD.PerformClick()
             End Sub)
        ' Text typed between F11 and F12 is written as a command line of its own, here "{{Beep}",
        ' while the keys still reach the target's text box.
        X("type Hi5!")
        X("key F11")
        X("type Beep")
        X("key F12")
        Dim p = OnButton(0)
        X("mousemove " & p.X & " " & p.Y & " click 1")
        ' The trailing R marks the line as relative to the target window; a button centre at
        ' screen (760,190) with Top 100 gives "{{MouseLeftClick 60,90,R}".
        Dim svLine = "{{MouseLeftClick " & (p.X - 700) & "," & (p.Y - OnUI(Function() Target.Top)) & ",R}"
        ' Recording begins with a Switch line naming the window that has the focus, taken from its
        ' title.
        Dim svExpected = "{{Switch RecTarget" & vbLf & "Hi5!" & vbLf & "{{Beep}" & vbLf & svLine & vbLf
        Assert.True(WaitFor(Function() Code() = svExpected, 5000), Code())
        ' Mode 2 is the recording mode and mode 0 the editor mode; clicking the same item again
        ' ends recording.
        Assert.Equal(FrmMainMode(2), Field("MOdFormMode"))
        OnUI(Sub() Main.INSERT_RECORD.PerformClick())
        Assert.Equal(FrmMainMode(0), Field("MOdFormMode"))
        Assert.Equal("Hi5!Beep", OnUI(Function() TargetText.Text))
        Assert.Equal(1, Clicks)

        ' the replay loop hands the mouse line to AuslagerungMouse (the key lines: replay's own)
        Dim bKeyFlag As Boolean = True
        ' Replaying the recorded line clicks the button a second time, which raises Clicks to 2.
        OnUI(Sub() Main.AuslagerungMouse(svLine, LCase(svLine), bKeyFlag, False))
        Assert.False(bKeyFlag)
        Assert.True(WaitFor(Function() Clicks = 2, 5000))
    End Sub

    <Fact>
    Public Sub GermanKeyboardFileRecordsUmlauts()
        ShowTarget()
        ' The language file setting is reloaded from the registry, so recording uses the German
        ' keyboard mapping.
        FktCommon.AppSaveSetting("Language", "LangFile", "German.lng")
        OnUI(Sub()
                 Options.RestoreGlobalsFromRegistry()
                 Main.txtMacroCode.Text = ""
                 Main.INSERT_RECORD.PerformClick()
             End Sub)
        ' the keys of the virtual key codes that ü ä ö have on a German keyboard (186, 222, 192)
        X("key semicolon apostrophe grave")
        Dim bOk = WaitFor(Function() Code().EndsWith("üäö"), 5000)
        ' English is restored before the assert so a failure does not leave later tests on German.
        FktCommon.AppSaveSetting("Language", "LangFile", "English.lng")
        OnUI(Sub()
                 Main.INSERT_RECORD.PerformClick()
                 Options.RestoreGlobalsFromRegistry()
             End Sub)
        Assert.True(bOk, Code())
    End Sub

    <Fact>
    Public Sub RecordingOnAnEmptyLineBetweenTwoWritesEachRecordedLineOnItsOwn()
        ShowTarget()
        OnUI(Sub()
                 Main.txtMacroCode.Text = "abc" & vbLf & vbLf & "def"
                 ' Offset 4 is the start of the empty middle line ("abc" plus its line feed), so
                 ' the recorded lines fill that line and "def" follows without an extra blank
                 ' line.
                 Main.txtMacroCode.Select(4, 0)
                 Main.INSERT_RECORD.PerformClick()
             End Sub)
        Dim p = OnButton(0)
        X("mousemove " & p.X & " " & p.Y & " click 1")
        X("type Hi")
        Dim svLine = "{{MouseLeftClick " & (p.X - 700) & "," & (p.Y - OnUI(Function() Target.Top)) & ",R}"
        Dim bOk = WaitFor(Function() Code() = "abc" & vbLf & "{{Switch RecTarget" & vbLf & svLine & vbLf & "Hi" & vbLf & "def", 5000)
        OnUI(Sub() Main.INSERT_RECORD.PerformClick())
        Assert.True(bOk, Code())
    End Sub

    <Fact>
    Public Sub RecordingBeforeTheTextOfALineEndsTheRecordedKeysOnALineOfTheirOwn()
        ShowTarget()
        OnUI(Sub()
                 Main.txtMacroCode.Text = "{{Beep}"
                 ' With the caret before "{{Beep}", the typed keys first run into that text;
                 ' stopping the recording then breaks them onto a line of their own.
                 Main.txtMacroCode.Select(0, 0)
                 Main.INSERT_RECORD.PerformClick()
             End Sub)
        X("type Hi")
        Dim bOk = WaitFor(Function() Code() = "{{Switch RecTarget" & vbLf & "Hi{{Beep}", 5000)
        ' Recording is stopped before the assert, so a failed wait still leaves the editor mode
        ' on.
        OnUI(Sub() Main.INSERT_RECORD.PerformClick())
        Assert.True(bOk, Code())
        Assert.Equal("{{Switch RecTarget" & vbLf & "Hi" & vbLf & "{{Beep}", Code())
    End Sub

    Private Shared Function FrmMainMode(ByVal n As Integer) As Object
        ' The integer is turned into the form's private mode enum, so it can be compared with the
        ' value read by reflection.
        Return [Enum].ToObject(GetType(frmMain.FormModeT), n)
    End Function

    <Fact>
    Public Sub AppendRecordingWithSuppressedClicksWritesClickDoubleClickAndDragLinesAtTheEnd()
        ShowTarget()
        OnUI(Sub()
                 Main.theTab.SelectedIndex = 1
                 ' UpdateForm is private and is called through reflection after the tab change.
                 GetType(frmMain).GetMethod("UpdateForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
                 Main.txtMacroCode.Text = "{{' start"
                 Main.txtMacroCode.Select(0, 0)
                 ' With clicks suppressed the button never sees them (Clicks stays 0), and with
                 ' relative recording off the lines hold absolute screen coordinates with no R.
                 GlobVariable.bGLObSupressClick = True
                 Options.bMOdEnableMouseRelativeRec = False
                 ' Append recording writes at the end of the macro although the caret sits at its
                 ' start.
                 Main.mnuInsertRecordAppend.PerformClick()
             End Sub)
        Dim p = OnButton(0), q = OnButton(10), r = OnButton(-10)
        X("mousemove " & p.X & " " & p.Y & " click 1")
        X("mousemove " & q.X & " " & q.Y & " click --repeat 2 --delay 80 1")
        ' Pressing at r, moving to p and releasing there is recorded as separate Down and Up lines
        ' rather than a click.
        X("mousemove " & r.X & " " & r.Y & " mousedown 1 mousemove " & p.X & " " & p.Y & " mouseup 1")
        Dim svExpected = "{{' start" & vbLf & "{{Switch RecTarget" & vbLf & "{{MouseLeftClick " & p.X & "," & p.Y & "}" & vbLf &
            "{{MouseLeftDblClick " & q.X & "," & q.Y & "}" & vbLf & "{{MouseLeftDown " & r.X & "," & r.Y & "}" & vbLf & "{{MouseLeftUp " & p.X & "," & p.Y & "}" & vbLf
        Dim bOk = WaitFor(Function() Code() = svExpected, 5000)
        OnUI(Sub()
                 Main.mnuInsertRecordAppend.PerformClick()
                 GlobVariable.bGLObSupressClick = False
                 Options.bMOdEnableMouseRelativeRec = True
                 ' The append flag is private to the main form and is cleared through reflection
                 ' so later recordings insert at the caret again.
                 SetField("bMOdERecModeAppend", False)
             End Sub)
        Assert.True(bOk, Code())
        Assert.Equal(0, Clicks)
    End Sub

    <Fact>
    Public Sub MouseEntryAndF9InsertIntoTheEditorAndMouseLinesReplayAsWritten()
        ShowTarget()
        X("mousemove 300 400")
        OnUI(Sub()
                 Main.theTab.SelectedIndex = 1
                 Main.txtMacroCode.Text = "x"
                 Main.txtMacroCode.Select(1, 0)
                 ' Mouse entry inserts the current pointer position at the caret as a click line,
                 ' starting a new line after "x".
                 Main.mnuMouseEntry.PerformClick()
             End Sub)
        Assert.Equal("x" & vbLf & "{{MouseLeftClick 300,400}" & vbLf, Code())
        Activate(MainForm, Main.txtMacroCode)
        X("key F9")
        Assert.True(WaitFor(Function() Code().EndsWith("{{'"), 3000), Code())

        ShowTarget()
        Dim p = OnButton(0)
        ' With the left-handed option on, a left-click line presses the right button, and LastDown
        ' shows it.
        OnUI(Sub() Options.bMOdLeftHandedMouse = True)
        Run("AuslagerungMouse", "{{MouseLeftClick " & p.X & "," & p.Y & "}")
        Assert.True(WaitFor(Function() LastDown = MouseButtons.Right, 5000))
        OnUI(Sub() Options.bMOdLeftHandedMouse = False)
        Run("AuslagerungMouse", "{{MouseLeftDown " & p.X & "," & p.Y & "}")
        Run("AuslagerungMouse", "{{MouseLeftUp " & p.X & "," & p.Y & "}")
        Assert.True(WaitFor(Function() Clicks = 1, 5000))
        Run("AuslagerungMouse", "{{MouseMove 20,30,R}")
        ' The relative move is measured from the target window's top-left corner.
        Assert.True(WaitFor(Function() OnUI(Function() Cursor.Position = New Point(Target.Left + 20, Target.Top + 30)), 5000))

        Dim bEnde As Boolean
        ' A right-click line with a single number is rejected: the end flag is set and the error
        ' message names the line.
        OnUI(Sub() Main.AuslagerungMouse("{{MouseRightClick 5}", "{{mouserightclick 5}", True, bEnde))
        Assert.True(bEnde)
        Assert.Contains("Error in the mouse command: {{MouseRightClick 5}", Messages)
    End Sub

    <Fact>
    Public Sub AltStopKeyEndsAndShiftStopKeyPausesARunningMacro()
        ShowTarget()
        ' The stop keys act only while a macro counts as running; alt+Pause sets the abort flag,
        ' and shift+Pause turns the pause flag on and then off.
        GlobVariable.bGLObMacroRuns = True
        SetField("bMOdAbortFlag", False)
        X("key alt+Pause")
        Dim bAborted = WaitFor(Function() CBool(Field("bMOdAbortFlag")), 3000)
        X("key shift+Pause")
        Dim bPaused = WaitFor(Function() GlobVariable.bGLObPauseFlag, 3000)
        X("key shift+Pause")
        Dim bResumed = WaitFor(Function() Not GlobVariable.bGLObPauseFlag, 3000)
        ' The run and abort flags are put back before the asserts, so a failing assert cannot
        ' leave a macro marked as running.
        GlobVariable.bGLObMacroRuns = False
        SetField("bMOdAbortFlag", False)
        Assert.True(bAborted)
        Assert.True(bPaused)
        Assert.True(bResumed)
    End Sub

    <Fact>
    Public Sub WaitForKeyAndWaitForMouseGetTheKeyAndTheClick()
        ShowTarget()
        LoadMacro()
        GlobVariable.bGLObMacroRuns = True
        ' WaitForKey holds the queued helper until a key comes, so completion of the async result
        ' shows that F3 was received.
        Dim ar = Run("AuslagerungSepAndOthers", "{{WaitForKey}")
        X("key F3")
        Assert.True(WaitFor(Function() ar.IsCompleted, 5000))
        Dim p = OnButton(0)
        ar = Run("AuslagerungSepAndOthers", "{{WaitForMouse}")
        X("mousemove " & p.X & " " & p.Y & " click 1")
        Assert.True(WaitFor(Function() ar.IsCompleted, 5000))
        GlobVariable.bGLObMacroRuns = False
        Dim vKey As Object = "", vButton As Object = "", vX As Object = ""
        OnUI(Sub()
                 ' The waited-for key, the mouse button and the mouse x position are read back
                 ' from these variables.
                 Main.GetVarString("{{StringWaitForKeyX55}", vKey)
                 Main.GetVarString("{{StringWaitForMouseX55}", vButton)
                 Main.GetVarString("{{StringWaitForMouseX55X}", vX)
             End Sub)
        Assert.Equal("F3", vKey)
        Assert.Equal("Left", vButton)
        Assert.Equal(CStr(p.X), vX)
        Assert.True(WaitFor(Function() Clicks = 1, 3000)) ' the click still happens
    End Sub

    <Fact>
    Public Sub MacroHotKeyLoadsItsMacroAlsoWithALTInThePath()
        ShowTarget()
        Dim svMacro = GlobVariable.svGLObPathAppData & "\HotALTKey.krc"
        Dim svHotKeys = GlobVariable.svGLObPathAppData & "\MacroHotKeys.txt"
        File.Copy(GlobVariable.svGLObPathAppData & "\Example.krc", svMacro, True)
        ' The hot key file has one quoted, tab-separated entry: CTRL, two dashes, F7 and the macro
        ' path. The path contains "ALT", which must not be read as a modifier.
        File.WriteAllText(svHotKeys, """CTRL" & vbTab & "-" & vbTab & "-" & vbTab & "F7" & vbTab & svMacro & """" & vbCrLf)
        OnUI(Sub()
                 ReadMacroHotKeysToArray()
                 Main.SetFormUnDirty()
             End Sub)
        Assert.Equal(2, CInt(Val(GlobVariable.arrGLObHotKeys(1, 1))))
        X("key ctrl+F7")
        Dim bLoaded = WaitFor(Function() GlobVariable.svGLObFilename = svMacro, 5000)
        ' The hot key file is emptied and read again before the asserts, so ctrl+F7 is left
        ' unbound whatever the outcome.
        File.WriteAllText(svHotKeys, "")
        OnUI(Sub() ReadMacroHotKeysToArray())
        Assert.True(bLoaded, GlobVariable.svGLObFilename)
        Assert.Equal(svMacro, OnUI(Function() Main.txtFilename.Text))
        Assert.StartsWith("{{' Sample macro", Code())
        ' The hot key also replays the macro: its message box shows, then the editor mode is back
        Assert.True(WaitFor(Function()
                                ' Messages is locked while it is searched because entries are
                                ' added while the replay runs.
                                SyncLock Messages
                                    Return Messages.Exists(Function(m) m.Contains("This is the sample macro."))
                                End SyncLock
                            End Function, 15000))
        Assert.True(WaitFor(Function() FrmMainMode(0).Equals(Field("MOdFormMode")), 15000))
    End Sub

    <Fact>
    Public Sub RecordHotKeyAndInsertDelayHotKeyWriteDelayAndSwitchLines()
        ShowTarget()
        OnUI(Sub()
                 Main.txtMacroCode.Text = ""
                 ' Ctrl+F8 turns recording on and off, and ctrl+F10 inserts delays; modifier 2
                 ' goes with the ctrl presses sent below.
                 Options.bMOdUseHotKeyRecording = 1
                 Options.nMOdHotKeyRecordingKeyCode = Keys.F8
                 Options.nMOdHotKeyRecordingModifier = 2
                 Options.bMOdUseHotkeyInsertDelay = 1
                 Options.nMOdHotKeyInsertDelayKeyCode = Keys.F10
                 Options.nMOdHotKeyInsertDelayModifier = 2
                 Options.bMOdRecordDelays = True
             End Sub)
        X("key ctrl+F8")
        Dim bRecording = WaitFor(Function() Field("MOdFormMode").Equals(FrmMainMode(2)), 3000)
        ' The delay hot key pressed around a typed 3 writes one Delay line, and the bare F10 adds
        ' nothing. None of these keys reach the target's text box.
        X("key ctrl+F10 3 ctrl+F10 F10")
        Dim bLines = WaitFor(Function() Code() = "{{Delay 750}" & vbLf & "{{Switch RecTarget" & vbLf, 3000)
        X("key ctrl+F8")
        Dim bStopped = WaitFor(Function() Field("MOdFormMode").Equals(FrmMainMode(0)), 3000)
        OnUI(Sub()
                 Options.bMOdUseHotKeyRecording = 0
                 ' The insert-delay key code is set to 0 and recording delays is turned off, so
                 ' neither hot key acts in later tests.
                 Options.nMOdHotKeyInsertDelayKeyCode = 0
                 Options.bMOdRecordDelays = False
             End Sub)
        Assert.True(bRecording)
        Assert.True(bLines, Code())
        Assert.True(bStopped)
        Assert.Equal("", OnUI(Function() TargetText.Text))
    End Sub

    <Fact>
    Public Sub GlobalHotKeyOfAMacroIsWaitedForAndGivesItsNumber()
        ShowTarget()
        LoadMacro()
        ' Registers ctrl+F6 as a global hot key with the number 3; the plain F6 sent first must
        ' not end the wait.
        OnUI(Sub() Main.AuslagerungMouse("{{StartGlobHotkey CTRL | F6 | 3", "{{startglobhotkey ctrl | f6 | 3", True, False))
        GlobVariable.bGLObMacroRuns = True
        Dim ar = Run("AuslagerungMouse", "{{WaitForGlobHotkey}")
        X("key F6 ctrl+F6")
        Dim bDone = WaitFor(Function() ar.IsCompleted, 5000)
        GlobVariable.bGLObMacroRuns = False
        Run("AuslagerungMouse", "{{StopGlobHotkey}")
        Dim vNumber As Object = ""
        ' After the wait, VarHotkeyX55 holds the number given when the hot key was registered.
        OnUI(Sub() Main.GetVar("{{VarHotkeyX55}", vNumber))
        Assert.True(bDone)
        Assert.Equal(3, CInt(Val(vNumber)))
    End Sub

End Class
