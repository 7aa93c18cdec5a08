''' <summary>
''' Shows a modal about box that displays the application name with its version and run type. The
''' main form's TopMost flag is cleared while the box is open, then set again from bGLObAlwaysOnTop
''' once it closes. Loading sets translated captions, clicking the image opens a portrait dialog,
''' and the link opens its own text.
''' </summary>
Friend Class frmAbout

    Public Sub Display()

        lblAppName.Text = GlobVariable.strGLObApp_Name & " " & AppVersion()
        lblAppRunType.Text = AppRunType()

        ' Cleared so that the topmost main window cannot stay above this dialog.
        frmMain.TopMost = False

        ' Blocks until cmdClose closes the form (Close, not Hide: Mono enables the other forms again only
        ' when a dialog closes).
        Me.ShowDialog()

        ' Restores the flag from the global setting, not from the value it had before the dialog
        ' opened.
        If bGLObAlwaysOnTop Then
            frmMain.TopMost = True
        Else
            frmMain.TopMost = False
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lblEMail.Text = Translation.Lang(870)
        cmdClose.Text = Translation.Lang(875)
    End Sub

    Private Sub imgGalneDor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgGalneDor.Click
        frmAboutPortrait.ShowDialog()
    End Sub

    Private Sub lblURL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblURL.LinkClicked
        OpenURL(lblURL.Text)
    End Sub

End Class
