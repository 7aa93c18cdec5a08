Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Resources
Imports System.Threading
Imports System.Runtime.InteropServices
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Variables of local module"
	Private svMOdFindFileName As String
#End Region
#Region "Subs for misc functions"
	Public Sub WaitForEndFocus(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
		Dim nPosStart As Integer
		Dim bRetCode As Boolean
		Dim nDelayTimer As Integer
		Dim vTimeReturn As Date
		Dim nSollLeft As Integer
		Dim nSollTop As Integer
		Dim nSollWidth As Integer
		Dim nSollHeight As Integer
		Dim nToleranceLeft As Integer
		Dim nToleranceTop As Integer
		Dim nToleranceWidth As Integer
		Dim nToleranceHeight As Integer

		Dim nActWinThreadProsesID, nActWinThreadId As Integer
		Dim nKeyRecThreadProsesID, nKeyRecWinThreadId As Integer
		Dim bAttachConfirmation As Boolean
		Dim nParentWinHdl As Integer
		Dim nActWinHdl As Integer
		Dim nFocusWinHdl As Integer
		Dim nTick As Integer

		p_bEndeFlag = False
		' Skips the first 17 characters of the command. The rest is
		' top,left,width,height,delay[,tolTop,tolLeft,tolWidth,tolHeight].
		p_Command = Mid(p_Command, 18)

		'Get the soll values
		nSollTop = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")
		p_Command = Mid(p_Command, nPosStart + 1)
		nSollLeft = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")
		p_Command = Mid(p_Command, nPosStart + 1)
		nSollWidth = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")
		p_Command = Mid(p_Command, nPosStart + 1)
		nSollHeight = CInt(Val(p_Command))

		nPosStart = InStr(1, p_Command, ",")
		p_Command = Mid(p_Command, nPosStart + 1)
		nDelayTimer = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")

		' Missing tolerances stay 0, which requires an exact match. For example, "10,20,30,40,5"
		' waits up to 5 s while the control sits exactly at top 10, left 20, width 30, height 40.
		If nPosStart = 0 Then
			GoTo EndOfArgs
		End If

		p_Command = Mid(p_Command, nPosStart + 1)
		nToleranceTop = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")

		If nPosStart = 0 Then
			GoTo EndOfArgs
		End If

		p_Command = Mid(p_Command, nPosStart + 1)
		nToleranceLeft = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")

		If nPosStart = 0 Then
			GoTo EndOfArgs
		End If

		p_Command = Mid(p_Command, nPosStart + 1)
		nToleranceWidth = CInt(Val(p_Command))
		nPosStart = InStr(1, p_Command, ",")

		If nPosStart = 0 Then
			GoTo EndOfArgs
		End If

		p_Command = Mid(p_Command, nPosStart + 1)
		nToleranceHeight = CInt(Val(p_Command))

EndOfArgs:

		' The deadline is computed once, so the delay counts from here and not from each poll.
		vTimeReturn = DateAdd(Microsoft.VisualBasic.DateInterval.Second, nDelayTimer, Now)

		Do
			nActWinHdl = GetForegroundWindow

			'Attach the thread inputs
			nKeyRecWinThreadId = FktWinAPI.GetWindowThreadProcessId(hMOdWinHdlKeyRec, nKeyRecThreadProsesID)
			nActWinThreadId = FktWinAPI.GetWindowThreadProcessId(nActWinHdl, nActWinThreadProsesID)
			' Attaching to the foreground thread's input lets GetFocus return the focused control
			' of another process's window.
			bAttachConfirmation = AttachThreadInput(nActWinThreadId, nKeyRecWinThreadId, True)

			nFocusWinHdl = GetFocus()
			'Get the sizes for the calculations
			bRetCode = GetWindowRect(nFocusWinHdl, rMOdWindowsChildRect)
			bRetCode = (GetClientRect(nFocusWinHdl, rMOdClientChildRect) <> 0) 'child sizes

			nParentWinHdl = GetParent(nFocusWinHdl)
			bRetCode = GetWindowRect(nParentWinHdl, rMOdWindowsParentRect) 'parent sizes, necessary for the calculation
			bRetCode = (GetClientRect(nParentWinHdl, rMOdClientParentRect) <> 0)

			'Calculations of hwnd field
			nMOdTopReal = rMOdWindowsChildRect.Top - rMOdWindowsParentRect.Top
			nMOdLeftReal = rMOdWindowsChildRect.Left - rMOdWindowsParentRect.Left
			nMOdWidthReal = rMOdClientChildRect.Right
			nMOdHeightReal = rMOdClientChildRect.Bottom

			'Detach the Thread inputs if necessary
			If bAttachConfirmation <> 0 Then
				bRetCode = AttachThreadInput(nActWinThreadId, nKeyRecWinThreadId, False)
			End If

			'Compare values

			'Check the size variables
			'If not filled with values then bypass this one
			If nSollTop = -1 Then nMOdTopReal = -1
			If nSollLeft = -1 Then nMOdLeftReal = -1
			If nSollWidth = -1 Then nMOdWidthReal = -1
			If nSollHeight = -1 Then nMOdHeightReal = -1

			' Exits with "1" as soon as any checked value leaves its band, so the wait ends when
			' the focused control no longer matches. The check runs before the abort and timeout
			' checks, so a change seen on the last pass still wins.
			If Not ((nMOdTopReal >= nSollTop - nToleranceTop) And (nMOdTopReal <= nSollTop + nToleranceTop) And (nMOdLeftReal >= nSollLeft - nToleranceLeft) And (nMOdLeftReal <= nSollLeft + nToleranceLeft) And (nMOdWidthReal >= nSollWidth - nToleranceWidth) And (nMOdWidthReal <= nSollWidth + nToleranceWidth) And (nMOdHeightReal >= nSollHeight - nToleranceHeight) And (nMOdHeightReal <= nSollHeight + nToleranceHeight)) Then
				p_Command = "1"
				Exit Do
			End If

			' On abort, p_Command holds only the leftover parameter text and not "0" or "1".
			If bMOdAbortFlag Then
				GlobVariable.bGLObMasterFlag = False
				p_bEndeFlag = True
				Exit Do
			End If

			'Timer events
			If vTimeReturn < Now Then
				p_Command = "0"
				Exit Do
			End If

			' DoEvents keeps the form responsive and lets the abort flag be set during the roughly
			' 450 ms poll interval.
			System.Windows.Forms.Application.DoEvents()
			MySleep(450, "")

			nTick = CInt(Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Second, Now, vTimeReturn, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1))
			' Clamped so the status text never shows a negative countdown.
			If nTick < 0 Then nTick = 0
			SetStatusTextInfo(Translation.Lang(544) & Str(nTick) & " s")
		Loop
	End Sub
	Public Sub FindFile(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
		Dim nLength As Integer

		p_bEndeFlag = False

		'Get the search filename
		p_Command = Trim(VB.Right(p_Command, Len(p_Command) - 10))
		nLength = Len(p_Command)
		p_Command = VB.Left(p_Command, nLength - 1)

		' Stored before the quotes are removed.
		svMOdFindFileName = p_Command

		ReplaceText(p_Command, """", "", True)
		ReplaceText(p_Command, svGLObQuotationMark, "", True)
		' A name made only of quotes counts as missing.
		If p_Command = "" Then
			'Missing filename
			p_Command = "0"
			Exit Sub
		End If

		On Error Resume Next

		'Check for file
		If Dir(FktFile.FileGetPath(p_Command) & FktFile.FileGetName(p_Command), FileAttribute.Archive Or FileAttribute.Hidden Or FileAttribute.ReadOnly Or FileAttribute.System Or FileAttribute.Normal) = "" Then
			p_Command = "0"
			Exit Sub
		Else
			p_Command = "1"
			Exit Sub
		End If

		On Error GoTo 0
	End Sub
	''' <summary>
	''' Digit keys map from 300 ms up to 1 hour. The letter rows, in keyboard order with Z after T,
	''' plus the listed numeric codes, map 1 s to 30 s in 1000 ms steps. Any other key leaves
	''' p_nExtDelay unchanged.
	''' </summary>
	Public Sub AssignDelayTimes(ByRef p_KeyCode As Integer, ByRef p_nExtDelay As Integer)

		Select Case p_KeyCode
			Case VB.Asc("1")
				p_nExtDelay = 300 'extended delay times in ms
			Case VB.Asc("2")
				p_nExtDelay = 500 'extended delay times in ms
			Case VB.Asc("3")
				p_nExtDelay = 750 'extended delay times in ms
			Case VB.Asc("4")
				p_nExtDelay = 60000 'extended delay time in ms

			Case VB.Asc("5")
				p_nExtDelay = 120000 'extended delay time in ms
			Case VB.Asc("6")
				p_nExtDelay = 300000 'extended delay time in ms
			Case VB.Asc("7")
				p_nExtDelay = 600000 'extended delay time in ms
			Case VB.Asc("8")
				p_nExtDelay = 900000 'extended delay time in ms
			Case VB.Asc("9")
				p_nExtDelay = 1800000 'extended delay times in ms
			Case VB.Asc("0")
				p_nExtDelay = 3600000 'extended delay times in ms

			Case VB.Asc("Q")
				p_nExtDelay = 1000 'extended delay times in ms
			Case VB.Asc("W")
				p_nExtDelay = 2000 'extended delay times in ms
			Case VB.Asc("E")
				p_nExtDelay = 3000 'extended delay times in ms
			Case VB.Asc("R")
				p_nExtDelay = 4000 'extended delay times in ms
			Case VB.Asc("T")
				p_nExtDelay = 5000 'extended delay times in ms
			Case VB.Asc("Z")
				p_nExtDelay = 6000 'extended delay times in ms
			Case VB.Asc("U")
				p_nExtDelay = 7000 'extended delay times in ms
			Case VB.Asc("I")
				p_nExtDelay = 8000 'extended delay times in ms
			Case VB.Asc("O")
				p_nExtDelay = 9000 'extended delay times in ms
			Case VB.Asc("P")
				p_nExtDelay = 10000 'extended delay times in ms
			Case VB.Asc("A")
				p_nExtDelay = 11000 'extended delay times in ms
			Case VB.Asc("S")
				p_nExtDelay = 12000 'extended delay times in ms
			Case VB.Asc("D")
				p_nExtDelay = 13000 'extended delay times in ms
			Case VB.Asc("F")
				p_nExtDelay = 14000 'extended delay times in ms
			Case VB.Asc("G")
				p_nExtDelay = 15000 'extended delay times in ms
			Case VB.Asc("H")
				p_nExtDelay = 16000 'extended delay times in ms
			Case VB.Asc("J")
				p_nExtDelay = 17000 'extended delay times in ms
			Case VB.Asc("K")
				p_nExtDelay = 18000 'extended delay times in ms
			Case VB.Asc("L")
				p_nExtDelay = 19000 'extended delay times in ms
			Case 222
				p_nExtDelay = 20000 'extended delay times in ms
			Case VB.Asc("Y")
				p_nExtDelay = 21000 'extended delay times in ms
			Case VB.Asc("X")
				p_nExtDelay = 22000 'extended delay times in ms
			Case VB.Asc("C")
				p_nExtDelay = 23000 'extended delay times in ms
			Case VB.Asc("V")
				p_nExtDelay = 24000 'extended delay times in ms
			Case VB.Asc("B")
				p_nExtDelay = 25000 'extended delay times in ms
			Case VB.Asc("N")
				p_nExtDelay = 26000 'extended delay times in ms
			Case VB.Asc("M")
				p_nExtDelay = 27000 'extended delay times in ms
			Case 188
				p_nExtDelay = 28000 'extended delay times in ms
			Case 190
				p_nExtDelay = 29000 'extended delay times in ms
			Case 189
				p_nExtDelay = 30000 'extended delay times in ms

		End Select

	End Sub
#End Region
End Class
