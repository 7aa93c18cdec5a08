Imports System.Reflection
Imports Recorder

' The main window's menus, toolbar, tabs and fields, the command line and the Scheduled Tasks tab
Public Class MainWindowTests

    ''' <summary>
    ''' Created once for the class; CreateDirectory does nothing if the folder already exists, and
    ''' FullName gives the absolute path used in expected texts.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "events-tests")).FullName
    ''' <summary>
    ''' The program's own assembly path, which must appear quoted in the scheduled-task command
    ''' line.
    ''' </summary>
    Private Shared ReadOnly Exe As String = GetType(frmMain).Assembly.Location

    Private Shared ReadOnly Property M As frmMain
        Get
            Return CType(MainForm, frmMain)
        End Get
    End Property

    ' The program started (its Load done), a new clean macro, no messages kept
    Private Shared Sub NewMacro()
        StartApp()
        ' Waits up to 20 s for the main window's title to start with "Mouse" before any menu is
        ' used.
        Assert.True(WaitFor(Function() OnUI(Function() M.Text).StartsWith("Mouse"), 20000))
        ' Yes answers any message FILE_NEW raises; OK is restored at once for the rest of the
        ' test.
        MessageAnswer = DialogResult.Yes
        OnUI(Sub() M.FILE_NEW.PerformClick())
        MessageAnswer = DialogResult.OK
        ' Messages is taken under the same lock that AssertMessage uses, since other threads may
        ' add to it.
        SyncLock Messages
            Messages.Clear()
        End SyncLock
    End Sub

    Private Shared Function Field(ByVal name As String) As Object
        ' Reads a non-public instance field on the caller's thread; callers wrap it in OnUI where
        ' the UI thread matters.
        Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(M)
    End Function

    Private Shared Sub AssertMessage(ByVal langNo As Integer)
        SyncLock Messages
            ' The text from Lang is fetched on the UI thread, and Contains needs an exact match
            ' with a recorded message.
            Assert.Contains(OnUI(Function() Lang(langNo)), Messages)
        End SyncLock
    End Sub

    ' Answers the open or save file dialog (Mono's) with a path, again until it takes it
    Private Shared Sub AnswerFileDialog(ByVal filePath As String)
        Assert.True(WaitFor(Function() FindForm("DialogForm") IsNot Nothing AndAlso FindForm("DialogForm").Visible, 10000))
        Dim dlg = FindForm("DialogForm")
        ' Every 300 ms, while the dialog is still visible, this sets the path again and clicks
        ' again, for up to 10 s; the loop ends once the dialog hides.
        Assert.True(WaitFor(Function()
                                Threading.Thread.Sleep(300)
                                If Not dlg.Visible Then Return True
                                dlg.Invoke(Sub()
                                               Dim ctls = dlg.Controls.Cast(Of Control)()
                                               ' The exact type check skips ComboBox subclasses,
                                               ' and the DropDownList test skips lists whose Text
                                               ' cannot be typed into, leaving the path field.
                                               ctls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = filePath
                                               ctls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                           End Sub)
                                Return False
                            End Function, 10000))
        ' Pumps the main form's pending messages once before the caller checks what the dialog
        ' did.
        OnUI(Sub() Application.DoEvents())
    End Sub

    ' A stand-in script, first on PATH, that notes its arguments in <script>.log
    Private Shared Function StandIn(ByVal name As String) As String
        Dim binDir = Directory.CreateDirectory(Path.Combine(Dir, "bin")).FullName
        Dim script = Path.Combine(binDir, name)
        ' The script appends its arguments as one line to <script>.log; the earlier log is
        ' deleted, so each test starts without one.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & script & ".log""" & vbLf)
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        File.Delete(script & ".log")
        ' The folder is put at the front of PATH only once, so repeated calls do not grow it. The
        ' change is process-wide, so programs the recorder starts find these scripts first.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(binDir) Then Environment.SetEnvironmentVariable("PATH", binDir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return script
    End Function

    Private Shared Function Xdotool(ByVal args As String) As String
        ' Unlike Xdo, this reads stdout and then waits for exit; an empty result from a search
        ' means no window matched.
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    Private Shared Function WriteMacro(ByVal name As String, ByVal code As String) As String
        Dim macroPath = Path.Combine(Dir, name)
        ' One line: the code as the first quoted field, then fixed fields. The code is written as
        ' it stands between quotes, so it is used here only with text that has no double quote.
        File.WriteAllText(macroPath, """" & code & """,""""," & """test"",""100"",""0"",""00"",""00"",#FALSE#,0,""1""" & vbCrLf)
        Return macroPath
    End Function

    <Fact>
    Public Sub MacroIsSavedClosedFoundInRecentFilesAndReopened()
        NewMacro()
        Dim macroPath = Path.Combine(Dir, "saved.krc")
        ' Deleting the file first lets the Exists check prove the save made it.
        File.Delete(macroPath)
        OnUI(Sub()
                 M.theTab.SelectedIndex = 1
                 M.txtMacroCode.Text = "{{' first line" & vbLf & "abc{ENTER}"
                 M.txtDescription.Text = "My macro"
                 M.chkStart.Checked = True
                 M.txtStartDay.Text = "2"
                 M.txtStartHour.Text = "07"
                 M.txtStartMin.Text = "45"
                 M.txtLoop.Text = "3"
                 M.txtGenDelay.Text = "250"
             End Sub)
        Assert.True(GlobVariable.bGLObDirty, "dirty")
        ' BeginInvoke without waiting, because the Save As dialog blocks the UI thread until this
        ' thread answers it.
        M.BeginInvoke(New Action(AddressOf M.mnuFileSaveAs.PerformClick))
        AnswerFileDialog(macroPath)
        Assert.True(File.Exists(macroPath))
        Assert.False(GlobVariable.bGLObDirty)

        OnUI(Sub() M.FILE_NEW.PerformClick())
        Assert.Equal("", OnUI(Function() M.txtDescription.Text))
        ' Saving put the path first in the recent files, as "&1 " followed by the path.
        Assert.Equal("&1 " & macroPath, OnUI(Function() M._mnuFileRecentFiles_0.Text))
        OnUI(Sub() M._mnuFileRecentFiles_0.PerformClick())
        ' Every field read back after reopening must match what was typed, including the editor's
        ' vbLf.
        Assert.Equal({"My macro", "True", "2", "07", "45", "3", "250", "{{' first line" & vbLf & "abc{ENTER}"},
                     OnUI(Function() New String() {M.txtDescription.Text, CStr(M.chkStart.Checked), M.txtStartDay.Text, M.txtStartHour.Text, M.txtStartMin.Text, M.txtLoop.Text, M.txtGenDelay.Text, M.txtMacroCode.Text}))
        Assert.Equal(macroPath, GlobVariable.svGLObFilename)
        ' Each test ends with NewMacro, so the next one starts from a clean macro.
        NewMacro()
    End Sub

    <Fact>
    Public Sub OpenedMacroShowsItsLinesAndIsSavedAgainWithCrLf()
        NewMacro()
        Dim macroPath = WriteMacro("lines.krc", "one" & vbCrLf & "two" & vbCrLf & "three")
        M.BeginInvoke(New Action(AddressOf M.mnuFileOpen.PerformClick))
        AnswerFileDialog(macroPath)
        Assert.Equal({"one", "two", "three"}, OnUI(Function() M.txtMacroCode.Lines))
        OnUI(Sub() M.mnuFileSave.PerformClick())
        ' The three lines come back joined by CrLf inside the first quoted field.
        Assert.StartsWith("""one" & vbCrLf & "two" & vbCrLf & "three"",", File.ReadAllText(macroPath))
        NewMacro()
    End Sub

    ' The title names the macro opened through the file dialog (its path has slashes under Mono)
    <Fact>
    Public Sub TitleShowsTheNameOfAMacroOpenedThroughTheDialog()
        NewMacro()
        M.BeginInvoke(New Action(AddressOf M.mnuFileOpen.PerformClick))
        AnswerFileDialog(WriteMacro("title.krc", "{{' t"))
        ' The title ends with two spaces and the file name in brackets.
        Assert.EndsWith("  [title.krc]", OnUI(Function() M.Text))
        NewMacro()
    End Sub

    <Fact>
    Public Sub TwoSavedMacrosAreBothInTheRecentFiles()
        NewMacro()
        Dim paths = {WriteMacro("recent1.krc", "{{' 1"), WriteMacro("recent2.krc", "{{' 2")}
        For Each macroPath In paths
            OnUI(Sub()
                     ' The filename is set directly, so Save writes there without a dialog.
                     GlobVariable.svGLObFilename = macroPath
                     M.txtMacroCode.Text = "{{' " & macroPath
                     M.mnuFileSave.PerformClick()
                 End Sub)
        Next
        ' The newest save is first: recent2 at "&1" and recent1 pushed to "&2".
        Assert.Equal({"&1 " & paths(1), "&2 " & paths(0)}, OnUI(Function() New String() {M._mnuFileRecentFiles_0.Text, M._mnuFileRecentFiles_1.Text}))
        NewMacro()
    End Sub

    <Fact>
    Public Sub NewMacroBeginsWithTheHeaderLineAndTheCaretBelowIt()
        NewMacro()
        ' The new text is a single header line: "{{' ", the Lang text, and an hh:mm time, ending
        ' in exactly one newline.
        Assert.Matches("^\{\{' " & OnUI(Function() Lang(403)) & " .*\d\d:\d\d.*\n$", OnUI(Function() M.txtMacroCode.Text))
        ' Caret at TextLength with length 0, i.e. just after the header's newline.
        Assert.Equal(OnUI(Function() M.txtMacroCode.TextLength & ",0"), OnUI(Function() M.txtMacroCode.SelectionStart & "," & M.txtMacroCode.SelectionLength))
    End Sub

    <Fact>
    Public Sub TemporarySaveAndLoadRoundTripOutsideTheRecentFiles()
        NewMacro()
        OnUI(Sub() M.txtMacroCode.Text = "{{' temporary")
        OnUI(Sub() M.SAVE_TEMPORARY.PerformClick())
        NewMacro()
        OnUI(Sub() M.mnuLoadTemp.PerformClick())
        Assert.Equal("{{' temporary", OnUI(Function() M.txtMacroCode.Text))
        Assert.EndsWith("TEMPORARY1.KRC", GlobVariable.svGLObFilename)
        ' All File menu item texts are joined with "|", and no item may name the temporary file.
        Assert.DoesNotContain("TEMPORARY1", OnUI(Function() String.Join("|", From i In M.menuFile.DropDownItems.OfType(Of ToolStripItem)() Select i.Text)))
        NewMacro()
    End Sub

    ' Quotes are stored and shown as the quotation mark of the keyboard file (å)
    <Fact>
    Public Sub QuotedTextIsStoredWithTheQuotationMarkAndReopened()
        NewMacro()
        OnUI(Sub() M.txtMacroCode.Text = "say ""hi""")
        OnUI(Sub() M.SAVE_TEMPORARY.PerformClick())
        NewMacro()
        OnUI(Sub() M.mnuLoadTemp.PerformClick())
        Assert.Equal("say åhiå", OnUI(Function() M.txtMacroCode.Text))
        ' The stored file also starts with the converted text as its first quoted field.
        Assert.StartsWith("""say åhiå""", File.ReadAllText(GlobVariable.svGLObFilename))
        NewMacro()
    End Sub

    <Fact>
    Public Sub ChangedMacroAsksBeforeExitAndNew()
        NewMacro()
        ' No refuses both prompts, so neither Exit nor New discards the changed text checked
        ' below.
        MessageAnswer = DialogResult.No
        OnUI(Sub() M.txtMacroCode.Text = "{{' changed")
        Assert.True(GlobVariable.bGLObDirty, "dirty")
        OnUI(Sub() M.mnuFileExit.PerformClick())
        OnUI(Sub() M.mnuFileNew.PerformClick())
        MessageAnswer = DialogResult.OK
        AssertMessage(410)
        AssertMessage(667)
        Assert.Equal("{{' changed", OnUI(Function() M.txtMacroCode.Text))
        NewMacro()
    End Sub

    <Fact>
    Public Sub FindAndReplaceInTheEditor()
        NewMacro()
        OnUI(Sub()
                 M.theTab.SelectedIndex = 1
                 M.txtMacroCode.Text = "abc x ABC y abc"
                 M.txtMacroCode.SelectionStart = 0
                 M.mnuEditFind.PerformClick()
             End Sub)
        Dim r = CType(FindForm("frmReplace"), frmReplace)
        Dim selection = Function() OnUI(Function() M.txtMacroCode.SelectionStart & "," & M.txtMacroCode.SelectionLength)
        OnUI(Sub()
                 r.txtSearchFor.Text = "abc"
                 r.txtReplaceWith.Text = "Z"
                 ' Searching from caret 0, the first match is selected: "0,3".
                 r.cmdFindNext.PerformClick()
             End Sub)
        Assert.Equal("0,3", selection())
        OnUI(Sub() r.cmdReplace.PerformClick())
        Assert.Equal("Z x ABC y abc", OnUI(Function() M.txtMacroCode.Text))
        ' Replace swapped the selection for "Z" and selected the next match, "ABC" at 4, so the
        ' search ignores case.
        Assert.Equal("4,3", selection())
        OnUI(Sub() M.mnuEditFindAgain.PerformClick())
        ' In "Z x ABC y abc" the last "abc" starts at index 10.
        Assert.Equal("10,3", selection())
        OnUI(Sub() M.mnuEditFindAgain.PerformClick())
        Assert.True(GlobVariable.bGLObNothingFound)
        ' Replace All changes both remaining matches, regardless of case.
        OnUI(Sub() r.cmdReplaceAll.PerformClick())
        Assert.Equal("Z x Z y Z", OnUI(Function() M.txtMacroCode.Text))
        Assert.True(GlobVariable.bGLObDirty, "dirty")
        OnUI(Sub() r.cmdCancel.PerformClick())
        NewMacro()
    End Sub

    <Fact>
    Public Sub UndoAfterReplaceAllTakesBackOnlyTheTyping()
        NewMacro()
        OnUI(Sub() M.theTab.SelectedIndex = 1)
        ' Typed with real keys, so the typing counts as an undoable edit.
        TypeIntoEditor("one two three")
        OnUI(Sub() M.mnuEditFind.PerformClick())
        Dim r = CType(FindForm("frmReplace"), frmReplace)
        OnUI(Sub()
                 r.txtSearchFor.Text = "two"
                 r.txtReplaceWith.Text = "2"
                 r.cmdReplaceAll.PerformClick()
                 r.cmdCancel.PerformClick()
             End Sub)
        TypeIntoEditor(" end")
        OnUI(Sub() M.mnuEditUndo.PerformClick())
        ' Undo removes only " end"; the replacement stays. EndsWith is used because the header
        ' line comes first.
        Assert.EndsWith(vbLf & "one 2 three", OnUI(Function() M.txtMacroCode.Text))
        NewMacro()
    End Sub

    ' Types at the end of the editor's text with the keyboard, as a user does
    Private Shared Sub TypeIntoEditor(ByVal text As String)
        Dim svBefore = OnUI(Function() M.txtMacroCode.Text)
        ' Activate, focus and the caret at the end are retried until X's active window name starts
        ' with the main window's title, for up to 5 s.
        Assert.True(WaitFor(Function()
                                OnUI(Sub()
                                         M.Activate()
                                         M.txtMacroCode.Focus()
                                         M.txtMacroCode.Select(M.txtMacroCode.TextLength, 0)
                                     End Sub)
                                Return Xdotool("getactivewindow getwindowname").StartsWith(OnUI(Function() M.Text))
                            End Function, 5000))
        Xdotool("type --delay 50 """ & text & """")
        ' Passes only when the text is exactly the old text with the typed text added at its end.
        Assert.True(WaitFor(Function() OnUI(Function() M.txtMacroCode.Text) = svBefore & text, 3000))
    End Sub

    ' The editor has the keys when the macro starts; after its error box a click gives them back
    <Fact>
    Public Sub AClickIntoTheEditorAfterAReplayErrorGivesItTheKeys()
        NewMacro()
        OnUI(Sub()
                 M.theTab.SelectedIndex = 1
                 M.txtMacroCode.Text = "{{Goto Nowhere" & vbLf
             End Sub)
        ' Typing "a" gives the editor the keys before the replay starts.
        TypeIntoEditor("a")
        OnUI(Sub() M.mnuExecuteReplay.PerformClick())
        ' A point 50 px into the editor, in screen coordinates; one xdotool call moves, clicks and
        ' types.
        Dim p = OnUI(Function() M.txtMacroCode.PointToScreen(New Drawing.Point(50, 50)))
        Xdotool("mousemove " & p.X & " " & p.Y & " click 1 type --delay 50 xyz")
        Assert.True(WaitFor(Function() OnUI(Function() M.txtMacroCode.Text).Contains("xyz"), 3000))
        NewMacro()
    End Sub

    <Fact>
    Public Sub EditMenuUndoCutCopyPasteAndSelectAll()
        NewMacro()
        OnUI(Sub()
                 M.theTab.SelectedIndex = 1
                 M.txtMacroCode.Text = "one two"
                 M.mnuEditSelectAll.PerformClick()
                 M.mnuEditCopy.PerformClick()
             End Sub)
        Assert.Equal("one two", OnUI(Function() Clipboard.GetText()))
        OnUI(Sub()
                 ' Selecting 4 characters from index 3 takes " two", which the cut puts on the
                 ' clipboard.
                 M.txtMacroCode.Select(3, 4)
                 M.CutCTRLXToolStripMenuItem.PerformClick()
             End Sub)
        Assert.Equal({"one", " two"}, OnUI(Function() New String() {M.txtMacroCode.Text, Clipboard.GetText()}))
        OnUI(Sub()
                 M.txtMacroCode.Select(3, 0)
                 M.mnuEditPaste.PerformClick()
             End Sub)
        Assert.Equal("one two", OnUI(Function() M.txtMacroCode.Text))
        OnUI(Sub() M.menuEdit.ShowDropDown())
        ' Enabled is read while the Edit drop-down is open.
        Assert.True(OnUI(Function() M.mnuEditUndo.Enabled AndAlso M.mnuEditPaste.Enabled))
        OnUI(Sub()
                 M.menuEdit.HideDropDown()
                 M.mnuEditUndo.PerformClick()
             End Sub)
        ' One undo takes back the paste only, leaving "one".
        Assert.Equal("one", OnUI(Function() M.txtMacroCode.Text))
        NewMacro()
    End Sub

    <Fact>
    Public Sub CutAndSaveLeaveTheCaretWithNoSelection()
        NewMacro()
        Dim selection = Function() OnUI(Function() M.txtMacroCode.SelectionStart & "," & M.txtMacroCode.SelectionLength)
        OnUI(Sub()
                 M.theTab.SelectedIndex = 1
                 M.txtMacroCode.Text = "one two three" & vbLf & "four five six" & vbLf & "seven"
                 ' Cutting "two " must leave the caret at 4 with nothing selected.
                 M.txtMacroCode.Select(4, 4)
                 M.mnuEditCut.PerformClick()
             End Sub)
        Assert.Equal("4,0", selection())
        ' all selected, the caret put after "say" with a click, then File > Save
        OnUI(Sub()
                 M.txtMacroCode.Text = "say ""hi"" there" & vbLf & "line2" & vbLf & "line3"
                 ' A fresh empty macro file as the target, so Save writes without a dialog.
                 GlobVariable.svGLObFilename = WriteMacro("quote.krc", "")
                 M.mnuEditSelectAll.PerformClick()
             End Sub)
        Dim p = OnUI(Function() M.txtMacroCode.PointToScreen(M.txtMacroCode.GetPositionFromCharIndex(3)))
        ' The click lands 4 px below the top of character 3, inside the first line, ending the
        ' select-all.
        Xdotool("mousemove " & p.X & " " & p.Y + 4 & " click 1")
        Assert.True(WaitFor(Function() selection() = "3,0", 3000), selection())
        OnUI(Sub() M.mnuFileSave.PerformClick())
        ' Saving must keep the caret at 3 with no selection.
        Assert.Equal("3,0", selection())
        NewMacro()
    End Sub

    <Fact>
    Public Sub ViewAndWindowMenusToggleBarsAndResize()
        NewMacro()
        OnUI(Sub()
                 M.mnuViewToolbar.PerformClick()
                 M.mnuViewStatusbar.PerformClick()
             End Sub)
        Assert.Equal({False, False, False, False}, OnUI(Function() New Boolean() {M.mnuViewToolbar.Checked, M.theToolbar.Visible, M.mnuViewStatusbar.Checked, M.theStatusBar_Panel.Visible}))
        OnUI(Sub()
                 M.mnuViewToolbar.PerformClick()
                 M.mnuViewStatusbar.PerformClick()
             End Sub)
        Assert.Equal({True, True, True, True}, OnUI(Function() New Boolean() {M.mnuViewToolbar.Checked, M.theToolbar.Visible, M.mnuViewStatusbar.Checked, M.theStatusBar_Panel.Visible}))

        OnUI(Sub() M.Size = New Drawing.Size(700, 600))
        OnUI(Sub() M.WINDOW_REDUCED.PerformClick())
        ' Window Reduced sets a fixed 425 x 411 size; Enlarge then restores the 700 x 600 set
        ' before.
        Assert.True(WaitFor(Function() OnUI(Function() M.Width = 425 AndAlso M.Height = 411), 5000))
        OnUI(Sub() M.mnuEnlargeWin.PerformClick())
        Assert.True(WaitFor(Function() OnUI(Function() M.Width = 700 AndAlso M.Height = 600), 5000))
    End Sub

    <Fact>
    Public Sub HelpMenuOpensHelpSampleLicenceOrderingAndAbout()
        NewMacro()
        Dim viewer = StandIn("helpviewer")
        ' The help viewer is taken from this variable, and the script logs the file it was given.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        OnUI(Sub() M.mnuHelpManual.PerformClick())
        Assert.True(WaitFor(Function() File.Exists(viewer & ".log"), 5000))
        Assert.Contains("RecorderEN.chm", File.ReadAllText(viewer & ".log"))

        OnUI(Sub() M.mnuHelpOpenSampleMacro.PerformClick())
        ' Opening the sample macro shows a file name ending in Example.krc.
        Assert.EndsWith("Example.krc", OnUI(Function() M.txtFilename.Text))

        ' Each dialog closes and leaves the main window usable
        For Each item In {M.mnuHelpOrderLicence, M.mnuInfo}
            ' BeginInvoke without waiting, because each dialog blocks the UI thread until its
            ' button is clicked.
            M.BeginInvoke(New Action(AddressOf item.PerformClick))
            Dim dialogName = If(item Is M.mnuInfo, "frmAbout", "frmLicenseOrdering")
            Assert.True(WaitFor(Function() FindForm(dialogName) IsNot Nothing AndAlso FindForm(dialogName).Visible, 5000))
            Dim dialog = FindForm(dialogName)
            ' Find searches child controls too; the close button's name differs between the two
            ' dialogs.
            OnUI(Sub() CType(dialog.Controls.Find(If(item Is M.mnuInfo, "cmdClose", "cmdExit"), True)(0), Button).PerformClick())
            ' Passes once the dialog is hidden and the main window accepts input again.
            Assert.True(WaitFor(Function() Not dialog.Visible AndAlso OnUI(Function() M.Enabled), 5000))
        Next
        NewMacro()
    End Sub

    <Fact>
    Public Sub WebLinksReachTheUrlOpenerAndTheProgramGoesOn()
        NewMacro()
        Dim opener = StandIn("xdg-open")
        For Each item In {M.mnuHelpOrderLicence, M.mnuInfo}
            M.BeginInvoke(New Action(AddressOf item.PerformClick))
            Dim dialogName = If(item Is M.mnuInfo, "frmAbout", "frmLicenseOrdering")
            Assert.True(WaitFor(Function() FindForm(dialogName) IsNot Nothing AndAlso FindForm(dialogName).Visible, 5000))
            Dim dialog = FindForm(dialogName)
            Dim link = CType(dialog.Controls.Find(If(item Is M.mnuInfo, "lblURL", "lblHyperLinkMKR"), True)(0), LinkLabel)
            Threading.Thread.Sleep(500)
            ' 5 px in from the link's left edge at half its height, so the click lands on the link
            ' text.
            Dim p = OnUI(Function() link.PointToScreen(New Drawing.Point(5, link.Height \ 2)))
            Xdotool("mousemove " & p.X & " " & p.Y & " click 1")
            ' The opener's log must contain the link's text as its argument.
            Assert.True(WaitFor(Function() File.ReadAllText(opener & ".log").Contains(link.Text), 5000))
            OnUI(Sub() dialog.Close())
            Assert.True(WaitFor(Function() Not dialog.Visible AndAlso OnUI(Function() M.Enabled), 5000))
        Next
        NewMacro()
    End Sub

    <Fact>
    Public Sub TabsKeepMenusInStepAndRunOnlyRefusesNewAndTheEditor()
        NewMacro()
        OnUI(Sub() M.theTab.SelectedIndex = 1)
        Assert.True(OnUI(Function() M.menuEdit.Enabled AndAlso M.menuInsert.Enabled))
        OnUI(Sub() M.theTab.SelectedIndex = 0)
        ' Leaving the editor tab disables both the Edit and Insert menus.
        Assert.False(OnUI(Function() M.menuEdit.Enabled OrElse M.menuInsert.Enabled))

        ' UpdateForm is private, so it is called through reflection to apply the run-only option.
        Dim updateForm = Sub() GetType(frmMain).GetMethod("UpdateForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(M, Nothing)
        OnUI(Sub()
                 Recorder.My.MyProject.Forms.frmOptions.bMOdRunOnly = True
                 updateForm()
                 M.theTab.SelectedIndex = 1
             End Sub)
        ' In run-only mode New is off, Open and Replay stay on, and the switch to tab 1 is
        ' refused.
        Assert.Equal({False, True, True, False}, OnUI(Function() New Boolean() {M.FILE_NEW.Enabled, M.FILE_OPEN.Enabled, M.EXECUTE_REPLAY.Enabled, M.theTab.SelectedIndex = 1}))
        OnUI(Sub()
                 Recorder.My.MyProject.Forms.frmOptions.bMOdRunOnly = False
                 updateForm()
             End Sub)
        Assert.True(OnUI(Function() M.FILE_NEW.Enabled))
    End Sub

    <Fact>
    Public Sub ScheduledTasksPutTheCommandLineOnTheClipboardAndOpenTheScheduler()
        NewMacro()
        Dim scheduler = StandIn("control")
        Dim macroPath = WriteMacro("task.krc", "{{' scheduled")
        OnUI(Sub()
                 M.theTab.SelectedIndex = 2
                 ' Adding a task with no macro must raise the message checked next.
                 M.txtScheduleMacro.Text = ""
                 M.cmdAddTask.PerformClick()
             End Sub)
        AssertMessage(661)
        M.BeginInvoke(New Action(AddressOf M.cmdBrowseMacro.PerformClick))
        AnswerFileDialog(macroPath)
        Assert.Equal(macroPath, OnUI(Function() M.txtScheduleMacro.Text))
        OnUI(Sub()
                 ' Each task button raises its own message and runs "control schedtasks";
                 ' AssertMessage uses Contains, so the order of the messages does not matter.
                 M.cmdAddTask.PerformClick()
                 M.cmdEditTask.PerformClick()
                 M.cmdDeleteTask.PerformClick()
                 M.cmdRunTask.PerformClick()
             End Sub)
        For Each langNo In {975, 977, 976, 978}
            AssertMessage(langNo)
        Next
        ' One log line per button: four calls, each with the single argument "schedtasks".
        Assert.True(WaitFor(Function() File.ReadAllLines(scheduler & ".log").Length = 4, 5000))
        Assert.All(File.ReadAllLines(scheduler & ".log"), Sub(l) Assert.Equal("schedtasks", l))
        Dim commandLine = OnUI(Function() Clipboard.GetText())
        ' The clipboard holds the quoted program path and the quoted macro path, with one space
        ' between them.
        Assert.Equal("""" & Exe & """ """ & macroPath & """", commandLine)

        ' The line as the scheduler runs it (mono in place of binfmt) starts the program with the macro
        Dim p = Process.Start(New ProcessStartInfo("sh", "-c 'exec mono " & commandLine & "'") With {.UseShellExecute = False})
        Try
            ' xdotool search takes a regular expression, so the brackets of the title are escaped;
            ' the started program is always killed afterwards.
            Assert.True(WaitFor(Function() Xdotool("search --name ""\[task.krc\]""") <> "", 30000))
        Finally
            p.Kill()
        End Try
        OnUI(Sub() M.theTab.SelectedIndex = 0)
    End Sub

    <Fact>
    Public Sub CommandLineMacroIsLoadedAndReplayedOnce()
        NewMacro()
        Dim macroPath = WriteMacro("cmd.krc", "{{' command line")
        ' CommandLineOpen is private and takes a String array, so the array is passed inside the
        ' Object argument array.
        OnUI(Sub() GetType(frmMain).GetMethod("CommandLineOpen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(M, New Object() {New String() {macroPath}}))
        Assert.Equal({"{{' command line", macroPath}, OnUI(Function() New String() {M.txtMacroCode.Text, GlobVariable.svGLObFilename}))
        ' The flag is set as soon as the file is loaded from the command line.
        Assert.True(CBool(Field("bMOdCommandLineExists")))
        ' Timer4 clears the flag right before it calls DoExecuteReplay
        Assert.True(WaitFor(Function() Not CBool(OnUI(Function() Field("bMOdCommandLineExists"))) AndAlso Not OnUI(Function() M.Timer4.Enabled), 5000))
        NewMacro()
    End Sub

    <Fact>
    Public Sub WrongCommandLinePathShowsTheMessageAndEndsTheProgram()
        ' A separate program instance started through mono with a path that does not exist.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ /nonexistent.krc") With {.UseShellExecute = False})
        Try
            ' The anchored pattern matches only a window named exactly "Recorder"; the program
            ' must still be running while it shows.
            Assert.True(WaitFor(Function() Xdotool("search --onlyvisible --name ""^Recorder$""") <> "", 30000))
            Assert.False(p.HasExited)
            ' A click on OK (a key would leave its release to the next window when the program ends)
            Dim box = Xdotool("search --onlyvisible --name ""^Recorder$""")
            ' getwindowgeometry prints the size as WIDTHxHEIGHT; the two groups take the width and
            ' the height.
            Dim size = Text.RegularExpressions.Regex.Match(Xdotool("getwindowgeometry " & box), "(\d+)x(\d+)").Groups
            ' Coordinates are relative to the box: half its width, 22 px above its bottom edge,
            ' e.g. 150,98 for a 300x120 box.
            Xdotool("mousemove --window " & box & " " & CInt(size(1).Value) \ 2 & " " & (CInt(size(2).Value) - 22) & " click 1")
            Assert.True(p.WaitForExit(10000))
        Finally
            ' Killed only if it did not end by itself, so a failed assertion leaves no stray
            ' process.
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

End Class
