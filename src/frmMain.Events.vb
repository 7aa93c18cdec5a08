Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Menü-, Toolbar-, Register- und Feldereignisse, Suchen, geplante Aufgaben
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    '---File---------------------------------------------------------------------
    Private Sub mnuFileNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileNew.Click, FILE_NEW.Click
        DoFileNew()
    End Sub

    Private Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpen.Click, FILE_OPEN.Click
        DoFileOpen()
    End Sub

    Private Sub mnuFileSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSave.Click, FILE_SAVE.Click
        DoFileSave()
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSaveAs.Click
        DoFileSaveAs()
    End Sub

    ' The temporary file takes the macro without an overwrite prompt and stays out of the recent files
    Private Sub mnuSaveTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveTemp.Click, SAVE_TEMPORARY.Click
        StoreFile(svGLObPathAppData & "\TEMPORARY1.KRC", WARN_OVERWRITE_NO, False, True)
    End Sub

    ' Loaded, it counts as unsaved: File > Save then asks for a name (DoFileSave)
    Private Sub mnuLoadTemp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoadTemp.Click, LOAD_TEMPORARY.Click
        Dim svFilename As String = svGLObPathAppData & "\TEMPORARY1.KRC"
        If OpenFile(svFilename, True) Then
            GlobVariable.svGLObFilename = svFilename
            GlobVariable.bGLObVarFileWrittenInRAM = False
            UpdateForm()
        End If
    End Sub

    Private Sub mnuFileRecentFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _mnuFileRecentFiles_0.Click, _mnuFileRecentFiles_1.Click, _mnuFileRecentFiles_2.Click, _mnuFileRecentFiles_3.Click, _mnuFileRecentFiles_4.Click, _mnuFileRecentFiles_5.Click, _mnuFileRecentFiles_6.Click, _mnuFileRecentFiles_7.Click, _mnuFileRecentFiles_8.Click
        DoFileOpenRecentFiles(eventSender.Text)
    End Sub

    Private Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
        DoFileExit()
    End Sub

    '---Edit (menu and the editor's context menu)---------------------------------
    Private Sub menuEdit_DropDownOpening(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles menuEdit.DropDownOpening, ContextMenuStripEditor.Opening
        mnuEditUndo.Enabled = txtMacroCode.CanUndo
        mnuEditPaste.Enabled = My.Computer.Clipboard.ContainsText
        PasteCTRLVToolStripMenuItem.Enabled = mnuEditPaste.Enabled
    End Sub

    Private Sub mnuEditUndo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditUndo.Click
        txtMacroCode.Undo()
    End Sub

    Private Sub mnuEditCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditCut.Click, CutCTRLXToolStripMenuItem.Click
        DoEditCut()
    End Sub

    Private Sub mnuEditCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditCopy.Click, CopyCTRLCToolStripMenuItem.Click
        DoEditCopy()
    End Sub

    ' Plain text at the caret, in the same FM_RECORDING_AUTO bracket as DoEditCut
    Private Sub mnuEditPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditPaste.Click, PasteCTRLVToolStripMenuItem.Click
        Dim lLoc_OldState As FormModeT = MOdFormMode
        MOdFormMode = FormModeT.FM_RECORDING_AUTO
        UpdateForm()
        txtMacroCode.SelectedText = My.Computer.Clipboard.GetText()
        MOdFormMode = lLoc_OldState
        UpdateForm()
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditSelectAll.Click
        DoEditSelectAll()
    End Sub

    ' The search starts at the caret
    Private Sub mnuEditFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditFind.Click
        nGLObSearchFindPosition = txtMacroCode.SelectionStart
        frmReplace.Show(Me)
    End Sub

    Private Sub mnuEditFindAgain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditFindAgain.Click
        DoSearch()
    End Sub

    ' Selects the next svGLObSearchText after the last find (any case, as frmReplace replaces).
    ' Nothing found sets the position back to 0, so the next search starts at the top.
    Public Sub DoSearch()
        nGLObSearchFindPosition = InStr(nGLObSearchFindPosition + 1, txtMacroCode.Text, svGLObSearchText, CompareMethod.Text)
        bGLObNothingFound = (nGLObSearchFindPosition = 0)
        If bGLObNothingFound Then
            Beep()
        Else
            txtMacroCode.Select(nGLObSearchFindPosition - 1, Len(svGLObSearchText))
            txtMacroCode.ScrollToCaret()
        End If
    End Sub

    '---View, Window---------------------------------------------------------------
    Private Sub mnuViewToolbar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewToolbar.Click
        mnuViewToolbar.Checked = Not mnuViewToolbar.Checked
        theToolbar.Visible = mnuViewToolbar.Checked
    End Sub

    Private Sub mnuViewStatusbar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewStatusbar.Click
        mnuViewStatusbar.Checked = Not mnuViewStatusbar.Checked
        theStatusBar_Panel.Visible = mnuViewStatusbar.Checked
    End Sub

    Private Sub mnuReduceWin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReduceWin.Click, WINDOW_REDUCED.Click
        bGLObWindowReduce = True
        BribenorFormResize()
    End Sub

    Private Sub mnuEnlargeWin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnlargeWin.Click, WINDOW_ENLARGED.Click
        bGLObWindowEnlarge = True
        BribenorFormResize()
    End Sub

    '---Help-------------------------------------------------------------------------
    Private Sub mnuHelpManual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpHints.Click, mnuHelpManual.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub mnuHelpOpenSampleMacro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpOpenSampleMacro.Click
        DoFileOpenSampleMacro()
    End Sub

    Private Sub mnuHelpOrderLicence_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpOrderLicence.Click
        frmLicenseOrdering.ShowDialog()
    End Sub

    '---Tabs and fields--------------------------------------------------------------
    ' A disabled page (UpdateControls: the editor in run-only mode, the tasks while not editing) is not entered
    Private Sub theTab_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles theTab.Selecting
        If e.TabPage IsNot Nothing AndAlso Not e.TabPage.Enabled Then e.Cancel = True
    End Sub

    ' Edit and Insert follow the editor tab
    Private Sub theTab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles theTab.SelectedIndexChanged
        UpdateForm()
    End Sub

    ' A click gives the editor the keys, as on Windows. Mono focuses a clicked control only while its window
    ' holds the focus, which it lost when an error box of a replay closed over the then disabled editor.
    Private Sub txtMacroCode_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtMacroCode.MouseDown
        txtMacroCode.Focus()
    End Sub

    Private Sub txtMacroCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMacroCode.TextChanged, txtStartDay.ValueChanged, txtStartHour.TextChanged, txtStartMin.TextChanged
        If Not Me.Created Then
            Exit Sub
        End If

        SetFormDirty()
    End Sub

    '---Scheduled Tasks----------------------------------------------------------------
    Private Sub cmdBrowseMacro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseMacro.Click
        Dim svFilename As String = ShowFileOpenDialog(Lang(668), "", Lang(413), True)
        If svFilename <> "" Then txtScheduleMacro.Text = svFilename
    End Sub

    ' The task's command line starts this program with the macro, which loads and replays it
    Private Sub cmdAddTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTask.Click
        If txtScheduleMacro.Text = "" Then
            MsgBox(Lang(661))
            Exit Sub
        End If
        My.Computer.Clipboard.SetText("""" & System.Reflection.Assembly.GetExecutingAssembly().Location & """ """ & txtScheduleMacro.Text & """")
        OpenTaskScheduler(975)
    End Sub

    Private Sub cmdEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditTask.Click
        OpenTaskScheduler(977)
    End Sub

    Private Sub cmdDeleteTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteTask.Click
        OpenTaskScheduler(976)
    End Sub

    Private Sub cmdRunTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRunTask.Click
        OpenTaskScheduler(978)
    End Sub

    ' Tells what to do there, then opens the system's task scheduler
    Private Sub OpenTaskScheduler(ByVal p_LangNo As Integer)
        MsgBox(Lang(p_LangNo))
        Shell("control schedtasks", AppWinStyle.NormalFocus)
    End Sub
End Class
