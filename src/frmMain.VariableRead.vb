Option Strict Off
Option Explicit On
Imports Microsoft.win32.Registry
Imports Recorder.clsTranslation.Translation
Imports Recorder.clsHTMLTags.HTMLTags
Imports Recorder.BasicFunctions.FktIniFile
Imports Recorder.clsPlayCustomControl2

Imports System.IO
Imports Recorder.BasicFunctions
Imports Recorder.BasicFunctions.FktCursor
Imports Recorder.BasicFunctions.FktFind
Imports SHDocVw
Imports mshtml

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private svMOdCommandReal As String
	Private bMOdDebugOn As Boolean

#Region " ""Macro-Function""s1: var_x=""value""/numeric/string "
	
	Dim MODVarFileName As String
	
	Public Sub MultGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
		
		' Multiplies a stored numbered variable by the number after the first space in the command
		' and writes the result back.
		Dim v As Integer
		Dim nOperand As Double
		Dim sVarType As String
		Dim sMsg(0) As String
		Dim p_nvKeyWordLength As Integer
		Dim p_svVarNo As String
        Dim i As Double
        ' This is the length of the command keyword; the variable number starts right after it.
        p_nvKeyWordLength = 12
		
		sVarType = "var"
		p_svVarNo = ""
		GetVarNo(p_Command, p_svVarNo, p_nvKeyWordLength)
		OpenGlobalVarFile(v, "input")
		If v = - 1 Then Exit Sub
		
        ReadVariable(v, p_svVarNo, p_Value, sVarType)
		
		Dim r As Integer
		r = InStr(p_Command, " ")
		If r = 0 Then
			SetForegroundWindow(hMOdWinHdlKeyRec)
			Beep()
			ReDim Preserve sMsg(1)
			sMsg(0) = Translation.Lang(518)
			sMsg(1) = vbCr & p_Command
			sMsg(1) = sMsg(1) & vbCr & vbCr & Translation.Lang(427)
            MsgBox(sMsg(0) & sMsg(1))

            PlacePointerInMacroWindow(1, 1, 1, 1, False)
			bMOdAbortFlag = True
			bGLObMasterFlag = False
			Exit Sub
		Else 
			' Mid keeps the space, and Val skips leading blanks and stops at the first non-numeric
			' character, so " 2.5x" gives 2.5.
			nOperand = Val(Mid(p_Command, r))
		End If
	
        i = Val(p_Value)
		
		i = (i * nOperand)
		' Str always uses "." as the decimal separator and puts a leading space before
		' non-negative numbers, which Trim drops. For example, 3 * 2.5 gives " 7.5", which is
		' stored as "7.5".
		p_Value = Trim(Str(i))

        ' ReadVariable closed the handle, so the file is opened again before WriteVariable
        ' receives it.
        OpenGlobalVarFile(v, "input")
		If v = - 1 Then Exit Sub
		
        Call LogWrite(2, "Glob" & sVarType & p_svVarNo & ": " & p_Value, True)
        WriteVariable(p_Command, v, p_svVarNo, p_Value, sVarType)
		
	End Sub
	
	Public Sub DivGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
		
		' Works like MultGlobVar but divides. A zero operand is reported and aborts the macro.
		Dim v As Integer
		Dim nOperand As Double
		Dim sVarType As String
		Dim sMsg(0) As String
		Dim p_nvKeyWordLength As Integer
		Dim p_svVarNo As String
        Dim i As Double
        p_nvKeyWordLength = 12
		
		sVarType = "var"
		p_svVarNo = ""
		GetVarNo(p_Command, p_svVarNo, p_nvKeyWordLength)
		OpenGlobalVarFile(v, "input")
		If v = - 1 Then Exit Sub
		
        ReadVariable(v, p_svVarNo, p_Value, sVarType)
		
		Dim r As Integer
		r = InStr(p_Command, " ")
		If r = 0 Then
			SetForegroundWindow(hMOdWinHdlKeyRec)
			Beep()
			' keine Zahl als Operator angegeben
			ReDim Preserve sMsg(1)
			sMsg(0) = Translation.Lang(518)
			sMsg(1) = vbCr & p_Command
			sMsg(1) = sMsg(1) & vbCr & vbCr & Translation.Lang(427)
            MsgBox(sMsg(0) & sMsg(1))

            PlacePointerInMacroWindow(1, 1, 1, 1, False)
			bMOdAbortFlag = True
			bGLObMasterFlag = False
			Exit Sub
		Else 
			nOperand = Val(Mid(p_Command, r))
		End If
		
		' check for zero, to catch division by zero.
		If nOperand = 0 Then
			SetForegroundWindow(hMOdWinHdlKeyRec)
			Beep()
			ReDim Preserve sMsg(1)
			sMsg(0) = Translation.Lang(519)
			sMsg(1) = vbCr & p_Command
			sMsg(1) = sMsg(1) & vbCr & vbCr & Translation.Lang(427)
            MsgBox(sMsg(0) & sMsg(1))

            PlacePointerInMacroWindow(1, 1, 1, 1, False)
			' Dividing a Double by zero gives Infinity or NaN rather than an error, so 1 is used
			' here and the value is written back unchanged.
			nOperand = 1
			bMOdAbortFlag = True
			bGLObMasterFlag = False
		End If
		
        i = Val(p_Value)
		
		i = (i / nOperand)
		p_Value = Trim(Str(i))

        OpenGlobalVarFile(v, "input")
		If v = - 1 Then Exit Sub
		
        Call LogWrite(2, "Glob" & sVarType & p_svVarNo & ": " & p_Value, True)
        WriteVariable(p_Command, v, p_svVarNo, p_Value, sVarType)
		
	End Sub
	
	' --------------------------------------------------------------------------------
	Public Sub GetVarNo(ByRef p_Command As String, ByRef p_svVarNo As String, ByRef p_nvKeyWordLength As Integer)
		
		' Takes the variable number from the text after the keyword, ending at the first space or
		' "}".
		Dim lPosSpace As Integer
		Dim lPosBlock As Integer
		Dim p_svCommand As String
		
		' This is the text after the keyword. A command no longer than the keyword leaves it
		' empty, and the number then becomes an empty string.
		p_svCommand = Mid(p_Command, p_nvKeyWordLength + 1)
		
		If Mid(p_svCommand, 1, 1) = " " Then
			' auf die Variable noch keinen Numerischen Zusatz geben
			p_svVarNo = "0"
		Else
			lPosSpace = InStr(p_svCommand, " ")
			' } dient als Zeichen diverse Klammerbefehle wie Print(Var(...) abzuschliessen
			lPosBlock = InStr(p_svCommand, "}")
			' InStr returns 0 when a delimiter is missing, so a plain comparison would favour the
			' missing one. The nested checks below cut at whichever delimiter exists. After a
			' 12-character keyword, "3 5" gives "3" and "7}" gives "7".
			If lPosSpace = 0 And lPosBlock = 0 Then
                p_svVarNo = Trim(p_svCommand)
			ElseIf lPosBlock < lPosSpace Then 
				' Wenn wir so matchen muessen wir eine Ebene tiefer, weil dieses Kommando mit
				' einer Funktionsklammer abschliesst um dem | ELSE eine Moeglichkeit zu bieten
				' Funktionsketten zu unterbrechen
				If lPosBlock <> 0 Then
					' Block vorhanden
					p_svVarNo = Mid(p_svCommand, 1, lPosBlock - 1)
				Else
					p_svVarNo = Mid(p_svCommand, 1, lPosSpace - 1)
				End If
			Else
				If lPosSpace <> 0 Then
					' Space vorhanden
					p_svVarNo = Mid(p_svCommand, 1, lPosSpace - 1)
				Else
					p_svVarNo = Mid(p_svCommand, 1, lPosBlock - 1)
				End If
			End If
		End If
		
	End Sub
	
	' --------------------------------------------------------------------------------
	Public Sub OpenVarFile(ByRef p_svFileHandle As String, ByRef p_svInpOut As String)
		
		' Opens the .var file beside the macro, creating it if needed. p_svFileHandle receives the
		' handle, or -1 on failure.
		Dim i As Integer
		Dim sMsg(0) As String
		Dim filepath As String
		Dim lRetry As Integer
		
		filepath = ""
		
		If svGLObFilename = "" Then
			Beep()
			MsgBox(Translation.Lang(521))
			bMOdAbortFlag = True
			bGLObMasterFlag = False
            ' A handle of -1 tells callers that no file is open.
            p_svFileHandle = -1
			Exit Sub
		End If
		
		If InStr(svGLObFilename, ".") = 0 Then
			' probably missing extension, what is an invalid file path
			Beep()
			MsgBox(Translation.Lang(522))
			p_svFileHandle = -1
			bMOdAbortFlag = True
			bGLObMasterFlag = False
			Exit Sub
		End If
		
		' Everything after the last dot is replaced, so "test.mac" gives "test.var" next to it.
		For i = Len(svGLObFilename) To 1 Step -1
			If Mid(svGLObFilename, i, 1) = "." Then
				filepath = Mid(svGLObFilename, 1, i)
				Exit For
			End If
		Next 
		
		' UPGRADE_WARNING: Zeichenfolgenlänge festgelegt auf: 3. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED7F8A-B51C-40AA-9ABA-1DA37BF4003A"'
		MODVarFileName = filepath & "var"
		
        p_svFileHandle = FreeFile()
		
        ' Opening for output creates an empty file, so the input open below can succeed on first
        ' use.
        If Not File.Exists(MODVarFileName) Then
            On Error GoTo OpenFailed
            FileOpen(p_svFileHandle, MODVarFileName, OpenMode.Output)
            FileClose(p_svFileHandle)
            On Error GoTo 0
        End If

        '  unter Win95 werden konnte kein File angelegt werden
        '  bei der 2. Variablen, wenn die erste nummerierte
        '  Variable 0 war, warum auch immer, deshalb Fehlerunterdrückung
        lRetry = 0
        ' Opening for reading is retried with 300 ms pauses. Once lRetry passes 5, the handle is
        ' closed and the error below is shown.
        While True
            On Error Resume Next
            '  Wir muessen die Variablen Datei schliessen
            '  da es sonst zu Zugriffsverletzungen
            '  durch versch. Aufrufe aus der MPR kommt,
            '  das Optimale waere, nicht bei jeder Var
            '  Operation das Oeffnen und Schliessen durchführen,
            '  sondern nur bei Uebergang von Output zu Input
            If p_svInpOut = "input" Then
                FileOpen(p_svFileHandle, MODVarFileName, OpenMode.Input)

                If Err.Number Then
                    lRetry = lRetry + 1

                    If lRetry <= 5 Then
                        Call Sleep(300)
                    Else
                        Exit While
                    End If
                Else
                    GoTo Opened
                End If
            Else
                ' Any mode other than "input" opens the file for output, which empties it.
                GoTo OpenForOutput
            End If
        End While

        FileClose(p_svFileHandle)
        GoTo OpenFailed

