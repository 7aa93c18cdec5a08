Option Strict Off
Option Explicit On

Imports WindowsHookLib

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Aufzeichnen (Tasten, Mausklicks), Schnellzugriffstasten, Mauszeilen abspielen
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    ' Installed while the hot keys are on (WindowsHooksEnable) or a recording runs
    Private WithEvents MOdKeyboardHook As New KeyboardHook
    Private WithEvents MOdMouseHook As New MouseHook
    ' Recording: the window of the last recorded input, the button pressed (Left, Right, Middle) and
    ' where, the last click line and when (a second click there makes it a double click)
    Private hMOdRecWindow As IntPtr
    Private svMOdRecButton As String = ""
    Private pMOdRecDown As Point
    Private svMOdRecLastClick As String = ""
    Private nMOdRecLastClickTime As Integer
    ' The insert-delay hot key was pressed: the next key picks the delay, or the switch line
    Private bMOdInsertDelayArmed As Boolean
    ' {{StartGlobHotkey: modifiers, key, number of each started hot key; the number of the one pressed
    Private lstMOdGlobHotkeys As New List(Of String())
    Private svMOdGlobHotkeyPressed As String

    Private Sub mnuInsertRecord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertRecord.Click, INSERT_RECORD.Click
        DoRecord(False)
    End Sub

    Private Sub mnuInsertRecordAppend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertRecordAppend.Click, APPEND_RECORD.Click
        DoRecord(True)
    End Sub

    ''' <summary>
    ''' Starts recording into the editor, at the caret or (p_bAppend) at the end, or stops it.
    ''' Keys become their text, clicks mouse lines (see AuslagerungMouse), a change of the window
    ''' a {{Switch line; input to this window is not recorded.
    ''' </summary>
    Private Sub DoRecord(ByVal p_bAppend As Boolean)
        If MOdFormMode = FormModeT.FM_RECORDING Then
            ' recorded keys end their line where text of the macro follows them on it
            If bMOdLineFlag And hMOdRecWindow <> Me.Handle And Mid(txtMacroCode.Text, CodeInsertPos() + 1, 1) Like "[!" & vbCrLf & "]" Then CodeInsert(vbLf, bMOdLineFlag, False, False)
            bGLObWinHookAllKeys = False
            bGLObWinHookMouse = False
            If Not bGLObAllHooksEnabled Then HooksRemove()
            MOdFormMode = FormModeT.FM_EDIT
        ElseIf MOdFormMode = FormModeT.FM_EDIT Then
            ' marked changed now: no UpdateForm (with its DoEvents) comes between two recorded keys
            SetFormDirty()
            bMOdERecModeAppend = p_bAppend
            CodeCalculateOldVars()
            hMOdRecWindow = Me.Handle
            bMOdRelativeMouseRecBlocked = True
            svMOdRecButton = ""
            svMOdRecLastClick = ""
            bMOdInsertDelayArmed = False
            bGLObWinHookAllKeys = True
            bGLObWinHookMouse = frmOptions.bMOdEnableMouseRecording
            MOdKeyboardHook.InstallHook()
            MOdMouseHook.InstallHook()
            MOdFormMode = FormModeT.FM_RECORDING
        Else
            Exit Sub
        End If
        If frmOptions.bMOdShowRecIcons Then
            WritePrivateProfileString("Control", "Recording", IIf(MOdFormMode = FormModeT.FM_RECORDING, "ON", "OFF"), My.Application.Info.DirectoryPath & "\" & "RecordingIcon.txt")
        End If
        UpdateForm()
    End Sub

    ' Hot keys on: stop and pause keys, F9/F11/F12, record and insert-delay hot keys, macro hot keys
    ' (their list read here), {{WaitForKey}, {{WaitForMouse} and {{StartGlobHotkey work only with them (Lang(987))
    Public Sub WindowsHooksEnable()
        bGLObAllHooksEnabled = True
        ReadMacroHotKeysToArray()
        MOdKeyboardHook.InstallHook()
        MOdMouseHook.InstallHook()
    End Sub

    Public Sub WindowsHooksDisable()
        bGLObAllHooksEnabled = False
        If MOdFormMode <> FormModeT.FM_RECORDING Then HooksRemove()
    End Sub

    Private Sub HooksRemove()
        MOdKeyboardHook.RemoveHook()
        MOdMouseHook.RemoveHook()
    End Sub

    Private Sub MOdKeyboardHook_KeyDown(ByVal sender As Object, ByVal e As KeyboardEventArgs) Handles MOdKeyboardHook.KeyDown
        Dim nKey As Integer = e.KeyCode
        Dim nModifiers As Integer = e.Modifiers
        Dim svText As String = ""
        Dim svKeyName As String = ""
        Dim bKeyHasShift As Boolean
        Dim i As Integer

        ApplyCommonKeys(nKey, svKeyName, bKeyHasShift)
        svKeyName = Replace(Replace(svKeyName, "{", ""), "}", "") ' as the hot key lists name it: a, F5, INSERT, +

        If bGLObMacroRuns Then
            WinHookAltPausePart(nKey, nModifiers, e.Handled)
            For Each arrHotkey As String() In lstMOdGlobHotkeys
                If Val(arrHotkey(0)) = nModifiers And UCase(arrHotkey(1)) = UCase(svKeyName) Then
                    svMOdGlobHotkeyPressed = arrHotkey(2)
                    e.Handled = True
                End If
            Next
            Exit Sub
        End If
        If bGLObAllHooksEnabled And Not bGLObOptionsAreActive Then e.Handled = HotKeyDone(nKey, nModifiers, svKeyName)
        If e.Handled Or Not bGLObWinHookAllKeys Then Exit Sub

        ' The keyboard language's text of the key, with Shift its Shift text, or a text of the
        ' ShiftAltAssignments for the modifiers held; else the common name. Other modifiers as + ^ %.
        svText = arrGLObKeyArray(nKey, 1)
        If bKeyHasShift And (nModifiers And 1) <> 0 Then
            svText = arrGLObKeyArray(nKey, 2)
            nModifiers = nModifiers - 1
        End If
        For i = 1 To lngGLObShiftAltCounter
            If Val(arrGLObCharArray(i, 1)) = nKey And Val(arrGLObCharArray(i, 2)) = e.Modifiers Then
                svText = arrGLObCharArray(i, 3)
                nModifiers = 0
            End If
        Next
        If svText = "" Then ApplyCommonKeys(nKey, svText, bKeyHasShift)
        If svText <> "" AndAlso RecordWindow() Then CodeInsert(GetModifiersAsText(nModifiers) & svText, bMOdLineFlag, False, False)
    End Sub

    ''' <summary>
    ''' The hot keys while no macro runs. Record hot key: starts or stops recording. Insert-delay hot
    ''' key (recording), then a key: {{Delay of the Options' insert delay, or of AssignDelayTimes for
    ''' that key when "Add delays during recording" is set; then the same function key again: a
    ''' {{Switch line. F9, F11, F12: "{{'", "{{", "}" into the recording or the editor. The macro hot
    ''' keys load and replay their macro. True: the key was one of them (it goes no further).
    ''' </summary>
    Private Function HotKeyDone(ByVal p_KeyCode As Integer, ByVal p_Modifiers As Integer, ByVal p_KeyName As String) As Boolean
        Dim nDelay As Integer
        Dim svText As String
        Dim i As Integer

        If bMOdInsertDelayArmed And (p_KeyCode < 160 Or p_KeyCode > 165) Then
            bMOdInsertDelayArmed = False
            If p_KeyCode = frmOptions.nMOdHotKeyInsertDelayKeyCode Then
                EnterSwitchCommand()
            Else
                nDelay = frmOptions.nMOdInsertDelay
                If frmOptions.bMOdRecordDelays Then AssignDelayTimes(p_KeyCode, nDelay)
                CodeInsert("{{Delay " & nDelay & "}", bMOdLineFlag, True, False)
            End If
            Return True
        End If
        If frmOptions.bMOdUseHotKeyRecording <> 0 And p_KeyCode = frmOptions.nMOdHotKeyRecordingKeyCode And p_Modifiers = frmOptions.nMOdHotKeyRecordingModifier Then
            DoRecord(bMOdERecModeAppend)
            Return True
        End If
        If MOdFormMode = FormModeT.FM_RECORDING And frmOptions.bMOdUseHotkeyInsertDelay <> 0 And p_KeyCode = frmOptions.nMOdHotKeyInsertDelayKeyCode And p_Modifiers = frmOptions.nMOdHotKeyInsertDelayModifier Then
            bMOdInsertDelayArmed = True
            Return True
        End If

        i = Array.IndexOf(New Integer() {Keys.F9, Keys.F11, Keys.F12}, p_KeyCode)
        If i >= 0 And p_Modifiers = 0 And (MOdFormMode = FormModeT.FM_RECORDING Or (MOdFormMode = FormModeT.FM_EDIT And txtMacroCode.Focused)) Then
            svText = Choose(i + 1, "{{'", "{{", "}")
            If MOdFormMode = FormModeT.FM_EDIT Then
                txtMacroCode.SelectedText = svText
            Else
                ' "{{'" and "{{" begin a line of the recording, "}" ends it
                CodeInsert(IIf(i < 2 And bMOdLineFlag, vbLf, "") & svText & IIf(i = 2, vbLf, ""), bMOdLineFlag, False, False)
                If i = 2 Then bMOdLineFlag = False
            End If
            Return True
        End If

        If MOdFormMode = FormModeT.FM_EDIT Then
            For i = 1 To UBound(arrGLObHotKeys, 2)
                If arrGLObHotKeys(2, i) <> "" And arrGLObHotKeys(2, i) = p_KeyName And Val(arrGLObHotKeys(1, i)) = p_Modifiers Then
                    ' after the key has gone through, not inside the hook
                    BeginInvoke(New Action(Of String)(AddressOf StartHotKeyMacro), arrGLObHotKeys(3, i))
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ' A macro hot key: loads its macro (asking first to save a changed one) and replays it
    Private Sub StartHotKeyMacro(ByVal p_Filename As String)
        If Not OpenFile(p_Filename, True) Then Exit Sub
        svGLObFilename = p_Filename
        bGLObVarFileWrittenInRAM = False
        UpdateForm()
        DoExecuteReplay()
    End Sub

    ''' <summary>
    ''' The key's text where it is the same on every keyboard, in SendKeys notation: letters (lower
    ''' case), digits, {F1}..{F16}, the named keys, the keypad's {+} - * /; "" for the other keys,
    ''' whose text only the keyboard language knows (arrGLObKeyArray). p_bKeyHasShift: the keyboard
    ''' language gives the key a Shift text of its own.
    ''' </summary>
    Private Sub ApplyCommonKeys(ByVal p_KeyCode As Integer, ByRef p_KeyText As String, ByRef p_bKeyHasShift As Boolean)
        Dim i As Integer

        p_bKeyHasShift = arrGLObKeyArray(p_KeyCode And 255, 2) <> ""
        Select Case p_KeyCode
            Case Keys.A To Keys.Z : p_KeyText = LCase(Chr(p_KeyCode))
            Case Keys.D0 To Keys.D9, Keys.Space : p_KeyText = Chr(p_KeyCode)
            Case Keys.NumPad0 To Keys.NumPad9 : p_KeyText = Chr(p_KeyCode - 48)
            Case Keys.F1 To Keys.F16 : p_KeyText = "{F" & (p_KeyCode - 111) & "}"
            Case Keys.Add : p_KeyText = "{+}"
            Case Keys.Subtract : p_KeyText = "-"
            Case Keys.Multiply : p_KeyText = "*"
            Case Keys.Divide : p_KeyText = "/"
            Case Else
                i = Array.IndexOf(New Integer() {8, 9, 13, 19, 20, 27, 33, 34, 35, 36, 37, 38, 39, 40, 44, 45, 46, 144, 145}, p_KeyCode)
                p_KeyText = IIf(i < 0, "", "{" & Split("BACKSPACE TAB ENTER BREAK CAPSLOCK ESC PGUP PGDN END HOME LEFT UP RIGHT DOWN PRTSC INSERT DELETE NUMLOCK SCROLLLOCK")(Math.Max(i, 0)) & "}")
        End Select
    End Sub

    Private Sub MOdMouseHook_MouseDown(ByVal sender As Object, ByVal e As WindowsHookLib.MouseEventArgs) Handles MOdMouseHook.MouseDown
        If bMOdWaitForMouse Then
            ' {{WaitForMouse}: Left, Right, Middle, X1, X2 and where; the click still happens
            svMOdMouseButton = Replace(e.Button.ToString, "XButton", "X")
            intMOdMouseButtonX = e.X
            intMOdMouseButtonY = e.Y
            bMOdWaitForMouse = False
        End If
        If Not bGLObWinHookMouse Or e.Button > MouseButtons.Middle Or GetForegroundWindow() = Me.Handle Then Exit Sub
        svMOdRecButton = e.Button.ToString
        pMOdRecDown = New Point(e.X, e.Y)
        e.Handled = bGLObSupressClick
    End Sub

    Private Sub MOdMouseHook_MouseUp(ByVal sender As Object, ByVal e As WindowsHookLib.MouseEventArgs) Handles MOdMouseHook.MouseUp
        Dim svLine As String
        Dim nPos, nCaret As Integer

        If Not bGLObWinHookMouse Or svMOdRecButton <> e.Button.ToString Then Exit Sub
        svMOdRecButton = ""
        e.Handled = bGLObSupressClick
        If Not RecordWindow() Then Exit Sub
        If Math.Abs(e.X - pMOdRecDown.X) + Math.Abs(e.Y - pMOdRecDown.Y) > 2 Then ' moved: a drag
            CodeInsert(MouseLine(e.Button.ToString & "Down", pMOdRecDown), bMOdLineFlag, True, False)
            CodeInsert(MouseLine(e.Button.ToString & "Up", New Point(e.X, e.Y)), bMOdLineFlag, True, False)
            svMOdRecLastClick = ""
            Exit Sub
        End If
        svLine = MouseLine(e.Button.ToString & "Click", pMOdRecDown)
        nCaret = txtMacroCode.SelectionStart
        If svLine = svMOdRecLastClick And Environment.TickCount - nMOdRecLastClickTime < SystemInformation.DoubleClickTime Then
            nPos = InStrRev(txtMacroCode.Text, svLine, IIf(bMOdERecModeAppend Or nCaret = 0, -1, nCaret))
        End If
        If nPos > 0 Then
            ' the second click of a double click: the click line before becomes a double click line
            txtMacroCode.Select(nPos - 1 + Len("{{Mouse" & e.Button.ToString), 0)
            txtMacroCode.SelectedText = "Dbl"
            txtMacroCode.Select(nCaret + 3, 0)
            svMOdRecLastClick = ""
        Else
            CodeInsert(svLine, bMOdLineFlag, True, False)
            svMOdRecLastClick = svLine
            nMOdRecLastClickTime = Environment.TickCount
        End If
    End Sub

    ' Recording: False for input to this window; else a {{Switch line first when the input went to
    ' another window than the last recorded one
    Private Function RecordWindow() As Boolean
        Dim hWin As IntPtr = GetForegroundWindow()

        If hWin = Me.Handle Then Return False
        If hWin <> hMOdRecWindow Then
            hMOdRecWindow = hWin
            EnterSwitchCommand()
            ReadWinCoordinates()
        End If
        Return True
    End Function

    ' A recorded mouse line, relative to the window of the last {{Switch when that option is on
    Private Function MouseLine(ByVal p_Action As String, ByVal p_Point As Point) As String
        If frmOptions.bMOdEnableMouseRelativeRec And Not bMOdRelativeMouseRecBlocked Then
            Return "{{Mouse" & p_Action & " " & (p_Point.X - rMOdRelativeWindowsRect.Left) & "," & (p_Point.Y - rMOdRelativeWindowsRect.Top) & ",R}"
        End If
        Return "{{Mouse" & p_Action & " " & p_Point.X & "," & p_Point.Y & "}"
    End Function

    ' Insert > Mouse entry (F6): a click line at the mouse cursor
    Private Sub mnuMouseEntry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMouseEntry.Click
        Dim pCursor As FktWinAPI.PointType
        Dim lLoc_OldState As FormModeT = MOdFormMode

        GetCursorPos(pCursor)
        CodeCalculateOldVars()
        MOdFormMode = FormModeT.FM_RECORDING_AUTO
        UpdateForm()
        SetFormDirty()
        CodeInsert("{{MouseLeftClick " & pCursor.x & "," & pCursor.y & "}", bMOdLineFlag, True, True)
        bMOdLineFlag = False
        MOdFormMode = lLoc_OldState
        UpdateForm()
    End Sub

    ''' <summary>
    ''' Replay of the mouse lines recording and the mouse entry write:
    '''   {{MouseLeftClick x,y}  {{MouseRightClick x,y}  {{MouseMiddleClick x,y}  click at screen point x,y
    '''   {{MouseLeftDblClick x,y}  (Right, Middle alike)                         double click
    '''   {{MouseLeftDown x,y}  {{MouseLeftUp x,y}  (Right, Middle alike)         press, release (a drag)
    '''   {{MouseMove x,y}                                                        move only
    '''   x,y,R: relative to the top left corner of the foreground window
    ''' A click holds the button {{MouseDownTime ms; "Left handed mouse" swaps left and right.
    ''' Also the global hot keys of a macro (GlobHotkeyCommand).
    ''' </summary>
    Public Sub AuslagerungMouse(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
        Dim svName, svAction As String
        Dim svArgs() As String
        Dim nDown, x, y, i As Integer
        Dim rWin As FktWinAPI.RECT

        If GlobHotkeyCommand(p_svCmd, p_svCmdSmall, p_KeyFlag, p_bGotoEnde) Then Exit Sub
        If InStr(p_svCmdSmall, "{{mouse") <> 1 Then Exit Sub
        svName = Mid(p_svCmdSmall, 8, InStr(p_svCmdSmall & " ", " ") - 8) ' e.g. leftclick, move
        If svName Like "left*" Then nDown = &H2 ' MOUSEEVENTF_LEFTDOWN, the button's UP is twice its DOWN
        If svName Like "right*" Then nDown = &H8
        If svName Like "middle*" Then nDown = &H20
        svAction = Replace(Replace(Replace(svName, "left", ""), "right", ""), "middle", "")
        If Not ((nDown > 0 And (svAction = "click" Or svAction = "dblclick" Or svAction = "down" Or svAction = "up")) Or svName = "move") Then Exit Sub

        LogWrite(1, p_svCmd & svMOdCommentForLog, False)
        p_KeyFlag = False
        svArgs = Split(Replace(Mid(p_svCmd, Len(svName) + 9), "}", ""), ",")
        If UBound(svArgs) < 1 Then
            SetForegroundWindow(hMOdWinHdlKeyRec)
            MsgBox(Lang(965) & p_svCmd)
            p_bGotoEnde = True
            Exit Sub
        End If
        x = Val(svArgs(0))
        y = Val(svArgs(1))
        If UBound(svArgs) >= 2 AndAlso UCase(Trim(svArgs(2))) = "R" Then
            GetWindowRect(GetForegroundWindow(), rWin)
            x = x + rWin.Left
            y = y + rWin.Top
        End If
        If frmOptions.bMOdLeftHandedMouse And (nDown = &H2 Or nDown = &H8) Then nDown = nDown Xor &HA

        SetCursorPos(x, y)
        If svAction = "down" Then mouse_event(nDown, 0, 0, 0, 0)
        If svAction = "up" Then mouse_event(nDown * 2, 0, 0, 0, 0)
        For i = 1 To IIf(svAction = "click", 1, IIf(svAction = "dblclick", 2, 0))
            mouse_event(nDown, 0, 0, 0, 0)
            If nGLObMouseDownTime > 0 Then MySleep(nGLObMouseDownTime)
            mouse_event(nDown * 2, 0, 0, 0, 0)
        Next
    End Sub

    ''' <summary>
    ''' {{StartGlobHotkey CTRL ALT SHIFT | key | number (modifiers and number optional; the number is
    ''' then the count of started hot keys), {{StopGlobHotkey} (all), {{WaitForGlobHotkey} (waits for
    ''' one while the macro runs; its number to {{VarHotkeyX55). True: the line was one of them.
    ''' </summary>
    Private Function GlobHotkeyCommand(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean) As Boolean
        Dim svParts() As String
        Dim svNumber, svModifiers As String
        Dim n As Integer
        Dim varReturnValue As Object = ""

        If InStr(p_svCmdSmall, "{{startglobhotkey") = 1 Then
            svParts = Split(Replace(Mid(p_svCmd, 18), "}", ""), "|")
            n = UBound(svParts)
            svNumber = CStr(lstMOdGlobHotkeys.Count + 1)
            If n > 0 AndAlso IsNumeric(Trim(svParts(n))) Then
                svNumber = Trim(svParts(n))
                n = n - 1
            End If
            svModifiers = IIf(n > 0, UCase(svParts(0)), "")
            lstMOdGlobHotkeys.Add(New String() {IIf(InStr(svModifiers, "SHIFT"), 1, 0) + IIf(InStr(svModifiers, "CTRL"), 2, 0) + IIf(InStr(svModifiers, "ALT"), 4, 0), Trim(svParts(n)), svNumber})
        ElseIf InStr(p_svCmdSmall, "{{stopglobhotkey") = 1 Then
            lstMOdGlobHotkeys.Clear()
        ElseIf InStr(p_svCmdSmall, "{{waitforglobhotkey") = 1 Then
            svMOdGlobHotkeyPressed = Nothing
            Do
                Application.DoEvents()
                If svMOdGlobHotkeyPressed IsNot Nothing Then Exit Do
                MySleep(100, "")
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    p_bGotoEnde = True
                    Exit Do
                End If
            Loop
            If svMOdGlobHotkeyPressed IsNot Nothing Then SetVar("{{SetVarHotkeyX55 " & svMOdGlobHotkeyPressed, varReturnValue)
        Else
            Return False
        End If
        LogWrite(1, p_svCmd & svMOdCommentForLog, False)
        p_KeyFlag = False
        Return True
    End Function
End Class
