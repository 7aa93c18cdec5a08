' Lets the user keep a list of hotkey assignments, each binding an optional Ctrl/Shift/Alt
' combination and a character to a recorder macro file, stored in MacroHotKeys.txt under the
' application data path. Each list entry is one tab-separated string of five fields: three
' modifier slots (a name or "-"), the character and the macro file path. Loading fills the list
' from the file. Add and Delete edit the list and set a dirty flag, and OK or Apply rewrite the
' file only when it is dirty before GlobFunktionen reloads the hotkeys. UpdateForm keeps the
' Delete and Apply buttons in step with the selection and the dirty flag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmEditMacroHotKeys
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Placeholder stored in a modifier field when that modifier is off; the selection handler
    ''' tests for exactly this text when parsing an entry back.
    ''' </summary>
    Const TXT_NOT_SELECTED As String = "-"

    ''' <summary>
    ''' Set by Add and Delete and cleared after loading; decides whether OK and Apply rewrite the
    ''' file and whether Apply is enabled.
    ''' </summary>
    Dim bMOdFormDirty As Boolean
    ''' <summary>
    ''' When False, the next SelectedIndexChanged skips copying the selected entry into the controls
    ''' and sets this back to True.
    ''' </summary>
    Dim bMOdDoPutTextToControls As Boolean = True

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim sNewMacroHotKey, sCtrlKey, sShiftKey, sAltKey As String


        If Not ValidateDialog Then Exit Sub

        sCtrlKey = IIf(chkCTRL.CheckState <> System.Windows.Forms.CheckState.Unchecked, "CTRL", TXT_NOT_SELECTED)
        sShiftKey = IIf(chkShift.CheckState <> System.Windows.Forms.CheckState.Unchecked, "SHIFT", TXT_NOT_SELECTED)
        sAltKey = IIf(chkAlt.CheckState <> System.Windows.Forms.CheckState.Unchecked, "ALT", TXT_NOT_SELECTED)

        ' Ctrl and Alt checked with character F gives "CTRL<tab>-<tab>ALT<tab>F<tab>path".
        ' SelectedIndex is valid here because ValidateDialog rejects -1.
        sNewMacroHotKey = sCtrlKey & vbTab & sShiftKey & vbTab & sAltKey & vbTab & cbxChar.Items.Item(cbxChar.SelectedIndex) & vbTab & txtMacroFile.Text
        lstKeyAssignments.Items.Add(sNewMacroHotKey)
        bMOdFormDirty = True
        Call UpdateForm()

    End Sub

    Private Sub cmdMacrofileBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMacrofileBrowse.Click
        Dim sKrcFile As String

        sKrcFile = FktFile.ShowFileOpenDialog(lang(x_StartRecorderForm_22), GlobVariable.svGLObPathDataMacros, _
                      "GalneDor Recorder Files (*.krc) |*.krc")

        ' An empty result leaves the path already in the text box unchanged.
        If sKrcFile <> "" Then
            txtMacroFile.Text = sKrcFile
        End If

        'set Focus at the end of exit from file dialog
        On Error Resume Next
        txtMacroFile.Focus()
        On Error GoTo 0
    End Sub

    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        ' Stops the selection change caused by the removal from writing an entry back into the
        ' input controls.
        bMOdDoPutTextToControls = False
        ' UpdateForm enables Delete only while an entry is selected.
        lstKeyAssignments.Items.RemoveAt(lstKeyAssignments.SelectedIndex)
        bMOdFormDirty = True
        Call UpdateForm()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' The file is written only when something changed, but the global hotkey table is reloaded
        ' from it in either case.
        If bMOdFormDirty Then KeyAssignmentsSave()

        Call GlobFunktionen.ReadMacroHotKeysToArray()

        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click

        If bMOdFormDirty Then KeyAssignmentsSave()

        Call GlobFunktionen.ReadMacroHotKeysToArray()

        cmdApply.Enabled = False    'do not allow apply again

    End Sub


    ''' <summary>
    ''' Sets captions from the translation table, loads the saved entries and clears the dirty flag
    ''' so Apply starts disabled.
    ''' </summary>
    Private Sub frmEditMacroHotKeys_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = Translation.Lang(574)
        cmdDelete.Text = Translation.Lang(575)
        cmdAdd.Text = Translation.Lang(576)
        cmdMacrofileBrowse.Text = Translation.Lang(577)
        cmdOK.Text = Translation.Lang(578)
        cmdCancel.Text = Translation.Lang(725)
        cmdApply.Text = Translation.Lang(726)
        chkCTRL.Text = Translation.Lang(579)
        chkShift.Text = Translation.Lang(580)
        chkAlt.Text = Translation.Lang(581)
        Frame1.Text = Translation.Lang(573)
        lblInfo.Text = Translation.Lang(709)


        cbxChar.Items.IndexOf(0)

        Call KeyAssignmentsLoad()

        bMOdFormDirty = False
        Call UpdateForm()
    End Sub

    Private Sub lstKeyAssignments_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstKeyAssignments.SelectedIndexChanged
        Dim sMacroKey() As String
        Dim iChar As Integer

        ' Ignores selection events raised before the form has been created.
        If Not Created Then Exit Sub

        If bMOdDoPutTextToControls Then
            On Error GoTo ErrHandler
            If lstKeyAssignments.Text <> "" Then
                ' Expects five tab-separated fields, and an entry with fewer makes an index fail
                ' and jumps to ErrHandler. For "CTRL<tab>-<tab>ALT<tab>F<tab>path", Ctrl and Alt
                ' get checked, Shift is cleared, the combo moves to F and the path fills the text
                ' box.
                sMacroKey = Split(lstKeyAssignments.Text, VB.vbTab)
                chkCTRL.CheckState = IIf(sMacroKey(0) = TXT_NOT_SELECTED, System.Windows.Forms.CheckState.Unchecked, System.Windows.Forms.CheckState.Checked)
                chkShift.CheckState = IIf(sMacroKey(1) = TXT_NOT_SELECTED, System.Windows.Forms.CheckState.Unchecked, System.Windows.Forms.CheckState.Checked)
                chkAlt.CheckState = IIf(sMacroKey(2) = TXT_NOT_SELECTED, System.Windows.Forms.CheckState.Unchecked, System.Windows.Forms.CheckState.Checked)
                ' Linear search for the saved character; if nothing matches, the combo keeps its
                ' previous selection.
                For iChar = 0 To cbxChar.Items.Count - 1
                    If cbxChar.Items.Item(iChar) = sMacroKey(3) Then
                        cbxChar.SelectedIndex = iChar
                        Exit For
                    End If
                Next
                txtMacroFile.Text = sMacroKey(4)
            End If
            On Error GoTo 0
            Call UpdateForm()
        Else
            ' Uses up the one-shot suppression set by CmdDelete.
            bMOdDoPutTextToControls = True
        End If
        Exit Sub

