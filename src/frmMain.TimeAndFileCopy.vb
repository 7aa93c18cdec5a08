' Script commands for the macro engine: wait for a clock time, copy a file, change file attributes
' and copy a folder tree. Each handler gets the raw command text, cuts off a fixed-length prefix,
' splits the arguments on ":" or "|", checks them and then acts. Handlers set p_bEndeFlag to False
' on entry. On each reported failure or abort they set it to True and clear
' GlobVariable.bGLObMasterFlag. Most failures also bring the hMOdWinHdlKeyRec window forward,
' beep, show a Lang message and call PlacePointerInMacroWindow. The folder copy shares two form
' fields between the Start handler and the recursive copier, which writes failures into them.
Imports Recorder.FktFile
Imports Recorder.FktWinAPI
Imports Recorder.Translation
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
	Implements Eval3.iEvalFunctions
    
    Public A As Eval3.EvalVariable

    ''' <summary>
    ''' WaitForTime sets this to False when it sees bMOdAbortFlag and stops waiting.
    ''' </summary>
    Private MOdAbortButtonFlag As Boolean

    ''' <summary>
    ''' Mid from position 15 drops the first 14 characters, the length of "{{WaitForTime:". The
    ''' ":"-separated fields are read from the right: the last is seconds, then minutes, hours and a
    ''' day field. For example, an argument of 10:15:00 gives three fields: hour 10, minute 15,
    ''' second 00.
    ''' </summary>
    Public Sub WaitForTime(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)

        ' Eval ' Script ' WaitforTime ' {{WaitForTime: 10:15:00}}

        Dim lStartHour As Integer
        Dim lStartMinute As Integer
        Dim lStartSekunde As Integer
        Dim lActHour As Integer
        Dim lActMinute As Integer
        Dim lActSekunde As Integer
        Dim IStartDayTime As Date
        Dim lActDay As Integer
        Dim lStartDay As Integer
        Dim dDays As Integer
        Dim bOk As Boolean
        Dim lWaitForTimeCounter As Integer

        Dim strSecond As String = ""
        ' Index 0 is unused. Indexes 1 to 4 hold the fields in the order they were written.
        Dim strCommand(4) As String
        Dim lPos As Integer
        Dim lNrOfDagaFields As Integer
        Dim strDays As String
        Dim strHour As String
        Dim strMinute As String


        p_Command = Trim(Mid(p_Command, 15))

        p_bEndeFlag = False

        ' Each level peels off the text before the next ":" and keeps the rest for the level
        ' below, so at most four fields are taken.
        lPos = InStr(1, p_Command, ":")
        If lPos = 0 Then
            strCommand(1) = p_Command
            lNrOfDagaFields = 1
        Else
            ' erste Zahl :
            strCommand(1) = Trim(Mid(p_Command, 1, lPos - 1))
            p_Command = Trim(Mid(p_Command, lPos + 1))
            lPos = InStr(1, p_Command, ":")
            If lPos = 0 Then
                strCommand(2) = p_Command
                lNrOfDagaFields = 2
            Else
                ' zweite Zahl
                strCommand(2) = Trim(Mid(p_Command, 1, lPos - 1))
                p_Command = Trim(Mid(p_Command, lPos + 1))
                lPos = InStr(1, p_Command, ":")
                If lPos = 0 Then
                    strCommand(3) = p_Command
                    lNrOfDagaFields = 3
                Else
                    'dritte Zahl
                    strCommand(3) = Trim(Mid(p_Command, 1, lPos - 1))
                    p_Command = Trim(Mid(p_Command, lPos + 1))
                    lPos = InStr(1, p_Command, ":")
                    If lPos = 0 Then
                        strCommand(4) = p_Command
                        lNrOfDagaFields = 4
                    Else
                        ' vierte Zahl
                        strCommand(4) = Trim(Mid(p_Command, 1, lPos - 1))
                        p_Command = Trim(Mid(p_Command, lPos + 1))
                    End If
                End If
            End If
        End If

        ' Assigning 0 to these String variables stores "0", so omitted leading fields enter the
        ' TimeValue text and the day test as "0". An argument of just 30 gives
        ' TimeValue("0:0:30").
        strMinute = 0
        strHour = 0
        strDays = 0


        If lNrOfDagaFields = 1 Then
            strSecond = strCommand(1)
        End If
        If lNrOfDagaFields = 2 Then
            strSecond = strCommand(2)
            strMinute = strCommand(1)
        End If
        If lNrOfDagaFields = 3 Then
            strSecond = strCommand(3)
            strMinute = strCommand(2)
            strHour = strCommand(1)
        End If
        If lNrOfDagaFields = 4 Then
            strSecond = strCommand(4)
            strMinute = strCommand(3)
            strHour = strCommand(2)
            strDays = strCommand(1)
        End If

        ' The X mode is only reachable with four fields, because with fewer strDays stays "0".
        If strDays.ToUpper = "X" Then

            ' In X mode the wait repeats a clock match instead of counting days.
            On Error GoTo BadTime
            ' strHour, strMinute and strSecond hold hour, minute and second in that order. A
            ' string TimeValue cannot parse jumps to BadTime.
            IStartDayTime = TimeValue(strHour & ":" & strMinute & ":" & strSecond)
            On Error GoTo 0

            ' This loop polls every 200 ms, so the counter divided by 5 is whole seconds: 12 ticks
            ' display "2 s".
            lWaitForTimeCounter = 0

            Do
                MySleep(200, "")
                If bMOdAbortFlag Then
                    GlobVariable.bGLObMasterFlag = False
                    MOdAbortButtonFlag = False
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    p_bEndeFlag = True
                    Exit Sub
                End If
                lWaitForTimeCounter = lWaitForTimeCounter + 1
                SetStatusTextInfo(Lang(730) & Trim(Str(lWaitForTimeCounter \ 5)) & " s")
                Application.DoEvents()

                lStartHour = Hour(IStartDayTime)
                lStartMinute = Minute(IStartDayTime)
                lStartSekunde = Second(IStartDayTime)


                lActHour = Hour(Now)
                lActMinute = Minute(Now)
                lActSekunde = Second(Now)
                ' A target part of zero acts as a wildcard: the current part is forced to 0 so it
                ' always matches. With X:0:30:0, hour and second are 0, so the loop ends on the
                ' first poll whose minute is 30, in any hour.
                If lStartHour = 0 Then
                    lActHour = 0
                End If
                If lStartMinute = 0 Then
                    lActMinute = 0
                End If
                If lStartSekunde = 0 Then
                    lActSekunde = 0
                End If
            Loop Until lActHour = lStartHour And lActMinute = lStartMinute And lActSekunde = lStartSekunde
        Else

            ' Without the X marker the day field is a count of midnights to wait through before
            ' the time test may end the loop.
            On Error GoTo BadTime
            IStartDayTime = TimeValue(strHour & ":" & strMinute & ":" & strSecond)

            lActDay = DateAndTime.Day(Today)
            lStartDay = lActDay

            ' Val reads the leading number, so "2" gives 2 and text without digits gives 0.
            dDays = Val(strDays)

            lWaitForTimeCounter = 0
            On Error GoTo 0

            ' Round-tripping both values through CStr and TimeValue compares only the time of day.
            ' If the time has already passed and no days are to be waited, the loop below would
            ' end on its first pass. Instead the user is warned and the script stops.
            If TimeValue(CStr(IStartDayTime)) < TimeValue(CStr(Now)) And dDays <= 0 Then

                ' Warnung, dass Stunde:Minute:Sekunde heute schon vorbei ist
                bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

                Beep()
                MsgBox(Lang(731))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True
                Exit Sub

            Else

                Do
                    ' Only the day of the month is compared, so any change counts as crossing
                    ' midnight. Example: at 22:00, 1:08:00:00 sets dDays to 1. After midnight the
                    ' day differs and dDays drops to 0, and the loop ends on the first poll at or
                    ' after 08:00.
                    lActDay = DateAndTime.Day(Today)
                    MySleep(1000, "")
                    If bMOdAbortFlag Then
                        GlobVariable.bGLObMasterFlag = False
                        MOdAbortButtonFlag = False
                        PlacePointerInMacroWindow(1, 1, 1, 1, False)
                        p_bEndeFlag = True
                        Exit Sub
                    Else
                        If lActDay <> lStartDay Then
                            dDays = dDays - 1
                            lStartDay = lActDay
                        End If
                        lWaitForTimeCounter = lWaitForTimeCounter + 1
                        ' Here the loop polls once a second, so the counter is shown unscaled.
                        SetStatusTextInfo(Lang(730) & Trim(Str(lWaitForTimeCounter)) & " s")
                        Application.DoEvents()
                    End If

                Loop Until TimeOfDay >= IStartDayTime And dDays <= 0

            End If
        End If

        ' Only the normal finish clears the status text; the abort and error exits leave it as it
        ' is.
        SetStatusTextInfo("")

        Exit Sub

' Reached when TimeValue cannot parse the hour, minute and second text.
BadTime:

        bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

        Beep()
        MsgBox(Lang(729))

        PlacePointerInMacroWindow(1, 1, 1, 1, False)

        GlobVariable.bGLObMasterFlag = False
        p_bEndeFlag = True

    End Sub

    ''' <summary>
    ''' Mid from position 12 drops the 11 characters of "{{CopyFile:". The arguments are source |
    ''' destination | an optional third field. A blank or missing third field becomes "0".
    ''' </summary>
    Public Sub CopyFile(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)

        'Eval ' Script ' kopiert Datei ' {{CopyFile:c:\abc.txt | c:\temp\abc.txt}}
        '
        '   {{CopyFile:#CommandPath#\Optionsdatei.ini | #DesktopPath#}}

        Dim strSource As String
        Dim bErrorsub As Boolean
        Dim lPos As Integer
        Dim strDestination As String
        Dim strOverWriteField As String = ""
        Dim svDestinationPath As String
        Dim bOk As Boolean

        p_Command = Trim(Mid(p_Command, 12))

        p_bEndeFlag = False

        ' Without a "|" there is no destination, so the command is rejected before any file
        ' access.
        lPos = InStr(1, p_Command, "|")
        If lPos = 0 Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

            Beep()
            MsgBox("{{CopyFile:  " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True

            Exit Sub
        End If

        strSource = Trim(Mid(p_Command, 1, lPos - 1))
        p_Command = Trim(Mid(p_Command, lPos + 1))

        lPos = InStr(1, p_Command, "|")
        If lPos = 0 Then
            strDestination = p_Command
        Else
            strDestination = Trim(Mid(p_Command, 1, lPos - 1))
            strOverWriteField = Trim(Mid(p_Command, lPos + 1))
        End If

        ' "0" selects the checked path, which verifies the source and target folder and then calls
        ' FileCopy. Any other value skips both checks and goes through FileCopyWildCard.
        If strOverWriteField = "" Then strOverWriteField = "0"

        ' Quelle auf Existenz prüfen
        If strOverWriteField = "0" Then
            ' The existence test goes through FileExistWithWildcards, so a source pattern can pass
            ' the check.
            If FileExistWithWildcards(strSource) = False Then
                bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

                Beep()
                MsgBox(Lang(374) & vbCr & strSource & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True

                Exit Sub
            End If
        End If

        svDestinationPath = ""
        ' Resume Next turns an error in FileGetPath into an empty path, which the test below
        ' reports as a message instead of raising.
        On Error Resume Next
        svDestinationPath = FileGetPath(strDestination)
        On Error GoTo 0

        If svDestinationPath = "" Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

            Beep()
            MsgBox(Lang(374) & vbCr & strDestination & vbCr & Lang(539) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        If strOverWriteField = "0" Then
            ' RemoveLastBackslash followed by "\" gives exactly one trailing separator, so
            ' "C:\temp" and "C:\temp\" are tested alike.
            If System.IO.Directory.Exists(RemoveLastBackslash(svDestinationPath) & "\") = False Then
                bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

                Beep()
                MsgBox(Lang(540) & vbCr & strDestination & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True
                Exit Sub
            End If
        End If

        If strOverWriteField <> "0" Then
            ' Both sides are split into folder and name for FileCopyWildCard, which reports
            ' failure through bErrorsub by reference.
            Call FileCopyWildCard(FileGetPath(strSource), FileGetName(strSource), FileGetPath(strDestination), FileGetName(strDestination), bErrorsub)
            If bErrorsub = True Then GoTo CopyFailed
        Else
            ' Any FileCopy error jumps to CopyFailed, which shows the source in the message.
            On Error GoTo CopyFailed
            FileCopy(strSource, strDestination)
            On Error GoTo 0
        End If

        Exit Sub
CopyFailed:

        On Error GoTo 0  ' fuer Exit Sub !

        bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

        Beep()
        MsgBox(Lang(374) & vbCr & strSource & vbCr & Lang(541) & vbCr & vbCr & Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        GlobVariable.bGLObMasterFlag = False
        p_bEndeFlag = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Substring(13) drops the first 13 characters, so p_svCmd must be at least that long or
    ''' Substring throws. p_svCmdOrg is used only in the error message. The fields are folder, file
    ''' name, read-only flag and up to three attribute switches. Fields after the sixth are ignored.
    ''' </summary>
    Public Sub FileAttribStart(ByVal p_svCmd As String, ByVal p_svCmdOrg As String, ByRef p_bEndeFlag As Boolean)

        Dim svFilePath As String = ""
        Dim svFileName As String = ""
        Dim bReadonly As Boolean
        Dim svAttribR As String = ""
        Dim svAttribH As String = ""
        Dim svAttribA As String = ""
        Dim saRecord() As String
        Dim bOk As Boolean

        p_bEndeFlag = False

        p_svCmd = p_svCmd.Substring(13)
        saRecord = p_svCmd.Split("|")

        Dim lNumberOfFields As Integer = saRecord.Length
        Dim lCounter As Integer

        ' Folder, name, flag and at least one switch are required. C:\x|a.txt|1 has only three
        ' fields and is rejected.
        If lNumberOfFields < 4 Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(p_svCmdOrg & vbCr & Lang(713) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        For lCounter = 0 To saRecord.Length - 1

            Select Case lCounter
                Case 0
                    svFilePath = saRecord(lCounter).Trim
                Case 1
                    svFileName = saRecord(lCounter).Trim
                Case 2
                    ' Val reads the leading number: "1" gives True, while "0", blank or text gives
                    ' False.
                    bReadonly = Val(saRecord(lCounter)) <> 0
                Case 3, 4, 5
                    ' The attribute letter is the second character, e.g. "+R" or "-H"; a shorter
                    ' field sets nothing. The whole trimmed field is passed on, and a later field
                    ' with the same letter replaces an earlier one.
                    If Mid(saRecord(lCounter).Trim.ToUpper, 2, 1) = "R" Then svAttribR = saRecord(lCounter).Trim
                    If Mid(saRecord(lCounter).Trim.ToUpper, 2, 1) = "H" Then svAttribH = saRecord(lCounter).Trim
                    If Mid(saRecord(lCounter).Trim.ToUpper, 2, 1) = "A" Then svAttribA = saRecord(lCounter).Trim
            End Select

        Next

        ' Only the folder is checked here; the file name goes unchecked to FileAttributeChanger.
        If Not IO.Directory.Exists(svFilePath) Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Lang(468) & svFilePath & Lang(773) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
        Else

            ' The outcome is not returned. It is read from GlobVariable.bGLObFileAttribFailed
            ' after the call.
            Dim Attrib As New FileAttributeChanger(svFileName)

            Attrib.FileAttribBribenor(svFilePath, bReadonly, svAttribR, svAttribH, svAttribA)

            If GlobVariable.bGLObFileAttribFailed = True Then

                bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
                Beep()
                MsgBox(Lang(1013) & vbCr & vbCr & Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Set by BribenorCopyDir: the first holds the failing path, the second the error text. A later
    ''' failure overwrites an earlier one.
    ''' </summary>
    Dim svMOdBribenorCopyDirErrorPath As String
    Dim svMOdBribenorCopyDirErrorText As String

    ''' <summary>
    ''' Mid from position 11 drops the 10 characters of "{{CopyDir:". The third field starts as "1",
    ''' so when it is omitted existing targets are overwritten. Only "" or "0" keeps them. Example:
    ''' C:\a | D:\b gives bOverwrite True.
    ''' </summary>
    Public Sub BribenorCopyDirStart(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)

        Dim bOverwrite As Boolean
        Dim lPos As Integer
        Dim strSource As String
        Dim strDestination As String
        Dim strOverWriteField As String = "1"
        Dim bOk As Boolean

        p_Command = Trim(Mid(p_Command, 11))

        p_bEndeFlag = False

        lPos = InStr(1, p_Command, "|")
        If lPos = 0 Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

            Beep()
            MsgBox("{{CopyDir:  " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True

            Exit Sub
        End If

        strSource = Trim(Mid(p_Command, 1, lPos - 1))
        p_Command = Trim(Mid(p_Command, lPos + 1))

        lPos = InStr(1, p_Command, "|")
        If lPos = 0 Then
            strDestination = p_Command
        Else
            strDestination = Trim(Mid(p_Command, 1, lPos - 1))
            strOverWriteField = Trim(Mid(p_Command, lPos + 1))
        End If

        If strOverWriteField = "" Or strOverWriteField = "0" Then
            bOverwrite = False
        Else
            bOverwrite = True
        End If

        ' Quelle auf Existenz prüfen

        If Not System.IO.Directory.Exists(strSource) Then
            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))

            Beep()
            MsgBox(Lang(772) & strSource & Lang(773) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        ' BribenorCopyDir writes the error fields only on failure, so the path must be emptied
        ' first. The error text is not reset, but it is read only when the path is set.
        svMOdBribenorCopyDirErrorPath = ""

        BribenorCopyDir(strSource, strDestination, bOverwrite)

        If svMOdBribenorCopyDirErrorPath <> "" Then

            bOk = SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(svMOdBribenorCopyDirErrorPath & Lang(999) & vbCr & vbCr & Lang(1000) & svMOdBribenorCopyDirErrorText & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub

        End If

    End Sub
    ''' <summary>
    ''' Creates NewPath, copies the files directly in Path, then recurses into each subfolder.
    ''' Failures are recorded in the two error fields rather than raised. Listing Path is the
    ''' exception: it runs without a handler, so its errors reach the caller.
    ''' </summary>
    Public Sub BribenorCopyDir(ByVal Path As String, ByVal NewPath As String, Optional ByVal OverWrite As Boolean = True)
        'Copy all files
        On Error Resume Next
        If IO.Directory.Exists(NewPath) = False Then
            IO.Directory.CreateDirectory(NewPath)
        End If

        ' Err covers both the existence test and CreateDirectory. The copy continues even if
        ' creation failed, and each file copy that then fails records its own error.
        If Err.Number <> 0 Then
            svMOdBribenorCopyDirErrorPath = NewPath
            svMOdBribenorCopyDirErrorText = Err.Description
        End If

        On Error GoTo 0

        ' The folders are listed after NewPath is created, so a NewPath directly inside Path shows
        ' up in OldDirectories.
        Dim OldFiles() As String = IO.Directory.GetFiles(Path)
        Dim OldDirectories() As String = IO.Directory.GetDirectories(Path)
        Dim i As Long

        For i = 0 To OldFiles.Length - 1
            Application.DoEvents()
            ' With OverWrite the old target is deleted first. A failed delete is recorded, but the
            ' copy is still tried.
            If OverWrite = True Then

                ' GetFileName gives the name on any system ("C:\a\b.txt" gives "b.txt"); the listing
                ' joins the folder and the name with "/" on Linux.
                If System.IO.File.Exists(NewPath & "\" & IO.Path.GetFileName(OldFiles(i))) = True Then

                    ' Each On Error statement resets Err, so the check below sees only an error
                    ' from the Delete.
                    On Error Resume Next
                    System.IO.File.Delete(NewPath & "\" & IO.Path.GetFileName(OldFiles(i)))

                    If Err.Number <> 0 Then
                        svMOdBribenorCopyDirErrorPath = NewPath & "\" & IO.Path.GetFileName(OldFiles(i))
                        svMOdBribenorCopyDirErrorText = Err.Description
                    End If
                    On Error GoTo 0
                End If
            End If

            ' Re-arming here also resets Err, so a Delete error is not mistaken for a Copy error.
            On Error Resume Next
            ' With OverWrite False an existing target makes File.Copy raise. Resume Next swallows
            ' it, so the old file stays and the loop moves on. Any other failure is recorded.
            System.IO.File.Copy(OldFiles(i), NewPath & "\" & IO.Path.GetFileName(OldFiles(i)), OverWrite)

            If Err.Number <> 0 And (OverWrite Or Not System.IO.File.Exists(NewPath & "\" & IO.Path.GetFileName(OldFiles(i)))) Then
                svMOdBribenorCopyDirErrorPath = NewPath & "\" & IO.Path.GetFileName(OldFiles(i))
                svMOdBribenorCopyDirErrorText = Err.Description
            End If
            On Error GoTo 0
        Next

        ' copy all directories

        For i = 0 To OldDirectories.Length - 1
            Application.DoEvents()

            ' This keeps a destination inside the source from being copied into itself. For Path
            ' C:\a and NewPath C:\a\b, the listed C:\a\b equals NewPath and is skipped. The match
            ' is an exact string comparison, so a different case or a trailing separator does not
            ' match.
            If OldDirectories(i) <> NewPath Then

                ' Each subfolder keeps its name under NewPath and shares the OverWrite choice and
                ' the error fields, so a failure deep in the tree is still seen by
                ' BribenorCopyDirStart.
                BribenorCopyDir(OldDirectories(i), NewPath & "\" & IO.Path.GetFileName(OldDirectories(i)), OverWrite)

            End If

        Next
    End Sub

End Class
