''' <summary>
''' Portrait dialog whose two handlers close it, reporting OK or Cancel through DialogResult to the
''' ShowDialog caller.
''' </summary>
Public Class frmAboutPortrait

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

End Class
