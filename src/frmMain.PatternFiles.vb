' Records small square screen patterns to disk and later searches a screenshot for them, reporting
' to the user through message boxes and to the running macro through variables. ReadPatternKraNew
' copies a size × size block at the mouse pointer into a "_FP_<n>.fpd" file next to the macro
' file. FindPatternKraNew reads that file back and scans a rectangle of a fresh screenshot, row by
' row, for a matching block. Both routines take the screenshot the same way, cut the primary
' screen size down to a multiple of 4, and read pixels through the DIGetPixel functions, which
' index the locked 24-bit byte buffer directly. Both stop early when the shared bMOdAbortFlag is
' set. Decode separately turns the text after a "{{decode" marker into characters using a
' fixed-seed random sequence.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Drawing.Color
Imports System.Threading
Imports Eval3

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Seconds the pattern viewer stays on screen before a search starts; FindPatternKraNew
	''' multiplies it by 1000 for MySleep.
	''' </summary>
	Private lngMOdShowPatternTime As Integer
	''' <summary>
	''' When True, FindPatternKraNew first shows the stored pattern in frmShowPattern beside the
	''' search area.
	''' </summary>
	Private bMOdShowPatternViewer As Boolean

	' this function decodes the *.def file

	Function Decode(ByRef p_EncryptedData As String) As String
        ' Each group of three characters after the marker is read as an octal number, lowered by
        ' the next offset from 1 to 250 drawn from the seeded generator, and appended as a
        ' character. For example, "101" is octal 65, and with an offset of 3 it becomes code 62.
        Dim s As String

		Dim lngLen As Integer
		Dim Pos As Integer
		Dim I As Integer
        Dim sRet As String
		Decode = ""
		I = InStr(p_EncryptedData, "{{decode") - 1

		' With the marker at position P, the text starts at P + 9, skipping the eight marker
		' characters and one more; with no marker, reading starts at the ninth character of the
		' input.
		s = p_EncryptedData

		'NOTE: the text starts 10 characters after the position
		'before the search pattern "{{decode"
		s = Trim(Mid(s, I + 10))

		' Rnd with a negative argument followed by Randomize with a fixed seed restarts the
		' generator at the same point on every call, so the offsets come out in the same order
		' each time.
		Rnd(-1)
		Randomize(559977)

		' number of characters that will be processed
		lngLen = Len(s)

        ' Pos walks 1, 4, 7, …; the last group holds only one or two characters when the length is
        ' not a multiple of three, and it is still read.
        For Pos = 1 To lngLen Step 3

            Dim sNew As String = Mid(s, Pos, 3)
            sRet = "&O" & sNew

            Dim dRet As Double = Val(sRet)
            ' Int(250 * Rnd() + 1) lies between 1 and 250. The offset is drawn before Chr runs, so
            ' a character that is dropped still uses up its offset, and later characters keep
            ' their pairing.
            dRet = dRet - Int(250 * Rnd() + 1)

            ' If CInt or Chr rejects the value, for example a negative code, the concatenation is
            ' skipped and that character is left out of the result.
            On Error Resume Next
            Decode = Decode & Chr(CInt(dRet))
            On Error GoTo 0

        Next

	End Function


	''' <summary>
	''' Parses "{{findpattern N,X,Y,W,H,A" from p_Command, loads pattern file N, and scans a W×H
	''' area centred on (X,Y), starting at row Y and moving outward. A hit sets p_Value to 1; a miss
	''' sets it to 0. Action A picks the mode: 1/11 only sweep a marker line, 2/12 record each hit,
	''' 3 outlines every tested position, 4/14 accept a match on corners alone, and 10, 11, 12 and
	''' 14 search the whole screen. Errors and aborts jump to EndSub, so the screenshot is freed on
	''' those paths too.
	''' </summary>
	Public Sub FindPatternKraNew(ByRef p_Command As String, ByRef p_Value As Object)

		'this Function Searches a Pattern

		Dim I As Integer
        Dim hbmScreen As IntPtr
        Dim hDDC As IntPtr
		Dim window_cDC As Integer

		Dim intPattRow(1, 1) As Integer

		Dim readrow As Integer
		Dim z As Integer
		Dim readcol As Integer
		Dim lngRowsScanned As Integer
		Dim lngcol As Integer
		Dim lngRow As Integer
        Dim lngMiddle As Integer
		Dim arrMiddleMemOld() As Integer
		Dim arrMiddleMemNew() As Integer
		Dim arrBottomMemOld() As Integer
		Dim arrBottomMemNew() As Integer
		Dim boolDestDownExist As Boolean
		Dim boolDestUpExist As Boolean
		Dim boolScanUp As Boolean
		Dim boolDeclareX As Boolean
		Dim boolDrawBox As Boolean
		Dim boolOkSearch As Boolean
		Dim boolDestDownFirst As Boolean
		Dim lngDeltaLine As Integer
		Dim bmcScreen As BitmapBytesRGB24
        Dim boolCornersOnly As Boolean
		Dim boolFindAllPattern As Boolean
		Dim lngXfindPattern As Integer
		Dim lngYfindPattern As Integer
		Dim intXfindPattern As Integer
		Dim intYfindPattern As Integer
		Dim intActionField As Integer
		Dim hMemDC As IntPtr
		Dim lngX As Integer
        Dim vntTemp As System.Drawing.Graphics
        Dim vntBitmap As System.Drawing.Graphics
		Dim strPatternFile As String
		Dim intWidth As Integer
		Dim intHight As Integer
		Dim lngCurPos As FktWinAPI.PointType
		Dim intScanDx As Integer
		Dim intScanDy As Integer
		Dim intSizePattern As Integer
		Dim hMothershipDC As IntPtr
		Dim strSetVar As String

		Dim lngMaxWidth As Integer
		Dim lngMaxHight As Integer

		Dim intPatternNum As Integer

		Dim boolWholeScreen As Boolean
		Dim intFileNo As Integer
		Dim boolOk As Boolean
		Dim boolRightOk As Boolean
		Dim boolLeftOk As Boolean
		Dim lngFoundPatternCnt As Integer
        Dim strHelp As String
		Dim rowsearchpattern As Integer
		Dim colsearchpattern As Integer

        Dim posCommand As Integer


		strSetVar = ""

        ' Only the primary screen's size is used, and the copy starts at the display's origin.
        Dim screenrect As Rectangle = Screen.PrimaryScreen.Bounds
		lngMaxWidth = screenrect.Width
		lngMaxHight = screenrect.Height

		' Both limits are cut down to a multiple of 4, e.g. 1366 becomes 1364. With 3 bytes per
		' pixel, a row is then 4092 bytes, itself a multiple of 4, so the row length equals width
		' × 3, as DIGetPixelFindPattern assumes.
		lngMaxWidth = lngMaxWidth - (lngMaxWidth Mod 4)
		lngMaxHight = lngMaxHight - (lngMaxHight Mod 4)

        'New patch
        ' May ?? 2009

		window_cDC = FktWinAPI.GetDC(0)
		' The screenshot is copied from this display DC once, and every later pixel read uses that
		' copy. Markers painted with SetPixel during the search therefore never disturb the
		' comparisons.
		hMothershipDC = FktWinAPI.CreateDC("DISPLAY", Nothing, Nothing, hDDC)

        vntBitmap = System.Drawing.Graphics.FromHdc(hMothershipDC)

        'copy into bitmap
        Dim vbitmapResult As New System.Drawing.Bitmap(lngMaxWidth, lngMaxHight, vntBitmap)
        vntTemp = System.Drawing.Graphics.FromImage(vbitmapResult)
        ' &HCC0020 is SRCCOPY. Both HDCs come from GetHdc and must be handed back with ReleaseHdc
        ' before the Graphics objects are used again or disposed.
        hbmScreen = vntBitmap.GetHdc
        hMemDC = vntTemp.GetHdc
        FktWinAPI.BitBlt(hMemDC, 0, 0, lngMaxWidth, lngMaxHight, hbmScreen, 0, 0, &HCC0020)

        'Free DC
        vntBitmap.ReleaseHdc(hbmScreen)
        vntTemp.ReleaseHdc(hMemDC)

        'Make bitmap an pix converter
        bmcScreen = New BitmapBytesRGB24(vbitmapResult)

        'Open RaserPix
        bmcScreen.LockBitmap()

		' Indexed by screen column lngcol; each array holds one saved colour per column for the
		' line-sweep mode and is sized to the screen width plus 100.
		ReDim arrMiddleMemOld(lngMaxWidth + 100)
		ReDim arrMiddleMemNew(lngMaxWidth + 100)
		ReDim arrBottomMemOld(lngMaxWidth + 100)
		ReDim arrBottomMemNew(lngMaxWidth + 100)

		' This shared flag is cleared at the start of every search.
		bMOdEndReadLoop = False


        Dim stemp As String
        Dim sContent As String = "0"

		' "{{findpattern" is 13 characters long, so Mid from posCommand + 14 starts right after
		' it; Val skips leading blanks and stops at the first comma, giving N.
		posCommand = InStr(p_Command, "{{findpattern") - 1
		stemp = p_Command
        stemp = Mid(stemp, posCommand + 14)
		intPatternNum = Val(stemp)

		' Each further field is reached by cutting the text after the next comma and reading its
		' leading number with Val.
		I = InStr(1, stemp, ",")

		stemp = Mid(stemp, I + 1)
		intXfindPattern = Val(stemp)

		I = InStr(1, stemp, ",")

		stemp = Mid(stemp, I + 1)
		intYfindPattern = Val(stemp)

		I = InStr(1, stemp, ",")

		stemp = Mid(stemp, I + 1)
		intWidth = Val(stemp)

		I = InStr(1, stemp, ",")

		stemp = Mid(stemp, I + 1)
        intHight = Val(stemp)

		If I = 0 Then
            FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
			MsgBox(Translation.Lang(548) & ControlChars.Cr & "'" & p_Command & "'" & ControlChars.Cr & ControlChars.Cr & Translation.Lang(427), MsgBoxStyle.OkOnly)
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
			GlobVariable.bGLObMasterFlag = False
			bMOdAbortFlag = True
			bMOdEndeFlag = True
			GoTo EndSub
		End If

		I = InStr(1, stemp, ",")

		stemp = Mid(stemp, I + 1)
		intActionField = Val(stemp)

		' Action codes map to independent flags. Codes 11, 12 and 14 combine a mode with the
		' whole-screen search of 10; any other value, such as 0, gives a plain search for the
		' first match in the given area.
		If intActionField = 1 Or intActionField = 11 Then
			boolDestDownFirst = True
		Else
			boolDestDownFirst = False
		End If

		If intActionField = 2 Or intActionField = 12 Then
			boolDeclareX = True
		Else
			boolDeclareX = False
		End If

		If intActionField = 3 Then
			boolFindAllPattern = True
		Else
			boolFindAllPattern = False
		End If

		If intActionField = 4 Or intActionField = 14 Then
			boolCornersOnly = True
		Else
			boolCornersOnly = False
		End If

		If intActionField = 10 Or intActionField = 14 Or intActionField = 12 Or intActionField = 11 Then
			boolWholeScreen = True
		Else
			boolWholeScreen = False
		End If


		strPatternFile = GlobVariable.svGLObFilename
		' The pattern file sits next to the macro file, with the last four characters (the
		' extension) replaced: "macro.txt" with N = 3 gives "macro_FP_3.fpd". Trim removes the
		' leading space that Str puts before positive numbers.
		strPatternFile = Mid(strPatternFile, 1, Len(strPatternFile) - 4) & "_FP_" & Trim(Str(intPatternNum)) & ".fpd"
		On Error Resume Next
        boolOk = File.Exists(strPatternFile)
        On Error GoTo 0

        If boolOk = False Then
            FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Translation.Lang(903) & ControlChars.Cr & strPatternFile & ControlChars.Cr & Translation.Lang(904) & ControlChars.Cr & ControlChars.Cr & Translation.Lang(427), MsgBoxStyle.OkOnly)
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
			GlobVariable.bGLObMasterFlag = False
			bMOdAbortFlag = True
			bMOdEndeFlag = True
			GoTo EndSub
        Else
            intFileNo = FreeFile()
            FileOpen(intFileNo, strPatternFile, OpenMode.Input)

            ' The file holds the side length first, then side² colours written row by row by
            ' ReadPatternKraNew. intPattRow(row, col) is filled in that same order, and index 0 is
            ' not used.
            Input(intFileNo, intSizePattern)

            ReDim intPattRow(intSizePattern, intSizePattern)

            For readrow = 1 To intSizePattern
                For readcol = 1 To intSizePattern
					Input(intFileNo, intPattRow(readrow, readcol))
                Next
            Next

            FileClose(intFileNo)

            ' A coordinate of -1 in the command means the search centres on the current mouse
            ' pointer.
            If intXfindPattern = -1 Or intYfindPattern = -1 Then
                FktWinAPI.GetCursorPos(lngCurPos)
                intXfindPattern = lngCurPos.x
                intYfindPattern = lngCurPos.y
			End If

			' Negative sizes and coordinates are raised to 0; values at or past the screen size
			' are set two pixels inside it.
			If intWidth <= 0 Then intWidth = 0
			If intHight <= 0 Then intHight = 0
            If intXfindPattern < 0 Then intXfindPattern = 0
            If intYfindPattern < 0 Then intYfindPattern = 0

            If intWidth >= lngMaxWidth Then
                intWidth = lngMaxWidth - 2
            End If
            If intHight >= lngMaxHight Then
                intHight = lngMaxHight - 2
            End If
            If intXfindPattern >= lngMaxWidth Then
                intXfindPattern = lngMaxWidth - 2
            End If
            If intYfindPattern >= lngMaxHight Then
                intYfindPattern = lngMaxHight - 2
            End If

            ' The centre is shifted so the half-width fits on screen. With X = 10 and W = 100, X -
            ' W/2 = -40, so X moves to 50. On the right and bottom, the overflow plus 2 is taken
            ' off.
            intScanDx = intXfindPattern - (intWidth / 2)
            If intScanDx < 0 Then
                intXfindPattern = intXfindPattern + Math.Abs(intScanDx)
            End If
            intScanDx = lngMaxWidth - (intXfindPattern + (intWidth / 2))
            If intScanDx < 0 Then
                intXfindPattern = intXfindPattern - Math.Abs(intScanDx) - 2
            End If
            intScanDy = intYfindPattern - (intHight / 2)
            If intScanDy < 0 Then
                intYfindPattern = intYfindPattern + Math.Abs(intScanDy)
            End If
            intScanDy = lngMaxHight - (intYfindPattern + (intHight / 2))
            If intScanDy < 0 Then
                intYfindPattern = intYfindPattern - Math.Abs(intScanDy) - 2
            End If

			' Whole-screen modes ignore the given area and use the screen less two pixels, centred
			' on its midpoint.
			If boolWholeScreen = True Then
				intWidth = lngMaxWidth - 2
				intHight = lngMaxHight - 2
				intXfindPattern = intWidth \ 2
				intYfindPattern = intHight \ 2
			End If

			' Rows alternate around Y (Y, Y-1, Y+1, Y-2, Y+2, …), with lngDeltaLine as the current
			' distance. The Dest*Exist flags mark whether the scan has yet moved below and above
			' Y.
			lngRowsScanned = 0
			boolDestDownExist = True
			boolDestUpExist = True
			boolDrawBox = True
			boolScanUp = False
			lngDeltaLine = 0
			lngRow = intYfindPattern
			lngFoundPatternCnt = 0

            SetStatusTextInfo("FindPattern: 1 / " & intHight)

            ' The viewer goes just right of the search area if that leaves more than 60 pixels of
            ' screen, otherwise just left of it, otherwise at mid-screen.
            If bMOdShowPatternViewer Then

                boolRightOk = False
				boolLeftOk = False
                If (intXfindPattern + (intWidth / 2)) < (lngMaxWidth - 60) Then
					boolRightOk = True
                    lngX = intXfindPattern + (intWidth / 2)
                Else
                    If (intXfindPattern - (intWidth / 2)) > (0 + 60) Then
                        boolLeftOk = True
                        lngX = intXfindPattern - (intWidth / 2)
                    End If
                End If

                If boolRightOk = False And boolLeftOk = False Then
                    lngX = lngMaxWidth / 2
                End If

				' ShowPatterns takes the number ByRef as a Short, so it passes through a Short
				' variable and is copied back.
				Dim sPattNo As Short = intPatternNum
                frmShowPattern.ShowPatterns(sPattNo, boolRightOk, boolLeftOk, lngX)

                intPatternNum = sPattNo


                ' Waits the configured number of seconds; after an abort during the wait, the form
                ' is left open.
                MySleep(lngMOdShowPatternTime * 1000, "")

                If bMOdAbortFlag = False Then
                    frmShowPattern.Close()
                End If

            End If

            ' Each pass reads one screen row of the area. The loop ends when the row leaves the
            ' area's height, after 200 hits, or at the first hit unless every hit is being
            ' recorded.
            Do
                System.Windows.Forms.Application.DoEvents()
                lngRowsScanned = lngRowsScanned + 1

                ' Line-sweep mode (1 and 11) compares nothing. Before each row, it copies the
                ' colours saved for the previous row on the same side of Y, so that row can be
                ' repainted once the new row is marked.
                If boolDestDownFirst Then

                    If lngRow < intYfindPattern Then
                        For z = 0 To UBound(arrMiddleMemOld)
                            arrMiddleMemNew(z) = arrMiddleMemOld(z)
                        Next
                    Else
                        For z = 0 To UBound(arrMiddleMemNew)
                            arrBottomMemNew(z) = arrBottomMemOld(z)
                        Next
                    End If
                End If

                '*******************************************************************************
                'read line

                For lngcol = intXfindPattern - (intWidth / 2) To intXfindPattern + (intWidth / 2)
                    System.Windows.Forms.Application.DoEvents()
                    ' Columns run from X - W/2 to X + W/2. (lngcol, lngRow) is one pixel above and
                    ' left of the block being compared, since pattern cells sit at offsets 1 to
                    ' size.
                    lngMiddle = DIGetPixelFindPattern(lngcol, lngRow, lngMaxHight, lngMaxWidth, bmcScreen)
                    If bMOdAbortFlag = True Then
                        GoTo EndSub
                    End If
                    ' The current row is saved and marked, and the previously marked row beside it
                    ' (row + 1 above Y, row - 1 below) is restored from its saved colours. One
                    ' marker line thus moves outward on each side; new marking stops once
                    ' boolDrawBox is cleared.
                    If boolDestDownFirst Then
                        If lngRow < intYfindPattern Then
                            arrMiddleMemOld(lngcol) = lngMiddle
                            If boolDrawBox = True And boolDestUpExist = False Then
                                FktWinAPI.SetPixel(window_cDC, lngcol, lngRow, &HFF0000)
                            End If
                            If boolDestUpExist = False Then
                                FktWinAPI.SetPixel(window_cDC, lngcol, lngRow + 1, arrMiddleMemNew(lngcol))
                            End If
                        Else
                            arrBottomMemOld(lngcol) = lngMiddle
                            If boolDrawBox = True And boolDestDownExist = False Then
                                FktWinAPI.SetPixel(window_cDC, lngcol, lngRow, &HFF0000)
                            End If
                            If boolDestDownExist = False Then
                                FktWinAPI.SetPixel(window_cDC, lngcol, lngRow - 1, arrBottomMemNew(lngcol))
                            End If
                        End If
                    Else
                        boolOkSearch = True
                        ' For a pattern bigger than one pixel and outside outline mode, the four
                        ' corners and the centre are tested first, so most positions are rejected
                        ' after one read. Any mismatch jumps to EndCode with boolOkSearch False.
                        If intSizePattern > 1 And boolFindAllPattern = False Then

                            '******* check the four edges of pattern *********************************

                            'upper left

                            lngMiddle = DIGetPixelFindPattern(lngcol + 1, lngRow + 1, lngMaxHight, lngMaxWidth, bmcScreen)
                            If bMOdAbortFlag = True Then
                                GoTo EndSub
                            End If
                            If lngMiddle <> intPattRow(1, 1) Then
                                boolOkSearch = False
                                GoTo EndCode
                            End If

                            'lower left

                            lngMiddle = DIGetPixelFindPattern(lngcol + 1, lngRow + intSizePattern, lngMaxHight, lngMaxWidth, bmcScreen)
                            If bMOdAbortFlag = True Then
                                GoTo EndSub
                            End If
                            If lngMiddle <> intPattRow(intSizePattern, 1) Then
                                boolOkSearch = False
                                GoTo EndCode
                            End If

                            'upper right

                            lngMiddle = DIGetPixelFindPattern(lngcol + intSizePattern, lngRow + 1, lngMaxHight, lngMaxWidth, bmcScreen)
                            If bMOdAbortFlag = True Then
                                GoTo EndSub
                            End If
                            If lngMiddle <> intPattRow(1, intSizePattern) Then
                                boolOkSearch = False
                                GoTo EndCode
                            End If

                            'lower right

                            lngMiddle = DIGetPixelFindPattern(lngcol + intSizePattern, lngRow + intSizePattern, lngMaxHight, lngMaxWidth, bmcScreen)
                            If bMOdAbortFlag = True Then
                                GoTo EndSub
                            End If
                            If lngMiddle <> intPattRow(intSizePattern, intSizePattern) Then
                                boolOkSearch = False
                                GoTo EndCode
                            End If

                            '*****************************************************

                            'check the center of pattern
                            If boolCornersOnly = False Then
                                ' For size 5, size \ 2 is 2, so cell (2, 2) is tested at offset
                                ' (2, 2).
                                lngMiddle = DIGetPixelFindPattern(lngcol + (intSizePattern \ 2), lngRow + (intSizePattern \ 2), lngMaxHight, lngMaxWidth, bmcScreen)
                                If bMOdAbortFlag = True Then
                                    GoTo EndSub
                                End If
                                If lngMiddle <> intPattRow(intSizePattern \ 2, intSizePattern \ 2) Then
                                    boolOkSearch = False
                                    GoTo EndCode
                                End If
                            End If

                        End If

                        ' In corner mode, a match on all four corners counts as a hit without
                        ' comparing the rest of the block.
                        If boolCornersOnly = True Then
                            If boolOkSearch = True Then
                                GoTo EndCode
                            End If
                        End If

                        ' Full comparison, column by column; outside outline mode, the first
                        ' differing cell ends both loops.
                        For colsearchpattern = 1 To intSizePattern
                            System.Windows.Forms.Application.DoEvents()

                            For rowsearchpattern = 1 To intSizePattern
                                lngMiddle = DIGetPixelFindPattern(lngcol + colsearchpattern, lngRow + rowsearchpattern, lngMaxHight, lngMaxWidth, bmcScreen)

                                If bMOdAbortFlag = True Then
                                    GoTo EndSub
                                End If

                                ' Cell (row r, column c) of the pattern is compared with the
                                ' screen at offset (c, r).
                                If lngMiddle <> intPattRow(rowsearchpattern, colsearchpattern) Then
                                    If boolFindAllPattern = False Then
                                        boolOkSearch = False
                                    End If
                                    If boolFindAllPattern = False Then
                                        Exit For
                                    End If
                                End If
                                ' Outline mode paints the border cells of every tested position on
                                ' the live screen and never stops early.
                                If boolFindAllPattern = True Then
                                    If colsearchpattern = 1 Or colsearchpattern = intSizePattern Or rowsearchpattern = 1 Or rowsearchpattern = intSizePattern Then
                                        FktWinAPI.SetPixel(window_cDC, lngcol + colsearchpattern, lngRow + rowsearchpattern, 14768160)
                                    End If
                                End If
                            Next
                            If boolOkSearch = False Then
                                Exit For
                            End If
                        Next
                        ' Outline mode never reports a hit, so the scan covers the whole area.
                        If boolFindAllPattern = True Then
                            boolOkSearch = False
                        End If

