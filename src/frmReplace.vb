Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Friend Class frmReplace
	Inherits System.Windows.Forms.Form
	
	' frmReplace - Search and Replace

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' Replace does nothing unless bGLObNothingFound turns False after this reset.
	''' </summary>
	Private Sub cmdFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNext.Click
		
		' reinitialize search and call main search
		bGLObNothingFound = True
		
		svGLObSearchText = txtSearchFor.Text
		
		frmMain.DoSearch()
		
	End Sub
	
	Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
		
		' Replace with a start position returns only the text from there on, so the part before
		' the caret is added back. Count 1 changes just the first match, ignoring case; e.g.
		' "abcABC", caret 3, "abc"→"X" gives "abcX".
		Dim svTemp As String
		
		' do search only if previous one was successful
		If bGLObNothingFound = False Then
			
			' replace the string
			svTemp = Replace(frmMain.txtMacroCode.Text, txtSearchFor.Text, txtReplaceWith.Text, (frmMain.txtMacroCode.SelectionStart + 1), 1, CompareMethod.Text)
			
			' put the string together again
			frmMain.txtMacroCode.Text = Mid(frmMain.txtMacroCode.Text, 1, frmMain.txtMacroCode.SelectionStart) & svTemp
			frmMain.txtMacroCode.ClearUndo()
			
			' search again for the next occurance
			frmMain.DoSearch()
			
			' set form dirty flag
			frmMain.SetFormDirty()
		End If
		
	End Sub
	
	''' <summary>
	''' Changes every match, ignoring case, without a prior Find next or any check of
	''' bGLObNothingFound.
	''' </summary>
	Private Sub cmdReplaceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click
		
		' just do Replace
		frmMain.txtMacroCode.Text = Replace(frmMain.txtMacroCode.Text, txtSearchFor.Text, txtReplaceWith.Text, 1, -1, CompareMethod.Text)
		frmMain.txtMacroCode.ClearUndo()
		
		' set form dirty flag
		frmMain.SetFormDirty()
		
	End Sub
	
	Private Sub frmReplace_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' on load initialize some data
		bGLObNothingFound = True

		' set the language
		Me.Text = Lang(650)
		Me.lblSearchFor.Text = Lang(651)
		Me.lblReplaceWith.Text = Lang(652)
		Me.cmdReplace.Text = Lang(653)
		Me.cmdReplaceAll.Text = Lang(654)
		Me.cmdFindNext.Text = Lang(655)
		Me.cmdCancel.Text = Lang(656)

	End Sub
	
	Private Sub txtSearchFor_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchFor.KeyDown
		' F3 repeats Find next only while the search box has focus.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 Then
			' Find Next button
			cmdFindNext_Click(cmdFindNext, New System.EventArgs())
		End If
		
	End Sub
	
	
	''' <summary>
	''' Reaches the form while a text box has focus only because KeyPreview is on.
	''' </summary>
	Private Sub frmReplace_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If e.Alt Then
			Select Case e.KeyCode
				Case System.Windows.Forms.Keys.S
					txtSearchFor.Focus()
				Case System.Windows.Forms.Keys.I
					txtReplaceWith.Focus()
			End Select
		End If
	End Sub
End Class
