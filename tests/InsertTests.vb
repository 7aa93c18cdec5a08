Imports System.Reflection
Imports System.Drawing
Imports System.Threading

' Runs code on the program's UI thread: under Mono the main form's Invoke runs on the caller's
' thread, where the program's default form instances (frmOptions, frmMain) are other ones.
Friend Module UIThread
    ''' <summary>
    ''' Pairs BeginInvoke with EndInvoke, so fn is queued to the message loop of the thread that
    ''' owns MainForm's handle and the caller blocks until it has run. The result comes back as
    ''' Object and is cast to T.
    ''' </summary>
    Public Function UI(Of T)(ByVal fn As Func(Of T)) As T
        Return CType(MainForm.EndInvoke(MainForm.BeginInvoke(fn)), T)
    End Function

    ''' <summary>
    ''' Same queue-and-wait pairing for work with no result; the caller goes on only after fn has
    ''' finished on the UI thread.
    ''' </summary>
    Public Sub UI(ByVal fn As Action)
        MainForm.EndInvoke(MainForm.BeginInvoke(fn))
    End Sub

    ''' <summary>
    ''' Casts the shared MainForm on each read; a main form of any other type makes the cast throw.
    ''' </summary>
    Public ReadOnly Property Main As Recorder.frmMain
        Get
            Return CType(MainForm, Recorder.frmMain)
        End Get
    End Property

    ' A Private field of frmMain
    Public Property MainField(ByVal name As String) As Object
        Get
            ' GetField looks only at non-public instance fields of frmMain, so a misspelt name
            ' returns Nothing and the GetValue call throws. The read happens on the caller's
            ' thread, not through UI.
            Return GetType(Recorder.frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)
        End Get
        Set(ByVal value As Object)
            ' Same lookup as the getter; the value must fit the field's type or SetValue throws.
            GetType(Recorder.frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, value)
        End Set
    End Property

    ' Opens the editor tab with p_Text, the caret at p_Caret
    Public Sub EditorWith(ByVal p_Text As String, ByVal p_Caret As Integer)
        ' The program must be running before the first UI call, since BeginInvoke needs MainForm's
        ' window handle.
        StartApp()
        UI(Sub()
               Main.theTab.SelectedIndex = 1
               Main.txtMacroCode.Text = p_Text
               ' A length of 0 places a bare caret with nothing selected, so later inserts land
               ' exactly at p_Caret.
               Main.txtMacroCode.Select(p_Caret, 0)
           End Sub)
    End Sub

    Public Function EditorText() As String
        Return UI(Function() Main.txtMacroCode.Text)
    End Function

    Public Sub Xdo(ByVal args As String)
        ' WaitForExit only ensures xdotool has sent its events; the program may not have handled
        ' them yet, which is why callers wait on the resulting text.
        Process.Start("xdotool", args).WaitForExit()
    End Sub

    ' The name of the window X gives the input focus
    Public Function ActiveWindowName() As String
        ' Reading standard output needs UseShellExecute off; Trim drops the trailing newline
        ' xdotool prints after the name.
        Dim p = Process.Start(New ProcessStartInfo("xdotool", "getactivewindow getwindowname") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return p.StandardOutput.ReadToEnd().Trim()
    End Function

    ' Opens the insert-command window from the active main window, as a user does
    Public Function OpenCommandWindow() As Form
        ' Keys sent later by xdotool go to whichever window X focuses, so this waits up to 5 s for
        ' the main window to hold the focus before the menu is clicked.
        Assert.True(WaitFor(Function() ActiveWindowName().StartsWith(Recorder.Translation.Lang(47)), 5000))
        UI(Sub() Main.mnuInsertCommand.PerformClick())
        Dim enter = FindForm("frmCmdEnter")
        ' Focused is read on the UI thread; typing starts only once the entry field holds the
        ' keys, or the first keystrokes would be lost.
        Assert.True(WaitFor(Function() UI(Function() enter.Controls("txtCmdEntry").Focused), 3000))
        Return enter
    End Function
End Module

Public Class InsertTests

    <Fact>
    Public Sub InsertCommandOpensBesideItsHelpCompletesWithCtrlMAndInsertsAtTheCaret()
        ' Caret 3 sits at the end of "abc", just before the CrLf.
        EditorWith("abc" & vbCrLf & "def", 3)
        Dim enter = OpenCommandWindow(), help = FindForm("frmCmdHelp")
        Assert.True(enter.Visible And help.Visible)
        Assert.Equal(New Point(enter.Left - 225, enter.Top + 280), UI(Function() help.Location))

        ' Worked case: "{{Dela" typed, Ctrl+M completes it to "{{Delay", and " 500}" typed after
        ' gives "{{Delay 500}".
        Xdo("type --delay 60 {{Dela")
        Xdo("key ctrl+m")
        ' The doubled quotes hand xdotool a quoted argument, so the leading space is kept in the
        ' typed text.
        Xdo("type --delay 60 "" 500}""")
        ' The wait's result is ignored on purpose; the Assert after it reports the actual text if
        ' it timed out.
        WaitFor(Function() UI(Function() enter.Controls("txtCmdEntry").Text) = "{{Delay 500}", 3000)
        Assert.Equal("{{Delay 500}", UI(Function() enter.Controls("txtCmdEntry").Text))
        ' The size is taken before Return disposes the window; its height must then equal the
        ' stored setting.
        Dim size = UI(Function() enter.Size)
        Xdo("key Return")
        WaitFor(Function() EditorText() <> "abc" & vbCrLf & "def", 3000)
        ' The command goes in at caret 3 with a vbLf before it, ahead of the existing CrLf: "abc"
        ' + vbLf + "{{Delay 500}" + CrLf + "def".
        Assert.Equal("abc" & vbLf & "{{Delay 500}" & vbCrLf & "def", EditorText())
        Assert.True(enter.IsDisposed And help.IsDisposed)
        Assert.Equal(size.Height.ToString, GetSetting("MouseAndKeyRecorder", "Startup", "HeightLargeCmdFormV7"))
    End Sub

    <Fact>
    Public Sub CtrlNStopsTheCompletionAddTakesASecondCommandEscapeInsertsNothing()
        EditorWith("abc", 3)
        Dim enter = OpenCommandWindow()
        Dim lst = CType(enter.Controls("lstCommands"), ListBox)
        ' Ctrl+N is sent before typing, so "{{Fi" stays as typed instead of being completed.
        Xdo("key ctrl+n")
        Xdo("type --delay 60 ""{{If {{Fi""")
        WaitFor(Function() UI(Function() enter.Controls("txtCmdEntry").Text) = "{{If {{Fi", 3000)
        Assert.Equal("{{If {{Fi", UI(Function() enter.Controls("txtCmdEntry").Text))
        ' Here Ctrl+M completes "{{Fi" to "{{FindFile", and " x} = " is typed after it.
        Xdo("key ctrl+m")
        Xdo("type --delay 60 "" x} = """)
        Dim item = UI(Function()
                          CType(enter.Controls("chkAdd"), CheckBox).Checked = True
                          ' FindString returns -1 when no item matches, and GetItemRectangle then
                          ' throws. Scrolling the item to the top keeps it visible for the click.
                          lst.TopIndex = lst.FindString("{{True}")
                          Return lst.RectangleToScreen(lst.GetItemRectangle(lst.FindString("{{True}")))
                      End Function)
        ' In VB the + and \ bind before &, so this clicks the item's horizontal middle, 5 px below
        ' its top.
        Xdo("mousemove " & item.X + item.Width \ 2 & " " & item.Y + 5 & " click 1")
        ' With chkAdd checked, the clicked command is appended to the entry text: "{{If {{FindFile
        ' x} = " + "{{True}".
        WaitFor(Function() UI(Function() enter.Controls("txtCmdEntry").Text) = "{{If {{FindFile x} = {{True}", 3000)
        Assert.Equal("{{If {{FindFile x} = {{True}", UI(Function() enter.Controls("txtCmdEntry").Text))
        Xdo("key Escape")
        Assert.True(WaitFor(Function() enter.IsDisposed, 3000))
        Assert.Equal("abc", EditorText())
    End Sub

    <Fact>
    Public Sub InsertDelayPutsTheOptionsDelayOnALineOfItsOwn()
        ' The delay is read through UI so it comes from the same frmOptions instance the menu
        ' handler uses.
        Dim svDelay = "{{Delay " & UI(Function() Recorder.My.MyProject.Forms.frmOptions.nMOdInsertDelay) & "}"
        ' in the middle of a line, at the start of one, at the end of the text
        For Each c In {New With {.Caret = 3, .Result = "abc" & vbLf & svDelay & vbLf & "def"},
                       New With {.Caret = 0, .Result = svDelay & vbLf & "abcdef"},
                       New With {.Caret = 6, .Result = "abcdef" & vbLf & svDelay & vbLf}}
            ' "abcdef" split at caret 3 gets a vbLf on each side of the command; at 0 only one
            ' after it; at 6 one before and one after.
            EditorWith("abcdef", c.Caret)
            UI(Sub() Main.INSERT_DELAY.PerformClick())
            Assert.Equal(c.Result, EditorText())
        Next
        Assert.True(Recorder.GlobVariable.bGLObDirty)

        ' while recording appends, at the end whatever the caret
        EditorWith("abc" & vbLf, 1)
        ' Set off the UI thread through reflection and cleared right after the click. Caret 1 lies
        ' inside "abc", yet the command is expected at the end.
        MainField("bMOdERecModeAppend") = True
        UI(Sub() Main.mnuInsertDelay.PerformClick())
        MainField("bMOdERecModeAppend") = False
        Assert.Equal("abc" & vbLf & svDelay & vbLf, EditorText())
    End Sub

    <Fact>
    Public Sub FocusInsertsAddLinesTheFocusChecksAccept()
        EditorWith("", 0)
        Dim options = UI(Function() Recorder.My.MyProject.Forms.frmOptions)
        ' The option values are saved here and restored after the clicks, so later tests see the
        ' user's settings again.
        Dim nDelay = options.nMOdF2Delay, nTimeout = options.nMOdF2Timeout
        options.nMOdF2Delay = 0
        options.nMOdF2Timeout = 1
        ' All three clicks run in one UI call after Activate and Focus, so each reads the same
        ' focused editor.
        UI(Sub()
               Main.Activate()
               Main.txtMacroCode.Focus()
               Main.mnuInsertCheckFocus.PerformClick()
               Main.mnuInsertWaitFocus.PerformClick()
               Main.mnuInsertWaitFocusEnd.PerformClick()
           End Sub)
        options.nMOdF2Delay = nDelay
        options.nMOdF2Timeout = nTimeout
        ' RemoveEmptyEntries keeps the trailing newline of each insert from counting as a line.
        Dim lines = EditorText().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Console.WriteLine(EditorText())
        Assert.Equal(3, lines.Length)
        Assert.Matches("^\{\{If \{\{CheckFocus -?\d+,-?\d+,\d+,\d+,3,3,3,3\} = \{\{True\};;\{\{ShowError\}$", lines(0))
        Assert.Matches("^\{\{If \{\{WaitForFocus (-?\d+,){4}1,3,3,3,3\}", lines(1))
        Assert.Matches("^\{\{If \{\{WaitForEndFocus (-?\d+,){4}1,3,3,3,3\}", lines(2))
        ' With the focus where it was read, CheckFocus and WaitForFocus find it and WaitForEndFocus
        ' waits its second in vain.
        Dim answers = UI(Function() String.Join(",", From l In lines Select Answer(Mid(l, 6, InStr(l, "}") - 5))))
        Assert.Equal("1,1,0", answers)
    End Sub

    <Fact>
    Public Sub FocusInsertAfterAStoppedMacroWaitsItsDelay()
        EditorWith("", 0)
        Dim options = UI(Function() Recorder.My.MyProject.Forms.frmOptions)
        Dim nDelay = options.nMOdF2Delay
        options.nMOdF2Delay = 1000
        ' The abort flag is set as after a stopped macro, and the 1000 ms delay should then be
        ' waited out.
        MainField("bMOdAbortFlag") = True ' as a stop leaves it
        Dim sw = Stopwatch.StartNew()
        UI(Sub() Main.mnuInsertCheckFocus.PerformClick())
        options.nMOdF2Delay = nDelay
        MainField("bMOdAbortFlag") = False
        ' UI blocks until the click handler returns, so the stopwatch covers the whole handler,
        ' which must take 900 to 5000 ms.
        Assert.InRange(sw.ElapsedMilliseconds, 900, 5000)
    End Sub

    Private Function Answer(ByVal p_Cmd As String) As String
        ' The expected "1,1,0" holds only if ParseLine writes its answer back into p_Cmd through a
        ' ByRef parameter.
        Main.ParseLine(p_Cmd)
        Return p_Cmd
    End Function

End Class
