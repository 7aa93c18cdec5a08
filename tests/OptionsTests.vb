Imports Recorder

' Options dialog, macro hot keys editor, printing, the outside programs and the Internet Explorer commands.
Public Class OptionsTests

    ''' <summary>
    ''' Application name under which GetSetting and GetAllSettings look up the registry values; it
    ''' has to match the name the program saves under, or every read comes back empty.
    ''' </summary>
    Private Const APP As String = "MouseAndKeyRecorder"

    ''' <summary>
    ''' Typed view of MainForm, so the tests reach frmMain members such as mnuOptions and
    ''' txtMacroCode without a cast at each use.
    ''' </summary>
    Private Shared ReadOnly Property Main As frmMain
        Get
            Return CType(MainForm, frmMain)
        End Get
    End Property

    ''' <summary>
    ''' The Contains check keeps PATH from growing each time a new instance of the class is built,
    ''' so stubs/bin is prepended only once per process; the ":" separator is the Unix one.
    ''' </summary>
    Public Sub New()
        StartApp()
        ' The stand-ins of the outside programs (stubs/bin) are found on PATH by their names
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/bin"))
        If Not Environment.GetEnvironmentVariable("PATH").Contains(stubs) Then
            Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
    End Sub

    ' Opens a modal dialog through the program's own click and returns it once it shows
    Private Shared Function OpenModal(ByVal click As Action, ByVal formName As String) As Form
        ' BeginInvoke returns at once, so a click that opens a modal dialog blocks only the UI
        ' thread and not the test; any exception from the click is kept here and reported by
        ' Assert.Null.
        Dim failure As Exception = Nothing
        MainForm.BeginInvoke(Sub()
                                 Try
                                     click()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ' AndAlso binds tighter than OrElse, so the wait ends either on a thrown exception or on a
        ' form that is both found and visible, within 20 seconds; the form name is the failure
        ' text.
        Assert.True(WaitFor(Function() failure IsNot Nothing OrElse FindForm(formName) IsNot Nothing AndAlso FindForm(formName).Visible, 20000), formName)
        Assert.Null(failure)
        Return FindForm(formName)
    End Function

    Private Shared Function OpenOptions() As frmOptions
        ' The first wait proves the dialog is showing; the second waits for its insert-key list to
        ' be filled before any test touches the controls.
        Dim opt = CType(OpenModal(Sub() Main.mnuOptions.PerformClick(), "frmOptions"), frmOptions)
        Assert.True(WaitFor(Function() OnUI(Function() opt.cbxInsertFnKey.Items.Count > 0), 5000)) ' Load has run
        Return opt
    End Function

    Private Shared Sub CloseWith(ByVal f As Form, ByVal button As Button)
        OnUI(Sub() button.PerformClick())
        ' Done means hidden and no longer modal; on a timeout the collected message-box texts go
        ' into the failure text, so an unexpected prompt that kept the dialog open is visible.
        Assert.True(WaitFor(Function() Not f.Visible AndAlso Not f.Modal, 10000), String.Join("|", Messages))
    End Sub

    ' A start of the program: a new Options instance reads the settings, as at the program's start
    Private Shared Sub RestartOptions()
        OnUI(Sub()
                 ' Assigning Nothing to the My.Forms default instance discards it, so the next
                 ' access builds a fresh frmOptions whose fields come only from what
                 ' RestoreGlobalsFromRegistry reads.
                 Global.Recorder.My.MyProject.Forms.frmOptions = Nothing
                 Global.Recorder.My.MyProject.Forms.frmOptions.RestoreGlobalsFromRegistry()
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsChangedInOptionsSurviveARestartAndAct()
        Dim opt = OpenOptions()
        OnUI(Sub()
                 opt.cbxFontSize.SelectedIndex = opt.cbxFontSize.FindStringExact("14")
                 opt.chkAlwaysOnTop.Checked = True
                 opt.cbxStopKey.SelectedItem = "F9"
                 opt.theTab.SelectedIndex = 1
                 opt.txtFocusTol.Value = 5
             End Sub)
        CloseWith(opt, opt.cmdOK)
        ' After OK the registry holds the chosen texts, and the main window already uses them: the
        ' editor font size right away, TopMost within five seconds.
        Assert.Equal("14", GetSetting(APP, "Editor", "Font"))
        Assert.Equal("F9", GetSetting(APP, "Hotkeys", "FKeyStopText"))
        Assert.Equal(14.0F, OnUI(Function() Main.txtMacroCode.Font.Size))
        Assert.True(WaitFor(Function() OnUI(Function() Main.TopMost), 5000))

        ' After the restart every value must come back from the registry alone, including the
        ' global always-on-top flag and the editor font.
        RestartOptions()
        Assert.Equal(14, OnUI(Function() Global.Recorder.My.MyProject.Forms.frmOptions.nMOdFontsize))
        Assert.Equal("F9", OnUI(Function() Global.Recorder.My.MyProject.Forms.frmOptions.svMOdHotKeyStopKeyText))
        Assert.True(GlobVariable.bGLObAlwaysOnTop)
        Assert.Equal(5, OnUI(Function() Global.Recorder.My.MyProject.Forms.frmOptions.nMOdFocusTolerance))
        Assert.Equal(14.0F, OnUI(Function() Main.txtMacroCode.Font.Size))

        ' The dialog of the new start shows the stored values; OK without a change keeps every one
        opt = OpenOptions()
        Assert.Equal("14", OnUI(Function() opt.cbxFontSize.Text))
        Assert.True(OnUI(Function() opt.chkAlwaysOnTop.Checked))
        ' The sorted dump of all five sections is compared whole, so OK on unchanged values may
        ' neither add, drop nor alter any stored entry.
        Dim before = Settings()
        CloseWith(opt, opt.cmdOK)
        Assert.Equal(before, Settings())

        ' A third round with other values checks that turning always-on-top off and going back to
        ' font size 10 also reach the main window.
        opt = OpenOptions()
        OnUI(Sub()
                 opt.cbxFontSize.SelectedIndex = opt.cbxFontSize.FindStringExact("10")
                 opt.chkAlwaysOnTop.Checked = False
                 opt.cbxStopKey.SelectedItem = "BREAK"
                 opt.theTab.SelectedIndex = 1
                 opt.txtFocusTol.Value = 3
             End Sub)
        CloseWith(opt, opt.cmdOK)
        Assert.False(OnUI(Function() Main.TopMost))
        Assert.Equal(10.0F, OnUI(Function() Main.txtMacroCode.Font.Size))
    End Sub

    <Fact>
    Public Sub OKTwiceKeepsTheSettingAndLeavesTheMainWindowUsable()
        ' Two rounds with different sizes; after each OK the main window must be enabled again and
        ' the registry must hold that round's size, so a second dialog behaves like the first.
        For Each size In {"12", "10"}
            Dim opt = OpenOptions()
            OnUI(Sub() opt.cbxFontSize.SelectedIndex = opt.cbxFontSize.FindStringExact(size))
            CloseWith(opt, opt.cmdOK)
            Assert.True(WaitFor(Function() OnUI(Function() Main.Enabled), 5000))
            Assert.Equal(size, GetSetting(APP, "Editor", "Font"))
        Next
    End Sub

    ''' <summary>
    ''' Builds one text of "section/key=value" lines, e.g. "Editor/Font=14"; GetAllSettings gives a
    ''' two-column array (key, value) or Nothing for a section with no values, which is skipped.
    ''' Sorting makes the result independent of the order the registry returns.
    ''' </summary>
    Private Shared Function Settings() As String
        Dim s As New List(Of String)
        For Each section In {"Editor", "Startup", "Replay", "Hotkeys", "Language"}
            Dim all = GetAllSettings(APP, section)
            If all Is Nothing Then Continue For
            For i = 0 To all.GetUpperBound(0)
                s.Add(section & "/" & all(i, 0) & "=" & all(i, 1))
            Next
        Next
        s.Sort()
        Return String.Join(vbLf, s)
    End Function

    ' Texts of every control and menu item of the form, by name
    Private Shared Function Captions(ByVal f As Form) As Dictionary(Of String, String)
        ' Keys take the form "form.control.Text"; a later control with the same name overwrites an
        ' earlier entry.
        Return OnUI(Function()
                        Dim d As New Dictionary(Of String, String)
                        ' Each delegate is declared as Nothing first so its lambda can call
                        ' itself; menu items are walked through every drop-down level, and their
                        ' tool tips are recorded too.
                        Dim addItems As Action(Of ToolStripItemCollection) = Nothing
                        addItems = Sub(items)
                                       For Each it As ToolStripItem In items
                                           d(f.Name & "." & it.Name & ".Text") = it.Text
                                           d(f.Name & "." & it.Name & ".ToolTipText") = it.ToolTipText
                                           If TypeOf it Is ToolStripDropDownItem Then addItems(CType(it, ToolStripDropDownItem).DropDownItems)
                                       Next
                                   End Sub
                        Dim addControls As Action(Of Control) = Nothing
                        addControls = Sub(c)
                                          ' Text boxes, list controls and up-down controls are
                                          ' left out, since their Text holds the user's data and
                                          ' not a caption.
                                          If Not (TypeOf c Is TextBoxBase OrElse TypeOf c Is ListControl OrElse TypeOf c Is UpDownBase) Then d(f.Name & "." & c.Name & ".Text") = c.Text
                                          If TypeOf c Is ToolStrip Then addItems(CType(c, ToolStrip).Items)
                                          For Each child As Control In c.Controls
                                              addControls(child)
                                          Next
                                      End Sub
                        addControls(f)
                        Return d
                    End Function)
    End Function

    <Fact>
    Public Sub EnglishAndGermanButtonsSwitchEveryCaptionAtOnce()
        Dim opt = OpenOptions()
        ' The English texts are kept as an ordered list so they can be compared with the texts
        ' after switching back; the German ones go into a dictionary so they can be looked up by
        ' key.
        Dim english = Captions(opt).Concat(Captions(MainForm)).ToList()
        OnUI(Sub() opt.optGerman.Checked = True)
        Dim german = Captions(opt).Concat(Captions(MainForm)).ToDictionary(Function(p) p.Key, Function(p) p.Value)
        OnUI(Sub() opt.optEnglish.Checked = True)
        Dim englishAgain = Captions(opt).Concat(Captions(MainForm)).ToList()
        CloseWith(opt, opt.cmdCancel)

        Dim untranslated As New List(Of String)
        For Each p In english
            ' IndexOf gives -1 for a text not in the table, and n > 0 also excludes entry 0; a
            ' caption counts as untranslated only when its German entry differs yet the German
            ' screen still shows the English text.
            Dim n = Array.IndexOf(Translation.LangEN, p.Value)
            If p.Value <> "" AndAlso n > 0 AndAlso Translation.LangDE(n) <> p.Value AndAlso german(p.Key) = p.Value Then untranslated.Add(p.Key & ": " & p.Value)
        Next
        Assert.Empty(untranslated)
        ' Two spot checks by key: the Options window title and the main menu item carry the German
        ' table entries at the given indices.
        Assert.Equal(Translation.LangDE(616), german("frmOptions.frmOptions.Text"))
        Assert.Equal(Translation.LangDE(92), german("frmMain.mnuOptions.Text"))
        ' Switching back must restore every caption exactly, in the same order.
        Assert.Equal(english, englishAgain)
    End Sub

    <Fact>
    Public Sub MacroHotKeyAddedInTheEditorIsWrittenToMacroHotKeysTxtAndLoaded()
        Dim macro = GlobVariable.svGLObPathAppData & "\Example.krc"
        ' The entry as it appears in the file: quoted, tab-separated, with the macro path in
        ' Windows form.
        Dim line = """CTRL" & vbTab & "-" & vbTab & "ALT" & vbTab & "F5" & vbTab & macro & """"
        Dim before = InFile(line)
        ' File and table must agree before the edit, so the later "+1" on both is comparable.
        Assert.Equal(before, InTable(macro))
        Dim opt = OpenOptions()
        Dim ed = CType(OpenModal(Sub() opt.cmdEditMacroHotkeys.PerformClick(), "frmEditMacroHotKeys"), frmEditMacroHotKeys)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        ' With No, the prompt about a missing modifier does not close the editor, so the next Add
        ' can run in the same dialog.
        MessageAnswer = DialogResult.No
        ' No modifier: asked (No keeps the dialog); no key chosen; a file that does not exist
        OnUI(Sub()
                 ed.chkCTRL.Checked = False
                 ed.chkShift.Checked = False
                 ed.chkAlt.Checked = False
                 ed.cmdAdd.PerformClick()
             End Sub)
        ' The second click has modifiers but no key, and the third has a key but a file name that
        ' does not exist, so each of the three Add clicks is refused with its own message.
        OnUI(Sub()
                 ed.chkCTRL.Checked = True
                 ed.chkAlt.Checked = True
                 ed.cmdAdd.PerformClick()
                 ed.cbxChar.SelectedItem = "F5"
                 ed.txtMacroFile.Text = macro & "x"
                 ed.cmdAdd.PerformClick()
             End Sub)
        MessageAnswer = DialogResult.OK
        Assert.True(WaitFor(Function() Messages.Count >= 3, 5000))
        ' The three messages must arrive in exactly this order.
        Assert.Equal({Translation.Lang(669), Translation.Lang(670), Translation.Lang(671)}, Messages.Take(3).ToArray())

        OnUI(Sub()
                 ed.txtMacroFile.Text = macro
                 ed.cmdAdd.PerformClick()
             End Sub)
        CloseWith(ed, ed.cmdOK)
        ' After OK the entry exists once more in the file and once more in the loaded table.
        Assert.Equal({before + 1, before + 1}, {InFile(line), InTable(macro)})

        ' Delete and Apply take it out of the file and the table again
        ed = CType(OpenModal(Sub() opt.cmdEditMacroHotkeys.PerformClick(), "frmEditMacroHotKeys"), frmEditMacroHotKeys)
        OnUI(Sub()
                 ' The list shows the entry without its surrounding quotes, hence the Trim of the
                 ' quote characters.
                 ed.lstKeyAssignments.SelectedIndex = ed.lstKeyAssignments.Items.IndexOf(line.Trim(""""c))
                 ed.cmdDelete.PerformClick()
                 ed.cmdApply.PerformClick()
             End Sub)
        ' Apply alone, before the dialog closes, already rewrites the file and reloads the table.
        Assert.Equal({before, before}, {InFile(line), InTable(macro)})
        CloseWith(ed, ed.cmdCancel)
        CloseWith(opt, opt.cmdCancel)
    End Sub

    <Fact>
    Public Sub SwitchingTheHotKeysOnReadsTheMacroHotKeys()
        Dim macro = GlobVariable.svGLObPathAppData & "\Example.krc"
        ' Backslashes become slashes so the file can be opened on the Unix file system.
        Dim file = GlobVariable.svGLObPathAppData.Replace("\", "/") & "/MacroHotKeys.txt"
        Dim kept = IO.File.ReadAllText(file)
        Dim before = InTable(macro)
        ' The entry is written straight into the file, not through the editor.
        IO.File.AppendAllText(file, """CTRL" & vbTab & "-" & vbTab & "ALT" & vbTab & "F5" & vbTab & macro & """" & vbCrLf)
        Dim opt = OpenOptions()
        OnUI(Sub()
                 ' Turning the option off and then on is what makes the program read the file
                 ' again.
                 opt.chkUseMacroHotKeys.CheckState = CheckState.Unchecked
                 opt.chkUseMacroHotKeys.CheckState = CheckState.Checked
             End Sub)
        Dim after = InTable(macro)
        CloseWith(opt, opt.cmdCancel)
        ' The file and the table are restored before the assertion, so a failure does not leave
        ' the extra entry for other tests.
        IO.File.WriteAllText(file, kept)
        OnUI(Sub() ReadMacroHotKeysToArray())
        Assert.Equal(before + 1, after)
    End Sub

    Private Shared Function InFile(ByVal line As String) As Integer
        ' Counts lines that match exactly, quotes included.
        Return IO.File.ReadAllLines(GlobVariable.svGLObPathAppData.Replace("\", "/") & "/MacroHotKeys.txt").Count(Function(l) l = line)
    End Function

    ' Entries of the hot key table (modifiers Ctrl + Alt = 6, key F5) for the macro
    Private Shared Function InTable(ByVal macro As String) As Integer
        ' Scans columns 0 to 1000; the modifier is compared as the text " 6" with a leading space,
        ' so the stored form must match exactly.
        Return Enumerable.Range(0, 1001).Count(Function(i) GlobVariable.arrGLObHotKeys(3, i) = macro AndAlso GlobVariable.arrGLObHotKeys(1, i) = " 6" AndAlso GlobVariable.arrGLObHotKeys(2, i) = "F5")
    End Function

    <Fact>
    Public Sub PrintOfATwoPageMacroGivesATwoPagePdfWithItsText()
        Dim pdfDir = PdfFolder()
        ' PDFs already present are remembered, so the new one is found as the difference.
        Dim old = If(Directory.Exists(pdfDir), Directory.GetFiles(pdfDir, "*.pdf"), {})
        Dim code = OnUI(Function() Main.txtMacroCode.Text)
        OnUI(Sub() Main.txtMacroCode.Text = String.Join(vbCrLf, Enumerable.Range(1, 90).Select(Function(i) "{{Delay " & i & "} line " & i)))
        Dim opt = OpenOptions()
        OnUI(Sub() opt.cmdPrint.PerformClick())
        CloseWith(opt, opt.cmdCancel)
        OnUI(Sub()
                 Main.txtMacroCode.Text = code
                 ' The original code is put back and the modified state cleared, so the test
                 ' leaves the editor as it found it.
                 Main.SetFormUnDirty()
             End Sub)

        Dim pdf As String = Nothing
        ' Printing finishes on its own time, so the wait lasts up to 60 seconds for a new,
        ' non-empty file that pdfinfo can already read.
        Assert.True(WaitFor(Function()
                                pdf = Directory.GetFiles(pdfDir, "*.pdf").Except(old).FirstOrDefault()
                                Return pdf IsNot Nothing AndAlso New FileInfo(pdf).Length > 0 AndAlso Run("pdfinfo", pdf).Contains("Pages:")
                            End Function, 60000), "no PDF in " & pdfDir)
        Assert.Matches("Pages:\s+2\n", Run("pdfinfo", pdf))
        ' "-layout" keeps each line intact and "-" writes to standard output; every macro line
        ' must appear followed by a line feed, and a form feed marks the page break.
        Dim text = Run("pdftotext", "-layout " & pdf & " -")
        For i = 1 To 90
            Assert.Contains("{{Delay " & i & "} line " & i & vbLf, text)
        Next
        Assert.Contains(vbFormFeed, text)
        IO.File.Delete(pdf)
    End Sub

    ' cups-pdf writes into ~/PDF of the printing user (the home of /etc/passwd, not $HOME)
    Private Shared Function PdfFolder() As String
        ' In /etc/passwd the first field is the user name and the sixth (index 5) the home folder;
        ' $HOME is used only when the user is not listed.
        For Each l In IO.File.ReadAllLines("/etc/passwd")
            Dim f = l.Split(":"c)
            If f(0) = Environment.UserName Then Return f(5) & "/PDF"
        Next
        Return Environment.GetEnvironmentVariable("HOME") & "/PDF"
    End Function

    Private Shared Function Run(ByVal exe As String, ByVal args As String) As String
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The output is read to the end before waiting for the exit, so a full pipe cannot hold
        ' the child process while it waits.
        Dim s = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s
    End Function

    <Fact>
    Public Sub OpenLogFileReachesTheNotepadStandInWithTheLogFilesPath()
        Dim log = Environment.GetEnvironmentVariable("HOME") & "/outside-programs.log"
        ' The Notepad program in stubs/bin appends "Notepad <arguments>" to this log, and the
        ' argument is the log file path in Windows form.
        Dim expected = "Notepad " & GlobVariable.svGLObPathAppData & "\Logfile.txt"
        Dim opt = OpenOptions()
        OnUI(Sub()
                 opt.theTab.SelectedIndex = 1
                 opt.cmdOpenLogFile.PerformClick()
             End Sub)
        CloseWith(opt, opt.cmdCancel)
        ' The log is polled for up to ten seconds, since the program is started without being
        ' waited for.
        Assert.True(WaitFor(Function() IO.File.ReadAllLines(log).Contains(expected), 10000), expected & String.Join("|", Messages))
    End Sub

    <Fact>
    Public Sub WaitForIEReadyAndSetIEFocusAnswerByTheBrowserWindows()
        ' Main.ParseLine rewrites its argument in place, and the lambda returns the rewritten
        ' text, so "{{WaitForIEReady 2}" comes back as its result "0" or "1", and "x{{SetIEFocus}"
        ' as "x1".
        Dim ParseLine = Function(line As String) OnUI(Function()
                                                        Main.ParseLine(line)
                                                        Return line
                                                    End Function)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        ' With no browser window both commands give 0, and SetIEFocus also shows a message.
        SHDocVw.ShellWindows.Windows.Clear()
        Assert.Equal("0", ParseLine("{{WaitForIEReady 2}"))
        Assert.Equal("0", ParseLine("{{SetIEFocus}"))
        Assert.True(WaitFor(Function() Messages.Contains(Translation.Lang(716)), 5000))

        Dim doc As New mshtml.HTMLDocument
        Dim ie As New SHDocVw.InternetExplorer With {.Document = doc, .Busy = True}
        SHDocVw.ShellWindows.Windows.Add(ie)
        Try
            ' A busy window makes WaitForIEReady 1,1 give up with 0; once Busy is False it returns
            ' 1.
            Assert.Equal("0", ParseLine("{{WaitForIEReady 1,1}"))
            ie.Busy = False
            Assert.Equal("1", ParseLine("{{WaitForIEReady 2}"))
            ' With one element in the page, SetIEFocus succeeds and that first element becomes the
            ' active one.
            doc.all.Add(New mshtml.IHTMLElement With {.document = doc})
            Assert.Equal("x1", ParseLine("x{{SetIEFocus}"))
            Assert.Same(doc.all(0), doc.activeElement)
        Finally
            ' The window list is emptied even when an assertion fails, so other tests start
            ' without a browser window.
            SHDocVw.ShellWindows.Windows.Clear()
        End Try
    End Sub

End Class