ErrHandler:
        MsgBox(Translation.Lang(x_EditAllMacroHotKeysDialog_5), MsgBoxStyle.OkOnly)
        UpdateForm()


    End Sub

    Private Sub UpdateForm()
        ' Delete needs at least one entry and a selection, while Apply simply follows the dirty
        ' flag.
        cmdDelete.Enabled = (lstKeyAssignments.Items.Count > 0) And (lstKeyAssignments.SelectedIndex >= 0)
        If bMOdFormDirty Then
            cmdApply.Enabled = True
        Else
            cmdApply.Enabled = False
        End If

    End Sub
    Private Function ValidateDialog() As Boolean
        ValidateDialog = False
        'If all three checkboxes are off Then warn

        If chkCTRL.CheckState = System.Windows.Forms.CheckState.Unchecked And chkShift.CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlt.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Select Case MsgBox(Translation.Lang(669), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)
                Case MsgBoxResult.No
                    Exit Function
            End Select
        End If

        'at least one character has to be selected

        If cbxChar.SelectedIndex = -1 Then
            MsgBox(Translation.Lang(670))
            Exit Function
        End If

        'Macro file To playback has To be selected
        If txtMacroFile.Text = "" Then
            MsgBox(Translation.Lang(566))
            Exit Function
        End If

        ' Rejects a path that names no existing file.
        If Not FktFile.FileExist(txtMacroFile.Text) Then
            MsgBox(Translation.Lang(671))
            Exit Function
        End If

        ValidateDialog = True
    End Function

    ''' <summary>
    ''' Rebuilds the list from MacroHotKeys.txt, and a missing file leaves the list empty. Input
    ''' reads one field per call, so each quoted entry written by KeyAssignmentsSave comes back
    ''' whole with its tabs, and blank fields are skipped.
    ''' </summary>
    Public Sub KeyAssignmentsLoad()
        Dim it_file As Integer
        Dim buffer As String = ""
        Dim sCurrentMacroShortcutFile As String

        lstKeyAssignments.Items.Clear()

        sCurrentMacroShortcutFile = GlobVariable.svGLObPathAppData & "\MacroHotKeys.txt"

        If FktFile.FileExist(sCurrentMacroShortcutFile) Then
            it_file = FreeFile()
            FileOpen(it_file, sCurrentMacroShortcutFile, OpenMode.Input)

            While Not EOF(it_file)
                Input(it_file, buffer)

                'insert only not empty lines
                If Not buffer = "" Then
                    lstKeyAssignments.Items.Add(buffer)

                End If

            End While
            FileClose(it_file)

        End If
    End Sub

    Private Sub KeyAssignmentsSave()
        Dim MacroShortcutsFile, iRowCount As Short
        Dim sCurrentMacroShortcutFile As String

        MacroShortcutsFile = FreeFile()
        sCurrentMacroShortcutFile = GlobVariable.svGLObPathAppData & "\MacroHotKeys.txt"
        On Error GoTo ErrHandler

        ' Output mode replaces the whole file with the current list, so an empty list leaves an
        ' empty file.
        FileOpen(MacroShortcutsFile, sCurrentMacroShortcutFile, OpenMode.Output)

        For iRowCount = 0 To (lstKeyAssignments.Items.Count - 1)
            ' WriteLine writes each entry as a quoted string, which Input in KeyAssignmentsLoad
            ' reads back without the quotes.
            WriteLine(MacroShortcutsFile, lstKeyAssignments.Items.Item(iRowCount))
        Next iRowCount

        FileClose(MacroShortcutsFile)
        On Error GoTo 0
        Exit Sub

ErrHandler:
        ' Any failure opening or writing the file ends in a message that names its path.
        MsgBox(lang(x_EditAllMacroHotKeys_9) & GlobVariable.svGLObPathAppData & "\MacroHotKeys.txt" & lang(x_EditAllMacroHotKeys_10))
        Exit Sub

    End Sub

    Private Sub lblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfo.Click

    End Sub
End Class
