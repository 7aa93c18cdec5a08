' Shows license ordering text from Lang entries 102 to 106 and a link label. The link's text is
' copied to the clipboard on load and opened through OpenURL when clicked, and Exit closes the
' form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmLicenseOrdering
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub
	
	Private Sub frmLicenseOrdering_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = Lang(102)
		lblInfo1.Text = Lang(103)
		lblInfo2.Text = Lang(104)
		lblInfo3.Text = Lang(105)
		cmdExit.Text = Lang(106)
        ' Clearing first leaves only the link text on the clipboard.
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(Me.lblHyperLinkMKR.Text)

    End Sub
	Private Sub lblHyperLinkMKR_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHyperLinkMKR.LinkClicked
        OpenURL(lblHyperLinkMKR.Text)

    End Sub
End Class