EndCode:

                        ' Every position that does not match resets p_Value and the coordinates to
                        ' 0, so these hold only the latest position's result.
                        If boolOkSearch = True Then
                            p_Value = 1

                            sContent = "1"

                            ' The reported point is the pattern's first cell, compared at
                            ' lngcol+1, lngRow+1: the corner ReadPatternKraNew recorded.
                            lngYfindPattern = lngRow + 1
                            lngXfindPattern = lngcol + 1
                        Else
                            p_Value = 0
                            lngXfindPattern = 0
                            lngYfindPattern = 0
                        End If
                    End If

                    ' A hit ends the current row, so at most one hit per row is found.
                    If boolOkSearch = True Then
                        Exit For
                    End If
                Next

                ' ***************************

                If boolScanUp = True Then
                    ' boolScanUp flips every pass, and lngDeltaLine grows on every second one;
                    ' with the row update below, this gives Y, Y-1, Y+1, Y-2, Y+2, … The first
                    ' pass clears boolDestDownExist and the second clears boolDestUpExist, which
                    ' starts the repainting in line-sweep mode.
                    boolScanUp = False
                    boolDestUpExist = False
                Else
                    boolScanUp = True
                    boolDestDownExist = False
                    lngDeltaLine = lngDeltaLine + 1
                End If
                If lngRow < intYfindPattern Then
                    lngRow = intYfindPattern + lngDeltaLine
                Else
                    lngRow = intYfindPattern - lngDeltaLine
                End If
                ' Once the next row would pass the area's top or bottom, the sweep stops painting
                ' its marker line.
                If lngRow + 1 > intYfindPattern + (intHight / 2) Or lngRow - 1 < intYfindPattern - (intHight / 2) Then
                    boolDrawBox = False
                End If

                System.Windows.Forms.Application.DoEvents()
                ' An abort between rows reports p_Value = 1, while an abort during a pixel read
                ' leaves p_Value as it was.
                If bMOdAbortFlag = True Then
                    p_Value = 1
                    GoTo EndSub
                End If
                ' The status text is refreshed every 50 rows, e.g. "FindPattern: 100 / 600".
                If lngRowsScanned Mod 50 = 0 Then
                    SetStatusTextInfo("FindPattern: " & lngRowsScanned & " / " & intHight)
                End If

                If boolOkSearch = True Then

                    lngFoundPatternCnt = lngFoundPatternCnt + 1

                End If

                ' In record mode, each hit is stored as numbered variables and the search goes on;
                ' e.g. the second hit of pattern 3 at x = 120 gives "{{SetVarFindPatternCoord2_X_3
                ' 120". In other modes, the first hit ends the loop.
                If boolDeclareX = True And boolOkSearch = True Then
                    boolOkSearch = False

                    strHelp = "{{SetVarFindPatternCoord" & Trim(Str(lngFoundPatternCnt)) & "_X_" & Trim(Str(intPatternNum)) & " " & lngXfindPattern
                    SetVar(strHelp, strSetVar)

                    strHelp = "{{SetVarFindPatternCoord" & Trim(Str(lngFoundPatternCnt)) & "_Y_" & Trim(Str(intPatternNum)) & " " & lngYfindPattern
                    SetVar(strHelp, strSetVar)

                ElseIf boolOkSearch = True Then
                    Exit Do
                End If

            Loop Until lngRow > intYfindPattern + (intHight / 2) Or lngRow < intYfindPattern - (intHight / 2) Or lngFoundPatternCnt >= 200

            SetStatusTextInfo("")
            ' In record mode, p_Value becomes "1" if any hit was recorded and "0" otherwise, and
            ' the hit count is stored as well.
            If boolDeclareX Then
                SetVar("{{SetVarFindPattern_Numbers " & Trim(Str(lngFoundPatternCnt)), strSetVar)

                p_Value = sContent

            End If

            ' After every completed search, the coordinates last held (0 after a miss) are stored
            ' under the unnumbered names.
            SetVar("{{SetVarFindPatternCoord_X_" & Trim(Str(intPatternNum)) & " " & lngXfindPattern, strSetVar)
            SetVar("{{SetVarFindPatternCoord_Y_" & Trim(Str(intPatternNum)) & " " & lngYfindPattern, strSetVar)
        End If

