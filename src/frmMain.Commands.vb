Option Strict Off
Option Explicit On

Partial Friend Class frmMain

    Public Sub AuslagerungCommands(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
    End Sub

    Private Sub doCalc(ByRef p_Expression As String, ByRef p_Result As String)
    End Sub

    Private Sub ScanDirectories(ByVal p_Dir As String, ByVal p_Mask As String, ByVal p_bSubDirs As Boolean, ByVal p_FileNo As Short, ByVal p_bLogDirs As Boolean)
    End Sub

    Private Function BribenorSwitchToWindowNew(ByVal p_Title As String) As Boolean
        Return False
    End Function

    Private Function Vocal_consonant(ByVal p_Char As String, ByVal p_bVocal As Boolean) As Boolean
        Return True
    End Function
End Class
