Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Private Sub CodeInsert(ByVal p_Text As String, ByRef p_bLineFlag As Boolean, ByVal p_bFlag3 As Boolean, ByVal p_bFlag4 As Boolean)
    End Sub

    Private Sub CodeCalculateOldVars()
    End Sub
End Class