EndSub:

        ' Cleanup is reached from normal completion and from every GoTo EndSub, all of which
        ' happen after the screenshot was taken.
        vntBitmap.Dispose()
        vntTemp.Dispose()

        FktWinAPI.ReleaseDC(0, hbmScreen.ToInt32)
		FktWinAPI.ReleaseDC(0, hMemDC.ToInt32)
		FktWinAPI.ReleaseDC(0, window_cDC)
		FktWinAPI.DeleteDC(hMothershipDC)

        'close rasterpix
        bmcScreen.UnlockBitmap()
        ' The screenshot is unlocked above before its bitmap is disposed here.
        vbitmapResult.Dispose()

		System.GC.Collect()

	End Sub

	''' <summary>
	''' Returns the colour at (p_x, p_y) as an RGB value: byte z is blue, z+1 green and z+2 red,
	''' with rows p_Width × 3 bytes long. For p_Width = 1364 at (10, 2), z = 1364·3·2 + 30 = 8214.
	''' If an index falls outside the buffer, the assignment is skipped and 0 is returned.
	''' </summary>
	Public Function DIGetPixelFindPattern(ByVal p_x As Integer, ByVal p_y As Integer, ByVal p_Hight As Integer, ByVal p_Width As Integer, ByRef bBytes As BitmapBytesRGB24) As Integer
		Dim z As Integer

		z = p_Width * 3 * p_y + p_x * 3

		On Error Resume Next

		DIGetPixelFindPattern = RGB(bBytes.ImageBytes(z + 2), bBytes.ImageBytes(z + 1), bBytes.ImageBytes(z + 0))

	End Function

	''' <summary>
	''' Gives the bytes per row of a bitmap padded to a 32-bit boundary: for width 5 at 24 bits, 120
	''' + 31 = 151, and clearing the low five bits gives 128 bits, which is 16 bytes.
	''' </summary>
	Private Function ByteAlignOnWord(ByVal bitDepth As Byte, ByVal Width As Integer) As Integer

		ByteAlignOnWord = ((Width * bitDepth + 31) And Not 31) \ 8

	End Function

    ''' <summary>
    ''' Stores the size × size block whose top-left corner is at the mouse pointer as pattern file
    ''' p_PatternNo, returning that corner in iX, iY. bTwoStep adds a prompt and a delay before the
    ''' screenshot. bDelta then asks the user to point at a second spot and returns its offset from
    ''' the corner in iDeltaX, iDeltaY.
    ''' </summary>
    Public Sub ReadPatternKraNew(ByRef p_PatternNo As Short, ByVal p_PatternSize As Short, ByRef iX As Short, ByRef iY As Short, ByRef bDelta As Boolean, ByRef bTwoStep As Boolean, ByRef iDeltaX As Short, ByRef iDeltaY As Short)
		Dim lngCurPos As FktWinAPI.PointType
		Dim I As Integer
        Dim mshipDC As IntPtr
		Dim bmcBitmap As BitmapBytesRGB24
		Dim y As Integer
        Dim lngColor As Integer
        Dim hDC As Integer
		Dim hBitmap As IntPtr
		Dim hImageContext As IntPtr
		Dim vImageContext As System.Drawing.Graphics
		Dim vBitmapcontext As System.Drawing.Graphics
        Dim bitmapResult As System.Drawing.Bitmap
		Dim intScanDx As Integer
		Dim intScanDy As Integer
		Dim intPattX As Integer
		Dim intPattY As Integer
		Dim x As Integer
		Dim intFilenummer As Integer
		Dim strFindpattern As String
		Dim arrPatt(,,) As Integer


		' The corner is read before the optional wait, so in two-step mode the pointer may move
		' during the delay without changing the corner; only the screenshot is delayed.
		FktWinAPI.GetCursorPos(lngCurPos)
		iX = lngCurPos.x
		iY = lngCurPos.y

		If bTwoStep Then
			FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Translation.Lang(983), MsgBoxStyle.OkOnly)
            ' The delay in seconds comes from frmFindPattern's txtSec box.
            MySleep((Val(frmFindPattern.txtSec.Text) * 1000), "")

		End If

		'Workround for no-full-screenshots (but needed cause of doDrag amd additional movePointer)
		' Screen 1 Primary Monitor (0,0)
        '  +--DC
        '  |
		' Screen 2 2nd Monitor (+-x, +-y)
        '  +--DC

		'   I. Create a DC for the screen
		'  II. Create a empty Bitmap and convert to a Graphics
		' III. Copy from Screen all to Bitmap
		'  IV. Give us a handle and use it for size-tests for used monitor and pixel-reader

        Dim screenrect As Rectangle = Screen.PrimaryScreen.Bounds
		intScanDx = screenrect.Width
        intScanDy = screenrect.Height

        'Patch for a strange 4Pixel Problem
		intScanDx = intScanDx - (intScanDx Mod 4)
		' Width and height are cut to a multiple of 4, as in FindPatternKraNew, so the index in
		' DIGetPixelReadPattern matches the buffer rows.
		intScanDy = intScanDy - (intScanDy Mod 4)

        '  I. Create the screen dc
        mshipDC = FktWinAPI.CreateDC("DISPLAY", Nothing, Nothing, hImageContext)
        vBitmapcontext = System.Drawing.Graphics.FromHdc(mshipDC)

        ' II. Make a new bitmap with neccesary size
        bitmapResult = New System.Drawing.Bitmap(intScanDx, intScanDy, vBitmapcontext)
        vImageContext = System.Drawing.Graphics.FromImage(bitmapResult)

        'get handle to copy
        hBitmap = vBitmapcontext.GetHdc()
        hImageContext = vImageContext.GetHdc()

        ' III. Copy DesktopWindowDC to BitmapDC
        FktWinAPI.BitBlt(hImageContext, 0, 0, intScanDx, intScanDy, hBitmap, 0, 0, &HCC0020)
        '   Release the DCs
        vBitmapcontext.ReleaseHdc(hBitmap)
        vImageContext.ReleaseHdc(hImageContext)

        bmcBitmap = New BitmapBytesRGB24(bitmapResult)
        bmcBitmap.LockBitmap()

		' Per cell: [0] colour, [1] screen y, [2] screen x, kept so the marked pixels can be
		' repainted later; index 0 is not used.
		ReDim arrPatt(p_PatternSize, p_PatternSize, 2)

		strFindpattern = GlobVariable.svGLObFilename
		strFindpattern = Mid(strFindpattern, 1, Len(strFindpattern) - 4) & "_FP_" & Trim(Str(p_PatternNo)) & ".fpd"

		' Any older file for this number is deleted first; the error raised when none exists is
		' ignored.
		On Error Resume Next
		Kill(strFindpattern)

		On Error GoTo 0

		intFilenummer = FreeFile()
        FileOpen(intFilenummer, strFindpattern, OpenMode.Output)

        ' This is the format FindPatternKraNew reads: the size, then one colour per line, row by
        ' row from the top.
        WriteLine(intFilenummer, p_PatternSize)

        Beep()

        hDC = FktWinAPI.GetDC(0)

        intPattX = 0
        intPattY = 0

		' Read Pattern ***********************************
        For y = iY To (iY + p_PatternSize) - 1 Step 1
            System.Windows.Forms.Application.DoEvents()
			' intPattY counts rows from 1 and intPattX is reset to 0 after each row, so arrPatt
			' holds (column, row) from 1 to size.
			intPattY = intPattY + 1

            For x = iX To (iX + p_PatternSize) - 1
				intPattX = intPattX + 1
                lngColor = DIGetPixelReadPattern(x, y, intScanDy, intScanDx, bmcBitmap)

				' DIGetPixelReadPattern sets the abort flag when a pixel lies outside the
				' screenshot. The half-written file is then closed and deleted, and cleanup runs.
				If bMOdAbortFlag = True Then FileClose(intFilenummer) : Kill(strFindpattern) : GoTo EndeNoDC

                WriteLine(intFilenummer, lngColor)

                arrPatt(intPattX, intPattY, 0) = lngColor
                arrPatt(intPattX, intPattY, 1) = y
                arrPatt(intPattX, intPattY, 2) = x

                ' Each captured pixel is marked on the live screen; the screenshot copy is
                ' unaffected.
                FktWinAPI.SetPixel(hDC, x, y, &HFF0000)
            Next
			intPattX = 0
        Next

        FileClose(intFilenummer)


        '************************************** try viewing pattern
        MySleep(1000, "")

        ' After one second, the markers are painted over with the captured colours.
        For y = 1 To p_PatternSize Step 1
            For x = 1 To p_PatternSize Step 1
                FktWinAPI.SetPixel(hDC, arrPatt(x, y, 2), arrPatt(x, y, 1), arrPatt(x, y, 0))
            Next
        Next

        'patch for the mode 'Delta'
        '==========================
        If bDelta = True Then

            FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)

            MsgBox(Translation.Lang(902), MsgBoxStyle.OkOnly)
            MySleep((Val(frmFindPattern.txtSec.Text) * 1000), "")
			' Example: a corner at (100, 200) and the pointer later at (130, 180) give iDeltaX =
			' 30 and iDeltaY = -20.
			FktWinAPI.GetCursorPos(lngCurPos)
			intScanDx = lngCurPos.x
			intScanDy = lngCurPos.y
			iDeltaX = intScanDx - iX
			iDeltaY = intScanDy - iY

            Beep()

            FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)

        End If

EndeNoDC:

        ' Reached after a normal capture or an abort; the bitmap is unlocked before it and its
        ' Graphics objects are disposed.
        bmcBitmap.UnlockBitmap()
        vBitmapcontext.Dispose()
        vImageContext.Dispose()
        bitmapResult.Dispose()
        FktWinAPI.ReleaseDC(0, hDC)
        FktWinAPI.DeleteObject(I)
        FktWinAPI.DeleteDC(mshipDC)

    End Sub

	''' <summary>
	''' Same indexing as DIGetPixelFindPattern, but a read outside the buffer shows a message, sets
	''' bMOdAbortFlag for the caller and returns 0.
	''' </summary>
	Public Function DIGetPixelReadPattern(ByVal p_x As Integer, ByVal p_y As Integer, ByVal p_Hight As Integer, ByVal p_Width As Integer, ByRef bBytes As BitmapBytesRGB24) As Integer
		Dim z As Integer

		z = p_Width * 3 * p_y + p_x * 3

		On Error GoTo EndeNoDC

		DIGetPixelReadPattern = RGB(bBytes.ImageBytes(z + 2), bBytes.ImageBytes(z + 1), bBytes.ImageBytes(z + 0))

        Exit Function

EndeNoDC:
        MsgBox(Translation.Lang(984), MsgBoxStyle.OkOnly)
        bMOdAbortFlag = True

    End Function


End Class
