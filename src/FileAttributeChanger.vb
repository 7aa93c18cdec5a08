Option Strict Off
Option Explicit On

Friend Class FileAttributeChanger
    Public Sub New(ByVal p_Pattern As String)
    End Sub

    Public Sub FileAttribBribenor(ByVal p_Folder As String, ByVal p_bSubDirs As Boolean, ByVal p_R As String, ByVal p_H As String, ByVal p_A As String)
    End Sub
End Class
