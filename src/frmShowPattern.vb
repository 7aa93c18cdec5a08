Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Friend Class frmShowPattern
	Inherits System.Windows.Forms.Form
	
	' variables for pattern
	Dim aMOdPatternArray(1, 1) As Integer
	Dim iMOdPatternSize As Integer
	Dim hdc As System.IntPtr = FktWinAPI.GetDC(0)
	
	''' <summary>
	''' p_bRight or neither flag puts the left edge at p_intPos; p_bLeft puts the right edge there.
	''' Top is always 50.
	''' </summary>
	Public Sub ShowPatterns(ByRef p_iPatternNo As Short, ByRef p_bRight As Boolean, ByRef p_bLeft As Boolean, ByVal p_intPos As Short)
		
		Dim r As Short
		
		Dim intPosX As Short
		Dim intPosY As Short
		Dim maxy As Short
		Dim maxx As Short
		Dim intScreenHeight As Short
		Dim s As Short
		Dim t As Short
		Dim u As Short
		' The bitmap matches picShowPattern's size, so dots past it are lost even if the form is
		' sized larger.
		Dim bitmap_pattern As System.Drawing.Bitmap
		Dim g As System.Drawing.Graphics
		Dim b As System.Drawing.SolidBrush
		
		' create the bitmap that temporarily holds pattern
		bitmap_pattern = New System.Drawing.Bitmap(Me.picShowPattern.Width, Me.picShowPattern.Height)
		
		' create the graphics object that draws the pattern
		g = System.Drawing.Graphics.FromImage(bitmap_pattern)
		
		' the brush is initially blue
		b = New System.Drawing.SolidBrush(Color.Blue)
		
		' set max width to zero
		maxx = 0
		
		' set background Color
		Me.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
		
		' move form to the left/right of the LED window
		If p_bRight Then Me.Left = p_intPos

		' get screen height
		intScreenHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height


		' read all pattern files
		' first max line of drawing
		intPosX = 0
		
		' Numbers without a file are skipped and leave no gap.
		For r = 1 To 200
			' read pattern file (if file exists)
			If ReadPatternFiles(r) Then
				
				' if the loaded pattern is the same, then mark it in blue
				For t = 1 To iMOdPatternSize
					' if this IS the pattern we're looking at, then frame it in blue
					If (p_iPatternNo = r And t = 1) Then
						' Drawn once, at t = 1: two cell rows directly above the first pattern
						' row, which sits at intPosY + 2.
						For u = 1 To iMOdPatternSize
							' draw blue upper frame
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + intPosY - 4, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + intPosY - 4, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + 1 + intPosY - 4, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + 1 + intPosY - 4, 1, 1)
							' draw blue upper frame
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + intPosY - 2, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + intPosY - 2, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + 1 + intPosY - 2, 1, 1)
							g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + 1 + intPosY - 2, 1, 1)
						Next 
					End If
					' Each cell is a 2 x 2 pixel block at (intPosX + 2s, intPosY + 2t). The stored
					' colour is a COLORREF (red in the low byte), e.g. &HFF becomes red.
					For s = 1 To iMOdPatternSize
						' draw each individual point of the pattern
						b.Dispose()
						b = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(aMOdPatternArray(t, s)))
						
						' draw one point of the pattern
						g.FillRectangle(b, intPosX + s * 2, t * 2 + intPosY, 1, 1)
						g.FillRectangle(b, intPosX + s * 2 + 1, t * 2 + intPosY, 1, 1)
						g.FillRectangle(b, intPosX + s * 2, t * 2 + 1 + intPosY, 1, 1)
						g.FillRectangle(b, intPosX + s * 2 + 1, t * 2 + 1 + intPosY, 1, 1)
					Next 
				Next 
				
				' if the loaded pattern is the same, then mark it in blue
				If (p_iPatternNo = r) Then
					' draw blue lower frame
					For u = 1 To iMOdPatternSize
						' After the row loop t is iMOdPatternSize + 1, so this frame lies directly
						' below the last pattern row, two cells thick.
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + intPosY, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + intPosY, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + 1 + intPosY, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + 1 + intPosY, 1, 1)

						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + intPosY + 2, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + intPosY + 2, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2, t * 2 + 1 + intPosY + 2, 1, 1)
						g.FillRectangle(System.Drawing.Brushes.Blue, intPosX + u * 2 + 1, t * 2 + 1 + intPosY + 2, 1, 1)
					Next 
				End If
				
				' set maxx to the width of one pattern if needed
				If iMOdPatternSize > maxx Then
					' maxx is cleared when a column wraps, so each column is as wide as its widest
					' pattern; e.g. widest 16 puts the next column 34 px right. Patterns step 2n +
					' 5 px down, and a column wraps once the next one would come within 200 px of
					' the primary screen's bottom.
					maxx = iMOdPatternSize
				End If
				
				' add position of next item vertically
				intPosY = intPosY + iMOdPatternSize * 2 + 5
				
				' reset position if hitting the low end
				If intPosY + iMOdPatternSize * 2 + 5 > intScreenHeight - 200 Then
					' increase x value
					intPosX = intPosX + maxx * 2 + 2
					
					' safe maxline
					If intPosY > maxy Then
						' keep track of max line
						maxy = intPosY
					End If
					
					' reset posision y to zero
					intPosY = 0
					
					' reset max x
					maxx = 0
				End If
			End If
		Next 
		
		' safe maxline in windowing
		If maxy = 0 Then
			' maxy is set only on a wrap; with a single column the height is the final intPosY.
			maxy = intPosY
		End If
		
		' if neither from left nor from right, then move it to the given position
		If Not p_bLeft And Not p_bRight Then
			
			' move form to the left/right of the LED window
			Me.Left = p_intPos
		End If
		
		' if from left, then place it to the left of the given position
		If p_bLeft Then
			' move form to the left/right of the LED window
			Me.Left = p_intPos - (intPosX + maxx * 2 + 15)
		End If
		
		' set the new size
		Me.Width = intPosX + maxx * 2 + 15
		Me.Height = maxy + 40
		
		' set the new top
		Me.Top = 50
		
		' show it
		g.Dispose()
		b.Dispose()
		If picShowPattern.Image IsNot Nothing Then picShowPattern.Image.Dispose()
		picShowPattern.Image = bitmap_pattern
		Me.Show()
		
	End Sub
	
	' The screen DC taken when the form was made is given back when it is destroyed.
	Private Sub frmShowPattern_Disposed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Disposed
		FktWinAPI.ReleaseDC(0, hdc)
	End Sub
	
	''' <summary>
	''' Returns False when the file is missing, leaving the previous pattern loaded. The name
	''' replaces the last four characters of svGLObFilename, e.g. "rec.mcr" and pattern 7 give
	''' "rec_FP_7.fpd"; Trim drops the space Str puts before positive numbers.
	''' </summary>
	Function ReadPatternFiles(ByRef p_intPatternNo As Short) As Boolean
		Dim svTemp As String
		Dim x As Short
		Dim i As Short
		Dim s As Short
		Dim bExists As Boolean
		svTemp = GlobVariable.svGLObFilename
		svTemp = Mid(svTemp, 1, Len(svTemp) - 4) & "_FP_" & Trim(Str(p_intPatternNo)) & ".fpd"
		
		' If the check raises an error, bExists stays False and the pattern is skipped.
		On Error Resume Next
		bExists = System.IO.File.Exists(svTemp)
		On Error GoTo 0
		
		If Not bExists Then
			ReadPatternFiles = False
			Exit Function
		End If
		
		' read stuff into the patterns
		x = FreeFile
		FileOpen(x, svTemp, OpenMode.Input)
		
		' slope compensation
		Input(x, iMOdPatternSize)
		
		' The file holds the size n, then n x n values row by row; index 0 of each dimension stays
		' unused.
		ReDim aMOdPatternArray(iMOdPatternSize, iMOdPatternSize)
		
		For i = 1 To iMOdPatternSize
			For s = 1 To iMOdPatternSize
				Input(x, aMOdPatternArray(i, s))
			Next 
		Next 
		
		' close file
		FileClose(x)
		
		' reading successful
		ReadPatternFiles = True
		
	End Function
End Class