OpenForOutput:
        ' Wegen obiger Bemerkung
        FileOpen(p_svFileHandle, MODVarFileName, OpenMode.Output)
' On success the handle stays open, and the caller is responsible for closing it.
Opened:
        On Error GoTo 0
        Exit Sub

OpenFailed:
		SetForegroundWindow(hMOdWinHdlKeyRec)
		Beep()
		PlacePointerInMacroWindow(1, 1, 1, 1, False)
		ReDim Preserve sMsg(1)
		sMsg(0) = MODVarFileName & vbCrLf & Translation.Lang(880)
		sMsg(1) = vbCr & vbCr & Translation.Lang(427)
		MsgBox(sMsg(0) & sMsg(1))

        PlacePointerInMacroWindow(1, 1, 1, 1, False)
		bMOdAbortFlag = True
		bGLObMasterFlag = False
		p_svFileHandle = -1
		
	End Sub
	
	' --------------------------------------------------------------------------------
    Public Sub ReadVariable(ByRef p_FileNo As Integer, ByRef p_VarNo As String, ByRef p_svValue As Object, ByRef p_szVarType As String)

        ' Looks up the named variable line, closes the file and returns the text after the first
        ' "=".
        Dim sVarname As String
        Dim line, var As String
        Dim v As Integer
        Dim sMsg(0) As String

        Dim sKey, sName, sValue As String

        var = ""
        While Not EOF(p_FileNo)
            ' UPGRADE_WARNING: Feste Zeichenfolge 'As Object' kann Null Länge haben. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="262990C2-6FF8-4BD5-8BCF-86E2616C6B03"'
            ' UPGRADE_WARNING: Eine Any-Variable wird an Line_Input.read übergeben. Eine Überprüfung ist erforderlich, um zu sehen ob eine korrekte Überladung aufgerufen wird. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="042C0A9B-8E25-4EAB-9200-62E4B01DCA07"'
            line = LineInput(p_FileNo)
            v = InStr(line, "=")
            ' die Variable darf auch = enthalten
            If v <> 0 Then
                sVarname = Mid(line, 1, v)
            Else
                sVarname = line
            End If
            ' The name part keeps its "=", so "var3" matches "VAR3=12" but not "VAR31=12".
            ' Matching ignores case, and the first matching line wins.
            If InStr(UCase(sVarname), UCase(p_szVarType) & UCase(p_VarNo) & "=") = 1 Then
                var = line
                Exit While
            End If
        End While
        ' The file is always closed here, so a caller that writes afterwards must open it again.
        FileClose(p_FileNo)
        ' A variable that is not in the file reads as "0".
        If var = "" Then
            p_svValue = "0"
        Else
            v = InStr(var, "=")
            If v = 0 Then
                ' unzulaessiges Zeichen
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                ReDim Preserve sMsg(9)
                sMsg(0) = Translation.Lang(523) & " " & p_szVarType & p_VarNo & Translation.Lang(524) & MODVarFileName & vbCrLf & Translation.Lang(525)
                sMsg(1) = vbCr & vbCr & Translation.Lang(427)
                MsgBox(sMsg(0) & sMsg(1))

                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                p_svValue = "0"
                bMOdAbortFlag = True
                bGLObMasterFlag = False
            Else
                p_svValue = Mid(var, v + 1)
            End If
        End If
        If bMOdDebugOn Then
            If p_szVarType = "varstring" Then
                sName = "Read-Str: "
            Else
                sName = "Read-Var: "
            End If
            ' The newest entry is put at the top of the debug text.
            frmDebug.txtDebug.Text = sName & p_VarNo & "=" & p_svValue & vbTab & "   _____" & svMOdCommandReal & vbCrLf & frmDebug.txtDebug.Text
        End If

        ' A pending variable lock is released after every read by storing 0 under
        ' Replay/VariableLock.
        If bGLObLockFlag = True Then
            ' Variablenzugriff wieder frei geben
            ' UPGRADE_WARNING: Zeichenfolgenlänge festgelegt auf: 3. Klicken Sie hier für weitere Informationen: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED7F8A-B51C-40AA-9ABA-1DA37BF4003A"'
            sKey = "Replay"
            sName = "VariableLock"
            sValue = 0
            Call AppSaveSetting(sKey, sName, sValue)
            MySleep(30, "")
            bGLObLockFlag = False
        End If

    End Sub

    Public Sub ReadVariableInRAM(ByRef p_FileNo As Integer, ByRef p_VarNo As String, ByRef p_svValue As Object, ByRef p_szVarType As String)

        Dim nRow As Integer
        Dim sName As String

        ' The key is the name plus the number in lower case, for example "var3". Row 0 means not
        ' found, so the value falls back to "0".
        nRow = GlobFunktionen.ImaBinarySearchINT(arrGLObVarInRAMArray, LCase(p_szVarType) & LCase(p_VarNo), 2, lGLObVarInRAMArrayCount, 2)
        If nRow <> 0 Then
            p_svValue = arrGLObVarInRAMArray(2, nRow)
        Else
            p_svValue = "0"
        End If
        If bMOdDebugOn Then
            If p_szVarType = "varstring" Then
                sName = "Read-Str: "
            Else
                sName = "Read-Var: "
            End If
            frmDebug.txtDebug.Text = sName & p_VarNo & "=" & p_svValue & vbTab & "   _____" & svMOdCommandReal & vbCrLf & frmDebug.txtDebug.Text
        End If
    End Sub
#End Region

End Class
