Imports System.Text
Imports Recorder.FktFile
Imports Recorder.FktWinAPI
Imports Recorder.SendKbdInput
Imports Recorder.Translation

Module GlobFunktionen

    Public Function AppVersion() As String
        ' Builds "Major.Minor " from the application version with a trailing space, so version 3.7
        ' yields "3.7 " and the run-type suffix from AppRunType can be appended directly.
        AppVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " "
    End Function

    ''' <summary>
    ''' Returns a translated suffix for the run-only mode set in frmOptions; the protected flag is
    ''' only consulted when run-only is on, and the result is an empty string otherwise.
    ''' </summary>
    Public Function AppRunType() As String

        If frmOptions.bMOdRunOnly = True Then
            If frmOptions.bMOdRunOnlyProtected = True Then
                AppRunType = Translation.Lang(10) '"- (run-only protected)"
            Else
                AppRunType = Translation.Lang(11) '"- (run-only)"
            End If
        Else
            AppRunType = ""
        End If

    End Function
    Public Sub OpenFileInMSWrite(ByRef p_Filename As String)
        'This procedure opens a macro file in MS Write, could be menaingful for analyzing

        Dim svShell As String

        ' The file name is wrapped in Chr(34) quotes so a path containing spaces reaches the
        ' command as one argument.
        svShell = "Write " + Chr(34) + p_Filename + Chr(34)

        ' If Shell fails, for example because the command cannot be found, control jumps to the
        ' handler, which shows translated message 390 followed by the file name.
        On Error GoTo ErrorOpenFileInMSWrite

        Shell(svShell, AppWinStyle.NormalFocus)

        Exit Sub

ErrorOpenFileInMSWrite:

        MsgBox(Translation.Lang(390) & p_Filename)

    End Sub
    ' Opens a web link with the system's URL opener. Under Mono 6 Process.Start of a URL throws
    ' (it no longer hands URLs on), so xdg-open is started with it then.
    Public Sub OpenURL(ByVal p_URL As String)
        Try
            System.Diagnostics.Process.Start(p_URL)
        Catch
            System.Diagnostics.Process.Start("xdg-open", p_URL)
        End Try
    End Sub
    Public Sub OpenFileInNotepad(ByRef p_Filename As String)

        Dim svShell As String

        ' Same quoting as in OpenFileInMSWrite; a Shell failure here shows translated message 568
        ' without the file name.
        svShell = "Notepad " + Chr(34) + p_Filename + Chr(34)

        On Error GoTo ErrorOpenMacroFileInNotepad

        Shell(svShell, AppWinStyle.NormalFocus)
        Exit Sub

