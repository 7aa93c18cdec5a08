Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports System.ComponentModel.TypeDescriptor

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Eval3.iEvalFunctions

#Region "Global Variables"

    ' Variable for layout
    Dim MOdText As String
    Dim MOdResponse
    Dim bMOdCommandLineExists As Boolean
    Dim svMOdTitleBar As String
    Dim bMOdEventTimer5Running As Boolean
    Dim bMOdHideMe As Boolean

#End Region

#Region "Event Handlers"

    Private Sub Timer4_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer4.Tick
        ' Timer to wait until form is initialized before sending commands from command line
        Timer4.Enabled = False
        If bMOdHideMe Then Me.Visible = False
        If bMOdCommandLineExists Then
            If Not bGLObNoRun Then
                ' The flag is cleared before replay starts so the command line is not replayed a
                ' second time.
                bMOdCommandLineExists = False
                DoExecuteReplay()
            End If
            ' bGLObNoRun suppresses only one command-line run and is reset here.
            bGLObNoRun = False
            bMOdCommandLineExists = False
        End If
    End Sub

    Private Sub Timer5_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer5.Tick
        ' Indicates that timer has been expired
        bMOdEventTimer5Running = False
        ' Timer5 is one-shot. The cleared flag tells waiting code that the delay has elapsed.
        Timer5.Enabled = False
    End Sub

    Private Sub Timer6_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer6.Tick
        ' Check licence
        Ch_ec_kL_ic_en_ce(False)
    End Sub

#End Region

