Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    ' TEMP for the recording tests (the Insert helper's version replaces it): p_Text at the caret, at
    ' the end while recording appends; p_bOwnLine: on a line of its own; p_bLineFlag: text stands
    ' before the place (afterwards: the line was left open)
    Private Sub CodeInsert(ByVal p_Text As String, ByRef p_bLineFlag As Boolean, ByVal p_bOwnLine As Boolean, ByVal p_bFocus As Boolean)
        Dim nPos As Integer = If(bMOdERecModeAppend, Len(txtMacroCode.Text), txtMacroCode.SelectionStart)
        If p_bOwnLine And p_bLineFlag Then p_Text = vbLf & p_Text
        If p_bOwnLine And Mid(txtMacroCode.Text, nPos + 1, 1) <> vbLf Then p_Text &= vbLf
        txtMacroCode.Select(nPos, 0)
        txtMacroCode.SelectedText = p_Text
        p_bLineFlag = Not p_bOwnLine
        If p_bFocus Then txtMacroCode.Focus()
    End Sub

    Private Sub CodeCalculateOldVars()
        Dim nPos As Integer = If(bMOdERecModeAppend, Len(txtMacroCode.Text), txtMacroCode.SelectionStart)
        bMOdLineFlag = nPos > 0 AndAlso Mid(txtMacroCode.Text, nPos, 1) <> vbLf
    End Sub
End Class
