Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Public Sub AuslagerungPattern(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
    End Sub

    Private Sub GetPixelBribenor(ByRef p_Command As String, ByRef p_Value As String)
    End Sub

    Private Sub RGBBribenor(ByRef p_Command As String, ByRef p_Value As String)
    End Sub
End Class
