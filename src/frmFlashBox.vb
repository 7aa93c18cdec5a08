' Shows a dialog whose OK and Cancel buttons report the choice through frmMain.SetVar, setting the
' answer variable (1 for OK, 0 for Cancel) and then the ended variable to 1, before saving the
' form's position and closing. On load the position saved under "Startup" is restored, defaulting
' to the screen centre.
Option Strict Off
Option Explicit On

Friend Class frmFlashBox
	Inherits System.Windows.Forms.Form
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Dim sMacroResult As String = ""
        frmMain.SetVar("{{SetVarFlashBoxAnswerX55 0", sMacroResult)
        frmMain.SetVar("{{SetVarFlashBoxEndedX55 1", sMacroResult)
		
		' FormClosed saves the position again, so closing the form by other means keeps it too.
		StoreCoordinates()
		Me.Close()
	End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim sMacroResult As String = ""
        frmMain.SetVar("{{SetVarFlashBoxAnswerX55 1", sMacroResult)
        frmMain.SetVar("{{SetVarFlashBoxEndedX55 1", sMacroResult)

        StoreCoordinates()
        Me.Close()
    End Sub

    Private Sub frmFlashBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim FBBorder As Boolean
        Dim nX As Integer
        Dim nY As Integer
		
		' The defaults centre the form: e.g. a screen height of 768 and a form height of 200 give
		' 384 - 100 = 284.
		nY = FktCommon.AppGetSettingLong("Startup", "TopFlashBoxV7", (GlobVariable.nGLObScreenHeight / 2) - (Me.Height / 2))
		nX = FktCommon.AppGetSettingLong("Startup", "LeftFlashBoxV7", (GlobVariable.nGLObScreenWidth / 2) - (Me.Width / 2))
		FBBorder = FktCommon.AppGetSettingBoolean("Startup", "FlashBoxBorder", False)
		
		
		' The position is pulled back onto the screen only when FlashBoxBorder is off: e.g. nX
		' 1900 on a 1920-wide screen with a 300-wide form becomes 1620.
		If FBBorder = False Then
			If nY < 0 Then nY = 0
			If nX < 0 Then nX = 0
			If nY > (GlobVariable.nGLObScreenHeight - Me.Height) Then nY = (GlobVariable.nGLObScreenHeight - Me.Height)
			If nX > (GlobVariable.nGLObScreenWidth - Me.Width) Then nX = (GlobVariable.nGLObScreenWidth - Me.Width)
		End If
		
		Me.Top = nY
		Me.Left = nX
	End Sub
	
	Private Sub StoreCoordinates()
		FktCommon.AppSaveSetting("Startup", "TopFlashBoxV7", Me.Top)
		FktCommon.AppSaveSetting("Startup", "LeftFlashBoxV7", Me.Left)
	End Sub
    Private Sub frmFlashBox_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        StoreCoordinates()
    End Sub
End Class
