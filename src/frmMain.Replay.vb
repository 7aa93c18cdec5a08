Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Wiedergabe: DoExecuteReplay, die Schleife über die Makrozeilen und die Ablaufbefehle
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    ' {{SendTextSpecial} / {{SendTextNormal}: keystroke text through SendKbdInput instead of SendKeys
    Private bMOdSendTextSpecial As Boolean
    ' {{NoFocus}: the Recorder stays in the background when the macro ends
    Private bMOdNoFocus As Boolean
    ' {{Exit}: the program ends after the macro
    Private bMOdExitProgram As Boolean
    ' The lines of the running macro (MOdCommCount counts them from 1) and the lines of its {{Gosub
    Private MOdLines() As String
    Private MOdGosubLines As New Stack(Of Integer)
    ' The condition of the {{If whose actions run, for {{ShowError}
    Private svMOdIfCondition As String = ""

    Private Sub EXECUTE_REPLAY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EXECUTE_REPLAY.Click, mnuExecuteReplay.Click
        DoExecuteReplay()
    End Sub

    Private Sub EXECUTE_STOP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EXECUTE_STOP.Click, mnuExecuteStop.Click
        DoComAbort()
    End Sub

    Private Sub DoExecuteReplay()
        Dim bToolbar As Boolean = theToolbar.Visible
        Dim bStatusbar As Boolean = theStatusBar_Panel.Visible
        Dim ptLocation As Point = Me.Location
        Dim svDescription As String = txtDescription.Text
        Dim bWasDirty As Boolean
        Dim bEnde As Boolean

        If bGLObMacroRuns Then Exit Sub
        ' An expired trial replays nothing
        If bGLObExpiredFlag Then
            Show90DaysExpiredMessage()
            Exit Sub
        End If

        MOdFormMode = FormModeT.FM_PLAYING
        bGLObMacroRuns = True
        UpdateForm()
        SetStatusTextAppStatus(Lang(426))

        ' Replay options; PlacePointerInMacroWindow sets nGLObOldTab to the editor on an error
        nGLObOldTab = theTab.SelectedIndex
        If frmOptions.bMOdReplaySwitchTab Then theTab.SelectedIndex = 0
        theToolbar.Visible = bToolbar And frmOptions.bMOdReplayShowToolbar
        theStatusBar_Panel.Visible = bStatusbar And frmOptions.bMOdReplayShowStatusbar
        If frmOptions.bMOdReplayMoveWindow Then
            With Screen.PrimaryScreen.WorkingArea
                Select Case frmOptions.svMOdReplayMoveWindowPos
                    Case Lang(686) : Me.Location = New Point(.Right - Me.Width, .Top)
                    Case Lang(687) : Me.Location = New Point(.Left, .Bottom - Me.Height)
                    Case Lang(688) : Me.Location = New Point(.Right - Me.Width, .Bottom - Me.Height)
                    Case Else : Me.Location = .Location
                End Select
            End With
        End If
        If frmOptions.bMOdReplayMinimizeWindow Then Me.WindowState = FormWindowState.Minimized

        bMOdAbortFlag = False
        MOdAbortButtonFlag = False
        bGLObPauseFlag = False
        bGLObMasterFlag = False
        bGLObWeHadAMasterFlag = False
        bMOdNoFocus = False
        bMOdExitProgram = False
        bMOdSendTextSpecial = False
        bMOdShowInfo = False
        MOdImportFlag = False
        MOdSeperatorFlag = False
        bMOdImportLineRead = False
        svMOdIndexValue0 = Nothing : svMOdIndexValue1 = Nothing : svMOdIndexValue2 = Nothing : svMOdIndexValue3 = Nothing : svMOdIndexValue4 = Nothing
        svMOdIndexValue5 = Nothing : svMOdIndexValue6 = Nothing : svMOdIndexValue7 = Nothing : svMOdIndexValue8 = Nothing : svMOdIndexValue9 = Nothing
        MOdOffset = 0
        nMOdInternalGenDelayTime = -1
        svGLObMathStrSeparator = "|"
        ' The mark of an earlier error is no part of the macro
        If InStr(txtMacroCode.Text, "===>> ") <> 0 Then
            bWasDirty = bGLObDirty
            txtMacroCode.Text = Replace(txtMacroCode.Text, "===>> ", "")
            txtMacroCode.ClearUndo()
            If Not bWasDirty Then SetFormUnDirty()
        End If

        If frmOptions.bMOdWriteLogFile Then LogNew(svGLObFilename)
        Timer3.Enabled = True

        RunMacro(bEnde)

        Timer3.Enabled = False
        lblMacroLine.Text = svMOdCommandReal
        If bGLObVarFileWrittenInRAM Then PutRAMVariablesToFile()
        LogFileClose()
        ' The text of {{ShowInfo stays only while the macro runs
        If bMOdShowInfo Then
            bWasDirty = bGLObDirty
            txtDescription.Text = svDescription
            If Not bWasDirty Then SetFormUnDirty()
        End If
        theToolbar.Visible = bToolbar
        theStatusBar_Panel.Visible = bStatusbar
        theTab.SelectedIndex = nGLObOldTab
        If frmOptions.bMOdReplayMoveWindow Then Me.Location = ptLocation
        MOdFormMode = FormModeT.FM_EDIT
        bGLObMacroRuns = False
        UpdateForm()
        SetStatusTextAppStatus(Lang(477))
        If Not bMOdNoFocus Then KraActivateWindow(hMOdWinHdlKeyRec)
        If bMOdExitProgram Then i_TryExit()
    End Sub

    ' Runs the macro of the editor: start time, start application or window of the General tab,
    ' then the lines in txtLoop loops
    Private Sub RunMacro(ByRef p_bGotoEnde As Boolean)
        Dim dtStart As Date
        Dim svLine As String
        Dim svImport As String

        ' One line break for all
        MOdText = Replace(Replace(txtMacroCode.Text, vbCrLf, vbLf), vbCr, vbLf)
        MOdLines = Split(MOdText, vbLf)
        MOdCommCount = 0
        MOdLoopCount = 0

        If chkStart.CheckState = CheckState.Checked Then
            dtStart = Today.AddDays(Val(txtStartDay.Text)).AddHours(Val(txtStartHour.Text)).AddMinutes(Val(txtStartMin.Text))
            If Val(txtStartHour.Text) > 23 Or Val(txtStartMin.Text) > 59 Or dtStart < Now Then
                Beep()
                MsgBox(IIf(dtStart < Now, Lang(732), Lang(464)))
                bGLObMasterFlag = False
                p_bGotoEnde = True
                Exit Sub
            End If
            Do While Now < dtStart
                SetStatusTextInfo(Lang(424) & Int((dtStart - Now).TotalSeconds) & " s")
                MySleep(1000, "")
                If bMOdAbortFlag Then
                    SetStatusTextInfo(Lang(425))
                    p_bGotoEnde = True
                    Exit Sub
                End If
            Loop
            SetStatusTextInfo("")
        End If

        On Error GoTo LABEL_StartFailed
        If optSwitchWindow.Checked And Trim(txtSwitchWindow.Text) <> "" Then
            If bGLObUseNewSwitch Then
                If Not BribenorSwitchToWindowNew(Trim(txtSwitchWindow.Text)) Then GoTo LABEL_StartFailed
            Else
                AppActivate(Trim(txtSwitchWindow.Text))
            End If
        ElseIf optStartApp.Checked And Trim(txtStartApp.Text) <> "" Then
            Shell(Trim(txtStartApp.Text), AppWinStyle.NormalFocus)
        End If
        On Error GoTo 0

        lngGLObLoopMax = Val(txtLoop.Text)
        MOdLoopCount = 1
        Do While MOdLoopCount <= lngGLObLoopMax
            ' Each further loop takes the next line of the import file, unless {{ImportNextLine} does
            If MOdLoopCount > 1 And MOdImportFlag And Not bMOdImportLineRead Then
                svImport = "ShowError"
                ReadNextImportFileLine(0, svImport)
            End If
            MOdGosubLines.Clear()
            MOdCommCount = 1
            Do While MOdCommCount <= MOdLines.Length And Not bMOdAbortFlag
                svLine = CutComment(MOdLines(MOdCommCount - 1), svMOdCommentForLog)
                svMOdCommandReal = svLine
                lblCommCount.Text = CStr(MOdCommCount)
                If LoopPrefix(svLine) And svLine <> "" Then
                    ReplayLine(svLine, p_bGotoEnde)
                    If p_bGotoEnde Or bMOdAbortFlag Then Exit Do
                    MySleep(If(nMOdInternalGenDelayTime = -1, CInt(Val(txtGenDelay.Text)), nMOdInternalGenDelayTime), "")
                    If bGLObPauseFlag Then
                        SetStatusTextAppStatus(Lang(733))
                        Do While bGLObPauseFlag And Not bMOdAbortFlag
                            MySleep(100, "")
                        Loop
                        SetStatusTextAppStatus(Lang(426))
                    End If
                End If
                MOdCommCount = MOdCommCount + 1
            Loop
            If p_bGotoEnde Or bMOdAbortFlag Then
                p_bGotoEnde = True
                Exit Sub
            End If
            MOdLoopCount = MOdLoopCount + 1
        Loop
        Exit Sub

