Option Strict Off
Option Explicit On

Imports System.Globalization

Partial Friend Class frmMain

    '------------------------------------------------------------------------------------------------------------
    'AuslagerungCommands
    '------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the commands of the macro language that the other line helpers and the replay loop
    ''' leave: windows, programs, files, keys, dialogs and variables. Each command must open the line;
    ''' at most one block runs. A handled line gets p_KeyFlag = False; an error shows the command's
    ''' message, marks the line and sets p_bGotoEnde.
    ''' </summary>
    Public Sub AuslagerungCommands(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
        Dim bEnde As Boolean
        Dim nPos As Integer
        Dim svTemp As String
        Dim svText As String
        Dim varReturnValue As Object = ""

        'Windows
        If InStr(p_svCmdSmall, "{{switchorstart") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then SwitchOrStart(Trim(Mid(p_svCmd, 16)), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{switch") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' "{{switch" is 8 characters; position 10 skips one separator. {{KeepSpace} keeps the
            ' blanks around the title.
            svTemp = Mid(p_svCmd, 10)
            If Not bMOdKeepSpace Then svTemp = Trim(svTemp)
            ReplaceText(svTemp, "#emptyX5#", "", True)
            svText = "1"
            mkrCheckWindow(svTemp, svText)
            If svText = "0" Then CommandError(Lang(466) & svTemp & Lang(467) & p_svCmd, p_bGotoEnde)

        ElseIf InStr(p_svCmdSmall, "{{usenewswitch") = 1 Or InStr(p_svCmdSmall, "{{useoldswitch") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            bGLObUseNewSwitch = (InStr(p_svCmdSmall, "{{usenewswitch") = 1)

        ElseIf InStr(p_svCmdSmall, "{{useforeground") = 1 Or InStr(p_svCmdSmall, "{{userecorder") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            bGLObUseForeground = (InStr(p_svCmdSmall, "{{useforeground") = 1)

        ElseIf InStr(p_svCmdSmall, "{{keepspace") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            bMOdKeepSpace = True

        ElseIf InStr(p_svCmdSmall, "{{minimize") = 1 Or InStr(p_svCmdSmall, "{{normalize") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            Me.WindowState = If(InStr(p_svCmdSmall, "{{minimize") = 1, FormWindowState.Minimized, FormWindowState.Normal)

            'Programs
        ElseIf InStr(p_svCmdSmall, "{{startandwait") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' The whole rest is the program (quotation marks removed); the macro waits for its end.
            svTemp = Trim(Mid(p_svCmd, 15))
            ReplaceText(svTemp, """", "", True)
            svText = ExecCmd(svTemp)
            If svText <> "" Then CommandError(Lang(989) & vbCr & Lang(990) & svText, p_bGotoEnde)

        ElseIf InStr(p_svCmdSmall, "{{start ") = 1 Or InStr(p_svCmdSmall, "{{dos ") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' {{Start starts the program (with its arguments) in the working directory and goes on;
            ' {{Dos lets the command shell carry out the command and waits for it.
            svTemp = Trim(Mid(p_svCmd, InStr(p_svCmd, " ")))
            Try
                If InStr(p_svCmdSmall, "{{dos ") = 1 Then
                    Shell("cmd /c " & svTemp, AppWinStyle.Hide, True)
                Else
                    Shell(svTemp, AppWinStyle.NormalFocus)
                End If
            Catch ex As Exception
                CommandError(Lang(469) & svTemp & Lang(470) & vbCr & Lang(446) & p_svCmd, p_bGotoEnde)
            End Try

        ElseIf InStr(p_svCmdSmall, "{{setcurrentdir") = 1 Or InStr(p_svCmdSmall, "{{setworkingdir") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' Both keywords are 15 characters. The working directory holds for the next {{Start.
            svTemp = Trim(Mid(p_svCmd, 16))
            Try
                ChDir(svTemp)
            Catch ex As Exception
                CommandError(Lang(468) & svTemp & Lang(470) & vbCr & Lang(446) & p_svCmd, p_bGotoEnde)
            End Try

            'Files
        ElseIf InStr(p_svCmdSmall, "{{copyfile") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then CopyFile((p_svCmd), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{copydir") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then BribenorCopyDirStart((p_svCmd), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{renamefile") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then RenameFile((p_svCmd), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{deletefile") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then DeleteFile((p_svCmd), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{fileattrib") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then FileAttribStart(p_svCmd, p_svCmd, bEnde)

        ElseIf InStr(p_svCmdSmall, "{{createdir") = 1 Or InStr(p_svCmdSmall, "{{deletedir") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' Both keywords are 11 characters. An existing, missing or invalid folder is left as it
            ' is without a message; a second field {{True} deletes a folder that is not empty.
            svTemp = Mid(p_svCmd, 12)
            nPos = InStr(svTemp, "|")
            Try
                If InStr(p_svCmdSmall, "{{createdir") = 1 Then
                    IO.Directory.CreateDirectory(Trim(svTemp))
                ElseIf nPos = 0 Then
                    IO.Directory.Delete(Trim(svTemp))
                Else
                    IO.Directory.Delete(Trim(Strings.Left(svTemp, nPos - 1)), Val(Mid(svTemp, nPos + 1)) <> 0)
                End If
            Catch ex As Exception
            End Try

        ElseIf InStr(p_svCmdSmall, "{{writetofile") = 1 Or InStr(p_svCmdSmall, "{{writelinetofile") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' "File | Text": the text is added at the end of the file, by {{WriteLineToFile with a
            ' line break after it.
            svTemp = Mid(p_svCmd, InStr(p_svCmd, " ") + 1)
            nPos = InStr(svTemp, "|")
            If nPos = 0 Then
                CommandError(Lang(446) & p_svCmd & vbCr & Lang(447), p_bGotoEnde)
                Exit Sub
            End If
            svText = Trim(Mid(svTemp, nPos + 1))
            svTemp = Trim(Strings.Left(svTemp, nPos - 1))
            ReplaceText(svText, "#emptyX5#", "", True)
            If InStr(p_svCmdSmall, "{{writelinetofile") = 1 Then svText = svText & vbCrLf
            Try
                IO.File.AppendAllText(svTemp, svText)
            Catch ex As Exception
                CommandError("'" & svTemp & Lang(474) & p_svCmd, p_bGotoEnde)
            End Try

        ElseIf InStr(p_svCmdSmall, "{{importfile") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' The first line of the file is read for {{DoImport}; each new loop reads the next one.
            svTemp = Trim(Mid(p_svCmd, 13))
            If Not FileExist(svTemp) Then
                CommandError(Lang(450) & "'" & svTemp & "' " & Lang(451), p_bGotoEnde)
                Exit Sub
            End If
            MOdImportProgramName = svTemp
            svText = "ShowError"
            ReadNextImportFileLine(1, svText)
            MOdImportFlag = (svText = "1")
            If bMOdAbortFlag Then p_bGotoEnde = True

            'Keys and input
        ElseIf InStr(p_svCmdSmall, "{{ctrl") = 1 Or InStr(p_svCmdSmall, "{{shift") = 1 Or InStr(p_svCmdSmall, "{{alt") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' "{{Shift 300 {{CTRL {{Alt": every key named in the line is held down together, for the
            ' number given (default 50 ms).
            svTemp = LCase(p_svCmd)
            Dim svKeys() As String = {"{{shift", "{{ctrl", "{{alt"}
            Dim nKeys() As Short = {&H10S, &H11S, &H12S}
            For nPos = 0 To 2
                If InStr(svTemp, svKeys(nPos)) <> 0 Then SendKeyDown(nKeys(nPos))
                svTemp = Replace(svTemp, svKeys(nPos), "")
            Next
            MySleep(If(Val(svTemp) = 0, 50, Val(svTemp)), "")
            For nPos = 0 To 2
                If InStr(LCase(p_svCmd), svKeys(nPos)) <> 0 Then SendKeyUp(nKeys(nPos))
            Next

        ElseIf InStr(p_svCmdSmall, "{{windowskey") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' The Windows key, together with the key of the letter after it ("{{WindowsKey R").
            svTemp = UCase(Trim(Replace(Mid(p_svCmd, 13), "}", "")))
            SendKeyDown(&H5BS)
            If svTemp <> "" Then
                SendKeyDown(Asc(svTemp))
                SendKeyUp(Asc(svTemp))
            End If
            SendKeyUp(&H5BS)

        ElseIf InStr(p_svCmdSmall, "{{numlockon") = 1 Or InStr(p_svCmdSmall, "{{numlockoff") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            If InStr(p_svCmdSmall, "{{numlockon") = 1 Then NumLockTurnOn() Else NumLockTurnOff()

        ElseIf InStr(p_svCmdSmall, "{{capslockon") = 1 Or InStr(p_svCmdSmall, "{{capslockoff") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            ' The toggle runs only when CapsLock differs from the wanted state.
            If ((GetKeyState(VK_CAPITAL) And 1) = 1) <> (InStr(p_svCmdSmall, "{{capslockon") = 1) Then NTToggleKeyCaps()

        ElseIf InStr(p_svCmdSmall, "{{keydowntime") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then nGLObKeyDownTime = Val(Mid(p_svCmd, 14))

        ElseIf InStr(p_svCmdSmall, "{{mousedowntime") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then nGLObMouseDownTime = Val(Mid(p_svCmd, 16))

        ElseIf InStr(p_svCmdSmall, "{{sendtextspecial") = 1 Or InStr(p_svCmdSmall, "{{sendtextnormal") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            bMOdSendTextSpecial = (InStr(p_svCmdSmall, "{{sendtextspecial") = 1)

        ElseIf InStr(p_svCmdSmall, "{{lockui") = 1 Then
            ' {{LockUI {{True} locks keyboard and mouse, {{LockUI {{False} releases them.
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) AndAlso Not BlockInput(Val(Mid(p_svCmd, 9)) <> 0) Then CommandError(Lang(1010), p_bGotoEnde)

            'Dialogs and info
        ElseIf InStr(p_svCmdSmall, "{{flashbox") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then FlashBox((p_svCmd), bEnde)

        ElseIf InStr(p_svCmdSmall, "{{setclipboard") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            svTemp = Trim(Mid(p_svCmd, 16))
            ReplaceText(svTemp, "#emptyX5#", "", True)
            Application.DoEvents()
            My.Computer.Clipboard.Clear()
            If svTemp <> "" Then My.Computer.Clipboard.SetText(svTemp)
            Application.DoEvents()

        ElseIf InStr(p_svCmdSmall, "{{debugon") = 1 Or InStr(p_svCmdSmall, "{{debugoff") = 1 Then
            CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde)
            ' {{DebugOff} ends the reports but leaves the window open.
            bMOdDebugOn = (InStr(p_svCmdSmall, "{{debugon") = 1)
            If bMOdDebugOn Then frmDebug.Show()

        ElseIf InStr(p_svCmdSmall, "{{extdelay") = 1 Then
            If Not CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then Exit Sub
            ' ExtendedDelay gives the delay as "{{delay <ms>}".
            svTemp = p_svCmd
            ExtendedDelay(svTemp, bEnde)
            If Not bEnde Then MySleep(Val(Mid(svTemp, 8)), Lang(461))

        ElseIf InStr(p_svCmdSmall, "{{waitfortime") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then WaitForTime((p_svCmd), bEnde)

            ' {{SetIEFocus gives only an answer, so it belongs into an {{If.
        ElseIf InStr(p_svCmdSmall, "{{setiefocus") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)
            CommandError(Lang(717) & vbCr & "'" & p_svCmd & "'", p_bGotoEnde)
            p_KeyFlag = False

            'Variables: the handlers read name and value from the command; one without a name
            ' ({{SetVar}) goes on to ParseLine, whose check stops the macro
        ElseIf InStr(p_svCmdSmall, "{{setvar") = 1 And InStr(p_svCmdSmall, "{{setvar}") <> 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then SetVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{setglobvar") = 1 And InStr(p_svCmdSmall, "{{setglobvar}") <> 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then SetGlobVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{setstring") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then SetVarString(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{setglobstring") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then SetGlobVarString(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{incvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then IncVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{decvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then DecVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{mulvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then MultVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{divvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then DivVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{incglobvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then IncGlobVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{decglobvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then DecGlobVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{mulglobvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then MultGlobVar(p_svCmd, varReturnValue)
        ElseIf InStr(p_svCmdSmall, "{{divglobvar") = 1 Then
            If CommandArgs(p_svCmd, p_KeyFlag, p_bGotoEnde) Then DivGlobVar(p_svCmd, varReturnValue)
        End If

        ' The variable handlers stop the macro through bMOdAbortFlag, the others through bEnde.
        If bEnde Or bMOdAbortFlag Then
            bGLObMasterFlag = False
            p_bGotoEnde = True
        End If
    End Sub

    ' Logs the command, marks the line as handled and expands the commands inside its arguments
    ' (from the second "{{" on) like the other helpers. False when the macro stops there (then
    ' p_bGotoEnde is set) or a read loop ends.
    Private Function CommandArgs(ByRef p_svCmd As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean) As Boolean
        LogWrite(1, p_svCmd & svMOdCommentForLog, False)
        p_KeyFlag = False
        If Not ParseArguments(p_svCmd, p_bGotoEnde) Then Return False
        LogWrite(2, p_svCmd, True)
        Return True
    End Function

    ' Shows a command's error message with the recorder in front, marks the line and ends the macro.
    Private Sub CommandError(ByVal p_svMessage As String, ByRef p_bGotoEnde As Boolean)
        SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(p_svMessage & vbCr & vbCr & Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bGLObMasterFlag = False
        p_bGotoEnde = True
    End Sub

    ''' <summary>
    ''' {{Calc: evaluates the expression between "{{Calc" and the next "}" in p_Expression (numbers
    ''' with "." as decimal point, + - * / ^, parentheses). p_Result gets the value; an invalid
    ''' expression shows the error, stops the macro and gives "0". p_Expression is only read, so
    ''' both arguments may be the same variable.
    ''' </summary>
    Private Sub doCalc(ByRef p_Expression As String, ByRef p_Result As String)
        Dim svExpression As String = Mid(p_Expression, InStr(LCase(p_Expression), "{{calc") + 6)
        If InStr(svExpression, "}") <> 0 Then svExpression = Strings.Left(svExpression, InStr(svExpression, "}") - 1)
        svExpression = Trim(svExpression)
        Try
            p_Result = New Eval3.Evaluator().Eval(svExpression).ToString(CultureInfo.InvariantCulture)
            bGLObCalcEngineError = False
        Catch ex As Exception
            bGLObCalcEngineError = True
            SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(968) & svExpression & vbCr & Lang(969) & ex.Message & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            bMOdAbortFlag = True
            p_Result = "0"
        End Try
    End Sub

    ''' <summary>
    ''' {{ScanDirectories: writes the path of each file of p_Dir matching p_Mask into the open file
    ''' p_FileNo, then goes through the subfolders when p_bSubDirs; with p_bLogDirs each folder gets a
    ''' line of its own before its files. lMOdScanDirCounter counts the files. A missing start folder
    ''' stops the macro; an unreadable subfolder is left out.
    ''' </summary>
    Private Sub ScanDirectories(ByVal p_Dir As String, ByVal p_Mask As String, ByVal p_bSubDirs As Boolean, ByVal p_FileNo As Short, ByVal p_bLogDirs As Boolean)
        Dim svFiles() As String
        Dim svDirs() As String

        If Not IO.Directory.Exists(p_Dir) Then
            SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(468) & p_Dir & Lang(773) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            bMOdAbortFlag = True
            Exit Sub
        End If
        Try
            svFiles = IO.Directory.GetFiles(p_Dir, p_Mask)
            svDirs = IO.Directory.GetDirectories(p_Dir)
        Catch ex As Exception
            Exit Sub
        End Try
        If p_bLogDirs Then PrintLine(p_FileNo, p_Dir)
        For Each svFile As String In svFiles
            PrintLine(p_FileNo, svFile)
            lMOdScanDirCounter = lMOdScanDirCounter + 1
        Next
        If Not p_bSubDirs Then Exit Sub
        For Each svDir As String In svDirs
            Application.DoEvents()
            If bMOdAbortFlag Then Exit Sub
            ScanDirectories(svDir, p_Mask, p_bSubDirs, p_FileNo, p_bLogDirs)
        Next
    End Sub

    ' Finds a visible window whose title contains p_Title (rules of EnumWindowsCallBack: "<=" start,
    ' "=>" end, #MKRX5# the recorder) and brings it to the front. False when there is none.
    Private Function BribenorSwitchToWindowNew(ByVal p_Title As String) As Boolean
        svGLObSoughtWindowName = p_Title
        bGLObSoughtWindowNameExists = False
        EnumWindows(AddressOf EnumWindowsCallBack, 0)
        If bGLObSoughtWindowNameExists Then ForceForegroundWindow(lGLObSoughtWindowHdl)
        Return bGLObSoughtWindowNameExists
    End Function

    ' {{RandomString n,a2,..}: True when p_Char is a vowel (p_bVocal) or a consonant (Not p_bVocal).
    Private Function Vocal_consonant(ByVal p_Char As String, ByVal p_bVocal As Boolean) As Boolean
        Return (InStr("aeiouAEIOU", p_Char) <> 0) = p_bVocal
    End Function
End Class
