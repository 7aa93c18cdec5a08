Option Strict Off
Option Explicit On

''' <summary>
''' Insert command: the commands of the translation tables ("{{Name" then a tab or two spaces and
''' the text) to choose from, and the entry field. Typing completes the begun command with the rest
''' selected (the automatic, Ctrl+N stops it); Ctrl+M takes the completion; Enter hands the text to
''' frmMain.DoComAddCommand_Part2, Escape leaves without inserting.
''' </summary>
Friend Class frmCmdEnter
    Inherits System.Windows.Forms.Form

    Private bMOdAutomatic As Boolean = True
    Private bMOdBusy As Boolean
    ' Length of the typed text without the selected completion
    Private nMOdTypedLen As Integer

    Private Sub frmCmdEnter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Me.Text = Lang(56)
        lblCommands.Text = Lang(57)
        cmdBrowse.Text = Lang(58)
        chkAdd.Text = Lang(59)
        For i = 0 To UBound(Lang)
            If Strings.Left(Lang(i), 2) = "{{" And (InStr(Lang(i), vbTab) > 0 Or (InStr(Lang(i), " ") > 0 And InStr(Lang(i), " ") = InStr(Lang(i), "  "))) Then lstCommands.Items.Add(Lang(i))
        Next
    End Sub

    Private Sub frmCmdEnter_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        FktCommon.AppSaveSetting("Startup", "WidthLargeCmdFormV7", Me.Width)
        FktCommon.AppSaveSetting("Startup", "HeightLargeCmdFormV7", Me.Height)
    End Sub

    ' The command of list entry p_Index: its text before the tab or the two spaces
    Private Function CommandName(ByVal p_Index As Integer) As String
        Dim svEntry As String = Replace(lstCommands.Items(p_Index), vbTab, "  ")
        Return Strings.Left(svEntry, InStr(svEntry, "  ") - 1)
    End Function

    ' Completes the command begun at the last "{{" with the first one of the list that begins so;
    ' p_bSelect leaves the completed part selected.
    Private Sub CompleteCommand(ByVal p_bSelect As Boolean)
        Dim i As Integer
        Dim nStart As Integer = InStrRev(txtCmdEntry.Text, "{{")
        Dim svBegin As String

        If nStart = 0 Then Exit Sub
        svBegin = Mid(txtCmdEntry.Text, nStart)
        For i = 0 To lstCommands.Items.Count - 1
            If UCase(Strings.Left(CommandName(i), Len(svBegin))) = UCase(svBegin) Then
                bMOdBusy = True
                txtCmdEntry.Text = Strings.Left(txtCmdEntry.Text, nStart - 1) & CommandName(i)
                txtCmdEntry.Select(nStart - 1 + Len(svBegin), Len(CommandName(i)) - Len(svBegin))
                If Not p_bSelect Then txtCmdEntry.Select(Len(txtCmdEntry.Text), 0)
                lstCommands.SelectedIndex = i
                bMOdBusy = False
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtCmdEntry_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCmdEntry.TextChanged
        If bMOdBusy Then Exit Sub
        If bMOdAutomatic And Len(txtCmdEntry.Text) > nMOdTypedLen Then CompleteCommand(True)
        nMOdTypedLen = Len(txtCmdEntry.Text) - txtCmdEntry.SelectionLength
    End Sub

    Private Sub txtCmdEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCmdEntry.KeyDown
        Select Case e.KeyData
            Case Keys.Control Or Keys.M
                e.SuppressKeyPress = True
                txtCmdEntry.Select(Len(txtCmdEntry.Text), 0)
                CompleteCommand(False)
            Case Keys.Control Or Keys.N
                e.SuppressKeyPress = True
                bMOdAutomatic = False
            Case Keys.Enter, Keys.Escape
                e.SuppressKeyPress = True
                GlobVariable.svGLObTxtCmdEntry = IIf(e.KeyData = Keys.Enter, txtCmdEntry.Text, "")
                frmMain.DoComAddCommand_Part2()
        End Select
    End Sub

    ' A click in the list takes its command; with "Add" it is added to the text.
    Private Sub lstCommands_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCommands.Click
        If lstCommands.SelectedIndex < 0 Then Exit Sub
        bMOdBusy = True
        txtCmdEntry.Text = IIf(chkAdd.Checked, txtCmdEntry.Text, "") & CommandName(lstCommands.SelectedIndex)
        bMOdBusy = False
        nMOdTypedLen = Len(txtCmdEntry.Text)
        txtCmdEntry.Focus()
        txtCmdEntry.Select(Len(txtCmdEntry.Text), 0)
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim svFilename As String = FktFile.ShowFileOpenDialog(Lang(56), "", "")

        If svFilename <> "" Then txtCmdEntry.Text &= svFilename
        txtCmdEntry.Focus()
        txtCmdEntry.Select(Len(txtCmdEntry.Text), 0)
    End Sub
End Class
