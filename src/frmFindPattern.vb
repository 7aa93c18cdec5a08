' Dialog that collects the settings for finding a pattern. On load it fills its captions from the
' Lang table, proposes a wait time, and proposes the first free pattern number. Cancel sets
' bCancel and hides the form, while OK closes it. Both buttons then put the main window's
' always-on-top state back from bGLObAlwaysOnTop.
Option Strict Off
Option Explicit On
Friend Class frmFindPattern
	
    ''' <summary>
    ''' Set True only by Cancel and reset to False on every Load, so it tells which button ended the
    ''' latest showing.
    ''' </summary>
    Public bCancel As Boolean
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		bCancel = True
		Me.Hide()
        ' Load cleared TopMost on the main window, so it is put back here from the global flag.
        If bGLObAlwaysOnTop Then
            frmMain.TopMost = True
        Else
            frmMain.TopMost = False
        End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Close, not Hide: Mono enables the main window again only when a dialog closes.
		Me.Close()
        ' This is the same restore as in Cancel, done after Close.
        If bGLObAlwaysOnTop Then
            frmMain.TopMost = True
        Else
            frmMain.TopMost = False
        End If

	End Sub
	
	Private Sub frmFindPattern_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Clearing this keeps the main window from covering the dialog while the dialog is open.
        frmMain.TopMost = False
		bCancel = False
        lblPatternNo.Text = Lang(892)
        lblDescription.Text = Lang(893)
        lblAreaWidth.Text = Lang(894)
        lblAreaHeight.Text = Lang(895)
        lblPatternSize.Text = Lang(896)
        lblDefineDelta.Text = Lang(897)
        lblMulitple.Text = Lang(937)

        lbl2Step.Text = Lang(982)

        lblAfterClicking.Text = Lang(899)
        lblTime.Text = Lang(898)
        cmdCancel.Text = Lang(900)

        ' The delay is divided by 1000 and 2 is added, so a delay of 3000 shows 5.
        txtSec.Text = frmOptions.nMOdF2Delay / 1000 + 2

		Dim i As Short
		Dim Temp_GLOB As String
        Dim File_exists As Boolean
        For i = 1 To 200
            Temp_GLOB = svGLObFilename
            ' The last four characters are dropped and a numbered suffix is added, so "plan.abc"
            ' with i = 1 gives "plan_FP_1.fpd".
            Temp_GLOB = Mid(Temp_GLOB, 1, Len(Temp_GLOB) - 4) & "_FP_" & Trim(Str(i)) & ".fpd"
            ' Errors raised by Dir are suppressed, and only an empty result counts as a free
            ' number.
            On Error Resume Next
            File_exists = FileSystem.Dir(Temp_GLOB) <> ""
            On Error GoTo 0
            ' The first number without a file wins. If all 200 files exist, the box keeps its
            ' previous text.
            If Not File_exists Then
                txtPatternNo.Text = Trim(Str(i))
                Exit For
            End If
        Next i

	End Sub
	
	
    Private Sub txtPatternNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPatternNo.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
            ' Codes 41 to 57 and backspace (8) pass through. Any other key is swallowed by setting
            ' Handled.
            Case 41 To 57, 8
			Case Else
                e.Handled = True
        End Select
    End Sub
	
	
	Private Sub txtAreaWidth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAreaWidth.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			' This uses the same key filter as txtPatternNo.
			Case 41 To 57, 8
			Case Else
                e.Handled = True
        End Select
	End Sub
	
	
	Private Sub txtAreaHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAreaHeight.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			Case 41 To 57, 8
			Case Else
                e.Handled = True
        End Select
	End Sub
	
	
	Private Sub txtPatternSize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPatternSize.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			Case 41 To 57, 8
			Case Else
                e.Handled = True
        End Select
	End Sub
	
	
	Private Sub txtSec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSec.KeyPress
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			' This uses the same key filter, applied to the seconds box filled in Load.
			Case 41 To 57, 8
			Case Else
                e.Handled = True
        End Select
	End Sub
End Class