LABEL_StartFailed:
        SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        If optSwitchWindow.Checked Then
            MsgBox(Lang(466) & Trim(txtSwitchWindow.Text) & "'")
        Else
            MsgBox(Lang(469) & Trim(txtStartApp.Text) & Lang(470))
        End If
        bGLObMasterFlag = False
        p_bGotoEnde = True
    End Sub

    ' One macro line or {{If action: the commands of the loop, then the command helpers; the text
    ' left over goes out as keystrokes
    Private Sub ReplayLine(ByVal p_svCmd As String, ByRef p_bGotoEnde As Boolean)
        Dim svCmdSmall As String = LCase(p_svCmd)
        Dim bKeyFlag As Boolean = True

        bMOdEndReadLoop = False
        If ReplayFlowCommand(p_svCmd, svCmdSmall, p_bGotoEnde) Then Exit Sub

        AuslagerungCursorCommands(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If bKeyFlag And Not p_bGotoEnde Then AuslagerungSepAndOthers(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If bKeyFlag And Not p_bGotoEnde Then AuslagerungIndex(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If bKeyFlag And Not p_bGotoEnde Then AuslagerungCommands(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If bKeyFlag And Not p_bGotoEnde Then AuslagerungMouse(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If bKeyFlag And Not p_bGotoEnde Then AuslagerungPattern(p_svCmd, svCmdSmall, bKeyFlag, p_bGotoEnde)
        If Not bKeyFlag Or p_bGotoEnde Or bMOdAbortFlag Or bMOdEndReadLoop Then Exit Sub

        ' Keystroke text
        ParseLine(p_svCmd)
        If bMOdAbortFlag Then
            bGLObMasterFlag = False
            p_bGotoEnde = True
        End If
        If bMOdAbortFlag Or bMOdEndReadLoop Then Exit Sub
        ReplaceText(p_svCmd, "#emptyX5#", "", True)
        ReplaceText(p_svCmd, "#spaceX5#", " ", True)
        FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, True)
        Try
            If bMOdSendTextSpecial Then
                SendKbdInput.SendText(p_svCmd)
            Else
                SendKeys.SendWait(p_svCmd)
            End If
        Catch ex As ArgumentException
            CommandError(Lang(446) & p_svCmd & vbCr & Lang(465), p_bGotoEnde)
        End Try
    End Sub

    ' The commands the loop carries out itself; False for all others
    Private Function ReplayFlowCommand(ByVal p_svCmd As String, ByVal p_svCmdSmall As String, ByRef p_bGotoEnde As Boolean) As Boolean
        Dim svArg As String
        Dim nLine As Integer

        Select Case True
            Case p_svCmdSmall Like "{{if*"
                DoIf(p_svCmd, p_bGotoEnde)
            Case p_svCmdSmall Like "{{goto*", p_svCmdSmall Like "{{gosub*"
                If Not ParseArguments(p_svCmd, p_bGotoEnde) Then Return True
                svArg = CommandArgument(p_svCmd, If(p_svCmdSmall Like "{{goto*", 7, 8))
                nLine = FindLabel(svArg)
                If nLine = 0 Then
                    CommandError(Lang(463) & svArg, p_bGotoEnde)
                Else
                    If p_svCmdSmall Like "{{gosub*" Then MOdGosubLines.Push(MOdCommCount)
                    ' The loop goes on after the label
                    MOdCommCount = nLine
                End If
            Case p_svCmdSmall Like "{{return*"
                If MOdGosubLines.Count = 0 Then
                    CommandError(Lang(964), p_bGotoEnde)
                Else
                    MOdCommCount = MOdGosubLines.Pop()
                End If
            Case p_svCmdSmall Like "{{label*"
            Case p_svCmdSmall Like "{{master*"
                bGLObMasterFlag = True
                bGLObWeHadAMasterFlag = True
                lngGLObLoopMaxMaster = lngGLObLoopMax
                MOdLoopCountMaster = MOdLoopCount
            Case p_svCmdSmall Like "{{loadmacro*"
                If ParseArguments(p_svCmd, p_bGotoEnde) Then LoadMacro(CommandArgument(p_svCmd, 12), p_bGotoEnde)
            Case p_svCmdSmall Like "{{stop}*"
                SetForegroundWindow(hMOdWinHdlKeyRec)
                frmAskForStop.ShowDialog()
                Select Case svGLObAskForStop
                    Case "stop"
                        bGLObMasterFlag = False
                        p_bGotoEnde = True
                    Case "continueLoop"
                        MOdCommCount = MOdLines.Length
                    Case "continueMaster"
                        p_bGotoEnde = True
                End Select
            Case p_svCmdSmall Like "{{exit}*"
                bMOdExitProgram = True
                bGLObMasterFlag = False
                p_bGotoEnde = True
            Case p_svCmdSmall Like "{{delay*"
                If ParseArguments(p_svCmd, p_bGotoEnde) Then MySleep(Val(Mid(p_svCmd, 8)), Lang(461))
            Case p_svCmdSmall Like "{{messagebox*"
                If Not ParseArguments(p_svCmd, p_bGotoEnde) Then Return True
                svArg = Trim(Mid(p_svCmd, 13))
                ReplaceText(svArg, "#emptyX5#", "", True)
                MsgBox(svArg)
            Case p_svCmdSmall Like "{{beep*"
                Beep()
            Case p_svCmdSmall Like "{{setgendelay*"
                If ParseArguments(p_svCmd, p_bGotoEnde) Then nMOdInternalGenDelayTime = Val(Mid(p_svCmd, 14))
            Case p_svCmdSmall Like "{{nofocus*"
                bMOdNoFocus = True
            Case p_svCmdSmall Like "{{offset*"
                If ParseArguments(p_svCmd, p_bGotoEnde) Then MOdOffset = Val(Mid(p_svCmd, 9))
            Case p_svCmdSmall Like "{{showerror*"
                ShowIfError(p_bGotoEnde)
            Case Else
                Return False
        End Select
        FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, True)
        Return True
    End Function

    ' Expands the inline functions in the arguments of a command (from its second "{{" on);
    ' False when the macro must stop or the line is left
    Private Function ParseArguments(ByRef p_svCmd As String, ByRef p_bGotoEnde As Boolean) As Boolean
        Dim nPos As Integer = InStr(3, p_svCmd, "{{")
        Dim svTail As String

        If nPos = 0 Then Return True
        svTail = Trim(Mid(p_svCmd, nPos))
        ParseLine(svTail)
        If bMOdAbortFlag Then
            bGLObMasterFlag = False
            p_bGotoEnde = True
        End If
        If bMOdAbortFlag Or bMOdEndReadLoop Then Return False
        p_svCmd = Strings.Left(p_svCmd, nPos - 1) & svTail
        Return True
    End Function

    ' The argument of a command from position p_nPos on, without its closing brace
    Private Function CommandArgument(ByVal p_svCmd As String, ByVal p_nPos As Integer) As String
        CommandArgument = Trim(Mid(p_svCmd, p_nPos))
        If Strings.Right(CommandArgument, 1) = "}" Then CommandArgument = Trim(Strings.Left(CommandArgument, Len(CommandArgument) - 1))
    End Function

    ' Cuts the comment off a macro line: the text before {{'' stays as it is, before {{' without
    ' its trailing spaces
    Private Function CutComment(ByVal p_svLine As String, ByRef p_svComment As String) As String
        Dim nPos As Integer = InStr(p_svLine, "{{'")

        p_svComment = ""
        If nPos = 0 Then Return p_svLine
        p_svComment = "   " & Mid(p_svLine, nPos)
        If Mid(p_svLine, nPos, 4) = "{{''" Then Return Strings.Left(p_svLine, nPos - 1)
        Return RTrim(Strings.Left(p_svLine, nPos - 1))
    End Function

    ' Takes the loop prefixes {{1} {{<8} {{>8} {{n} off the line; False when the line is not for
    ' this loop. The numbers count with {{Offset, {{n} (the last loop) without.
    Private Function LoopPrefix(ByRef p_svLine As String) As Boolean
        Dim nEnd As Integer
        Dim svArg As String
        Dim svOp As String

        LoopPrefix = True
        Do While Strings.Left(p_svLine, 2) = "{{"
            nEnd = InStr(p_svLine, "}")
            If nEnd = 0 Then Exit Do
            svArg = LCase(Mid(p_svLine, 3, nEnd - 3))
            svOp = Strings.Left(svArg, 1)
            If svOp = "<" Or svOp = ">" Then svArg = Mid(svArg, 2) Else svOp = "="
            If svArg = "n" And svOp = "=" Then
                LoopPrefix = LoopPrefix And MOdLoopCount = lngGLObLoopMax
            ElseIf svArg Like "#*" AndAlso IsNumeric(svArg) Then
                Select Case svOp
                    Case "<" : LoopPrefix = LoopPrefix And MOdLoopCount + MOdOffset < Val(svArg)
                    Case ">" : LoopPrefix = LoopPrefix And MOdLoopCount + MOdOffset > Val(svArg)
                    Case Else : LoopPrefix = LoopPrefix And MOdLoopCount + MOdOffset = Val(svArg)
                End Select
            Else
                Exit Do
            End If
            p_svLine = Mid(p_svLine, nEnd + 1)
        Loop
    End Function

    ' The line number of {{Label p_svLabel (names are case sensitive), 0 when there is none
    Private Function FindLabel(ByVal p_svLabel As String) As Integer
        Dim i As Integer
        Dim svLine As String
        Dim svComment As String = ""

        For i = 1 To MOdLines.Length
            svLine = Trim(CutComment(MOdLines(i - 1), svComment))
            If LCase(Strings.Left(svLine, 7)) = "{{label" AndAlso CommandArgument(svLine, 8) = p_svLabel Then Return i
        Next
        Return 0
    End Function

    ' {{LoadMacro: loads the macro and runs it; after {{Master} the master goes on with its next
    ' line, else the macro that loaded it ends
    Private Sub LoadMacro(ByVal p_svFile As String, ByRef p_bGotoEnde As Boolean)
        Dim svMaster As String = svGLObFilename
        Dim svText As String = MOdText
        Dim aLines() As String = MOdLines
        Dim nLine As Integer = MOdCommCount
        Dim nLoop As Integer = MOdLoopCount
        Dim nLoopMax As Integer = lngGLObLoopMax
        Dim nOffset As Integer = MOdOffset
        Dim stGosub As Stack(Of Integer) = MOdGosubLines
        Dim bEnde As Boolean

        If Not FileExist(p_svFile) Then
            CommandError(Lang(450) & p_svFile & " " & Lang(451), p_bGotoEnde)
            Exit Sub
        End If
        If bGLObVarFileWrittenInRAM Then PutRAMVariablesToFile()
        bGLObVarFileWrittenInRAM = False
        ' Asks first when the macro in the editor has changes
        If Not OpenFile(p_svFile, True) Then
            bGLObMasterFlag = False
            p_bGotoEnde = True
            Exit Sub
        End If
        svGLObFilename = p_svFile
        MOdOffset = 0
        MOdGosubLines = New Stack(Of Integer)
        RunMacro(bEnde)
        If bGLObVarFileWrittenInRAM Then PutRAMVariablesToFile()
        bGLObVarFileWrittenInRAM = False
        If Not bGLObMasterFlag Or bMOdAbortFlag Then
            p_bGotoEnde = True
            Exit Sub
        End If

        ' Back to the master
        If svMaster <> "" Then OpenFile(svMaster)
        svGLObFilename = svMaster
        MOdText = svText
        MOdLines = aLines
        MOdCommCount = nLine
        MOdLoopCount = nLoop
        lngGLObLoopMax = nLoopMax
        MOdOffset = nOffset
        MOdGosubLines = stGosub
    End Sub

    ' {{If cond;true;false and {{IfSep<separator> cond<separator>true<separator>false: the actions of
    ' the part that applies are split by § and run as macro lines
    Private Sub DoIf(ByVal p_svCmd As String, ByRef p_bGotoEnde As Boolean)
        Dim svSep As String = ";"
        Dim svRest As String = Mid(p_svCmd, 5)
        Dim aParts() As String
        Dim bTrue As Boolean

        If LCase(p_svCmd) Like "{{ifsep*" Then
            svSep = Mid(p_svCmd, 8, 1)
            svRest = Mid(p_svCmd, 9)
        End If
        aParts = Split(svRest, svSep)
        If svSep = "" Or aParts.Length < 2 Or aParts.Length > 3 Then
            CommandError(Lang(428) & vbCr & Lang(438) & p_svCmd, p_bGotoEnde)
            Exit Sub
        End If
        bMOdIfFlag = True
        bTrue = IfCondition(aParts(0), p_bGotoEnde)
        bMOdIfFlag = False
        If p_bGotoEnde Then Exit Sub

        svMOdIfCondition = aParts(0)
        For Each svAction As String In Split(If(bTrue, aParts(1), If(aParts.Length > 2, aParts(2), "")), "§")
            If Trim(svAction) <> "" Then ReplayLine(Trim(svAction), p_bGotoEnde)
            If p_bGotoEnde Or bMOdAbortFlag Then Exit For
        Next
        svMOdIfCondition = ""
    End Sub

    ' A condition of {{If: comparisons = < > <= >= <> joined by && and || (&& binds first); two
    ' numbers compare as numbers, else as texts
    Private Function IfCondition(ByVal p_svCond As String, ByRef p_bGotoEnde As Boolean) As Boolean
        Dim svOp As String = ""
        Dim nPos As Integer
        Dim svLeft As String
        Dim svRight As String
        Dim nCompare As Integer

        nPos = FindOperator(p_svCond, {"||"}, svOp)
        If nPos = 0 Then nPos = FindOperator(p_svCond, {"&&"}, svOp)
        If nPos <> 0 Then
            IfCondition = IfCondition(Strings.Left(p_svCond, nPos - 1), p_bGotoEnde)
            If p_bGotoEnde Or IfCondition = (svOp = "||") Then Exit Function
            Return IfCondition(Mid(p_svCond, nPos + 2), p_bGotoEnde)
        End If

        nPos = FindOperator(p_svCond, {"<>", "<=", ">=", "=", "<", ">"}, svOp)
        If nPos = 0 Then
            CommandError(Lang(428) & vbCr & Lang(429) & p_svCond, p_bGotoEnde)
            Return False
        End If
        svLeft = IfValue(Strings.Left(p_svCond, nPos - 1), p_bGotoEnde)
        svRight = IfValue(Mid(p_svCond, nPos + Len(svOp)), p_bGotoEnde)
        If p_bGotoEnde Then Return False
        If IsNumeric(svLeft) And IsNumeric(svRight) Then
            nCompare = Val(svLeft).CompareTo(Val(svRight))
        Else
            nCompare = StrComp(svLeft, svRight, CompareMethod.Binary)
        End If
        Select Case svOp
            Case "=" : Return nCompare = 0
            Case "<>" : Return nCompare <> 0
            Case "<" : Return nCompare < 0
            Case ">" : Return nCompare > 0
            Case "<=" : Return nCompare <= 0
            Case Else : Return nCompare >= 0
        End Select
    End Function

    ' The position of the first of the operators outside of {{...} (0 when there is none)
    Private Function FindOperator(ByVal p_svText As String, ByVal p_aOps() As String, ByRef p_svOp As String) As Integer
        Dim nDepth As Integer
        Dim i As Integer

        For i = 1 To Len(p_svText)
            If Mid(p_svText, i, 2) = "{{" Then nDepth = nDepth + 1
            If Mid(p_svText, i, 1) = "}" And nDepth > 0 Then nDepth = nDepth - 1
            If nDepth = 0 Then
                For Each svOp As String In p_aOps
                    If Mid(p_svText, i, Len(svOp)) = svOp Then
                        p_svOp = svOp
                        Return i
                    End If
                Next
            End If
        Next
        Return 0
    End Function

    ' One side of a comparison: inline functions expanded, #emptyX5# and #spaceX5# made plain
    Private Function IfValue(ByVal p_svText As String, ByRef p_bGotoEnde As Boolean) As String
        p_svText = Trim(p_svText)
        ParseLine(p_svText)
        If bMOdAbortFlag Then
            bGLObMasterFlag = False
            p_bGotoEnde = True
        End If
        ReplaceText(p_svText, "#emptyX5#", "", True)
        ReplaceText(p_svText, "#spaceX5#", " ", True)
        Return p_svText
    End Function

    ' {{ShowError} in an {{If action: the message of the command its condition used; ends the macro
    Private Sub ShowIfError(ByRef p_bGotoEnde As Boolean)
        Dim svCond As String = LCase(svMOdIfCondition)
        Dim svText As String = Lang(437)

        If InStr(svCond, "{{findfile") Then svText = Lang(436) & " " & svMOdFindFileName
        If InStr(svCond, "{{comparefiles") Then svText = Lang(432) & svMOdCompareFileName1 & ", " & svMOdCompareFileName2
        If InStr(svCond, "{{checkfocus") Then svText = Lang(433)
        If InStr(svCond, "{{waitforfocus") Then svText = Lang(434)
        If InStr(svCond, "{{waitforendfocus") Then svText = Lang(435)
        If InStr(svCond, "{{waitforieready") Then svText = Lang(555)
        If InStr(svCond, "{{waitforscreenchange") Then svText = Lang(589)
        If InStr(svCond, "{{importnextline") Then svText = Lang(564) & " " & MOdImportProgramName
        If InStr(svCond, "{{findpattern") Then svText = Lang(890)
        If InStr(svCond, "{{clipboard") Then svText = Lang(430)
        CommandError(svText, p_bGotoEnde)
    End Sub
End Class
