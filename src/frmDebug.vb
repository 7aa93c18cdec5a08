' Debug window that restores its size and position from "Startup" settings on load, follows the
' global always-on-top flag, and saves its geometry again on close.
Option Strict Off
Option Explicit On
Friend Class frmDebug
	Inherits System.Windows.Forms.Form
	Private Sub frmDebug_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Width = FktCommon.AppGetSettingLong("Startup", "WidthLargeDebugFormV7", "340")
		Me.Height = FktCommon.AppGetSettingLong("Startup", "HeightLargeDebugFormV7", "200")
		' The defaults centre a 340 by 200 form on the primary screen, e.g. on a 1080-pixel-high
		' screen Top = 1080 / 2 - 100 = 440.
		Me.Top = FktCommon.AppGetSettingLong("Startup", "TopLargeDebugFormV7", CStr(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - 100))
		Me.Left = FktCommon.AppGetSettingLong("Startup", "LeftLargeDebugFormV7", CStr(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - 170))

		If GlobVariable.bGLObAlwaysOnTop = True Then
			Me.TopMost = True
		Else 
			Me.TopMost = False
		End If
	End Sub
	Private Sub frmDebug_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' A minimized form is closed without saving, so the previously stored geometry is kept.
		If Not Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
			' Sizes below 340 by 200 are stored as those minimums, so the next load never starts
			' smaller than the defaults.
			If Me.Width >= 340 Then
				FktCommon.AppSaveSetting("Startup", "WidthLargeDebugFormV7", Me.Width)
			Else
				FktCommon.AppSaveSetting("Startup", "WidthLargeDebugFormV7", "340")
			End If
			If Me.Height >= 200 Then
				FktCommon.AppSaveSetting("Startup", "HeightLargeDebugFormV7", Me.Height)
			Else
				FktCommon.AppSaveSetting("Startup", "HeightLargeDebugFormV7", "200")
			End If
			' Top and Left are stored without bounds checks, so the form reopens wherever it was
			' closed.
			FktCommon.AppSaveSetting("Startup", "TopLargeDebugFormV7", Me.Top)
			FktCommon.AppSaveSetting("Startup", "LeftLargeDebugFormV7", Me.Left)
		End If
	End Sub
End Class
