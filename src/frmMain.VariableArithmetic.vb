' Implements the evaluator callbacks that read, change and write numbered macro variables. Local
' numeric variables are handled by the add, subtract, multiply and divide commands. They work on
' an in-memory table that is filled from the variable file the first time it is needed. The global
' commands open the global variable file on each call, for reading and then again for writing.
' Each command takes the variable number from the command text with GetVarNo. Numbers are computed
' as Double and stored back as trimmed text. A bad operand shows a translated message, places the
' pointer in the macro window, sets bMOdAbortFlag and clears bGLObMasterFlag.
#Region "Imports"

Imports System.IO
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports Eval3
Imports mshtml 'htmldocumentclass
Imports SHDocVw 'Internet Explorer

#End Region


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements iEvalFunctions

#Region "Private Variables"

#End Region


#Region "IncDecMultDivVariableFilesRAM"


    ''' <summary>
    ''' Adds the number after the first space in p_Command to local numeric variable Nr and returns
    ''' the new value as text in p_Value. For a stored 7 and an operand text of " 2.5" the result is
    ''' 9.5, stored and returned as "9.5".
    ''' </summary>
    Public Sub IncVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.IncVar

        Dim V_Operand As Double
        Dim V_Stored As Double

        Dim V_Sum As Double
        Dim lPos As Integer

        Dim iFileNr As Integer
        Dim iVarType As String = "var"
        Dim Nr As String = ""
        ' iKeyWordLength goes to GetVarNo along with the command, and the commands here pass different
        ' values. When copying one of these methods, check this number too.
        Dim iKeyWordLength As Integer = 8


        ' GetVarNo fills Nr from the command; Nr together with the type "var" selects the entry
        ' that is read and written below.
        GetVarNo(p_Command, Nr, iKeyWordLength)

        ' When the variables are not yet held in RAM, the file is opened and copied into RAM
        ' first. A handle of -1 marks a failed open, and an abort during loading also ends the
        ' command. In both cases p_Value is left as it was passed in.
        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If

        'read base variable
        ReadVariableInRAM(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        ' A command with no space has no operand, so the user is told and the macro is aborted and
        ' marked not to be saved. The method still goes on with an operand of 0, so the stored
        ' value is written back as it was.
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True    'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
        Else
            ' Mid keeps the space at lPos, which Val skips. Val then reads up to the first
            ' character it cannot parse, so " 3abc" gives 3 and " abc" gives 0.
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        ' A stored value that is empty or not numeric counts as 0.
        V_Stored = Val(p_Value)

        V_Sum = V_Stored + V_Operand

        ' Str puts a leading space before non-negative numbers, which Trim removes: 9.5 becomes "
        ' 9.5" and then "9.5". Str writes a period as decimal separator, which is also what Val
        ' reads.
        p_Value = Trim(Str(V_Sum))


        ' The RAM check is repeated before the write, with the same exit on a failed open or an
        ' abort.
        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If

        'TestLog
        FktLogging.LogWrite(2, iVarType + Nr + ": " + p_Value, True)

        'Write variable in RAM
        WriteVariableInRAM(p_Command, iFileNr, Nr, p_Value, iVarType)

    End Sub

    ''' <summary>
    ''' Subtracts the operand after the first space from local variable Nr, with the same steps as
    ''' IncVar. For example, a stored 2 minus " 5" gives "-3"; Str adds no leading space to negative
    ''' numbers.
    ''' </summary>
    Public Sub DecVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.DecVar

        Dim V_Operand As Double
        Dim V_Stored As Double
        Dim V_Result As Double
        Dim lPos As Integer
        Dim iFileNr As Integer
        Dim iVarType As String = "var"
        Dim Nr As String = ""
        Dim iKeyWordLength As Integer = 8


        GetVarNo(p_Command, Nr, iKeyWordLength)

        'read variable in file
        'Search variable
        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If


        'read base variable
        ReadVariableInRAM(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        ' There is no exit here, unlike MultVar and DivVar. The operand stays 0 and the unchanged
        ' value is still logged and written.
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True    'Abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
        Else
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        V_Stored = Val(p_Value)

        V_Result = V_Stored - V_Operand

        p_Value = Trim(Str(V_Result))


        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If

        'TestLog
        FktLogging.LogWrite(2, iVarType + Nr + ": " + p_Value, True)

        'Write variable in RAM
        WriteVariableInRAM(p_Command, iFileNr, Nr, p_Value, iVarType)

    End Sub

    ''' <summary>
    ''' Multiplies local variable Nr by the operand after the first space. For example, 4 times "
    ''' 2.5" gives 10, stored as "10".
    ''' </summary>
    Public Sub MultVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.MultVar

        Dim V_Operand As Double
        Dim V_Stored As Double
        Dim V_Result As Double
        Dim lPos As Integer
        Dim iFileNr As Integer
        Dim iVarType As String = "var"
        Dim Nr As String = ""
        Dim iKeyWordLength As Integer = 8


        GetVarNo(p_Command, Nr, iKeyWordLength)

        'read variable in file
        'Search variable
        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If


        'read base variable
        ReadVariableInRAM(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        ' Here a missing operand ends the method at once, so nothing is logged or written.
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True   'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
            Exit Sub
        Else
            ' Operand text that is not numeric becomes 0, so the variable is then set to 0.
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        V_Stored = Val(p_Value)

        V_Result = V_Stored * V_Operand

        p_Value = Trim(Str(V_Result))


        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If

        'TestLog
        FktLogging.LogWrite(2, iVarType + Nr + ": " + p_Value, True)

        'Write variable in RAM
        WriteVariableInRAM(p_Command, iFileNr, Nr, p_Value, iVarType)

    End Sub

    ''' <summary>
    ''' Divides local variable Nr by the operand after the first space. For example, 7 divided by "
    ''' 2" gives "3.5".
    ''' </summary>
    Public Sub DivVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.DivVar

        Dim V_Operand As Double
        Dim V_Stored As Double
        Dim V_Result As Double
        Dim lPos As Integer
        Dim iFileNr As Integer
        Dim iVarType As String = "var"
        Dim Nr As String = ""
        Dim iKeyWordLength As Integer = 8


        GetVarNo(p_Command, Nr, iKeyWordLength)

        'read variable in file
        'Search variable
        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If


        'read base variable
        ReadVariableInRAM(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True    'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
            Exit Sub
        Else
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        ' A zero divisor shows message 519 and aborts the macro. This includes operand text that
        ' Val reads as 0, such as " x". The divisor is then set to 1, so the division below leaves
        ' the stored value unchanged and that value is still written back.
        If V_Operand = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(519) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            V_Operand = 1
            bMOdAbortFlag = True    'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved
        End If

        V_Stored = Val(p_Value)

        V_Result = V_Stored / V_Operand

        p_Value = Trim(Str(V_Result))


        If GlobVariable.bGLObVarFileWrittenInRAM = False Then
            OpenVarFile(iFileNr, "input")
            If iFileNr = -1 Then Exit Sub
            PutFileVariablesToRAM(iFileNr)
            If bMOdAbortFlag = True Then Exit Sub
        End If

        'TestLog
        FktLogging.LogWrite(2, iVarType + Nr + ": " + p_Value, True)

        'Write variable in RAM
        WriteVariableInRAM(p_Command, iFileNr, Nr, p_Value, iVarType)

    End Sub

#End Region


#Region "ReadWriteGlobalVariableFiles"


    ''' <summary>
    ''' Writes a "string" entry for number Nr into the global variable file, using a keyword length
    ''' of 9. p_Value is not used; WriteVariable gets the full command and an empty value.
    ''' </summary>
    Public Sub SetAskGlobString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetAskGlobString

        'writes globale string variables in the global variable file

        Dim iFileNr As Integer

        Dim sVarLine As String
        Dim iVarType As String = "string"
        Dim iKeyWordLength As Integer = 9

        sVarLine = ""
        Dim Nr As String = ""
        GetVarNo(p_Command, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        ' -1 means the global file could not be opened; nothing is written then.
        If iFileNr = -1 Then Exit Sub

        WriteVariable(p_Command, iFileNr, Nr, sVarLine, iVarType)

    End Sub

    ''' <summary>
    ''' Works like SetAskGlobString, but for the "varstring" type and with a keyword length of 15.
    ''' </summary>
    Public Sub SetGlobVarString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetGlobVarString

        'writes globale string variables in the global variable file

        Dim iFileNr As Integer

        Dim sVarLine As String
        Dim iVarType As String = "varstring"
        Dim iKeyWordLength As Integer = 15

        sVarLine = ""
        Dim Nr As String = ""
        GetVarNo(p_Command, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        If iFileNr = -1 Then Exit Sub

        WriteVariable(p_Command, iFileNr, Nr, sVarLine, iVarType)

    End Sub

    ''' <summary>
    ''' Reads a "string" entry from the global variable file into p_Value. The number comes from the
    ''' part of the command that starts at "{{".
    ''' </summary>
    Public Sub GetAskGlobString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetAskGlobString

        'read global variable
        'reads globale string variables from global variable file

        Dim iFileNr As Integer

        Dim sCommand As String
        Dim iVarType As String = "string"
        Dim iKeyWordLength As Integer = 14

        ' p_Command must contain "{{". At position 1 the whole command is used; elsewhere
        ' everything before it is dropped. With no "{{", lPos is 0 and Mid raises an
        ' ArgumentException.
        Dim lPos As Integer = InStr(p_Command, "{{")
        If lPos = 1 Then
            'GetGlobString (gelesen von Datei)
            sCommand = p_Command
        Else
            'getglobstring({{..}})
            sCommand = Mid(p_Command, lPos)
        End If

        Dim Nr As String = ""
        ' The text passed to GetVarNo always starts with "{{" at this point, together with a
        ' keyword length of 14.
        GetVarNo(sCommand, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        If iFileNr = -1 Then Exit Sub

        ReadVariable(iFileNr, Nr, p_Value, iVarType)

    End Sub

    ''' <summary>
    ''' Reads a "varstring" entry from the global variable file. It then turns the text tags in the
    ''' value into control characters, first CR, then LF, then tab. The tags are found without
    ''' regard to case.
    ''' </summary>
    Public Sub GetGlobVarString(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetGlobVarString

        Dim iFileNr As Integer

        Dim sCommand As String
        Dim iVarType As String = "varstring"
        Dim iKeyWordLength As Integer = 12

        ' Uses the same "{{" handling as GetAskGlobString.
        Dim lPos As Integer = InStr(p_Command, "{{")
        If lPos = 1 Then
            'GetGlobVarString (gelesen von Datei)
            sCommand = p_Command
        Else
            'globvarstring({{..}})
            sCommand = Mid(p_Command, lPos)
        End If

        Dim Nr As String = ""
        GetVarNo(sCommand, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        If iFileNr = -1 Then Exit Sub 'Error

        ReadVariable(iFileNr, Nr, p_Value, iVarType)

        Dim Text As String
        Dim iPos As Integer
        Dim bCycle As Boolean

        'GetGlobVarString cr 
        Do
            'cycle if more than one "{{cr}}" tag in line
            bCycle = False


            ' Each pass replaces only the first tag, and the loop runs until none is left. The
            ' test looks for "{{cr}", while the position comes from "{{cr", and iPos is the number
            ' of characters before the tag. Keeping Left(iPos), adding CR and resuming at iPos + 6
            ' drops the five characters "{{cr}". For example, "a{{cr}b" becomes "a", CR, "b".
            If InStr(LCase(p_Value), "{{cr}") Then

                ' LCase is used only for finding the tag; the text kept on either side keeps its
                ' original case.
                iPos = InStr(LCase(p_Value), "{{cr") - 1
                Text = Microsoft.VisualBasic.Left(p_Value, iPos) & Chr(13)
                Text = Text & Mid(p_Value, iPos + 6)
                p_Value = Text
                bCycle = True

            End If

        Loop While bCycle = True

        'GetGlobVarString lf 
        Do
            'cycle if more than one "{{lf}}" tag in line
            bCycle = False


            ' Uses the same scheme for "{{lf}", which is replaced by LF (Chr(10)).
            If InStr(LCase(p_Value), "{{lf}") Then

                iPos = InStr(LCase(p_Value), "{{lf") - 1
                Text = Microsoft.VisualBasic.Left(p_Value, iPos) & Chr(10)
                Text = Text & Mid(p_Value, iPos + 6)
                p_Value = Text
                bCycle = True

            End If

        Loop While bCycle = True

        'GetGlobVarString tab 
        Do
            'cycle if more than one "{{tab}}" tag in line
            bCycle = False


            ' The tab tag "{{tab}" is one character longer, so the text resumes at iPos + 7 and
            ' the six tag characters are dropped.
            If InStr(LCase(p_Value), "{{tab}") Then

                iPos = InStr(LCase(p_Value), "{{tab") - 1
                Text = Microsoft.VisualBasic.Left(p_Value, iPos) & Chr(9)
                Text = Text & Mid(p_Value, iPos + 7)
                p_Value = Text
                bCycle = True

            End If

        Loop While bCycle = True

    End Sub

    ''' <summary>
    ''' Reads a numeric "var" entry from the global variable file into p_Value, with a keyword
    ''' length of 9. The command is cut at "{{" as in the other global readers.
    ''' </summary>
    Public Sub GetGlobVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.GetGlobVar

        'read global variable

        Dim iFileNr As Integer

        Dim sCommand As String
        Dim iVarType As String = "var"
        Dim iKeyWordLength As Integer = 9

        Dim lPos As Integer = InStr(p_Command, "{{")
        If lPos = 1 Then
            'GetGlobVar (gelesen von Datei)
            sCommand = p_Command
        Else
            'getglobvar({{..}})
            sCommand = Mid(p_Command, lPos)
        End If

        Dim Nr As String = ""
        GetVarNo(sCommand, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        If iFileNr = -1 Then Exit Sub

        ReadVariable(iFileNr, Nr, p_Value, iVarType)

    End Sub

    ''' <summary>
    ''' Writes a "var" entry into the global variable file. If the command contains "writeask", the
    ''' value is the text in GlobVariable.svGLObAskText. Otherwise an empty value goes to
    ''' WriteVariable together with the command.
    ''' </summary>
    Public Sub SetGlobVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.SetGlobVar

        'writes globale string variables in the global variable file

        Dim iFileNr As Integer

        Dim iVarType As String = "var"
        Dim sVarLine As String
        Dim iKeyWordLength As Integer = 12

        sVarLine = ""
        Dim Nr As String = ""
        GetVarNo(p_Command, Nr, iKeyWordLength)

        OpenGlobalVarFile(iFileNr, "input")  'global variable file

        If iFileNr = -1 Then Exit Sub

        'Writeask?
        If InStr(1, p_Command, "writeask") Then

            sVarLine = GlobVariable.svGLObAskText

            ' IsNumeric also rejects empty text, so an empty answer to the ask also aborts the
            ' macro.
            If IsNumeric(sVarLine) = False Then

                FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
                Beep()
                MsgBox(Translation.Lang(520) & Chr(13) & Chr(13) & Translation.Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                bMOdAbortFlag = True    'abort macro
                GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
                ' Nothing is written; reading closes the file and releases the variable lock.
                ReadVariable(iFileNr, Nr, sVarLine, iVarType)
                Exit Sub
            End If

        End If

        WriteVariable(p_Command, iFileNr, Nr, sVarLine, iVarType)

    End Sub

    ''' <summary>
    ''' Adds the operand after the first space to global numeric variable Nr. The value is read from
    ''' the global file, summed as Double and written back, and p_Value returns the new text. For
    ''' example, a stored 4 and " 1" give "5".
    ''' </summary>
    Public Sub IncGlobVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.IncGlobVar

        'increase globale numerical variable

        Dim V_Operand As Double
        Dim V_Stored As Double
        Dim V_Sum As Double
        Dim lPos As Integer

        Dim iFileNr As Integer

        Dim iVarType As String = "var"
        Dim iKeyWordLength As Integer = 12

        Dim Nr As String = ""
        GetVarNo(p_Command, Nr, iKeyWordLength)
        OpenGlobalVarFile(iFileNr, "input")  'global variable file
        If iFileNr = -1 Then Exit Sub

        'read base variable
        ReadVariable(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        ' A missing operand aborts the macro but does not end the method. The operand stays 0, so
        ' the value read is written back unchanged.
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True    'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
        Else
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        V_Stored = Val(p_Value)

        V_Sum = V_Stored + V_Operand

        p_Value = Trim(Str(V_Sum))

        'Write variable
        'Open variable file
        OpenGlobalVarFile(iFileNr, "input")  'global variable file
        ' The global file is opened a second time for the write. If that open fails, p_Value
        ' already holds the new sum but the file keeps the old value.
        If iFileNr = -1 Then Exit Sub 'Error

        'TestLog
        FktLogging.LogWrite(2, "Glob" + iVarType + Nr + ": " + p_Value, True)

        ' The value written is the one logged just above. The "Glob" prefix sets these log lines
        ' apart from the local "var" lines.
        WriteVariable(p_Command, iFileNr, Nr, p_Value, iVarType)
    End Sub

    ''' <summary>
    ''' Subtracts the operand from global numeric variable Nr, with the same read, compute, reopen
    ''' and write steps as IncGlobVar. For example, a stored 4 and " 6" give "-2".
    ''' </summary>
    Public Sub DecGlobVar(ByRef p_Command As String, ByRef p_Value As Object) Implements Eval3.iEvalFunctions.DecGlobVar

        'decrease globale numerical variable

        Dim V_Operand As Double
        Dim V_Stored As Double
        Dim V_Result As Double
        Dim lPos As Integer

        Dim iFileNr As Integer

        Dim iVarType As String = "var"
        Dim iKeyWordLength As Integer = 12

        Dim Nr As String = ""
        GetVarNo(p_Command, Nr, iKeyWordLength)
        OpenGlobalVarFile(iFileNr, "input")  'global variable file
        If iFileNr = -1 Then Exit Sub

        'read base variable
        ReadVariable(iFileNr, Nr, p_Value, iVarType)

        'get variable
        lPos = InStr(p_Command, " ")
        ' As in IncGlobVar, a missing operand aborts the macro but still writes the unchanged
        ' value.
        If lPos = 0 Then
            FktWinAPI.SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
            Beep()
            MsgBox(Translation.Lang(518) & Chr(13) & p_Command & Chr(13) & Chr(13) & Translation.Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bMOdAbortFlag = True    'abort macro
            GlobVariable.bGLObMasterFlag = False  'prevent macro from being saved 
        Else
            V_Operand = Val(Mid(p_Command, lPos))
        End If

        V_Stored = Val(p_Value)

        V_Result = V_Stored - V_Operand

        p_Value = Trim(Str(V_Result))

        'Write variable
        'Open variable file
        OpenGlobalVarFile(iFileNr, "input")  'global variable file
        ' A failed reopen returns the new value in p_Value without storing it in the file.
        If iFileNr = -1 Then Exit Sub 'Error

        'TestLog
        FktLogging.LogWrite(2, "Glob" + iVarType + Nr + ": " + p_Value, True)

        WriteVariable(p_Command, iFileNr, Nr, p_Value, iVarType)
    End Sub


#End Region


End Class
