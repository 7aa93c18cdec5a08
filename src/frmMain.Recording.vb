Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Public Sub AuslagerungMouse(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
    End Sub

    Public Sub WindowsHooksEnable()
    End Sub

    Public Sub WindowsHooksDisable()
    End Sub

    Private Sub ApplyCommonKeys(ByVal p_KeyCode As Integer, ByRef p_KeyText As String, ByRef p_bKeyHasShift As Boolean)
    End Sub
End Class
