Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Private Sub SetIEFocus(ByRef p_Command As String, ByRef p_Value As String)
    End Sub

End Class
