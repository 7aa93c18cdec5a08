Imports System.Reflection
Imports System.Threading
Imports Recorder

' The replay commands, one macro line at a time through the line helpers (AuslagerungCommands,
' AuslagerungSepAndOthers) and ParseLine on the program's UI thread, as the replay loop calls them.
Public Class CommandTests
    Implements IDisposable

    Private Shared ReadOnly TmpDir As String = Path.Combine(Path.GetTempPath(), "cmdtests")
    Private ReadOnly svOldCode As String

    Public Sub New()
        StartApp()
        If Directory.Exists(TmpDir) Then Process.Start("rm", "-rf " & TmpDir).WaitForExit()
        Directory.CreateDirectory(TmpDir)
        ' Variables need a saved macro; macros write Windows paths (MONO_IOMAP maps them)
        GlobVariable.svGLObFilename = W("cmd.krc")
        GlobVariable.bGLObUseNewSwitch = True
        GlobVariable.svGLObMathStrSeparator = "|"
        svOldCode = OnUI(Function() Main.txtMacroCode.Text)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OnUI(Sub()
                 Main.txtMacroCode.Text = svOldCode
                 Main.SetFormUnDirty()
                 Main.Activate()
             End Sub)
        Field("bMOdAbortFlag") = False
    End Sub

    Private Shared ReadOnly Property Main As frmMain
        Get
            Return CType(MainForm, frmMain)
        End Get
    End Property

    Private Shared Property Field(ByVal name As String) As Object
        Get
            Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MainForm)
        End Get
        Set(ByVal value As Object)
            GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(MainForm, value)
        End Set
    End Property

    ' A path in the test folder, written the Windows way
    Private Shared Function W(ByVal name As String) As String
        Return Path.Combine(TmpDir, name).Replace("/", "\")
    End Function

    Private Shared Function L(ByVal name As String) As String
        Return Path.Combine(TmpDir, name.Replace("\", "/"))
    End Function

    ' Runs one macro line through a line helper; gives p_bGotoEnde (the macro stops) and the line after it
    Private Shared Function RunLine(ByVal line As String, Optional ByVal helper As String = "AuslagerungCommands", Optional ByRef result As String = Nothing) As Boolean
        Dim args As Object() = {line, LCase(line), True, False}
        OnUI(Sub()
                 Field("MOdText") = line & vbLf
                 Field("MOdCommCount") = 1
                 GetType(frmMain).GetMethod(helper).Invoke(MainForm, args)
             End Sub)
        result = CStr(args(0))
        If helper = "AuslagerungCommands" Then Assert.False(CBool(args(2)), line)
        Return CBool(args(3))
    End Function

    Private Shared Function Parse(ByVal text As String) As String
        Return OnUI(Function()
                        Field("MOdText") = text & vbLf
                        Field("MOdCommCount") = 1
                        Main.ParseLine(text)
                        Return text
                    End Function)
    End Function

    Private Shared Function Message(ByVal part As String) As Boolean
        SyncLock Messages
            Return Messages.Exists(Function(m) m.Contains(part))
        End SyncLock
    End Function

    ' The line the program marked as the one in error
    Private Shared Function Marked(ByVal line As String) As Boolean
        Return OnUI(Function() Main.txtMacroCode.Text.Contains("===>> " & line))
    End Function

    Private Shared Function ShowForm(ByVal title As String, Optional ByVal keys As List(Of Keys) = Nothing) As Form
        Return OnUI(Function()
                        Dim f As New Form With {.Text = title}
                        Dim box As New TextBox
                        f.Controls.Add(box)
                        If keys IsNot Nothing Then AddHandler box.KeyDown, Sub(s, e) keys.Add(e.KeyCode)
                        f.Show()
                        Return f
                    End Function)
    End Function

    <Fact>
    Public Sub CalcEvaluatesAsFunctionAndAsLine()
        Assert.Equal("124", Parse("{{Calc 5*(2+3)^2-1}"))
        Assert.Equal("x-3.5y", Parse("x{{Calc -(7)/2}y"))
        Dim svLine As String = Nothing
        RunLine("{{Calc 2^3^2}", "AuslagerungSepAndOthers", svLine)
        Assert.Equal("512", svLine)

        Assert.Equal("0", Parse("{{Calc 5*(2}"))
        Assert.True(Message("The following calculation caused an error: 5*(2"))
        Assert.True(Marked("{{Calc 5*(2}"))
    End Sub

    ' An error after other commands of its line is shown once, not once more for each of them
    <Fact>
    Public Sub ErrorAfterOtherCommandsIsShownOnce()
        Parse("{{Chr 65}{{Chr 66}{{Mid Recorder | 3 | 50}")
        SyncLock Messages
            Assert.Equal(1, Messages.FindAll(Function(m) m.StartsWith("Error in Command Part")).Count)
        End SyncLock
    End Sub

    ' {{IsNumeric tests its own value, also with text after it
    <Fact>
    Public Sub IsNumericTestsItsValueWithTextAfterIt()
        Assert.Equal("1 and 0.", Parse("{{IsNumeric 23e3} and {{IsNumeric 23f3}."))
    End Sub

    <Fact>
    Public Sub WindowCommandsSwitchCheckAndResize()
        Dim other As Form = ShowForm("CmdTestWindow")
        Try
            Assert.False(RunLine("{{Switch CmdTestWindow"))
            Assert.True(WaitFor(Function() OnUI(Function() Form.ActiveForm Is other), 3000))
            Assert.Equal("CmdTestWindow", Parse("{{GetWindowName}"))
            Assert.Equal("1", Parse("{{CheckWindow #MKRX5#}"))
            Assert.True(WaitFor(Function() OnUI(Function() Form.ActiveForm Is MainForm), 3000))

            RunLine("{{Minimize}")
            Assert.True(WaitFor(Function() OnUI(Function() MainForm.WindowState) = FormWindowState.Minimized, 3000))
            RunLine("{{Normalize}")
            Assert.True(WaitFor(Function() OnUI(Function() MainForm.WindowState) = FormWindowState.Normal, 3000))
            RunLine("{{UseOldSwitch}")
            Assert.False(GlobVariable.bGLObUseNewSwitch)
            RunLine("{{UseNewSwitch}")
            Assert.True(GlobVariable.bGLObUseNewSwitch)

            Assert.True(RunLine("{{Switch NoSuchWindow"))
            Assert.True(Message("There is no window with title 'NoSuchWindow"))
            Assert.True(Marked("{{Switch NoSuchWindow"))
        Finally
            OnUI(Sub() other.Close())
        End Try
    End Sub

    <Fact>
    Public Sub ProgramCommandsStartInWorkingDirAndRunShell()
        Dim svOldDir As String = Directory.GetCurrentDirectory()
        Dim svOldPath As String = Environment.GetEnvironmentVariable("PATH")
        File.WriteAllText(L("start.sh"), "#!/bin/sh" & vbLf & "pwd > started.txt" & vbLf)
        ' The command shell {{Dos calls: "cmd /c command"
        File.WriteAllText(L("cmd"), "#!/bin/sh" & vbLf & "shift" & vbLf & "exec sh -c ""$*""" & vbLf)
        Process.Start("chmod", "+x " & L("start.sh") & " " & L("cmd")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", TmpDir & ":" & svOldPath)
        Try
            RunLine("{{SetCurrentDir " & W("."))
            Assert.Equal(TmpDir, Directory.GetCurrentDirectory().TrimEnd("/"c))
            Assert.False(RunLine("{{Start " & L("start.sh")))
            Assert.True(WaitFor(Function() File.Exists(L("started.txt")) AndAlso File.ReadAllText(L("started.txt")).Trim() = TmpDir, 5000))

            Assert.False(RunLine("{{Dos echo dos > dos.txt"))
            Assert.Equal("dos", File.ReadAllText(L("dos.txt")).Trim())
            Assert.False(RunLine("{{StartAndWait /bin/true"))

            Assert.True(RunLine("{{StartAndWait /no/such/program"))
            Assert.True(Message("The command: {{StartAndWait caused an error."))
            Assert.True(RunLine("{{Start /no/such/program"))
            Assert.True(Message("Application: '/no/such/program'  was not found !"))
            Assert.True(Marked("{{Start /no/such/program"))
        Finally
            Directory.SetCurrentDirectory(svOldDir)
            Environment.SetEnvironmentVariable("PATH", svOldPath)
        End Try
    End Sub

    <Fact>
    Public Sub FileCommandsCopyMoveWriteScanAndImport()
        Directory.CreateDirectory(L("src/sub"))
        File.WriteAllText(L("src/a.txt"), "a")
        File.WriteAllText(L("src/sub/b.txt"), "b")
        File.WriteAllText(L("import.txt"), "x,y" & vbLf & "z")

        RunLine("{{CopyFile " & W("src\a.txt") & " | " & W("c.txt"))
        RunLine("{{RenameFile " & W("c.txt") & " | " & W("d.txt"))
        Assert.Equal("a", File.ReadAllText(L("d.txt")))
        RunLine("{{DeleteFile " & W("d.txt"))
        Assert.False(File.Exists(L("d.txt")))

        RunLine("{{CopyDir " & W("src") & " | " & W("copy"))
        Assert.Equal("b", File.ReadAllText(L("copy/sub/b.txt")))
        ' {{False}: files already there are kept, also in the subfolders
        File.WriteAllText(L("copy/sub/b.txt"), "kept")
        RunLine("{{CopyDir " & W("src") & " | " & W("copy") & " | {{False}")
        Assert.Equal("kept", File.ReadAllText(L("copy/sub/b.txt")))

        RunLine("{{CreateDir " & W("new\deep"))
        Assert.True(Directory.Exists(L("new/deep")))
        RunLine("{{DeleteDir " & W("new") & " | {{True}")
        Assert.False(Directory.Exists(L("new")))

        RunLine("{{WriteLineToFile " & W("out.txt") & " | line1")
        RunLine("{{WriteToFile " & W("out.txt") & " | {{Calc 1+1}")
        Assert.Equal("line1" & vbCrLf & "2", File.ReadAllText(L("out.txt")))

        RunLine("{{FileAttrib " & W("src") & " | *.txt | {{True} | +R")
        Assert.True(File.GetAttributes(L("src/sub/b.txt")).HasFlag(FileAttributes.ReadOnly))
        ' An empty field after a trailing separator sets nothing
        Assert.False(RunLine("{{FileAttrib " & W("src") & " | a.txt | 0 | -R |"))
        Assert.False(File.GetAttributes(L("src/a.txt")).HasFlag(FileAttributes.ReadOnly))
        ' A file that cannot be copied (locked) stops the macro
        Using New FileStream(L("src/a.txt"), FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.True(RunLine("{{CopyDir " & W("src") & " | " & W("copy2")))
        End Using
        Assert.True(Message("a.txt can not be copied."))

        RunLine("{{ScanDirectories " & W("src") & " | *.txt | 1 | " & W("list.txt"), "AuslagerungSepAndOthers")
        Assert.Equal(2, File.ReadAllLines(L("list.txt")).Length)
        Assert.Equal("2", Parse("{{VarScanDirectoriesX55}"))

        RunLine("{{ImportFile " & W("import.txt"))
        Assert.Equal("x", Parse("{{DoImport}"))
        Assert.Equal("y", Parse("{{DoImport}"))

        Assert.True(RunLine("{{CopyFile " & W("src\a.txt")))
        Assert.True(Message("does not contain a '|'"))
        Assert.True(RunLine("{{FileAttrib " & W("none") & " | *.txt | 0 | +R"))
        Assert.True(Message("' does not exist !"))
        Assert.True(Marked("{{FileAttrib " & W("none")))
    End Sub

    ' A new file of {{WriteLineToFile has no byte-order mark before its text
    <Fact>
    Public Sub WrittenLineIsImportedAsWritten()
        RunLine("{{WriteLineToFile " & W("anna.txt") & " | anna")
        RunLine("{{ImportFile " & W("anna.txt"))
        Assert.Equal("anna", Parse("{{DoImport}"))
    End Sub

    <Fact>
    Public Sub KeyCommandsPressKeysAndSetModes()
        Dim pressed As New List(Of Keys)
        Dim other As Form = ShowForm("CmdKeyWindow", pressed)
        Try
            RunLine("{{Switch CmdKeyWindow")
            RunLine("{{SHIFT 100 {{CTRL")
            RunLine("{{WindowsKey R")
            ' (Mono reports the Windows key itself as Keys.None)
            Assert.True(WaitFor(Function() OnUI(Function() pressed.Contains(Keys.ShiftKey) AndAlso pressed.Contains(Keys.ControlKey) AndAlso pressed.Contains(Keys.R)), 3000))

            RunLine("{{CapsLockOn}")
            Assert.Equal(1, FktWinAPI.GetKeyState(VK_CAPITAL) And 1)
            RunLine("{{CapsLockOff}")
            Assert.Equal(0, FktWinAPI.GetKeyState(VK_CAPITAL) And 1)
            RunLine("{{NumLockOn}")
            Assert.True(SendKbdInput.NumLock())
            RunLine("{{NumLockOff}")
            Assert.False(SendKbdInput.NumLock())

            RunLine("{{KeyDownTime 30")
            RunLine("{{MouseDownTime 40")
            Assert.Equal(30, GlobVariable.nGLObKeyDownTime)
            Assert.Equal(40, GlobVariable.nGLObMouseDownTime)
            RunLine("{{SendTextSpecial}")
            Assert.True(CBool(Field("bMOdSendTextSpecial")))
        Finally
            RunLine("{{KeyDownTime 0")
            RunLine("{{MouseDownTime 0")
            RunLine("{{SendTextNormal}")
            OnUI(Sub() other.Close())
        End Try
        Assert.False(CBool(Field("bMOdSendTextSpecial")))
    End Sub

    <Fact>
    Public Sub DialogCommandsShowBoxesAndAnswers()
        RunLine("{{FlashBox Hello there | 1")
        Dim box As Form = FindForm("frmFlashBox")
        Assert.Equal("Hello there", OnUI(Function() box.Controls.Find("lblRecorderInfo", True)(0).Text))
        ' An empty action shows the box, as an omitted one does
        RunLine("{{FlashBox Hi again |")
        Assert.Equal("Hi again", OnUI(Function() FindForm("frmFlashBox").Controls.Find("lblRecorderInfo", True)(0).Text))
        RunLine("{{FlashBox x | 0")
        Assert.Null(FindForm("frmFlashBox"))
        Assert.Equal("1", Parse("{{VarFlashBoxEndedX55}"))

        RunLine("{{SetClipboard abc{{Calc 2*3}")
        Assert.Equal("abc6", OnUI(Function() Clipboard.GetText()))

        RunLine("{{DebugOn}")
        RunLine("{{SetVarDbg 5")
        Dim debug As Form = FindForm("frmDebug")
        Assert.Contains("Dbg=5", OnUI(Function() debug.Controls.Find("txtDebug", True)(0).Text))
        RunLine("{{DebugOff}")
        Assert.False(CBool(Field("bMOdDebugOn")))
        OnUI(Sub() debug.Close())

        Dim watch As Stopwatch = Stopwatch.StartNew()
        Assert.False(RunLine("{{ExtDelay 0:1"))
        Assert.InRange(watch.ElapsedMilliseconds, 950, 5000)

        Assert.True(RunLine("{{ExtDelay 1:x"))
        Assert.True(Message("is not a valid number !"))
        Assert.True(Marked("{{ExtDelay 1:x"))
    End Sub

    <Fact>
    Public Sub VariableCommandsSetAndChangeVariables()
        RunLine("{{SetVarA 5")
        RunLine("{{IncVarA 3")
        RunLine("{{MulVarA 2")
        RunLine("{{DivVarA 4")
        RunLine("{{DecVarA 1")
        Assert.Equal("3", Parse("{{VarA}"))
        RunLine("{{SetStringS hello {{VarA}")
        Assert.Equal("hello 3", Parse("{{StringS}"))

        ' A global variable file with an empty first line keeps its variables
        IO.File.WriteAllText(GlobVariable.svGLObPathAppData.Replace("\", "/") & "/Global4107Bribenor.var", vbLf & "varh=7" & vbLf)
        Assert.False(RunLine("{{IncGlobVarH 1"))
        Assert.Equal("8", Parse("{{GlobVarH}"))
        RunLine("{{SetGlobVarG 2")
        RunLine("{{IncGlobVarG 1")
        RunLine("{{MulGlobVarG 3")
        RunLine("{{DivGlobVarG 9")
        RunLine("{{DecGlobVarG 3")
        RunLine("{{SetGlobStringT x{{GlobVarG}")
        Assert.Equal("x-2", Parse("{{GlobStringT}"))
        ' A failed command leaves the stored value as it was
        Assert.True(RunLine("{{MulGlobVarG"))
        Field("bMOdAbortFlag") = False
        GlobVariable.svGLObAskText = "abc"
        Assert.True(RunLine("{{SetGlobVarG writeask"))
        Field("bMOdAbortFlag") = False
        Assert.Equal("-2", Parse("{{GlobVarG}"))

        Assert.True(RunLine("{{DivVarA 0"))
        Assert.True(Message("Division by zero is not allowed."))
        Assert.True(Marked("{{DivVarA 0"))
    End Sub

    <Fact>
    Public Sub LoneSetIEFocusLineStopsTheMacro()
        Assert.True(RunLine("{{SetIEFocus}"))
        Assert.True(Message(Translation.Lang(717)))
        Assert.True(Marked("{{SetIEFocus}"))
    End Sub

    ' On a new install (no size stored yet) each {{Ask shows its dialog and keeps its answer
    <Fact>
    Public Sub AskShowsItsDialogEachTimeAndKeepsTheAnswers()
        For Each key In {"WidthAskFormV7", "HeightAskFormV7"}
            If GetSetting("MouseAndKeyRecorder", "Startup", key) <> "" Then DeleteSetting("MouseAndKeyRecorder", "Startup", key)
        Next
        Dim answers = {"one", "two"}
        For i = 0 To 1
            Dim line = "{{Ask" & i + 1 & "} Answer?"
            Dim ask = Threading.Tasks.Task.Run(Function() RunLine(line, "AuslagerungSepAndOthers"))
            Assert.True(WaitFor(Function() FindForm("frmAskNew") IsNot Nothing AndAlso FindForm("frmAskNew").Visible, 10000), String.Join("|", Messages))
            Dim f = CType(FindForm("frmAskNew"), frmAskNew)
            Dim answer = answers(i)
            OnUI(Sub()
                     f.txtAskAnswer.Text = answer
                     f.cmdOK.PerformClick()
                 End Sub)
            Assert.False(ask.Result)
        Next
        Assert.True(OnUI(Function() Main.Enabled))
        Dim svAnswer As String = Nothing
        For i = 0 To 1
            RunLine("{{WriteAsk" & i + 1 & "}", "AuslagerungSepAndOthers", svAnswer)
            Assert.Equal(answers(i), svAnswer)
        Next
        ' Cancel on a later showing clears the combo box choice of an earlier one
        RunLine("{{SetStringAskComboBoxX55_1 red")
        RunLine("{{SetStringAskComboBoxX55_2 blue")
        For Each line In {"{{Ask1} COMBOBOX|2", "{{Ask1} Answer?||1"}
            Dim ask = Threading.Tasks.Task.Run(Function() RunLine(line, "AuslagerungSepAndOthers"))
            Assert.True(WaitFor(Function() FindForm("frmAskNew") IsNot Nothing AndAlso FindForm("frmAskNew").Visible, 10000))
            Dim f = CType(FindForm("frmAskNew"), frmAskNew)
            OnUI(Sub() If line.Contains("COMBOBOX") Then f.cmdOK.PerformClick() Else f.cmdCancel.PerformClick())
            Assert.False(ask.Result)
            If line.Contains("COMBOBOX") Then Assert.Equal("2", Parse("{{VarAskComboBoxX55_0}"))
        Next
        Assert.Equal("0", Parse("{{VarAskComboBoxX55_0}"))
    End Sub

    ' A variable file locked by another recorder for more than 500 polls stops the macro
    <Fact>
    Public Sub LockedGlobalVariableFileStopsTheMacro()
        FktCommon.AppSaveSetting("Replay", "VariableLock", 1)
        Assert.True(RunLine("{{SetGlobVarL 1"))
        Assert.True(Message("The variable file has been locked for more than 5 sec."))
        Assert.Equal(0, FktCommon.AppGetSettingLong("Replay", "VariableLock", 0))
    End Sub

    <Fact>
    Public Sub ParseLineFunctionsKeepTheTextAroundThem()
        Dim svDelay As String = OnUI(Function() CStr(Fix(Val(Main.txtGenDelay.Text))))
        Assert.Equal("x" & svDelay & "y", Parse("x{{GetGenDelay}y"))
        Assert.Equal("x 1323367200", Parse("x{{CreateSerialTime 2011,12,08,18,00,00}"))
        Assert.Equal("ac", Parse("{{Replace abc|b|#emptyX5#|1|-1}"))
        ' A drive that does not exist stops the macro, also where a variable held the command
        OnUI(Sub() Main.SetVarString("{{SetStringD {{HDFreeSpace nosuchdrive}", Nothing))
        Parse("{{StringD}")
        Assert.True(Message(Translation.Lang(1021)))
        Field("bMOdAbortFlag") = False
        Dim svRandom As String = Parse("{{RandomString 10,a2,z}")
        Assert.Matches("^([aeiou][^aeiou])+$|^([^aeiou][aeiou])+$", svRandom.ToLower())

        ' {{MathStrSeparator leaves the separator of {{DoImport alone
        Field("MOdSeperatorFlag") = False
        RunLine("{{MathStrSeparator ;", "AuslagerungSepAndOthers")
        Assert.Equal(";", GlobVariable.svGLObMathStrSeparator)
        Assert.False(CBool(Field("MOdSeperatorFlag")))
    End Sub

    ' {{MacroPath} gives the macro's folder with one backslash at its end, as its help text shows
    <Fact>
    Public Sub MacroPathEndsInOneBackslash()
        Assert.Equal(W("cmd.krc").Replace("cmd.krc", ""), Parse("{{MacroPath}"))
    End Sub

    ' The answers of {{GetCursorPos, {{PCIdle} and {{GetWindowName} come from the real pointer,
    ' window and input
    <Fact>
    Public Sub CursorAndIdleAnswersComeFromTheScreen()
        Dim p As Drawing.Point = OnUI(Function() MainForm.PointToScreen(New Drawing.Point(30, 30)))
        Process.Start("xdotool", "mousemove " & p.X & " " & p.Y).WaitForExit()
        RunLine("{{GetCursorPos", "AuslagerungSepAndOthers")
        Assert.Equal(CStr(p.X), Parse("{{VarGetCursorCoord_X}"))
        Assert.Equal(CStr(p.Y), Parse("{{VarGetCursorCoord_Y}"))
        Assert.InRange(CInt(Parse("{{PCIdle}")), 0, 1)
        OnUI(Sub() Main.Activate())
        Assert.Equal(OnUI(Function() MainForm.Text), Parse("{{GetWindowName}"))
    End Sub

End Class
