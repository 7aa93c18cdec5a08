' Handles several recorder and replay tasks: handing out import values one field at a time,
' capturing the foreground window's title for switch commands and relative mouse recording,
' turning hotkeys into stop, pause and wait-for-key actions, and waiting for browser pages or a
' screen area to change. ReadNextImportFileLine fills MOdImportText with a line, and GetImportPart
' then consumes it field by field from the front. PrepareScreenChange can store a baseline
' checksum and cursor point that the next WaitForScreenChange uses once and then discards. The
' long-running waits call DoEvents and check bMOdAbortFlag, so a hotkey handled in
' WinHookAltPausePart can end them.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Eval3.iEvalFunctions

    Public B As Eval3.EvalVariable
    Private bMOdLineFlag As Boolean
    Private MOdSeperatorFlag As Boolean
    ''' <summary>
    ''' Set to True when WaitForIEReady or WaitForScreenChange leaves early because bMOdAbortFlag
    ''' was raised.
    ''' </summary>
    Private bMOdEndeFlag As Boolean
    ''' <summary>
    ''' When False, GetImportPart does not split anything; it shows a message and aborts the run
    ''' instead.
    ''' </summary>
    Private MOdImportFlag As Boolean
    ''' <summary>
    ''' File number from FreeFile; ReadNextImportFileLine closes it and takes a new one whenever it
    ''' must reopen the file.
    ''' </summary>
    Private MOdImportFile As Short
    Private MOdImportPos As Integer
    ''' <summary>
    ''' Used only when MOdSeperatorFlag is True; otherwise GetImportPart overwrites it with a comma
    ''' before each split.
    ''' </summary>
    Private MOdImportSeparator As String
    ''' <summary>
    ''' Unconsumed remainder of the current import line; each GetImportPart call removes its first
    ''' field and the separator after it.
    ''' </summary>
    Private MOdImportText As String
    Private MOdPartText As String
    Private MOdImportProgramName As String
    ''' <summary>
    ''' CRC32 of the baseline pixel capture that WaitForScreenChange compares each new capture
    ''' against.
    ''' </summary>
    Private iMOdInitalPattern As Integer
    ''' <summary>
    ''' Set to True by ReadWinCoordinates when the foreground window title is empty after filtering,
    ''' so no window rectangle is stored.
    ''' </summary>
    Private bMOdRelativeMouseRecBlocked As Boolean
    Private rMOdRelativeWindowsRect As FktWinAPI.RECT
    Private svMOdWindowName As String
    ''' <summary>
    ''' True only between a completed PrepareScreenChange and the next WaitForScreenChange, which
    ''' clears it.
    ''' </summary>
    Private bMOdPrepareScreenChange As Boolean
    ''' <summary>
    ''' Cursor position at PrepareScreenChange; WaitForScreenChange reuses it so later captures
    ''' sample the same place even if the mouse has moved.
    ''' </summary>
    Private pMOdPoint As System.Drawing.Point
    ''' <summary>
    ''' One-shot request: the next key seen by WinHookAltPausePart is stored as a variable and the
    ''' flag is cleared.
    ''' </summary>
    Private bMOdWaitForKey As Boolean

    Public Sub GetImportPart()
        ' check that we wanted to import values
        ' if import from file is requested process the import

        ''  IMPORT File Option

        If MOdImportFlag = False Then
            ' Without an active import there is nothing to split, so the user is told and both the
            ' run and the master cycle are stopped.
            SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(551))
            bMOdAbortFlag = True
            bGLObMasterFlag = False '24/09/08

            ' This single space is not turned into the space marker, because that conversion
            ' happens only in the import branch below.
            MOdPartText = " "
            MOdImportPos = 1

        Else
            ' alternative text  already imported from Qod field
            If MOdImportText = "" Then
                MOdPartText = ""
            Else
                ' treating , or ; or , as a comma replacement 07/11/13
                If MOdSeperatorFlag = False Then
                    MOdImportSeparator = ","
                End If
                ' Example: text "a,b,c" gives position 2, field "a" and remainder "b,c"; the next
                ' call gives "b" and remainder "c".
                MOdImportPos = InStr(MOdImportText, MOdImportSeparator)

                If MOdImportPos = 0 Then
                    ' With no separator left, the whole remainder is the field: for "c" the
                    ' position becomes 2, the field is "c", and the remainder Mid("c", 3) is
                    ' empty.
                    MOdImportPos = Len(MOdImportText) + 1
                End If
                MOdPartText = Mid(MOdImportText, 1, MOdImportPos - 1)
                MOdImportText = Mid(MOdImportText, MOdImportPos + 1)

            End If
            ' An empty field, such as the one between two adjacent separators, becomes this
            ' marker; once the text is used up, every later call also returns it.
            If MOdPartText = "" Then
                MOdPartText = "#emptyX5#"
            End If
            If MOdPartText = " " Then
                MOdPartText = "#spaceX5#" '"<space>" '#SpaceX5#
            End If
        End If


    End Sub
    ''' <summary>
    ''' NumLock is toggled only when its state differs from the wanted one, so calling this twice
    ''' leaves it on.
    ''' </summary>
    Private Sub NumLockTurnOn()
        If NumLock() = False Then NTToggleKeyNumlock()

    End Sub

    Private Sub NumLockTurnOff()
        If NumLock() = True Then NTToggleKeyNumlock()

    End Sub
    ''' <summary>
    ''' Releases global hooks and input blocking before saving window and recording state; errors
    ''' from the critical section and BlockInput calls are ignored so the remaining steps still run.
    ''' </summary>
    Public Sub PrepareEnd()
        WindowsHooksDisable()

        On Error Resume Next
        DeleteCriticalSection(CS)
        BlockInput(False)

        On Error GoTo 0

        'statement modified by VB to VB.NET conversion on 16.02.07 12:25:11
        If (Not (Me.WindowState = System.Windows.Forms.FormWindowState.Minimized)) And Me.Visible Then
            If frmOptions.bMOdRememberWindowPos Then
                ' Pending messages are processed first, so the saved position and size reflect the
                ' form's current layout.
                System.Windows.Forms.Application.DoEvents()
                FormSavePosAndSize()
            End If
        End If


        If frmOptions.bMOdShowRecIcons Then
            ' Writes Recording=OFF into the Control section of RecordingIcon.txt in the
            ' application directory, in INI format.
            WritePrivateProfileString("Control", "Recording", "OFF", My.Application.Info.DirectoryPath & "\" & "RecordingIcon.txt")
        End If

        Call SaveSetting(APP_REG_NAME, "Replay", "GlobalHotKeyClose", "1")

    End Sub
    ''' <summary>
    ''' Matching is done on an upper-cased copy in which quotes become svGLObQuotationMark and
    ''' commas become a quoted COMMA; svMOdWindowName itself changes only when a filter entry is
    ''' found in that copy.
    ''' </summary>
    Public Sub ApplyRelWinFilterIfNeeded()
        Dim nRelFilterLoop As Integer
        Dim svUCMdRelativeWindowsName As String

        svUCMdRelativeWindowsName = UCase(svMOdWindowName)
        svUCMdRelativeWindowsName = Replace(svUCMdRelativeWindowsName, Chr(34), svGLObQuotationMark)
        svUCMdRelativeWindowsName = Replace(svUCMdRelativeWindowsName, Chr(44), svGLObQuotationMark & "COMMA" & svGLObQuotationMark)

        'check relative window name filter

        'Start Filter
        If frmOptions.bMOdEnableRelativeWinFilter Then 'Relative Window
            ' Filter entries are 1-based. The first entry contained in the title wins and replaces
            ' it as written. Example: title "Report - Editor" with entry "editor" gives "REPORT -
            ' EDITOR", which contains "EDITOR", so the name becomes "editor".
            For nRelFilterLoop = 1 To frmOptions.nMOdRelFilterLines
                If InStr(svUCMdRelativeWindowsName, UCase(arrGLObFilterArray(nRelFilterLoop))) Then
                    svMOdWindowName = arrGLObFilterArray(nRelFilterLoop)
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Inserts a switch command for the current foreground window into the script, or the Lang(552)
    ''' text when the title is empty.
    ''' </summary>
    Public Sub EnterSwitchCommand()
        Dim pWinHdl As Long
        Dim nStrCount As Integer

        Dim BUFSIZE As Integer = 160
        Dim svCharX5 As String
        ' The buffer starts as 160 spaces; GetWindowText writes the title and a terminating Chr(0)
        ' into it.
        Dim psvAnswer1 As String = New String(Chr(32), 160)

        pWinHdl = CLng(GetForegroundWindow())
        GetWindowText(CInt(pWinHdl), psvAnswer1, BUFSIZE)

        Dim svWindowName As String = ""

        ' 28/01/09
        For nStrCount = 1 To 160
            svCharX5 = Mid(psvAnswer1, nStrCount, 1)

            If svCharX5 = Chr(0) Then
                Exit For
            Else
                svWindowName = svWindowName & svCharX5
            End If

        Next

        svWindowName = Replace(svWindowName, Chr(34), svGLObQuotationMark)

        ''Start Filter
        Dim nRelFilterLoop As Integer
        ' Unlike ApplyRelWinFilterIfNeeded, this match is case-sensitive and commas are left
        ' unchanged.
        If frmOptions.bMOdEnableRelativeWinFilter Then 'Relative Window
            For nRelFilterLoop = 1 To frmOptions.nMOdRelFilterLines
                If InStr(svWindowName, arrGLObFilterArray(nRelFilterLoop)) Then
                    svWindowName = arrGLObFilterArray(nRelFilterLoop)
                    Exit For
                End If
            Next
        End If

        ' unknown window?
        Dim svRes As String
        If svWindowName <> "" Then
            svRes = "{{Switch " & svWindowName
        Else
            svRes = Lang(552)
        End If

        SetFormDirty()
        ' SetFormDirty is called first so the inserted command counts as an unsaved change.
        CodeInsert(svRes, bMOdLineFlag, True, False)

    End Sub
    Public Sub ReadWinCoordinates()
        Dim Winhandle As Integer

        ' Runs only when relative mouse recording is enabled; the block flag is reset first so a
        ' previous empty title does not carry over.
        If frmOptions.bMOdEnableMouseRelativeRec Then 'write translated coordinates
            bMOdRelativeMouseRecBlocked = False
            Winhandle = CInt(GetForegroundWindow())
            svMOdWindowName = s_BribenorGetWindowTitle(Winhandle) '#EW

            ApplyRelWinFilterIfNeeded() 'applying relative window filter

            If svMOdWindowName <> "" Then
                ' The rectangle is read from the original handle, even when the filter has
                ' replaced the stored name.
                GetWindowRect(Winhandle, rMOdRelativeWindowsRect)

            Else
                bMOdRelativeMouseRecBlocked = True
            End If

        End If

    End Sub
    Public Sub mkrCheckWindow(ByRef p_WindowTitle As String, ByRef p_svResult As String)
        If bGLObUseNewSwitch = True Then
            If Not BribenorSwitchToWindowNew(p_WindowTitle) Then
                ' p_svResult becomes "0" only when switching fails; otherwise the caller's value is
                ' kept.
                p_svResult = "0"
            End If
        Else
            ' Any AppActivate failure, such as no window with that title, jumps to ErrorHandler,
            ' which sets "0".
            On Error GoTo ErrorHandler
            ' The marker is compared case-insensitively and activates this form by its own
            ' caption.
            If UCase(p_WindowTitle) = "#MKRX5#" Then '#MKR#
                AppActivate(Me.Text)
            Else
                AppActivate(p_WindowTitle)
            End If
            On Error GoTo 0
        End If
        Exit Sub

ErrorHandler:
        p_svResult = "0"
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Handles a hooked key: the stop key with modifier bit 4 aborts the run, with bit 1 it toggles
    ''' pause, and a pending wait-for-key stores the key. When both bits are set, both branches run.
    ''' </summary>
    Private Sub WinHookAltPausePart(ByVal p_KeyCode As Integer, ByVal p_nBribenorModifier As Integer, ByRef p_DiscardEvent As Boolean)

        ' 27/12/07

        Dim v_KeyText As String = ""
        Dim v_bKeyHasShift As Boolean
        Dim v_SKVariable As String = ""

        ' Braces are stripped so the key text can be compared with the configured stop-key text.
        ApplyCommonKeys(p_KeyCode, v_KeyText, v_bKeyHasShift)
        v_KeyText = Replace(v_KeyText, "{", "")
        v_KeyText = Replace(v_KeyText, "}", "")

        If v_KeyText = frmOptions.svMOdHotKeyStopKeyText And (p_nBribenorModifier And 4) <> 0 Then
            bMOdAbortFlag = True
            MOdAbortButtonFlag = True
            bMOdTimer1Flag = True

            bGLObMasterFlag = False 'to not wait for the current command cycle '12/09/08
            p_DiscardEvent = True                   '#HK05 prevent the ALT key from performing other reactions
        End If

        If v_KeyText = frmOptions.svMOdHotKeyStopKeyText And (p_nBribenorModifier And 1) <> 0 Then
            If bGLObPauseFlag = True Then
                bGLObPauseFlag = False
            Else
                bGLObPauseFlag = True
                ' RAM variables are written to file only when pausing starts, not when it ends.
                PutRAMVariablesToFile()
            End If
            p_DiscardEvent = True                         '#HK05 prevent the ALT key from performing other reactions
        End If
        ' This runs for any key, not only the stop key.
        If bMOdWaitForKey = True Then   '#HK07 ButtonPressed WaitForKey result

            bMOdWaitForKey = False
            ApplyCommonKeys(p_KeyCode, v_KeyText, v_bKeyHasShift)
            v_KeyText = Replace(v_KeyText, "{", "")
            v_KeyText = Replace(v_KeyText, "}", "")

            Dim nHklValue As Integer
            Dim key As Integer

            nHklValue = GetKeyboardLayout(0) '#HK08

            ' Map type 2 turns the virtual key into its character under the current thread's
            ' keyboard layout; that character replaces any single-character key text, lower-cased.
            key = MapVirtualKeyEx(p_KeyCode, 2, nHklValue)

            On Error Resume Next '#HK02

            If Len(v_KeyText) = 1 Then
                v_KeyText = LCase(Chr(key))
            End If

            On Error GoTo 0


            ' Modifier keys get fixed names that override the mapped text; only the left ALT key
            ' is mapped to "ALT".
            If (p_KeyCode = Keys.LShiftKey) Then
                v_KeyText = "SHIFT"
            End If

            If (p_KeyCode = Keys.RShiftKey) Then
                v_KeyText = "SHIFT"
            End If

            If (p_KeyCode = Keys.LControlKey) Then
                v_KeyText = "CTRL"
            End If

            If (p_KeyCode = Keys.RControlKey) Then
                v_KeyText = "CTRL"
            End If

            If (p_KeyCode = Keys.LMenu) Then
                v_KeyText = "ALT"
            End If

            ' The key text is passed to SetVarString in command form, the same way a script line
            ' would set the variable.
            SetVarString("{{SetStringWaitForKeyX55 " & v_KeyText, v_SKVariable) '#HK09

        End If

    End Sub
    ''' <summary>
    ''' Runs p_nLoops passes over all shell windows. A busy HTML document makes the pass sleep and
    ''' restart its enumeration, so a pass ends only when none is busy, the deadline passes, or an
    ''' abort occurs.
    ''' </summary>
    Public Sub WaitForIEReady(ByRef p_bAnswer As String, ByVal p_iTimeout As Integer, ByVal p_nLoops As Integer)

        Dim v_nCounter As Integer
        Dim v_dDeadline As Object
        Dim v_nDelta_t As Object
        Dim v_IEwin As Object
        Dim v_SHDocVw As SHDocVw.ShellWindows

        MySleep(600, "")  '#IE23 adjusted French

        ' The deadline: now plus p_iTimeout seconds.
        v_dDeadline = DateAdd(DateInterval.Second, p_iTimeout, Now)

        For v_nCounter = 1 To p_nLoops
            ' The answer is reset only here; the restart label sits below, so a "1" set earlier in
            ' the pass survives a restart.
            p_bAnswer = "0"
LabelStartX5:
            ' Each restart builds a new ShellWindows collection, so windows opened or closed in
            ' the meantime are seen.
            v_SHDocVw = New SHDocVw.ShellWindows
            On Error Resume Next 'Page might not be loaded
            Err.Clear()
            For Each v_IEwin In v_SHDocVw
                If Err.Number = 0 Then
                    If TypeOf v_IEwin.Document Is mshtml.HTMLDocument Then
                        'Now check its busy status
                        If v_IEwin.busy Then
                            If bMOdAbortFlag Then
                                bGLObMasterFlag = False 'to not wait for the current command cycle '12/09/08
                                bMOdEndeFlag = True
                                Exit Sub
                            End If
                            ' Past the deadline the pass ends with "0"; any later passes still run
                            ' their enumeration.
                            If (v_dDeadline < Now) Then
                                p_bAnswer = "0" '#IE22
                                v_SHDocVw = Nothing
                                Exit For
                            End If

                            System.Windows.Forms.Application.DoEvents() 'PG '#IE19

                            'verify timeout
                            MySleep(250, "") '#IE19 adjusted French

                            ' Remaining seconds for the status text, clamped to 0 once the
                            ' deadline has passed.
                            v_nDelta_t = DateDiff(DateInterval.Second, Now, CDate(v_dDeadline))
                            If v_nDelta_t < 0 Then v_nDelta_t = 0
                            SetStatusTextInfo(Lang(544) & Str(v_nDelta_t) & " s")

                            GoTo LabelStartX5
                        Else
                            'Document has completed loading, if this is the document you're interested in then exit this function
                            p_bAnswer = "1" '#IE25
                        End If
                    End If
                End If
            Next
            MySleep(150, "")  '#IE23 adjusted French
            v_SHDocVw = Nothing
        Next

        On Error GoTo 0 '#IE22

        SetStatusTextInfo("")

    End Sub
    ''' <summary>
    ''' Takes a baseline before an action that should change the screen. It copies a 15-pixel square
    ''' at the cursor, builds a string of its pixel colours and stores the string's CRC32.
    ''' </summary>
    Public Sub PrepareScreenChange()
        Dim v_capture As Bitmap
        Dim xloop As Integer
        Dim yloop As Integer

        Dim v_recSize As Integer
        Dim v_CaptureString As String
        Dim v_nColorPg As Integer

        MySleep(150, "")  '#IE23 adjusted French

        v_recSize = 15
        pMOdPoint = System.Windows.Forms.Cursor.Position

        v_CaptureString = ""
        v_capture = New Bitmap(v_recSize, v_recSize)
        Using g As Graphics = Graphics.FromImage(v_capture)
            CopyScreenSquare(g, pMOdPoint, v_recSize)
        End Using

        v_CaptureString = ""
        For xloop = 0 To v_recSize - 1
            For yloop = 0 To v_recSize - 1
                ' RGB packs the channels as R + 256*G + 65536*B, so pure red gives 255. Str
                ' prefixes a space to non-negative numbers, so "255" is stored as " 255" and
                ' neighbouring values stay apart.
                v_nColorPg = RGB(v_capture.GetPixel(xloop, yloop).R, v_capture.GetPixel(xloop, yloop).G, v_capture.GetPixel(xloop, yloop).B)

                v_CaptureString = v_CaptureString & Str(v_nColorPg)

                System.Windows.Forms.Application.DoEvents() 'PG#EV03

                ' On abort the bitmap is freed and neither the pattern nor the flag is updated.
                If bMOdAbortFlag Then
                    v_capture.Dispose()
                    Exit Sub
                End If


            Next
        Next
        v_capture.Dispose()

        iMOdInitalPattern = CRC32(v_CaptureString)

        ' Set only after a full capture; an exit on bMOdAbortFlag leaves the flag false, so
        ' WaitForScreenChange takes its own baseline.
        bMOdPrepareScreenChange = True

    End Sub

    ''' <summary>
    ''' Waits until the pixel square changes from its baseline. It returns "1" on a change and "0"
    ''' on timeout, when all passes are used up, or on abort.
    ''' </summary>
    Public Sub WaitForScreenChange(ByRef p_bAnswer As String, ByVal p_iTimeout As Integer, ByVal p_iRecSize As Integer, ByVal p_nLoops As Integer)
        Dim xloop As Integer
        Dim yloop As Integer

        Dim v_CaptureString As String
        Dim v_CalculateCRC As Integer
        Dim v_dDeadline As DateTime

        Dim v_nDelta_t As Integer
        Dim v_nCounter As Integer
        Dim v_nColorPg As Integer
        Dim v_iStartMousePos As System.Drawing.Point


        MySleep(150, "")  '#IE23 adjusted French


        p_bAnswer = "0"
        v_dDeadline = DateAdd(DateInterval.Second, p_iTimeout, Now)

        v_iStartMousePos = System.Windows.Forms.Cursor.Position

        If bMOdPrepareScreenChange Then
            ' A prepared baseline was always taken from a 15-pixel square, so the size and point
            ' must match it for the CRCs to be comparable.
            p_iRecSize = 15 ' 09/07/12
            v_iStartMousePos = pMOdPoint
        Else
            v_iStartMousePos = System.Windows.Forms.Cursor.Position

            v_CaptureString = ""

            ' The size is normalised: -5 becomes 5, and 0 becomes 1.
            If p_iRecSize < 0 Then p_iRecSize = Math.Abs(p_iRecSize)
            If p_iRecSize < 1 Then p_iRecSize = 1
            Dim v_capture As Bitmap = New Bitmap(p_iRecSize, p_iRecSize)
            Using g As Graphics = Graphics.FromImage(v_capture)
                CopyScreenSquare(g, v_iStartMousePos, p_iRecSize)
            End Using

            For xloop = 0 To p_iRecSize - 1
                For yloop = 0 To p_iRecSize - 1
                    v_nColorPg = RGB(v_capture.GetPixel(xloop, yloop).R, v_capture.GetPixel(xloop, yloop).G, v_capture.GetPixel(xloop, yloop).B)

                    v_CaptureString = v_CaptureString & Str(v_nColorPg)
                    System.Windows.Forms.Application.DoEvents()
                    ' Abort leaves only the inner loop here; the CRC is still taken, and the first
                    ' pass below then exits through its abort check.
                    If bMOdAbortFlag Then Exit For
                Next
            Next
            v_capture.Dispose()

            iMOdInitalPattern = CRC32(v_CaptureString)

        End If

        bMOdPrepareScreenChange = False

        ' Starting equal to the baseline means that with p_nLoops at 0 the loop is skipped and the
        ' result stays "0".
        v_CalculateCRC = iMOdInitalPattern

        For v_nCounter = 1 To p_nLoops


            Dim capture As Bitmap = New Bitmap(p_iRecSize, p_iRecSize)
            Using g As Graphics = Graphics.FromImage(capture)
                CopyScreenSquare(g, v_iStartMousePos, p_iRecSize)
            End Using

            v_CaptureString = ""

            For xloop = 0 To p_iRecSize - 1
                For yloop = 0 To p_iRecSize - 1
                    v_nColorPg = RGB(capture.GetPixel(xloop, yloop).R, capture.GetPixel(xloop, yloop).G, capture.GetPixel(xloop, yloop).B)

                    v_CaptureString = v_CaptureString & Str(v_nColorPg)

                    System.Windows.Forms.Application.DoEvents() 'PG#EV03

                    If bMOdAbortFlag Then
                        Exit For
                    End If

                Next

            Next
            capture.Dispose()
            v_CalculateCRC = CRC32(v_CaptureString)

            ' Abort exits without clearing the status text and leaves the answer at "0".
            If bMOdAbortFlag Then
                bGLObMasterFlag = False  'to not wait for the current command cycle '12/09/08
                bMOdEndeFlag = True
                Exit Sub
            End If

            ' This pass's capture is compared with the baseline.
            If v_CalculateCRC <> iMOdInitalPattern Then Exit For

            ' The deadline is checked only after a capture is found unchanged, so a change seen
            ' just past the deadline still counts.
            If (v_dDeadline < Now) Then
                p_bAnswer = "0" '#IE22
                GoTo LabelEndX5
            End If

            System.Windows.Forms.Application.DoEvents() 'PG#EV03

            'verify timeout
            MySleep(150, "")  '#IE23 adjusted French

            v_nDelta_t = DateDiff(DateInterval.Second, Now, v_dDeadline)
            If v_nDelta_t < 0 Then v_nDelta_t = 0
            SetStatusTextInfo(Lang(544) & Str(v_nDelta_t) & " s")

            p_bAnswer = "0" '#IE22

        Next

        ' All p_nLoops passes ran out without a change: "0" stays.
        If v_CalculateCRC = iMOdInitalPattern Then GoTo LabelEndX5
        p_bAnswer = "1" '#IE22

        MySleep(150, "")

        v_nDelta_t = DateDiff(DateInterval.Second, Now, v_dDeadline)
        If v_nDelta_t < 0 Then v_nDelta_t = 0

        ' Shows the remaining time followed by the Lang(694) text once a change has been detected.
        SetStatusTextInfo(Lang(544) & Str(v_nDelta_t) & " s" & Lang(694)) '#31

        Dim v_capture2 As Bitmap = New Bitmap(p_iRecSize, p_iRecSize)
        Using g2 As Graphics = Graphics.FromImage(v_capture2)
            CopyScreenSquare(g2, v_iStartMousePos, p_iRecSize)
        End Using

        v_CaptureString = ""
        For xloop = 0 To p_iRecSize - 1
            For yloop = 0 To p_iRecSize - 1
                v_nColorPg = RGB(v_capture2.GetPixel(xloop, yloop).R, v_capture2.GetPixel(xloop, yloop).G, v_capture2.GetPixel(xloop, yloop).B)

                v_CaptureString = v_CaptureString & Str(v_nColorPg)
                System.Windows.Forms.Application.DoEvents()
                If bMOdAbortFlag Then Exit For
            Next
        Next
        v_capture2.Dispose()

        v_CalculateCRC = CRC32(v_CaptureString)

LabelEndX5:
        SetStatusTextInfo("")

    End Sub
    ''' <summary>
    ''' A non-zero target line reopens the file and returns its first non-blank line at or after
    ''' that 1-based position; 0 continues from where the last read stopped.
    ''' </summary>
    Public Sub ReadNextImportFileLine(ByRef nTargetLine As Integer, ByRef p_svAnswer As String)
        Dim nNext4Loop As Integer
        Dim nLenghtLoop As Integer
        Dim svCharX5 As String

        ' if we need to choose another line we close and reopen the file and read in the lines
        ' until we are arrived to the desired position
        ' in case of random import 0 because the random function has chosen a new line


        If nTargetLine <> 0 Then 'not relative import

            '02/10/08
            FileClose(MOdImportFile)
            MOdImportFile = CShort(FreeFile())

            On Error GoTo OpenFailed
            FileOpen(MOdImportFile, MOdImportProgramName, OpenMode.Input)
            On Error GoTo 0

            '------------------------
            'import file line reading
            '------------------------
            If nTargetLine > 1 Then
                ' The skipped lines include blank ones. Example: for lines "a", "", "c" and target
                ' 2, "a" is skipped, "" is read and passed over, and "c" is returned.
                For nNext4Loop = 1 To nTargetLine - 1
                    On Error GoTo ReadFailed
                    MOdImportText = LineInput(MOdImportFile)
                    On Error GoTo 0
                Next
            End If
        End If

LXReadFurtherX5:
        On Error GoTo ReadFailed
        ' LineInput raises an error past the end of the file, so end of file also leads to
        ' ReadFailed with "0".
        MOdImportText = LineInput(MOdImportFile)
        On Error GoTo 0

        ' Blank lines are never returned; reading continues until a non-blank line or the end of
        ' the file.
        If MOdImportText = "" Then
            GoTo LXReadFurtherX5
        End If
        ' Each character equal to svGLObQuotationMark becomes a double quote, undoing the
        ' replacement used for window titles. Only a single-character marker can match, because
        ' characters are compared one at a time.
        For nLenghtLoop = 1 To Len(MOdImportText)  '09/09/06

            svCharX5 = Mid(MOdImportText, nLenghtLoop, 1)
            If svCharX5 = svGLObQuotationMark Then
                Mid(MOdImportText, nLenghtLoop, 1) = """"
            End If
        Next

        p_svAnswer = "1"

        Exit Sub

' An open failure always shows a message and aborts, whatever p_svAnswer held.
OpenFailed:
        Beep()
        SetForegroundWindow(hMOdWinHdlKeyRec)
        MsgBox(Lang(973), MsgBoxStyle.Exclamation, Lang(376))
        bMOdAbortFlag = True
        p_svAnswer = "0"

        Exit Sub

ReadFailed: 'On Error
        ' Callers pass "ShowError" to turn a read failure, including end of file, into a message
        ' and an abort; any other value fails silently with "0".
        If p_svAnswer = "ShowError" Then
            Beep()
            SetForegroundWindow(hMOdWinHdlKeyRec)
            MsgBox(Lang(17) & ": '" & MOdImportProgramName & Lang(472),
                                MsgBoxStyle.Exclamation, Lang(376))
            bMOdAbortFlag = True
        End If
        p_svAnswer = "0"
        Exit Sub

    End Sub
End Class
