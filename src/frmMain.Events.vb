Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Public Sub DoSearch()
    End Sub
End Class