#Region "File I/O"

    Private Function StoreFile(ByRef p_Filename As String, ByRef p_WarningFlag As Boolean, ByRef p_bEditorUpdate As Boolean, Optional ByRef p_bTemporary As Boolean = False) As Boolean
        ' This procedure stores the content of the editor into a macro file.
        ' It returns a Boolean flag to indicate whether the procedure was successful.
        ' If p_bTemporary = True, then there is no overwrite prompt and the file
        ' is not added to the recent files.

        Dim f_Savepoint As Integer
        Dim f_MacroCode As String
        Dim f_Description As String
        Dim f_String As String
        Dim f_No As Short
        Dim f_MacrosWithQuotation As Boolean
        Dim f_ReturnValue As Boolean

        f_ReturnValue = False
        ' When the macro code contains the marker or quotation marks, the cursor
        ' position is remembered so that it can be restored after saving.
        If InStr(txtMacroCode.Rtf, "===>> ") Or InStr(txtMacroCode.Rtf, """") Then
            f_MacrosWithQuotation = True
            ' The caret position is saved because reassigning Text below moves the caret.
            f_Savepoint = txtMacroCode.SelectionStart
        End If

        ' An expired state returns False before any prompt or write.
        If bGLObExpiredFlag Then
            ' Licence expired
            Show90DaysNoSaveMessage(True)
            Return f_ReturnValue
        End If

        On Error GoTo PROC_ERR

        ' Temporary saves skip the overwrite prompt.
        If p_bTemporary Then GoTo Store

        ' The overwrite prompt appears when the caller or the options ask for it, but never for an
        ' editor update.
        If (p_WarningFlag Or frmOptions.bMOdOverwritePrompt) And Not p_bEditorUpdate Then
            ' Check whether file exists already
            If FileExist(p_Filename) Then
                ' File exists already, so check with the user whether the file shall be stored again
                MOdResponse = MsgBox(Lang(504), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, vbNullString)
                ' Answering No returns False and leaves the existing file untouched.
                If MOdResponse = MsgBoxResult.No Then Return f_ReturnValue
            End If
        End If

Store:
        ' Insert Cr Lf into last line of editor
        If VB.Right(txtMacroCode.Text, 1) = vbCr Then txtMacroCode.Text = txtMacroCode.Text & vbLf : txtMacroCode.ClearUndo()

        If f_MacrosWithQuotation Then
            ' Replace previous patch, so that macro code is look just as it should look in the macro file.
            txtMacroCode.Text = Replace(txtMacroCode.Text, "===>> ", "")
            ' WriteLine puts each string in double quotes, so quotation marks inside the macro
            ' code are swapped for svGLObQuotationMark before writing.
            txtMacroCode.Text = Replace(txtMacroCode.Text, """", svGLObQuotationMark)
            txtMacroCode.ClearUndo()
        End If

        ' Set description and start app/switch window settings
        If optSwitchWindow.Checked = True Then
            f_String = txtSwitchWindow.Text
        Else
            f_String = txtStartApp.Text
        End If
        ' The start-up text and the description get the same quotation mark swap. OpenFile swaps
        ' these two back when loading.
        ReplaceText(f_String, """", svGLObQuotationMark, True)
        f_Description = txtDescription.Text
        ReplaceText(f_Description, """", svGLObQuotationMark, True)

        ' Store material into string first, otherwise there is no CrLf with VB/WriteLine
        f_MacroCode = txtMacroCode.Text

        ' Open file for writing
        f_No = FreeFile()
        ' OpenMode.Output truncates an existing file.
        FileOpen(f_No, p_Filename, OpenMode.Output)

        ' Existing CR LF pairs are parked under a marker first so that only bare LF characters
        ' become CR LF. For example "a" CR LF "b" LF "c" becomes "a" CR LF "b" CR LF "c". Without
        ' the marker, each existing pair would turn into CR CR LF.
        f_MacroCode = f_MacroCode.Replace(vbCrLf, "#Tempmark75#")
        f_MacroCode = f_MacroCode.Replace(vbLf, vbCrLf)
        f_MacroCode = f_MacroCode.Replace("#Tempmark75#", vbCrLf)

        ' Write macro information
        WriteLine(f_No, f_MacroCode, _
            f_String, f_Description, _
            txtGenDelay.Text, txtStartDay.Text, txtStartHour.Text, txtStartMin.Text, _
            optSwitchWindow.Checked, chkStart.CheckState, txtLoop.Text)

        ' Close file
        FileClose(f_No)

        SetStatusTextInfo(Lang(505))
        f_ReturnValue = True
        If f_MacrosWithQuotation Then txtMacroCode.Select(f_Savepoint, 0)
        ' Temporary files are kept out of the recent files list.
        If Not p_bTemporary Then RecentFilesAdd(p_Filename)

        Return f_ReturnValue

' Any error after the handler is set returns False. An opened file is closed so that a later save
' can open it again; after a failed write the first close fails as well and the second releases it.
PROC_ERR:
        On Error GoTo -1
        On Error Resume Next
        If f_No <> 0 Then FileClose(f_No) : FileClose(f_No)
        On Error GoTo 0
        ' Error Handler in case of any error
        Beep()
        MsgBox(Lang(507), MsgBoxStyle.Exclamation)
        Return f_ReturnValue
    End Function

    Public Function OpenFile(ByRef p_Filename As String, Optional ByRef p_bHotkeyOrTemporaryFile As Boolean = False) As Boolean
        ' This function opens a file and loads it into the editor. The filename
        ' must be supplied with the p_Filename argument. If an optional parameter 
        ' p_bHotkeyOrTemporaryFile is set and the current file is dirty then the 
        ' user is asked whether the current macro is to be saved first prior 
        ' to loading a new hotkey macro or a new temporary file.
        ' It returns a Boolean flag to indicate whether the procedure
        ' was successful or not.
        Dim f_ReturnValue As Boolean
        Dim f_VarString1 As String
        Dim f_Description As String
        Dim f_DelayDay As String
        Dim f_DelayHour As String
        Dim f_DelayMin As String
        Dim f_SwitchWindowFlag As String
        Dim f_Delay As String
        Dim f_StartAppOrWindow As String
        Dim f_StartCheckState As String
        Dim f_LoopCount As String
        Dim f_No As Short
        Dim f_ErrMsg As String
        Dim f_MsgButtonPressed As Microsoft.VisualBasic.MsgBoxResult
        Dim f_bForeground As Boolean
        Dim f_MacroCode As String
        Dim f_RunOnlyCode As String
        Dim f_ReadMeFirstCode As Integer
        Dim f_ReadMeFirstCommand As String

        f_MacroCode = ""
        f_RunOnlyCode = ""
        f_VarString1 = ""
        f_Description = ""
        f_DelayDay = ""
        f_DelayHour = ""
        f_DelayMin = ""
        f_SwitchWindowFlag = ""
        f_Delay = ""
        f_StartAppOrWindow = ""
        f_StartCheckState = ""
        f_LoopCount = ""

        ' Issue warning when new file is being loaded while the current file is dirty
        If p_bHotkeyOrTemporaryFile And bGLObDirty Then
            ' Bring window to the front
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            ' bGLObUseForeground is forced True only for the activation call, then its earlier
            ' value is put back.
            f_bForeground = False
            If bGLObUseForeground Then f_bForeground = True
            bGLObUseForeground = True
            KraActivateWindow(hMOdWinHdlKeyRec)
            If f_bForeground Then
                bGLObUseForeground = True
            Else
                bGLObUseForeground = False
            End If
            ' Ask user whether this macro shall be saved first before the new file is being loaded
            Beep()
            f_MsgButtonPressed = MsgBox(Lang(414), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Lang(411))
            ' Answering No returns False without loading anything.
            If f_MsgButtonPressed = MsgBoxResult.No Then Return f_ReturnValue
        End If

        f_ReturnValue = False
        lblMacroLine.Text = ""
        lblCommCount.Text = ""

        f_No = FreeFile()

        On Error GoTo PROC_ERR

        ' Open File
        FileOpen(f_No, p_Filename, OpenMode.Input)

        ' The read order must match the WriteLine field order in StoreFile.
        Input(f_No, f_MacroCode) ' Code
        Input(f_No, f_StartAppOrWindow) ' Start app/switch window
        Input(f_No, f_Description) ' Description
        Input(f_No, f_Delay) ' Delay
        Input(f_No, f_DelayDay) ' DelayDay
        Input(f_No, f_DelayHour) ' DelayHour
        Input(f_No, f_DelayMin) ' DelayMin
        Input(f_No, f_SwitchWindowFlag) ' Switch window flag
        Input(f_No, f_StartCheckState) ' Checkbox start app
        Input(f_No, f_LoopCount) ' Loop counter

        ' Protected files carry four more fields after the loop counter. The first three all go
        ' into f_VarString1, so only the lock status is kept.
        If frmOptions.bMOdRunOnlyProtected Then
            Input(f_No, f_VarString1) ' Protection String
            Input(f_No, f_VarString1) ' FullFilenameMD5
            Input(f_No, f_VarString1) ' MD5 check sum
            Input(f_No, f_RunOnlyCode) ' Lock status
        End If

        ' Close File
        FileClose(f_No)

        ' Do the CRC stuff if needed and check file change
        If frmOptions.bMOdRunOnlyProtected Then
            ' The lock status must equal the hex text of the CRC32 of the macro code as read. For
            ' example, a CRC of &H0000ABCD must be stored as "ABCD", since Hex drops leading
            ' zeros. A mismatch rejects the file before any editor field changes.
            f_ReadMeFirstCode = CRC32(f_MacroCode) ' Forces to use DWORD
            If f_RunOnlyCode <> VB.Hex(f_ReadMeFirstCode) Then
                ' (at least) one macro file has been changed or is corrupted
                f_ErrMsg = Lang(585)
                MsgBox(f_ErrMsg)
                Return f_ReturnValue
            End If
        End If

        ' All line-end variants are reduced to a single LF. CR LF is parked first so one break
        ' stays one break. The paired patterns come before the single-character ones, so this
        ' order decides how many breaks remain. For example "a" CR LF "b" LF "c" becomes "a" LF
        ' "b" LF "c".
        ReplaceText(f_MacroCode, vbCrLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbCr & vbCrLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbCr & vbCr, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbLf & vbLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbCr & vbCrLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbCrLf & vbLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbLf, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, vbCr, "#Tmp15mark7o#", True)
        ReplaceText(f_MacroCode, "#Tmp15mark7o#", vbLf, True)

        ' The delay must be a non-empty number. Otherwise the file is reported as invalid and the
        ' editor fields are left as they were.
        If f_Delay = "" Then GoTo Invalid
        If Not IsNumeric(f_Delay) Then GoTo Invalid

        ' From here on, errors are no longer caught and go to the caller.
        On Error GoTo 0

        If f_StartCheckState = "#TRUE#" Or f_StartCheckState = "1" Then
            f_StartCheckState = "1"
        Else
            f_StartCheckState = "0"
        End If
        If CBool(f_StartCheckState) = True Then
            chkStart.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkStart.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Set Filename field with filename
        txtFilename.Text = p_Filename

        ' If there is a quotation mark ( " ) in the description or sc,
        ' then replace it by its internal representation.
        ReplaceText(f_StartAppOrWindow, svGLObQuotationMark, """", True)

        ' The switch window flag was written from optSwitchWindow.Checked, a Boolean, so it reads
        ' back as #TRUE# or #FALSE#.
        If f_SwitchWindowFlag = "#TRUE#" Then
            txtStartApp.Text = ""
            txtSwitchWindow.Text = f_StartAppOrWindow
            optSwitchWindow.Checked = True
        Else
            txtStartApp.Text = f_StartAppOrWindow
            txtSwitchWindow.Text = ""
            optStartApp.Checked = True
        End If

        ReplaceText(f_Description, svGLObQuotationMark, """", True)
        txtDescription.Text = f_Description

        txtGenDelay.Text = f_Delay
        If f_SwitchWindowFlag = "#TRUE#" Then
            optSwitchWindow.Checked = True
        Else
            optSwitchWindow.Checked = False
        End If

        txtLoop.Text = f_LoopCount
        txtMacroCode.Text = f_MacroCode
        txtMacroCode.ClearUndo()
        MOdText = f_MacroCode
        txtStartDay.Text = f_DelayDay
        txtStartHour.Text = f_DelayHour
        txtStartMin.Text = f_DelayMin

        ' Update status of counter and line field
        SetStatusTextInfo(Lang(509))
        SetStatusTextInfo(Lang(510))

        ' Indicate title bar
        Me.Text = svMOdTitleBar & "  [" & GetFilenameForDisplay(p_Filename) & "]"

        ' This is called last so the form counts as unchanged after all the control updates above.
        SetFormUnDirty()

        Return True

PROC_ERR:
        ' Error handler
        FileClose(f_No)

        ' In run-only modes only a notice is shown. The editor instead offers to open the raw
        ' file.
        If frmOptions.bMOdRunOnlyProtected Or frmOptions.bMOdRunOnly Then
            If frmOptions.bMOdRunOnlyProtected Then
                f_ReadMeFirstCommand = Lang(584)
            Else
                f_ReadMeFirstCommand = Lang(586)
            End If
        Else
            f_ReadMeFirstCommand = Lang(511)
        End If

        If frmOptions.bMOdRunOnlyProtected Or frmOptions.bMOdRunOnly Then
            MsgBox(f_ReadMeFirstCommand)
        Else
            MOdResponse = MsgBox(f_ReadMeFirstCommand, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, Lang(376))
            If MOdResponse = MsgBoxResult.Yes Then OpenFileInMSWrite(p_Filename) ' Open file if file is semi-asccii
        End If

        Return f_ReturnValue

Invalid:
        If frmOptions.bMOdRunOnlyProtected Or frmOptions.bMOdRunOnly Then
            f_ReadMeFirstCommand = Lang(513)
        Else
            f_ReadMeFirstCommand = Lang(512)
        End If

        If frmOptions.bMOdRunOnlyProtected Or frmOptions.bMOdRunOnly Then
            MsgBox(f_ReadMeFirstCommand)
        Else ' Macro editor
            MOdResponse = MsgBox(f_ReadMeFirstCommand, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, Lang(376))
            If MOdResponse = MsgBoxResult.Yes Then OpenFileInMSWrite(p_Filename)  ' Open file
        End If

        Return f_ReturnValue
    End Function

#End Region

#Region "Language Functions"

    Public Sub SetAskString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetAskString
        ' This function is called whenever the application has to set into
        ' a var_string type variable. 
        Dim f_VarNo As Integer
        Dim f_KeyWordLength As Integer = 5
        Dim f_Value As String
        Dim f_VarType As String = "string"

        f_Value = ""
        Dim f_VarName As String = ""
        GetVarNo(p_Command, f_VarName, f_KeyWordLength)
        ' The same one-time load from file into RAM is done before writing.
        If Not bGLObVarFileWrittenInRAM Then
            Me.OpenVarFile(f_VarNo, "input")
            ' -1 means a var file was not found, and nothing is written.
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If
        Me.WriteVariableInRAM(p_Command, f_VarNo, f_VarName, f_Value, f_VarType)
    End Sub

    Public Sub SetVarString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetVarString
        ' This function is called whenever the application has to set into
        ' a varstring variable. 
        Dim f_VarNo As Integer
        Dim f_VarName As String = ""
        Dim f_KeyWordLength As Integer = 11
        Dim f_Value As String
        Dim f_VarType As String = "varstring"

        f_Value = ""
        GetVarNo(p_Command, f_VarName, f_KeyWordLength)
        If Not bGLObVarFileWrittenInRAM Then
            Me.OpenVarFile(f_VarNo, "input")
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If
        Me.WriteVariableInRAM(p_Command, f_VarNo, f_VarName, f_Value, f_VarType)
    End Sub

    Public Sub GetAskString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetAskString
        ' This function is called whenever the application has to get var_string
        ' values. On input there is the variable name (varname$) and on output
        ' the function must supply the value of the variable.
        ' Note that the parameter is called by reference in order to avoid
        ' copying the data in an out again. If you write VB6 style code then
        ' this won't harm.
        Dim f_VarNo As Integer
        Dim f_KeyWordLength As Integer = 10
        Dim f_VarType As String = "string"
        Dim f_VarName As String = ""

        ' Here all detailed interpretation follows now
        Dim f_Input As String
        Dim f_po As Integer

        ' Text before the first "{{" is dropped so the name parse starts at the braces. For
        ' example "x{{var_1}" becomes "{{var_1}".
        f_po = InStr(p_Command, "{{")
        If f_po <> 1 Then
            f_Input = Mid$(p_Command, f_po)
        Else
            f_Input = p_Command
        End If
        GetVarNo(f_Input, f_VarName, f_KeyWordLength)

        ' Stored variables are loaded from the var file into RAM only once. Later calls work on
        ' the RAM copy.
        If Not bGLObVarFileWrittenInRAM Then ' When bGLObVarFileWrittenInRAM = True then var_file have been written from RAM
            Me.OpenVarFile(f_VarNo, "input")
            ' -1 means a var file was not found. p_Value is then returned unchanged.
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If

        ReadVariableInRAM(f_VarNo, f_VarName, p_Value, f_VarType)
    End Sub

    Public Sub GetVarString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetVarString
        ' This function is called whenever the application has to read from
        ' a varstring variable. 
        Dim f_VarNo As Integer = 0
        Dim f_KeyWordLength As Integer
        Dim f_VarType As String
        Dim f_VarName As String = ""

        ' Here all detailed interpretation follows now
        Dim f_Input As String
        Dim f_crpo As Integer

        f_KeyWordLength = 8
        f_VarType = "varstring"

        ' Analyze incoming string here
        f_crpo = InStr(p_Command, "{{")
        If f_crpo <> 1 Then
            f_Input = Mid$(p_Command, f_crpo)
        Else
            f_Input = p_Command
        End If

        ' Varname in {{var_NNNNN}
        GetVarNo(f_Input, f_VarName, f_KeyWordLength)

        If Not bGLObVarFileWrittenInRAM Then ' When bGLObVarFileWrittenInRAM = True then var_file have been written from RAM
            Me.OpenVarFile(f_VarNo, "input")
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If

        ' Escape markers are replaced only after the value has been read from RAM.
        ReadVariableInRAM(f_VarNo, f_VarName, p_Value, f_VarType)

        ' Replace CarReturn  in string
        Dim f_str As String
        Dim f_bFoundAndReplaced As Boolean
        Dim f_po As Integer

        ' f_po is the zero-based start of "{{cr}", and the Mid call skips its five characters. For
        ' example in "ab{{cr}cd", InStr gives 3, f_po is 2, and the result is "ab" CR "cd". The
        ' loop repeats until no marker is left, and LCase makes the match case-insensitive.
        Do
            f_bFoundAndReplaced = False
            If InStr(LCase(p_Value), "{{cr}") Then
                f_po = InStr(LCase(p_Value), "{{cr") - 1
                f_str = VB.Left(p_Value, f_po) & vbCr
                f_str = f_str & Mid$(p_Value, f_po + 6)
                p_Value = f_str
                f_bFoundAndReplaced = True
            End If
        Loop While f_bFoundAndReplaced

        ' Replace LineFeed is string
        Do
            f_bFoundAndReplaced = False
            ' This works like the CR loop, with "{{lf}" also five characters long.
            If InStr(LCase(p_Value), "{{lf}") Then
                f_po = InStr(LCase(p_Value), "{{lf") - 1
                f_str = VB.Left(p_Value, f_po) & vbLf
                f_str = f_str & Mid$(p_Value, f_po + 6)
                p_Value = f_str
                f_bFoundAndReplaced = True
            End If
        Loop While f_bFoundAndReplaced

        ' Replace tab  in string
        Do
            f_bFoundAndReplaced = False
            ' "{{tab}" is six characters long, hence the offset of 7 instead of 6.
            If InStr(LCase(p_Value), "{{tab}") Then
                f_po = InStr(LCase(p_Value), "{{tab") - 1
                f_str = VB.Left(p_Value, f_po) & vbTab
                f_str = f_str & Mid$(p_Value, f_po + 7)
                p_Value = f_str
                f_bFoundAndReplaced = True
            End If
        Loop While f_bFoundAndReplaced
    End Sub

    Public Sub GetVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetVar
        ' This function is called whenever the application has to get var
        ' values. On input there is the variable name (varname$) and on output
        ' the function must supply the value of the variable.
        Dim f_VarNo As Integer
        Dim f_VarName As String = ""
        Dim f_KeyWordLength As Integer = 5
        Dim f_VarType As String = "var"

        ' Here all detailed interpretation follows now
        Dim f_Input As String
        Dim f_po As Integer

        ' As in GetAskString, text before the first "{{" is dropped before the name is parsed.
        f_po = InStr(p_Command, "{{")
        If f_po <> 1 Then
            f_Input = Mid$(p_Command, f_po)
        Else
            f_Input = p_Command
        End If
        GetVarNo(f_Input, f_VarName, f_KeyWordLength)

        If Not bGLObVarFileWrittenInRAM Then ' When bGLObVarFileWrittenInRAM = True then var_file have been written from RAM
            Me.OpenVarFile(f_VarNo, "input")
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If
        ReadVariableInRAM(f_VarNo, f_VarName, p_Value, f_VarType)
    End Sub

    Public Sub SetVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetVar
        ' This function is called whenever the application has to set into
        ' a var variable. 
        Dim f_VarNo As Integer
        Dim f_VarName As String = ""
        Dim f_KeyWordLength As Integer = 8
        Dim f_Value As String
        Dim f_VarType As String = "var"

        f_Value = ""
        ' The whole command is passed to GetVarNo here, without cutting at "{{".
        GetVarNo(p_Command, f_VarName, f_KeyWordLength)
        If Not bGLObVarFileWrittenInRAM Then
            Me.OpenVarFile(f_VarNo, "input")
            If f_VarNo = -1 Then Exit Sub ' At least one var file could not be found
            PutFileVariablesToRAM(f_VarNo)
            If bMOdAbortFlag Then Exit Sub
        End If
        Me.WriteVariableInRAM(p_Command, f_VarNo, f_VarName, f_Value, f_VarType)
    End Sub

#End Region

End Class
