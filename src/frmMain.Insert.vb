Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Einfügen in den Makro-Code: Befehl, Verzögerung, Fokus-Prüfungen
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    ''' <summary>
    ''' Inserts p_Text into the macro editor at the caret, at the end while recording appends
    ''' (bMOdERecModeAppend). p_bLineFlag: text stands before that place on its line
    ''' (CodeCalculateOldVars reads it from the caret); afterwards True when p_Text left its line
    ''' open. p_bOwnLine: p_Text is a line of its own (a command): it begins a new line after text
    ''' and ends its line (from the editor: unless a line break follows). p_bFocus: the insert comes
    ''' from the editor, not from recording in another window, so the editor gets the focus back.
    ''' </summary>
    Private Sub CodeInsert(ByVal p_Text As String, ByRef p_bLineFlag As Boolean, ByVal p_bOwnLine As Boolean, ByVal p_bFocus As Boolean)
        Dim nPos As Integer = CodeInsertPos()

        If p_bOwnLine And p_bLineFlag Then p_Text = vbLf & p_Text
        If p_bOwnLine And Not (p_bFocus And Mid(txtMacroCode.Text, nPos + 1, 1) Like "[" & vbCrLf & "]") Then p_Text &= vbLf
        txtMacroCode.Select(nPos, 0)
        txtMacroCode.SelectedText = p_Text
        p_bLineFlag = Not p_bOwnLine
        If p_bFocus Then txtMacroCode.Focus()
    End Sub

    ' Altverhalten: bMOdLineFlag from the place CodeInsert will use
    Private Sub CodeCalculateOldVars()
        Dim nPos As Integer = CodeInsertPos()
        bMOdLineFlag = nPos > 0 AndAlso Not Mid(txtMacroCode.Text, nPos, 1) Like "[" & vbCrLf & "]"
    End Sub

    Private Function CodeInsertPos() As Integer
        If bMOdERecModeAppend Then Return Len(txtMacroCode.Text)
        Return txtMacroCode.SelectionStart
    End Function

    ' One command line from the Insert menu, in the bracket DoComAddCommand_Part2 uses
    Private Sub InsertCodeLine(ByVal p_Text As String)
        Dim SavedFormMode As FormModeT = MOdFormMode

        CodeCalculateOldVars()
        MOdFormMode = FormModeT.FM_RECORDING_AUTO
        UpdateForm()
        SetFormDirty()
        CodeInsert(p_Text, bMOdLineFlag, True, True)
        bMOdLineFlag = False
        MOdFormMode = SavedFormMode
        UpdateForm()
    End Sub

    Private Sub mnuInsertCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertCommand.Click, INSERT_COMMAND.Click
        DoComAddCommand()
    End Sub

    Private Sub mnuInsertDelay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertDelay.Click, INSERT_DELAY.Click
        InsertCodeLine("{{Delay " & frmOptions.nMOdInsertDelay & "}")
    End Sub

    Private Sub mnuInsertCheckFocus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertCheckFocus.Click
        InsertFocusLine(Lang(691), "{{CheckFocus", "")
    End Sub

    Private Sub mnuInsertWaitFocus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertWaitFocus.Click
        InsertFocusLine(Lang(692), "{{WaitForFocus", "," & frmOptions.nMOdF2Timeout)
    End Sub

    Private Sub mnuInsertWaitFocusEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertWaitFocusEnd.Click
        InsertFocusLine(Lang(693), "{{WaitForEndFocus", "," & frmOptions.nMOdF2Timeout)
    End Sub

    ''' <summary>
    ''' After the CheckFocus delay of the options (time to put the focus into the target window)
    ''' measures the focused control as CheckFocus does and inserts p_Cmd with its top, left, width,
    ''' height, p_Timeout and the focus tolerance for each, inside an {{If that stops with
    ''' {{ShowError} when the focus is not found.
    ''' </summary>
    Private Sub InsertFocusLine(ByVal p_StatusText As String, ByVal p_Cmd As String, ByVal p_Timeout As String)
        Dim svMeasure As String = "{{CheckFocus 0,0,0,0}"
        Dim bEnde, bRetc As Boolean
        Dim svTol As String = "," & frmOptions.nMOdFocusTolerance

        bMOdAbortFlag = False
        MySleep(frmOptions.nMOdF2Delay, p_StatusText)
        CheckFocus(svMeasure, bEnde)
        bRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
        SetStatusTextInfo("")
        InsertCodeLine("{{If " & p_Cmd & " " & nMOdTopReal & "," & nMOdLeftReal & "," & nMOdWidthReal & "," & nMOdHeightReal & p_Timeout & svTol & svTol & svTol & svTol & "} = {{True};;{{ShowError}")
    End Sub
End Class