ErrorOpenMacroFileInNotepad:
        MsgBox(Translation.Lang(568))

    End Sub
    Public Sub ReadMacroHotKeysToArray()

        'This sub goes thru file "MacroHotKeys.txt" and writes all entries to records in array 'arrGLObHotKeys'
        'first column of arrGLObHotKeys contains modifier
        'second column contains macro hot keys
        'third column contains macro path

        Dim bytModifier As Byte
        Dim iNumber, iTempNo, intOffset1, intOffset2 As Integer
        Dim strLineInput As String = ""
        Dim strMacroKey, strMacroPath, strModifiers As String
        Dim intFile As Integer

        ' The second index is the 1-based line number in the file, so an empty line leaves its
        ' entry blank and index 0 stays unused; 1000 is the highest index available.
        ReDim arrGLObHotKeys(3, 1000)
        intOffset1 = 1
        iNumber = 0
        intFile = FreeFile()
        ' When the file does not exist, the array stays freshly emptied and no message is shown.
        If System.IO.File.Exists(svGLObPathAppData & "\MacroHotKeys.txt") = True Then
            FileOpen(intFile, svGLObPathAppData & "\MacroHotKeys.txt", OpenMode.Input)   ' Zum Lesen öffnen.
            Do While Not EOF(intFile)   ' Bis zum Ende der Datei.
                ' Any runtime error while reading or parsing jumps to the handler, which shows
                ' message 991, closes the file and leaves the sub, so the lines after the failing
                ' one are not read.
                On Error GoTo ErrorReadingFileMacroHotKeys 'skip empty lines (other error: second line will be skipped)
                iNumber = iNumber + 1
                bytModifier = 0
                intOffset1 = 1
                intOffset2 = 1

                Input(intFile, strLineInput)

                If Not strLineInput = "" Then
                    'calculate modifiers (from the fields before the macro path only)
                    strModifiers = Left$(strLineInput, InStrRev(strLineInput, Chr(9)))
                    ' The modifier bits are the ones decoded by GetModifiersAsText: SHIFT 1, CTRL
                    ' 2, ALT 4; for example, leading fields containing CTRL and ALT give 6.
                    If InStr(strModifiers, "CTRL") <> 0 Then
                        bytModifier = bytModifier + 2
                    End If
                    If InStr(strModifiers, "SHIFT") <> 0 Then
                        bytModifier = bytModifier + 1
                    End If
                    If InStr(strModifiers, "ALT") <> 0 Then
                        bytModifier = bytModifier + 4
                    End If

                    'find macro key
                    For iTempNo = 1 To 4
                        intOffset1 = InStr(intOffset1 + 1, strLineInput, Chr(9))
                    Next iTempNo
                    ' After four tab searches intOffset1 sits on the fourth tab. For
                    ' "CTRL<TAB>SHIFT<TAB><TAB>F5<TAB>C:\m.txt" the tabs are at 5, 11, 12 and 15,
                    ' so the path is everything from position 16, "C:\m.txt", and the modifier is
                    ' 3.
                    strMacroPath = Mid$(strLineInput, intOffset1 + 1)
                    For iTempNo = 1 To 3
                        intOffset2 = InStr(intOffset2 + 1, strLineInput, Chr(9))
                    Next iTempNo
                    ' intOffset2 ends on the third tab, and the key is the text between the third
                    ' and fourth tabs; in the example above that is Mid(line, 13, 15 - 12 - 1),
                    ' giving "F5".
                    strMacroKey = Trim$(Mid$(strLineInput, intOffset2 + 1, (intOffset1 - intOffset2 - 1)))

                    'fill array
                    arrGLObHotKeys(1, iNumber) = Str$(bytModifier)
                    ' Column 1 was filled via Str$, which puts a leading space before zero or a
                    ' positive number, so it holds text such as " 3"; the key is trimmed, but the
                    ' path is stored exactly as found after the fourth tab.
                    arrGLObHotKeys(2, iNumber) = strMacroKey
                    arrGLObHotKeys(3, iNumber) = strMacroPath
                End If
                On Error GoTo 0
            Loop
            FileClose(intFile)
        End If
        ' Exit Sub keeps the normal path from running into the error handler below.
        Exit Sub

