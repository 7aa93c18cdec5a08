' Shows help text in the txtHelp box: callers either set arbitrary text through SetText or reset
' it to translated entry 55 through SetInitialText. Pressing F1 in the box opens a compiled HTML
' help file from the application's directory, chosen by the global UI language setting.
Option Strict Off
Option Explicit On
Friend Class frmCmdHelp
	Inherits System.Windows.Forms.Form
    Private Sub frmCmdHelp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub SetText(ByRef p_Text As String)
        txtHelp.Text = p_Text
    End Sub
    Public Sub SetInitialText()
        txtHelp.Text = Translation.Lang(55)
    End Sub
    Private Sub txtHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHelp.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1
                ' An empty language setting counts as English; any other value, not just German,
                ' opens the RecorderDE file.
                If GlobVariable.svGLObUILanguage = "en" Or GlobVariable.svGLObUILanguage = "" Then
                    System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & "RecorderEN.chm")
                Else
                    System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & "RecorderDE.chm")
                End If
        End Select
    End Sub
End Class
