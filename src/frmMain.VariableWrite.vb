' Keeps macro variables, named by a type prefix ("var" or "varstring") plus p_VarNo, as
' "name=value" lines in a variable file and in the in-memory array arrGLObVarInRAMArray.
' WriteVariable changes one line of the open file under a critical section by copying it to a side
' file that then replaces the original, while WriteVariableInRAM changes or adds the same entry in
' the array. PutFileVariablesToRAM loads the file into the array, sorts it and sets
' bGLObVarFileWrittenInRAM, and PutRAMVariablesToFile writes the array back over the file. Errors
' show a translated message, move the pointer in the macro window and set bMOdAbortFlag and clear
' bGLObMasterFlag.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports HWND = System.IntPtr
Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form
  Implements Eval3.iEvalFunctions

  ''' <summary>
  ''' Sets one variable in the file open as p_FileNo, which must be open for input at its start.
  ''' Each line is copied to a side file, the line whose name equals p_szVarType &amp; p_VarNo is
  ''' replaced, and the entry is appended if no line matched. The original is then deleted and the
  ''' side file renamed over it. p_Command, p_svValue and sometimes p_VarNo come back changed, since
  ''' they are ByRef.
  ''' </summary>
  Sub WriteVariable(ByRef p_Command As String, ByRef p_FileNo As Integer, ByRef p_VarNo As String, ByRef p_svValue As Object, ByRef p_szVarType As String)
    Dim i As Integer
    Dim svLine As String
    Dim bFirstLine As Boolean
    Dim bFirstLineFilled As Boolean
    Dim bVarFound As Boolean
    Dim bLowerCaseNames As Boolean
    Dim iTempFileNo As Integer
    Dim ierror As Integer
    Dim iRetry As Integer
    Dim bVersion5 As Boolean
    Dim cstr_temp As String
    Dim svCommandEscaped As String
    Dim iLoop As Integer
    Dim iStringLength As Integer

    On Error Resume Next
    ' The critical section entered here is left only at LeaveLock, so every exit path, including
    ' the SyntaxError, DeleteFailed and RenameFailed error branches, has to fall through to
    ' LeaveLock.
    EnterCriticalSection(CS)
    On Error GoTo 0

    svCommandEscaped = ""

    'EOL
    iStringLength = Len(p_Command)
    ' Each CR, LF and Tab of the command becomes a marker so the stored text stays on one line,
    ' e.g. "a" & vbTab & "b" becomes "a{{Tab}b".
    For iLoop = 1 To iStringLength
      cstr_temp = Mid(p_Command, iLoop, 1)
      If cstr_temp = vbCr Then
        cstr_temp = "{{CR}"
      End If
      If cstr_temp = vbLf Then
        cstr_temp = "{{LF}"
      End If
      If cstr_temp = vbTab Then
        cstr_temp = "{{Tab}"
      End If
      svCommandEscaped = svCommandEscaped & cstr_temp
    Next iLoop
    p_Command = svCommandEscaped

    bVarFound = False

    '|get value
    '|SETvariable var1=2                          (new)
    '|SETvariablevalue var1= 2
    If p_svValue = "" Then
      ' An empty value is taken from the command after its first space.
      i = InStr(p_Command, " ")
      ' With no space the error is shown and the value becomes "0", and the file write below still
      ' runs with that value.
      If i = 0 Then
        SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Translation.Lang(523) & " " & p_szVarType & p_VarNo & Translation.Lang(526) & p_Command & "." & vbCr & vbCr & Translation.Lang(427), MsgBoxStyle.OkOnly)
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bMOdAbortFlag = True
        bGLObMasterFlag = False
        p_svValue = "0"
      Else
        '|new
        If p_szVarType = "var" Then
          ' Val reads from the space itself and skips it, e.g. for "x 12abc" i is 2, Val(" 12abc")
          ' is 12, Str gives " 12" and Trim gives "12"; text with no leading number gives "0".
          p_svValue = VB.Trim(Str(Val(Mid(p_Command, i))))
        Else
          p_svValue = Mid(p_Command, i + 1)
        End If
      End If
    Else
    End If

    bFirstLine = True
    bLowerCaseNames = False
    bFirstLineFilled = False

    Dim szTempfilename As String
    ' The side file lies beside the variable file under the same name plus a fixed suffix, and
    ' becomes the variable file at RenameTempFile.
    szTempfilename = MODVarFileName & "4107Kra"
    iTempFileNo = FreeFile
    ' A side file that cannot be opened ends at RenameFailed like a failed rename, so LeaveLock
    ' is still reached.
    On Error GoTo RenameFailed
    FileOpen(iTempFileNo, szTempfilename, OpenMode.Output)

    On Error GoTo SyntaxError

    Do While Not EOF(p_FileNo)

      svLine = LineInput(p_FileNo)

      '|first line?
      If bFirstLine Then
        ' Only the first line sets the name case for the whole pass: an empty first line or
        ' exactly "version=v5.4" turns on lower-case matching, any other first line keeps names as
        ' written. With no lines at all this never runs and the appended name keeps its case.
        If svLine <> "" Then
          bFirstLineFilled = True
        End If
        If svLine = "version=v5.4" Then
          bVersion5 = True
        End If
        If (bFirstLineFilled = False) Or (bVersion5 = True) Then
          bLowerCaseNames = True
        End If
        bFirstLine = False
      End If

      i = InStr(svLine, "=")
      ' A line without "=" (such as an empty first line) is a name of its own, as ReadVariable
      ' takes it, and is copied as it is.
      If i = 0 Then i = Len(svLine) + 1
      ' The name is the text before the first "=", e.g. "var3=17" gives "var3".
      cstr_temp = Mid(svLine, 1, i - 1)

      If bLowerCaseNames Then
        cstr_temp = LCase(cstr_temp)
        ' Because p_VarNo is ByRef, lower-casing it here also changes the caller's value.
        p_VarNo = LCase(p_VarNo)
      End If

      '|new var value
      If cstr_temp = p_szVarType & p_VarNo Then
        svLine = p_szVarType & p_VarNo & "=" & p_svValue
        bVarFound = True
      End If

      PrintLine(iTempFileNo, svLine)
    Loop
    On Error GoTo 0

    '|add var With value
    If bVarFound = False Then
      ' bFirstLineFilled is still False when the file had no lines or an empty first line, so a
      ' version line is written before the new variable.
      If bFirstLineFilled = False Then
        PrintLine(iTempFileNo, "version=v5.4")
      End If
      If bLowerCaseNames Then
        svLine = p_szVarType & LCase(p_VarNo) & "=" & p_svValue
      Else
        svLine = p_szVarType & p_VarNo & "=" & p_svValue
      End If
      PrintLine(iTempFileNo, svLine)
    End If

    '| debug ***
    If bMOdDebugOn Then
      ' The entry is put in front of the debug text, so the newest write is shown at the top.
      If p_szVarType = "varstring" Then
        cstr_temp = "Write_Str: "
      Else
        cstr_temp = "Write_Var: "
      End If
      frmDebug.txtDebug.Text = cstr_temp & p_VarNo & "=" & p_svValue & vbTab & "   _____" & svMOdCommandReal & vbCrLf & frmDebug.txtDebug.Text
    End If

    '|Copy var-file
    iRetry = 0
    Do
      ' Both files are closed before the delete and again on each retry, and the DoEvents calls
      ' let pending window messages run first.
      FileClose(p_FileNo, iTempFileNo)

      Application.DoEvents()
      Application.DoEvents()

      On Error Resume Next
      Kill(MODVarFileName)
      ierror = Err.Number
      ' Error 53 means the file is already gone, which counts as success here. Any other error
      ' retries up to 200 times, then goes to DeleteFailed.
      If (ierror = 0) Or (ierror = 53) Then
        GoTo RenameTempFile
      Else
        On Error GoTo 0
        If iRetry >= 200 Then
          Exit Do
        Else
          iRetry = iRetry + 1
          MySleep(10, "")
        End If
      End If

    Loop
    On Error GoTo 0
    ' Reached only when the delete retries have run out.
    GoTo DeleteFailed

RenameTempFile:
    On Error GoTo 0

    iRetry = 0
    Do
      Application.DoEvents()
      On Error Resume Next
      ' Same retry pattern as the delete: 201 attempts in all with MySleep(10, "") between them,
      ' and RenameFailed after the last.
      Rename(MODVarFileName & "4107Kra", MODVarFileName)
      If Err.Number <> 0 Then
        On Error GoTo 0
        If iRetry >= 200 Then
          GoTo RenameFailed
        Else
          iRetry = iRetry + 1
          MySleep(10, "")
        End If
      Else
        Exit Do
      End If
    Loop
    On Error GoTo 0
    GoTo LeaveLock
' Any error while copying lines ends here; both files are closed and deleted and the value reset
' to "0".
SyntaxError:
    SetForegroundWindow(hMOdWinHdlKeyRec)
    Beep()
    MsgBox(Translation.Lang(527) & MODVarFileName & vbCr & Translation.Lang(528) & vbCr & Translation.Lang(529) & vbCr & vbCr & Translation.Lang(427))
    PlacePointerInMacroWindow(1, 1, 1, 1, False)
    bMOdAbortFlag = True
    bGLObMasterFlag = False
    p_svValue = "0"
    FileClose(p_FileNo, iTempFileNo)
    Kill(MODVarFileName)
    Kill(MODVarFileName & "4107Kra")
    On Error GoTo 0
    GoTo LeaveLock
' The original file is left in place here and the side file is closed but kept.
DeleteFailed:
    SetForegroundWindow(hMOdWinHdlKeyRec)
    Beep()
    MsgBox(Translation.Lang(527) & MODVarFileName & vbCr & Translation.Lang(695) & vbCr & vbCr & Translation.Lang(427))
    PlacePointerInMacroWindow(1, 1, 1, 1, False)
    bMOdAbortFlag = True
    bGLObMasterFlag = False
    p_svValue = "0"
    FileClose(p_FileNo, iTempFileNo)
    On Error GoTo 0
    GoTo LeaveLock
RenameFailed:
    SetForegroundWindow(hMOdWinHdlKeyRec)
    Beep()
    MsgBox(Translation.Lang(527) & MODVarFileName & vbCr & Translation.Lang(966) & vbCr & vbCr & Translation.Lang(427))
    PlacePointerInMacroWindow(1, 1, 1, 1, False)
    bMOdAbortFlag = True
    bGLObMasterFlag = False
    p_svValue = "0"
    FileClose(p_FileNo, iTempFileNo)
    On Error GoTo 0

LeaveLock:

    ' When bGLObLockFlag is set, the saved VariableLock setting is reset to 0 and the flag cleared
    ' before the critical section is released.
    If bGLObLockFlag = True Then
      Call AppSaveSetting("Replay", "VariableLock", 0)
      MySleep(30, "")
      bGLObLockFlag = False
    End If

    On Error Resume Next
    LeaveCriticalSection(CS)
    On Error GoTo 0
  End Sub

  ''' <summary>
  ''' Same escaping and value parsing as WriteVariable, but updates arrGLObVarInRAMArray, where row
  ''' 1 holds lower-case names and row 2 values for columns 1 to lGLObVarInRAMArrayCount. p_FileNo
  ''' is not used.
  ''' </summary>
  Sub WriteVariableInRAM(ByRef p_Command As String, ByRef p_FileNo As Integer, ByRef p_VarNo As String, ByRef p_svValue As Object, ByRef p_szVarType As String)
    Dim i As Integer
    Dim j As Integer
    Dim cstr_temp As String
    Dim svCommandEscaped As String
    Dim iLoop As Integer
    Dim iStringLength As Integer

    svCommandEscaped = ""

    'EOL
    iStringLength = Len(p_Command)
    For iLoop = 1 To iStringLength
      cstr_temp = Mid(p_Command, iLoop, 1)
      If cstr_temp = vbCr Then
        cstr_temp = "{{CR}"
      End If
      If cstr_temp = vbLf Then
        cstr_temp = "{{LF}"
      End If
      If cstr_temp = vbTab Then
        cstr_temp = "{{Tab}"
      End If
      svCommandEscaped = svCommandEscaped & cstr_temp
    Next iLoop
    p_Command = svCommandEscaped

    '|SETvariable var1=2                         (new)
    '|SETvariablevalue var1= 2
    If p_svValue = "" Then
      i = InStr(p_Command, " ")
      If i = 0 Then
        SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Translation.Lang(523) & " " & p_szVarType & p_VarNo & Translation.Lang(526) & p_Command & "." & vbCr & vbCr & Translation.Lang(427), MsgBoxStyle.OkOnly)
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bMOdAbortFlag = True
        bGLObMasterFlag = False
        p_svValue = "0"
      Else
        '|new
        If p_szVarType = "var" Then
          p_svValue = VB.Trim(Str(Val(Mid(p_Command, i))))
        Else
          p_svValue = Mid(p_Command, i + 1)
        End If
      End If
    Else
    End If

    'write var/varstring
    j = ImaBinarySearchINT(arrGLObVarInRAMArray, LCase(p_szVarType) & LCase(p_VarNo), 2, lGLObVarInRAMArrayCount, 2)

    If (j <> 0) Then
      arrGLObVarInRAMArray(2, j) = p_svValue
    Else
      lGLObVarInRAMArrayCount = lGLObVarInRAMArrayCount + 1
      ' A new name adds one column at the end, and the array is then re-sorted so later lookups
      ' see it in the same order as after PutFileVariablesToRAM.
      ReDim Preserve arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount)

      arrGLObVarInRAMArray(1, lGLObVarInRAMArrayCount) = LCase(p_szVarType & p_VarNo)
      arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount) = p_svValue

      ImaQuicksortDim2(arrGLObVarInRAMArray, 2, lGLObVarInRAMArrayCount, 2)
    End If

    '| debug ***
    If bMOdDebugOn Then
      If p_szVarType = "varstring" Then
        cstr_temp = "Write_Str: "
      Else
        cstr_temp = "Write_Var: "
      End If
      frmDebug.txtDebug.Text = cstr_temp & p_VarNo & "=" & p_svValue & vbTab & "   _____" & svMOdCommandReal & vbCrLf & frmDebug.txtDebug.Text
    End If

  End Sub

  ''' <summary>
  ''' Loads the open variable file into the array. The sort and bGLObVarFileWrittenInRAM happen only
  ''' when every line is read; both error exits leave the flag unchanged.
  ''' </summary>
  Sub PutFileVariablesToRAM(ByRef p_FileNo As Integer)

    Dim svLine As String
    Dim svName As String
    Dim svValue As String
    Dim x As Integer
    Dim i As Integer
    Dim svVarFilename As String
    Dim lFileNo As Integer
    Dim svFilenameBackup As String

    'get filename without extension
    svVarFilename = ""
    ' Keeps the name up to and including the last dot, e.g. "job.mac" gives "job.", so the
    ' variable file is "job.var" and the backup "job_backup.var".
    For x = Len(svGLObFilename) To 1 Step -1
      If Mid(svGLObFilename, x, 1) = "." Then
        svVarFilename = Mid(svGLObFilename, 1, x)
        Exit For
      End If
    Next x

    'backup filename
    svFilenameBackup = VB.Left(svVarFilename, Len(svVarFilename) - 1) & "_backup.var"

    'set filename with extension
    svVarFilename = svVarFilename & "var"

    ' The count and array are reset so the load starts empty.
    lGLObVarInRAMArrayCount = 0
    ReDim arrGLObVarInRAMArray(2, 1)
    Do While Not EOF(p_FileNo)

      svLine = LineInput(p_FileNo)
      '|first line must be "version..."
      If (lGLObVarInRAMArrayCount = 0) And (InStr(UCase(svLine), "VERSION") <> 1) Then
        MsgBox(Translation.Lang(527) & svVarFilename & vbCr & Translation.Lang(967) & vbCr & svFilenameBackup & vbCr & vbCr & Translation.Lang(427))
        FileClose(p_FileNo)

        ' The bad file is copied to the backup and replaced by a file holding only the version
        ' line, and RAM gets just the version entry; errors in these steps are ignored.
        On Error Resume Next
        'backup filename
        FileCopy(svVarFilename, svFilenameBackup)

        Application.DoEvents()

        Kill(svVarFilename)

        Application.DoEvents()

        lFileNo = FreeFile()
        FileOpen(lFileNo, svVarFilename, OpenMode.Output)

        PrintLine(lFileNo, "version=v5.4")

        FileClose(lFileNo)
        On Error GoTo 0

        lGLObVarInRAMArrayCount = 1
        arrGLObVarInRAMArray(1, lGLObVarInRAMArrayCount) = "version"
        arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount) = "v5.4"

        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bMOdAbortFlag = True
        bGLObMasterFlag = False

        Exit Sub
      End If

      '|name
      i = InStr(svLine, "=")
      ' A later line without "=" deletes the file and ends the load, leaving the entries read so
      ' far in the array.
      If i = 0 Then
        SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Translation.Lang(527) & svVarFilename & vbCr & Translation.Lang(528) & vbCr & Translation.Lang(529) & vbCr & vbCr & Translation.Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bMOdAbortFlag = True
        bGLObMasterFlag = False
        FileClose(p_FileNo)
        On Error Resume Next
        Kill(svVarFilename)
        On Error GoTo 0
        Exit Sub
      End If

      ' The split is at the first "=" only, so "varstring2=a=b" gives name "varstring2" and value
      ' "a=b".
      svName = Mid(svLine, 1, i - 1)
      '|value
      svValue = Mid(svLine, i + 1)

      lGLObVarInRAMArrayCount = lGLObVarInRAMArrayCount + 1
      ReDim Preserve arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount)

      arrGLObVarInRAMArray(1, lGLObVarInRAMArrayCount) = LCase(svName)
      arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount) = svValue
    Loop
    FileClose(p_FileNo)

    'if var-file is empty, then create "version" to RAM
    If lGLObVarInRAMArrayCount = 0 Then
      lGLObVarInRAMArrayCount = 1
      arrGLObVarInRAMArray(1, lGLObVarInRAMArrayCount) = "version"
      arrGLObVarInRAMArray(2, lGLObVarInRAMArrayCount) = "v5.4"
    End If

    ImaQuicksortDim2(arrGLObVarInRAMArray, 2, lGLObVarInRAMArrayCount, 2)

    'var file written to RAM -> Set VarFlag
    bGLObVarFileWrittenInRAM = True

  End Sub

  ''' <summary>
  ''' Overwrites the variable file with one "name=value" line per array column, in array order, and
  ''' returns at once when svGLObFilename is empty.
  ''' </summary>
  Sub PutRAMVariablesToFile()

    Dim i As Integer

    Dim svFilename As String
    Dim iFileNo As Integer
    Dim ierror As Integer
    Dim iRetry As Integer

    svFilename = ""

    If Len(svGLObFilename) = 0 Then
      Exit Sub
    End If

    'get filename without extension
    For i = Len(svGLObFilename) To 1 Step -1
      If Mid(svGLObFilename, i, 1) = "." Then
        svFilename = Mid(svGLObFilename, 1, i)
        Exit For
      End If
    Next i

    'set filename with extension
    svFilename = svFilename & "var"

    '|Open file
    iFileNo = FreeFile()

    ' A failed open raises iRetry and waits Sleep(300) for counts 1 to 5; the sixth failure leaves
    ' the loop, so six attempts in all before OpenFailed.
    iRetry = 0
    Do
      On Error Resume Next
      FileOpen(iFileNo, svFilename, OpenMode.Output)
      ierror = Err.Number
      If ierror <> 0 Then
        iRetry = iRetry + 1
        If iRetry <= 5 Then
          Sleep(300)
        Else
          Exit Do
        End If
      Else
        GoTo WriteLines
      End If
    Loop
    FileClose(iFileNo)
    GoTo OpenFailed

WriteLines:
    On Error GoTo 0

    For i = 1 To lGLObVarInRAMArrayCount
      PrintLine(iFileNo, arrGLObVarInRAMArray(1, i) & "=" & arrGLObVarInRAMArray(2, i))
    Next i

    FileClose(iFileNo)
    Exit Sub

OpenFailed:
    SetForegroundWindow(hMOdWinHdlKeyRec)
    Beep()
    PlacePointerInMacroWindow(1, 1, 1, 1, False)

    MsgBox(MODVarFileName & vbCrLf & Translation.Lang(880) & vbCr & vbCr & Translation.Lang(427))
    PlacePointerInMacroWindow(1, 1, 1, 1, False)
    bMOdAbortFlag = True
    bGLObMasterFlag = False

  End Sub

End Class