ErrorReadingFileMacroHotKeys:
        MsgBox(Translation.Lang(991)) 'messsagebox error reading file MacroHotKeys.txt

        FileClose(intFile)

    End Sub
    ''' <summary>
    ''' Synthesizing a press and a release of the lock key flips its current state; calling this
    ''' twice restores the original state.
    ''' </summary>
    Public Sub NTToggleKeyNumlock()
        'toggles numlock
        Call SendKeyDown(VK_NUMLOCK)
        Call SendKeyUp(VK_NUMLOCK)
    End Sub
    Public Sub NTToggleKeyCaps()
        'toggles capslock
        Call SendKeyDown(VK_CAPITAL)
        Call SendKeyUp(VK_CAPITAL)
    End Sub
    ''' <summary>
    ''' Decodes the bit layout written by ReadMacroHotKeysToArray into the SendKeys prefixes + (bit
    ''' 1), ^ (bit 2) and % (bit 4), always in that order; a nonzero And result converts to True.
    ''' For example, 6 gives "^%" and 0 gives "".
    ''' </summary>
    Public Function GetModifiersAsText(ByRef p_Modifiers As Short)
        Dim svModifiers As String = ""
        Dim bMod As Boolean

        bMod = p_Modifiers And 1
        If bMod = True Then svModifiers = svModifiers & "+"
        bMod = p_Modifiers And 2
        If bMod = True Then svModifiers = svModifiers & "^"
        bMod = p_Modifiers And 4
        If bMod = True Then svModifiers = svModifiers & "%"

        GetModifiersAsText = svModifiers

    End Function
    ''' <summary>
    ''' Callback for EnumWindows, called once per top-level window: it compares the title with
    ''' svGLObSoughtWindowName and, on a match, stores the handle in lGLObSoughtWindowHdl and sets
    ''' bGLObSoughtWindowNameExists. Returning 1 keeps the enumeration going, while a True flag
    ''' leaves the default 0, which stops it. The flag is read but never reset here, so the caller
    ''' must set it to False before enumerating, or enumeration stops after the first window.
    ''' </summary>
    Function EnumWindowsCallBack(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Integer
        'search for window with hdl with callback procedure

        Dim lProcessId As Long
        Dim Proc As Process
        Dim svProcessName As String
        Dim WindowTitle As String
        Dim nMode As Short
        Dim iPos As Short
        Dim svSoughtWindowNameDetail As String

        Call GetWindowThreadProcessId(hwnd, lProcessId)

        Proc = Process.GetProcessById(CInt(lProcessId))
        svProcessName = Proc.ProcessName

        If Not svProcessName = "" Then

            'Get the window's title.
            WindowTitle = Space$(GetWindowTextLength(hwnd) + 1)
            ' The buffer has one character more than the title length, for the terminating null,
            ' and the next line cuts that character off again.
            GetWindowText(hwnd, WindowTitle, Len(WindowTitle))
            WindowTitle = Left$(WindowTitle, Len(WindowTitle) - 1)

            ' Only visible windows that are not tool windows are compared; all others leave the
            ' flag and handle untouched.
            If IsWindowVisible(hwnd) Then

                'exclude Toolwindows
                If Not IsToolWindow(hwnd) Then

                    'compare with #MKR#Title
                    svSoughtWindowNameDetail = svGLObSoughtWindowName

                    nMode = 0
                    ' The application's own main window is skipped by its title unless the sought
                    ' name is the marker #MKRX5#, which is replaced by that title so that the main
                    ' window itself is searched for.
                    If UCase(WindowTitle) = UCase(frmMain.Text) And UCase(svSoughtWindowNameDetail) <> "#MKRX5#" Then
                        'exclude main window
                    Else
                        'check if #MKRX5# set for advanced option SWNDExist
                        If UCase(svSoughtWindowNameDetail) = "#MKRX5#" Then
                            svSoughtWindowNameDetail = frmMain.Text
                        End If
                        'check window name detail
                        If InStr(svSoughtWindowNameDetail, "<=") = 1 Then
                            nMode = 1
                            svSoughtWindowNameDetail = Replace(svSoughtWindowNameDetail, "<=", "", 1, 1)
                        End If
                        ' A trailing "=>" selects mode 2, where the title must end with the rest
                        ' of the name, and the first "=>" must sit on the last two characters.
                        ' This runs after the "<=" check, so a name carrying both markers ends in
                        ' mode 2 with both stripped; "report.txt=>" matches "Editor - report.txt".
                        If Not InStr(svSoughtWindowNameDetail, "=>") = 0 And InStr(svSoughtWindowNameDetail, "=>") = Len(svSoughtWindowNameDetail) - 1 Then
                            nMode = 2
                            svSoughtWindowNameDetail = Left$(svSoughtWindowNameDetail, Len(svSoughtWindowNameDetail) - 2)
                        End If
                        If nMode = 0 Then 'compare all letters
                            ' In mode 0 an empty sought name matches only a window whose title is
                            ' empty; any other name matches case-insensitively anywhere in the
                            ' title.
                            If svSoughtWindowNameDetail = "" Then
                                If WindowTitle = svSoughtWindowNameDetail Then
                                    bGLObSoughtWindowNameExists = True
                                    lGLObSoughtWindowHdl = hwnd
                                End If
                            Else
                                If InStr(UCase(WindowTitle), UCase(svSoughtWindowNameDetail)) Then
                                    bGLObSoughtWindowNameExists = True
                                    lGLObSoughtWindowHdl = hwnd
                                End If
                            End If
                        End If
                    End If
                    ' Modes 1 and 2 are only reached when the main-window exclusion did not apply,
                    ' because nMode stays 0 on that path.
                    If nMode = 1 Then
                        'compare no of first letters
                        If InStr(UCase(WindowTitle), UCase(svSoughtWindowNameDetail)) = 1 Then
                            bGLObSoughtWindowNameExists = True
                            lGLObSoughtWindowHdl = hwnd
                        End If
                    End If
                    If nMode = 2 Then
                        'compare no ot last letters
                        iPos = InStr(UCase(WindowTitle), UCase(svSoughtWindowNameDetail))
                        If Not iPos = 0 Then
                            ' The match must end exactly at the end of the title: for a title of
                            ' length 10 and a name of length 5, the match position must be 6.
                            If iPos = Len(WindowTitle) - Len(svSoughtWindowNameDetail) + 1 Then
                                bGLObSoughtWindowNameExists = True
                                lGLObSoughtWindowHdl = hwnd
                            End If
                        End If
                    End If

                End If
            End If

        End If

        If bGLObSoughtWindowNameExists = True Then
        Else
            EnumWindowsCallBack = 1   'continiue EnumWindows
        End If

    End Function
    ''' <summary>
    ''' A window counts as a tool window when that extended-style bit is set, whatever its other
    ''' style bits are.
    ''' </summary>
    Private Function IsToolWindow(ByVal hWnd As Integer) As Boolean
        'check toowindows (GWL_EXSTYLE, WS_EX_TOOLWINDOW)
        IsToolWindow = (GetWindowLong(hWnd, -20) And &H80) = &H80
    End Function

    Public Function StripTerminator(ByVal strString As String) As String
        'from MS knowledge base article Q129172
        'handles API string functions.
        'It finds the string terminator (chr(0)) and returns the string before the terminator:

        Dim intZeroPos As Short       ' ASCIIZ string terminator position.

        ' For "abc" & vbNullChar & "xyz" the result is "abc"; a string without a null comes back
        ' unchanged, and a leading null gives "".
        intZeroPos = InStr(strString, vbNullChar)
        If intZeroPos > 0 Then
            StripTerminator = Left$(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If

    End Function
    ''' <summary>
    ''' Brings hWnd to the foreground, even when it belongs to another thread, by temporarily
    ''' attaching input state and then restoring its show state. It returns True when the window is
    ''' already in the foreground or when SetForegroundWindow reports success; ShowWindow results do
    ''' not affect the return value.
    ''' </summary>
    Public Function ForceForegroundWindow(ByVal hWnd As Integer) As Boolean

        'see MS Knowledge Base Article Q228990
        'bug filed DVT00046299 'SetForegroundWindow' fails when called across processes

        Const SW_SHOWMAXIMIZED = 3
        Const SW_RESTORE = 9
        Const SW_SHOW = 5
        Dim lRetVal As Integer
        Dim lForegroundThreadID As UInteger
        Dim lThisThreadID As UInteger

        If CType(hWnd, IntPtr) = GetForegroundWindow() Then
            Return True
        End If

        ' bGLObUseForeground selects whose thread is attached to the target: the thread of the
        ' current foreground window or the thread of frmMain.
        If bGLObUseForeground = True Then
            lForegroundThreadID = GetWindowThreadProcessId(GetForegroundWindow, 0)
        Else
            lForegroundThreadID = GetWindowThreadProcessId(frmMain.Handle, 0)
        End If

        lThisThreadID = GetWindowThreadProcessId(CType(hWnd, IntPtr), 0)
        ' The threads are attached only around the SetForegroundWindow call and detached right
        ' after; when both windows share one thread no attaching is done.
        If lForegroundThreadID <> lThisThreadID Then
            AttachThreadInput(lForegroundThreadID, lThisThreadID, True)
            lRetVal = SetForegroundWindow(CType(hWnd, IntPtr))
            AttachThreadInput(lForegroundThreadID, lThisThreadID, False)
        Else
            lRetVal = SetForegroundWindow(CType(hWnd, IntPtr))
        End If

        ' A minimized window is restored, a maximized one is shown maximized again and any other
        ' is simply shown, so the window keeps its size state.
        If IsIconic(hWnd) Then
            ShowWindow(hWnd, SW_RESTORE)
        ElseIf IsZoomed(hWnd) Then
            ShowWindow(hWnd, SW_SHOWMAXIMIZED)
        Else
            ShowWindow(hWnd, SW_SHOW)
        End If

        Return (lRetVal <> 0)

    End Function
    ''' <summary>
    ''' Starts the program with no arguments and blocks the calling thread until it exits; returns
    ''' "" on success, or the exception message when starting fails, for example when the file does
    ''' not exist.
    ''' </summary>
    Public Function ExecCmd(ByVal ProcessPath As String) As String
        'Execute program in path 

        Dim myProcess1 As Process
        Dim myTxtErr As String = ""

        Try

            myProcess1 = New Process()
            myProcess1.StartInfo.FileName = ProcessPath
            myProcess1.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcess1.Start()
            myProcess1.WaitForExit()
            myProcess1.Close()

        Catch e As Exception
            myTxtErr = e.Message
        End Try

        Return myTxtErr


    End Function
    ''' <summary>
    ''' Reads the numbered variables Name &amp; StartNo to Name &amp; EndNo of kind VAR or STRING
    ''' through frmMain, sorts their values ascending (numerically for VAR, as text for STRING),
    ''' optionally drops duplicates and writes the sorted list back over the same range. With any
    ''' other svKind nothing is read and nothing is written.
    ''' </summary>
    Public Sub VarStringSort(ByRef svKind As String, ByRef Name As String, ByRef StartNo As Integer, ByRef EndNo As Integer, ByRef bRemoveDoubbleEntries As Boolean)
        Dim nFileNo, nKeyWordLength As Integer
        Dim svVarNo, svCommand As String
        Dim i, Anzahl As Integer
        Dim arr() As String
        Dim Inhalt, svNewInhalt As String

        svVarNo = ""
        Inhalt = ""
        'if a variable is changed in window variables, the file with all variables
        'is not updated. It is updated, id PutRAMVariablesToFile is applied before sorting
        'example: change variable value in window variables and click OK, then apply action VarStringSort
        frmMain.PutRAMVariablesToFile()

        ReDim arr(1000)
        Anzahl = 0
        For i = StartNo To EndNo

            ' For svKind "VAR", Name "x" and i 3 the command is "{{VARx3 "; nKeyWordLength is the
            ' length of "{{" plus the keyword, so 5 for VAR and 8 for STRING.
            svCommand = "{{" & svKind & Name & Trim$(Str(i)) & " "

            If UCase(svKind) = "VAR" Then

                nKeyWordLength = 5
                Dim VarKind As String = "var"
                frmMain.GetVarNo(svCommand, svVarNo, nKeyWordLength)
                frmMain.OpenVarFile(nFileNo, "input")
                ' The variable file is reopened for every variable read; if it cannot be opened
                ' (-1), the sort is abandoned before anything is written.
                If nFileNo = -1 Then Exit Sub
                frmMain.ReadVariable(nFileNo, svVarNo, Inhalt, VarKind)  'reads kra "xxx" and expands variable

            End If


            If UCase(svKind) = "STRING" Then

                nKeyWordLength = 8   'like VAR, but do now read kra "xxx",
                Dim VarKind As String = "varstring"
                frmMain.GetVarNo(svCommand, svVarNo, nKeyWordLength)
                frmMain.OpenVarFile(nFileNo, "input")
                If nFileNo = -1 Then Exit Sub
                frmMain.ReadVariable(nFileNo, svVarNo, Inhalt, VarKind)

            End If

            ' arr is used from index 1; it starts with upper bound 1000 and grows by 500 whenever
            ' the count reaches a multiple of 500, so at count 500 the bound becomes 1500 and the
            ' next entry always fits.
            Anzahl = Anzahl + 1
            If Anzahl Mod 500 = 0 Then
                ReDim Preserve arr(UBound(arr) + 500)
            End If

            If UCase(svKind) = "VAR" Then
                ' For VAR the value passes through Str, which converts it to a number and back, so
                ' the stored text is the numeric form; " 007" becomes "7".
                arr(Anzahl) = Trim$(Str(Inhalt))
            Else
                arr(Anzahl) = Inhalt
            End If

        Next i


        If UCase(svKind) = "VAR" Then
            'numerical comparision
            ImaQuicksortDim1VAR(arr, 1, Anzahl, 1)
        Else
            ImaQuicksortDim1(arr, 1, Anzahl, 1)
        End If

        ' Duplicates are removed only after sorting, because ImaReduceDoubleLinesDim1 drops only
        ' adjacent equal entries; it lowers Anzahl to the number of distinct values.
        If bRemoveDoubbleEntries = True Then
            ImaReduceDoubleLinesDim1(arr, 1, Anzahl, 1)
        End If

        'write variables to rang varone to varlast
        For i = StartNo To EndNo

            ' The write still covers the whole range: after duplicate removal arr holds Nothing
            ' past the new count, which Trim turns into "", so the surplus variables at the end of
            ' the range are set empty. For example, 3,1,3 becomes 1,3,"".
            svCommand = "{{Set" & svKind & Name & Trim$(Str(i)) & " " & Trim(arr(i - StartNo + 1))

            If UCase(svKind) = "VAR" Then

                nKeyWordLength = 8  'like set vaR, but max 250 characters
                Dim VarKind As String = "var"
                svNewInhalt = ""
                ' The keyword lengths here are those of "{{Set" plus the keyword: 8 for VAR and 11
                ' for STRING.
                frmMain.GetVarNo(svCommand, svVarNo, nKeyWordLength)
                frmMain.OpenVarFile(nFileNo, "input")
                If nFileNo = -1 Then Exit Sub
                frmMain.WriteVariable(svCommand, nFileNo, svVarNo, svNewInhalt, VarKind)

            End If

            If UCase(svKind) = "STRING" Then

                nKeyWordLength = 11
                Dim VarKind As String = "varstring"
                svNewInhalt = ""
                frmMain.GetVarNo(svCommand, svVarNo, nKeyWordLength)
                frmMain.OpenVarFile(nFileNo, "input")
                If nFileNo = -1 Then Exit Sub
                frmMain.WriteVariable(svCommand, nFileNo, svVarNo, svNewInhalt, VarKind)

            End If

        Next i

        'reset filepointer
        Call frmMain.OpenVarFile(nFileNo, "input")
        'reload variables in ram after macro to avoid conflict
        Call frmMain.PutFileVariablesToRAM(nFileNo)

    End Sub
    ''' <summary>
    ''' Quicksorts Values(Min..Max) in place by Val, so "10" sorts after "9" and non-numeric text
    ''' counts as 0; elements are only moved when intNoOfDimensions is 1.
    ''' </summary>
    Public Sub ImaQuicksortDim1VAR(ByRef Values() As String, ByVal Min As Short, ByVal Max As Short, ByVal intNoOfDimensions As Short)

        Static Pivot As String
        Static lower As Integer
        Static upper As Integer

        Static Mid As Integer
        If Min >= Max Then Exit Sub
        Mid = Min + (Int(Rnd((Max - Min) + 1)))
        If intNoOfDimensions = 1 Then
            ' The pivot is taken out and Values(Min) is moved into its slot, which leaves a free
            ' slot at Min for the partition loop to fill.
            Pivot = Values(Mid)
        Else
        End If
        If intNoOfDimensions = 1 Then
            Values(Mid) = Values(Min)
        Else
        End If
        lower = Min
        upper = Max

        'swap all elements greater/less than pivot
        'then move pivot to final position
        Do
            If intNoOfDimensions = 1 Then
                ' The partition moves a hole around: it scans down from upper for a value below
                ' the pivot and moves it into the hole at lower, then scans up from lower for a
                ' value not below the pivot and moves it into the hole at upper. When the scans
                ' meet, the pivot goes into the hole, with smaller values to its left and equal or
                ' larger ones to its right.
                Do While Val(Values(upper)) >= Val(Pivot)
                    upper = upper - 1
                    If upper <= lower Then Exit Do
                Loop
            Else
            End If

            If upper <= lower Then
                If intNoOfDimensions = 1 Then
                    Values(lower) = Pivot
                Else
                End If
                Exit Do
            End If

            If intNoOfDimensions = 1 Then
                Values(lower) = Values(upper)
            Else
            End If

            lower = lower + 1

            If intNoOfDimensions = 1 Then
                Do While Val(Values(lower)) < Val(Pivot)
                    lower = lower + 1
                    If lower >= upper Then Exit Do
                Loop
            Else
            End If

            If lower >= upper Then
                lower = upper
                If intNoOfDimensions = 1 Then
                    Values(upper) = Pivot
                Else
                End If
                Exit Do
            End If
            If intNoOfDimensions = 1 Then
                Values(upper) = Values(lower)
            Else
            End If

        Loop

        'sort upper and lower
        ImaQuicksortDim1VAR(Values, Min, lower - 1, intNoOfDimensions)
        ' The pivot's final slot is excluded from both recursive ranges.
        ImaQuicksortDim1VAR(Values, lower + 1, Max, intNoOfDimensions)

    End Sub
    ''' <summary>
    ''' Same hole-based partitioning as ImaQuicksortDim1VAR, but the strings are compared directly,
    ''' so "10" sorts before "9".
    ''' </summary>
    Public Sub ImaQuicksortDim1(ByRef Values() As String, ByVal Min As Short, ByVal Max As Short, ByVal intNoOfDimensions As Short)
        Static strPivot As String
        Static lower As Integer
        Static upper As Integer

        Static Mid As Integer
        If Min >= Max Then Exit Sub
        Mid = Min + (Int(Rnd((Max - Min) + 1)))
        If intNoOfDimensions = 1 Then
            strPivot = Values(Mid)
        Else
        End If
        If intNoOfDimensions = 1 Then
            Values(Mid) = Values(Min)
        Else
        End If
        lower = Min
        upper = Max

        'swap all elements greater/less than pivot
        'then move pivot to final position
        Do
            If intNoOfDimensions = 1 Then
                Do While Values(upper) >= strPivot
                    upper = upper - 1
                    If upper <= lower Then Exit Do
                Loop
            Else
            End If

            If upper <= lower Then
                If intNoOfDimensions = 1 Then
                    Values(lower) = strPivot
                Else
                End If
                Exit Do
            End If

            If intNoOfDimensions = 1 Then
                Values(lower) = Values(upper)
            Else
            End If

            lower = lower + 1

            If intNoOfDimensions = 1 Then
                Do While Values(lower) < strPivot
                    lower = lower + 1
                    If lower >= upper Then Exit Do
                Loop
            Else
            End If

            If lower >= upper Then
                lower = upper
                If intNoOfDimensions = 1 Then
                    Values(upper) = strPivot
                Else
                End If
                Exit Do
            End If
            If intNoOfDimensions = 1 Then
                Values(upper) = Values(lower)
            Else
            End If

        Loop

        'sort upper and lower
        ImaQuicksortDim1(Values, Min, lower - 1, intNoOfDimensions)
        ImaQuicksortDim1(Values, lower + 1, Max, intNoOfDimensions)

    End Sub

    ''' <summary>
    ''' Sorts columns Min..Max of a two-row array by row 1 and carries row 2 along, so each pair
    ''' stays together; elements are only moved when intNoOfDimensions is not 1, and Pivot2 holds
    ''' the row-2 partner of the pivot.
    ''' </summary>
    Public Sub ImaQuicksortDim2(ByRef Values(,) As String, ByVal Min As Short, ByVal Max As Short, ByVal intNoOfDimensions As Short)

        Static Pivot As String
        Static Pivot2 As String
        Static lower As Integer
        Static upper As Integer

        Static Mid As Integer
        'Pivot = linear range from MIN value to MAX value
        If Min >= Max Then Exit Sub
        Mid = Min + (Int(Rnd((Max - Min) + 1)))

        If intNoOfDimensions = 1 Then
        Else
            Pivot = Values(1, Mid)
            Pivot2 = Values(2, Mid)
        End If

        If intNoOfDimensions = 1 Then
        Else
            Values(1, Mid) = Values(1, Min)
            Values(2, Mid) = Values(2, Min)
        End If
        lower = Min
        upper = Max

        Do
            If intNoOfDimensions = 1 Then
            Else
                Do While Values(1, upper) >= Pivot
                    upper = upper - 1
                    If upper <= lower Then Exit Do
                Loop
            End If

            If upper <= lower Then
                If intNoOfDimensions = 1 Then
                Else
                    Values(1, lower) = Pivot
                    Values(2, lower) = Pivot2
                End If
                Exit Do
            End If

            If intNoOfDimensions = 1 Then
            Else
                Values(1, lower) = Values(1, upper)
                Values(2, lower) = Values(2, upper)
            End If

            lower = lower + 1

            If intNoOfDimensions = 1 Then
            Else
                Do While Values(1, lower) < Pivot
                    lower = lower + 1
                    If lower >= upper Then Exit Do
                Loop
            End If

            If lower >= upper Then
                lower = upper
                If intNoOfDimensions = 1 Then
                Else
                    Values(1, upper) = Pivot
                    Values(2, upper) = Pivot2
                End If
                Exit Do
            End If
            If intNoOfDimensions = 1 Then
            Else
                Values(1, upper) = Values(1, lower)
                Values(2, upper) = Values(2, lower)
            End If

        Loop

        'sort upper and lower

        ImaQuicksortDim2(Values, Min, lower - 1, intNoOfDimensions)
        ImaQuicksortDim2(Values, lower + 1, Max, intNoOfDimensions)

    End Sub
    ''' <summary>
    ''' Removes adjacent duplicates from an already sorted Values(Min..Max), compacts the survivors
    ''' so they start at index 1 and sets Max to their count; "a","a","b" at 1..3 gives "a","b" and
    ''' Max 2. TMP starts as "", so empty strings at the start are dropped too, and only
    ''' intNoOfDimensions 1 does anything.
    ''' </summary>
    Public Sub ImaReduceDoubleLinesDim1(ByRef Values() As String, ByVal Min As Short, ByRef Max As Integer, ByVal intNoOfDimensions As Short)

        Dim j, jHelp As Integer
        Dim TMP As String = ""


        Select Case intNoOfDimensions

            Case 1
                Dim MyArr1() As String
                ReDim MyArr1(Max)

                j = 1
                For jHelp = Min To Max
                    If Not Values(jHelp) = TMP Then
                        MyArr1(j) = Values(jHelp)
                        j = j + 1
                    End If
                    TMP = Values(jHelp)

                Next jHelp
                ' The copy overwrites Values from index 0, including slot 0 with the unused
                ' MyArr1(0), and the slots past the new count become Nothing.
                MyArr1.CopyTo(Values, 0)
                Max = j - 1

            Case 2

        End Select


    End Sub
    ''' <summary>
    ''' Two-row version: it compares row 1 only, keeps each row-2 partner with its survivor and
    ''' copies columns 0..Max back; Max becomes the number of kept columns.
    ''' </summary>
    Public Sub ImaReduceDoubleLinesDim2(ByRef Values(,) As String, ByVal Min As Short, ByRef Max As Integer, ByVal intNoOfDimensions As Short)

        Dim j, jHelp As Integer
        Dim TMP As String = ""

        Select Case intNoOfDimensions

            Case 1

            Case 2
                Dim MyArr1(,) As String
                ReDim MyArr1(2, Max)

                j = 1
                For jHelp = Min To Max
                    If Not Values(1, jHelp) = TMP Then
                        MyArr1(1, j) = Values(1, jHelp)
                        MyArr1(2, j) = Values(2, jHelp)
                        j = j + 1
                    End If
                    TMP = Values(1, jHelp)
                Next jHelp
                For jHelp = 0 To Max
                    Values(1, jHelp) = MyArr1(1, jHelp)
                    Values(2, jHelp) = MyArr1(2, jHelp)
                Next jHelp
                Max = j - 1

        End Select

    End Sub
    ''' <summary>
    ''' Binary search on row 1 of a two-row array sorted ascending between Min and Max; it returns
    ''' the matching column, or 0 when there is no match, so data must start at index 1 for 0 to
    ''' mean "not found". With "a","c","e" at 1..3 and target "c", mid is 2 and matches at once.
    ''' </summary>
    Public Function ImaBinarySearchINT(ByRef list(,) As String, ByVal target As String, ByVal Min As Short, ByVal Max As Short, ByVal intNoOfDimensions As Short) As Short
        Static mid As Integer

        Do While Min <= Max
            mid = (Min + Max) \ 2
            If intNoOfDimensions = 1 Then
                MsgBox("For 1 dimensional array create new sub")
            Else
                If target = list(1, mid) Then
                    Return mid
                ElseIf target < list(1, mid) Then
                    Max = mid - 1
                Else
                    Min = mid + 1
                End If
            End If
        Loop

        Return 0
    End Function
    Public Sub GetWinSysFolder()
        'This sub stores the path to the windows system folder in a global variable
        'The system folder contains .dll files and can vary from 
        'win98: c:\windows\system
        'WinNT4: c:\winnt\system
        'win2000: c:\winnt\system32

        Dim svBuff As String
        Dim iRet As Short

        On Error Resume Next 'error appears only for win9x insider versions

        svBuff = Space(255)
        ' GetSystemDirectory returns the path length, or 0 on failure, in which case
        ' svGLObWinSysFolder keeps its previous value; the following null search trims the
        ' space-filled buffer to the path itself.
        iRet = GetSystemDirectory(svBuff, 255)


        If Not iRet = 0 Then
            iRet = InStr(svBuff, ChrW(0))
            If Not iRet = 0 Then
                svBuff = Left$(svBuff, iRet - 1)
            End If
            svGLObWinSysFolder = svBuff
        End If

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Each character code has 250 added, the sum is written in octal and padded to three digits:
    ''' "A" (65) gives 315, octal 473, so "473". Codes 0 to 255 give sums 250 to 505, octal 372 to
    ''' 771, so each such character takes exactly three digits, which KraDc relies on.
    ''' </summary>
    Public Function KraEc(ByRef NormalData As String) As String

        'This class encrypts the data    -<kra>A-Z<ra>-

        Dim Ascii As Integer
        Dim Value As Integer
        Dim EncryptedData As String = ""
        Dim NoOfChar As Integer

        On Error Resume Next

        For NoOfChar = 1 To Len(NormalData)
            Ascii = Asc(Mid(NormalData, NoOfChar, 1))
            ' Oct returns a string of octal digits; assigning it to the Integer reads those digits
            ' as a decimal number, so Format can pad it with leading zeros.
            Value = Oct(Ascii + 250)
            EncryptedData = EncryptedData & Format(Value, "000")
        Next NoOfChar

        KraEc = EncryptedData

    End Function
    ''' <summary>
    ''' Reverses KraEc in three-character groups: each group is parsed as an octal literal via
    ''' "&amp;O", 250 is subtracted and the character rebuilt, so "473" gives 315, then 65, then
    ''' "A". Under On Error Resume Next a malformed group does not stop the loop.
    ''' </summary>
    Public Function KraDc(ByRef EncryptedData As String) As String

        'This class decrypts the data    -<kra>A-Z<ra>-

        Dim Ascii As Short
        Dim Value As Short
        Dim NormalData As String = ""
        Dim HexString As String
        Dim NoOfChar As Integer

        On Error Resume Next


        For NoOfChar = 1 To Len(EncryptedData) Step 3
            HexString = Mid(EncryptedData, NoOfChar, 3)
            Ascii = Val("&O" & HexString)
            Value = Ascii - 250
            NormalData = NormalData & Chr(Value)
        Next NoOfChar

        KraDc = NormalData

    End Function
End Module
