Imports System.Reflection
Imports System.Threading

' Replay through the program's own Replay / Stop items. The keys go to a text box of a window
' ("ReplayTarget") that each macro switches to from its General tab.
Public Class ReplayTests
    Implements IDisposable

    ''' <summary>
    ''' The folder and the target box are shared by every test in the class; the box's window is
    ''' created once and its text and the messages are cleared for each test.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "replaytests")
    Private Shared Box As TextBox

    Public Sub New()
        StartApp()
        If Box Is Nothing Then
            Directory.CreateDirectory(Dir)
            OnUI(Sub()
                     Box = New TextBox() With {.Multiline = True, .Dock = DockStyle.Fill}
                     Dim f As New Form() With {.Text = "ReplayTarget"}
                     f.Controls.Add(Box)
                     f.Show()
                 End Sub)
        End If
        OnUI(Sub() Box.Text = "")
        SyncLock Messages
            Messages.Clear()
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' SetInitialValues is private and is called through reflection after each test to reset
        ' the main form's settings.
        OnUI(Sub() Main.GetType().GetMethod("SetInitialValues", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing))
    End Sub

    Private ReadOnly Property Main As Recorder.frmMain
        Get
            Return CType(MainForm, Recorder.frmMain)
        End Get
    End Property

    Private ReadOnly Property Typed As String
        Get
            Return OnUI(Function() Box.Text)
        End Get
    End Property

    ' Stores a macro as the program does (StoreFile), with its loops, no line delay and a switch to
    ' the target window, which its first line gives time to take the focus; the last one stored stays
    ' open in the editor (OpenFile, as File > Open).
    Private Function SaveMacro(ByVal name As String, ByVal code As String, ByVal loops As Integer) As String
        Dim file As String = Path.Combine(Dir, name & ".krc")
        ' The old .var file is deleted so the variable checks read only what this run writes.
        IO.File.Delete(Path.ChangeExtension(file, ".var"))
        OnUI(Sub()
                 ' The prefixed line gives the target window time to take the focus on the first
                 ' loop; a general delay of 0 and the Switch option send the keys to ReplayTarget.
                 Main.txtMacroCode.Text = "{{1}{{Delay 500" & vbLf & code
                 Main.txtLoop.Text = CStr(loops)
                 Main.txtGenDelay.Text = "0"
                 Main.optSwitchWindow.Checked = True
                 Main.txtSwitchWindow.Text = "ReplayTarget"
                 ' StoreFile is private and is called through reflection; OpenFile then loads the
                 ' saved file, so the editor holds the last macro stored.
                 Main.GetType().GetMethod("StoreFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, New Object() {file, False, False, True})
                 Assert.True(Main.OpenFile(file))
                 Recorder.GlobVariable.svGLObFilename = file
                 Recorder.GlobVariable.bGLObVarFileWrittenInRAM = False
             End Sub)
        Return file
    End Function

    ' Clicks a menu or toolbar item of the running program and waits for the macro to end.
    Private Sub Run(ByVal item As ToolStripItem, Optional ByVal whileRunning As Action = Nothing)
        ' The click is queued because the replay runs inside it. whileRunning is started only once
        ' the macro counts as running, and the final check requires the Replay item to be enabled
        ' again.
        Dim click = MainForm.BeginInvoke(New Action(Sub() item.PerformClick()))
        If whileRunning IsNot Nothing Then
            Assert.True(WaitFor(Function() Recorder.GlobVariable.bGLObMacroRuns, 5000))
            whileRunning()
        End If
        Assert.True(WaitFor(Function() click.IsCompleted, 20000))
        Assert.True(OnUI(Function() Main.mnuExecuteReplay.Enabled))
    End Sub

    <Fact>
    Public Sub MacroOfLoopsTypesItsTextAndStoresItsVariables()
        Dim file = SaveMacro("loops",
            "{{SetVarLoopNo} {{Loop}" & vbLf &
            "L{{Loop}" & vbLf &
            "{{Delay 20" & vbLf &
            "{{If {{VarLoopNo} = 2;{{Goto Skip;{{Gosub Sub" & vbLf &
            "{{IncVarSum} {{Loop}" & vbLf &
            "{{Label Skip" & vbLf &
            "{{n}.{{' on the last loop" & vbLf &
            "{{Goto Done" & vbLf &
            "{{Label Sub" & vbLf &
            "s" & vbLf &
            "{{Return}" & vbLf &
            "{{Label Done", 3)
        Run(Main.mnuExecuteReplay)
        ' Loop 2 jumps to Skip, so it types no "s" and adds nothing to the sum; loops 1 and 3 add
        ' their loop numbers, giving varsum=1+3=4, and "." is typed only on the last loop.
        Assert.True(WaitFor(Function() Typed = "L1sL2L3s.", 3000), Typed)
        Dim vars = IO.File.ReadAllLines(Path.ChangeExtension(file, ".var"))
        Assert.Contains("varloopno=3", vars)
        Assert.Contains("varsum=4", vars)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub IfConditionsLoopPrefixesAndCommentsDecideWhatIsTyped()
        SaveMacro("rules",
            "{{Offset 1" & vbLf &
            "{{<3}a  {{'' keeps the spaces" & vbLf &
            "{{>3}b   {{' drops them" & vbLf &
            "{{n}z" & vbLf &
            "{{IfSep, {{Loop} > 2 && {{Loop} < 4,c,d" & vbLf &
            "{{If 1 = 2 || abc = abc;y;", 3)
        Run(Main.EXECUTE_REPLAY)
        ' With Offset 1 the loop numbers run 2, 3 and 4, as the expected text shows: "a  dy", then
        ' "cy", then "bzdy", where {{''} keeps the spaces before it and {{'} drops them.
        Assert.True(WaitFor(Function() Typed = "a  dycybzdy", 3000), Typed)
    End Sub

    <Fact>
    Public Sub StopEndsALongDelayAtOnce()
        SaveMacro("stop", "{{Delay 60000" & vbLf & "after", 1)
        Dim sw = Stopwatch.StartNew()
        Run(Main.EXECUTE_REPLAY, Sub()
                                     Thread.Sleep(500)
                                     OnUI(Sub() Main.mnuExecuteStop.PerformClick())
                                 End Sub)
        ' The 60-second delay has to end well within 5 seconds of Stop, and "after" must never be
        ' typed.
        Assert.True(sw.ElapsedMilliseconds < 5000)
        Thread.Sleep(300)
        Assert.Equal("", Typed)
    End Sub

    <Fact>
    Public Sub ErrorsMarkTheirLineAndEndTheMacro()
        For Each bad In {"{{Goto Nowhere", "{{Return}", "{{If 1;x;y"}
            ' Each bad line is marked with "===>> " and ends the macro after "a", so the three
            ' runs type "aaa" and give their messages in order.
            SaveMacro("error", "a" & vbLf & bad & vbLf & "b", 1)
            Run(Main.mnuExecuteReplay)
            Assert.Contains("===>> " & bad, OnUI(Function() Main.txtMacroCode.Text))
        Next
        Assert.True(WaitFor(Function() Typed = "aaa", 3000), Typed)
        Assert.StartsWith("The following label was not found: Nowhere", Messages(0))
        Assert.StartsWith("Surplus Return", Messages(1))
        Assert.Contains("No valid condition", Messages(2))
    End Sub

    <Fact>
    Public Sub SetVarWithoutANameStopsTheMacro()
        SaveMacro("setvar", "a" & vbLf & "{{SetVar} 5" & vbLf & "b", 1)
        Run(Main.mnuExecuteReplay)
        Assert.Contains("===>> {{SetVar} 5", OnUI(Function() Main.txtMacroCode.Text))
        ' The only message is the one at index 680, and nothing after the bad line is typed.
        Assert.Equal(Recorder.Translation.Lang(680), Messages.Single())
        Assert.True(WaitFor(Function() Typed = "a", 3000), Typed)
    End Sub

    <Fact>
    Public Sub KeystrokesKeepShiftAndOrderAndABadKeyNameEndsTheMacro()
        SaveMacro("keys", "x>y?z:ü!@_|w~" & vbLf & "abc{LEFT}{LEFT}X{END}{ENTER}" & vbLf & "+(hello) world{HOME}>" & vbLf & "{NOSUCHKEY}" & vbLf & "after", 1)
        Run(Main.mnuExecuteReplay)
        ' Carriage returns are removed because the multiline box ends lines with CRLF. "+(hello)"
        ' types HELLO, {HOME} puts ">" at the start of the line, and typing stops at the bad key
        ' name.
        Assert.True(WaitFor(Function() Replace(Typed, vbCr, "") = "x>y?z:ü!@_|w" & vbLf & "aXbc" & vbLf & ">HELLO world", 3000), Typed)
        Assert.Contains("===>> {NOSUCHKEY}", OnUI(Function() Main.txtMacroCode.Text))
        Assert.StartsWith("Command: {NOSUCHKEY}", Messages(0))
    End Sub

    <Fact>
    Public Sub ErrorMarkKeepsTheLinesAfterIt()
        For Each code In {"before error" & vbLf & "{{Goto Nowhere" & vbLf & "after error", "before error" & vbLf & "{{Goto Nowhere"}
            SaveMacro("mark", code, 1)
            Run(Main.mnuExecuteReplay)
            ' The error mark replaces nothing: the lines after it stay, also when the bad line is
            ' the last one.
            Assert.EndsWith(code.Replace("{{Goto", "===>> {{Goto"), OnUI(Function() Main.txtMacroCode.Text.Replace(vbCrLf, vbLf).TrimEnd(CChar(vbLf))))
        Next
    End Sub

    <Fact>
    Public Sub MasterRunsItsLoadedMacrosInTurn()
        Dim one = SaveMacro("one", "one", 2)
        Dim two = SaveMacro("two", "{{SetVarTwo} 2" & vbLf & "two", 1)
        Dim master = SaveMacro("master", "{{Master}" & vbLf & "{{LoadMacro " & one & vbLf & "{{LoadMacro " & two & vbLf & "end", 1)
        Run(Main.mnuExecuteReplay)
        ' The master runs each loaded macro with its own loops, so "one" is typed twice before
        ' "two", and the master stays loaded in the editor.
        Assert.True(WaitFor(Function() Typed = "oneonetwoend", 3000), Typed)
        Assert.Contains("vartwo=2", IO.File.ReadAllLines(Path.ChangeExtension(two, ".var")))
        Assert.Equal(master, OnUI(Function() Main.txtFilename.Text))
        Assert.Empty(Messages)
    End Sub

End Class
