Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Private Sub DoExecuteReplay()
    End Sub
End Class
