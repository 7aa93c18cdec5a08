' Turns macro cursor commands into key-sequence commands of the form {DOWN n}, {UP n}, {RIGHT n}
' or {LEFT n}, where the repeat count comes either from the running loop or from a numeric value.
' The caller passes the command and a lowercase copy that is used for matching. The method
' rewrites the command in place, sets the key flag, and reports through p_bGotoEnde when the macro
' must stop. Loop forms multiply the sum of the loop count and offset fields by a factor read from
' the command, while variable forms take the count directly from the text after the tag. Abort and
' end-of-read-loop state is read from the fields after each ParseLine call, and a non-numeric
' value shows a message and stops the macro.
Imports System.Security.Cryptography
Imports Microsoft.Win32.SafeHandles
Imports System.Drawing.Imaging.ImageFormat
Imports Eval3.Eval
Imports Eval3.Funktionen
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text.ASCIIEncoding
Imports System.Math
Imports Microsoft.VisualBasic.ApplicationServices
Imports WindowsHookLib
Imports System.Runtime.InteropServices.Marshal

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Implements Eval3.iEvalFunctions

    'Loop Function
    Private bMOdAbortFlag As Boolean
    ''' <summary>
    ''' Loop counter and offset whose sum is the base step count for the loop forms; this method
    ''' only reads them.
    ''' </summary>
    Private MOdLoopCount As Integer
    Private MOdOffset As Integer
    ''' <summary>
    ''' Stored as Long and cast to IntPtr when the error path brings this window to the foreground.
    ''' </summary>
    Private hMOdWinHdlKeyRec As Long
    ''' <summary>
    ''' Checked after ParseLine; when set, the method returns without rewriting the command and
    ''' without setting p_bGotoEnde.
    ''' </summary>
    Private bMOdEndReadLoop As Boolean
    ''' <summary>
    ''' Appended only to the first log entry of each matched command.
    ''' </summary>
    Private svMOdCommentForLog As String

    '------------------------------------------------------------------------------------------------------------
    'AuslagerungCursorCommands
    '------------------------------------------------------------------------------------------------------------
    Public Sub AuslagerungCursorCommands(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
        ' sVar is a String that receives the Double from Val, so CDbl converts it back before the
        ' zero test and the multiplication.
        Dim sVar As String
        Dim iFoundPos, iPos As Integer
        Dim svHelpCmdBefore, svHelpCmdAfter, sVariableName As String
        Dim iVarNewValueAfter As Integer

        'Down-Cousor
        If InStr(p_svCmdSmall, "{{downloop") <> 0 Then
            ' Each of the eight blocks is a separate If tested on the lowercase copy, which this
            ' method never changes, while p_svCmd is rewritten; this first log entry records the
            ' command as received.
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True
            ' The search starts at position 3 so the command's own leading "{{" is skipped; a hit
            ' means a nested reference follows inside the command.
            iFoundPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iFoundPos = 0) Then
                ' The command is split at that second "{{": the prefix is kept as is, the trimmed
                ' remainder goes through ParseLine, and the two are joined again below.
                svHelpCmdAfter = Trim(Mid(p_svCmd, iFoundPos))
                svHelpCmdBefore = Mid(p_svCmd, 1, iFoundPos - 1)
                ParseLine(svHelpCmdAfter)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    ' Abort clears the global master flag and jumps to the label that sets
                    ' p_bGotoEnde, so the command is never rewritten.
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If

                p_svCmd = svHelpCmdBefore & svHelpCmdAfter
            End If

            'Cursor Down Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            'Zeilen max. ermitteln
            sVar = Val(Mid(p_svCmd, 12))
            ' Mid skips the 10-character tag plus one more character, and Val reads the leading
            ' number; no number or 0 gives a factor of 1. Example: "{{downloop}3" with
            ' MOdLoopCount 2 and MOdOffset 1 gives (2 + 1) * 3 = 9 steps.
            If CDbl(sVar) = 0 Then sVar = 1
            p_svCmd = "{DOWN " & Str((MOdLoopCount + MOdOffset) * CDbl(sVar)) & "}"
        End If

        'Up-Cousor
        If InStr(p_svCmdSmall, "{{uploop") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True
            iFoundPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iFoundPos = 0) Then
                svHelpCmdAfter = Trim(Mid(p_svCmd, iFoundPos))
                svHelpCmdBefore = Mid(p_svCmd, 1, iFoundPos - 1)
                ParseLine(svHelpCmdAfter)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If

                p_svCmd = svHelpCmdBefore & svHelpCmdAfter
            End If

            'Cursor Up Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            ' "{{uploop" is 8 characters, so the factor is read from position 10; the rule and the
            ' fallback to 1 match the down form.
            sVar = Val(Mid(p_svCmd, 10))
            If CDbl(sVar) = 0 Then sVar = 1
            p_svCmd = "{UP " & Str((MOdLoopCount + MOdOffset) * CDbl(sVar)) & "}"
        End If

        'Right Cousor
        If InStr(p_svCmdSmall, "{{rightloop") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True
            iFoundPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iFoundPos = 0) Then
                svHelpCmdAfter = Trim(Mid(p_svCmd, iFoundPos))
                svHelpCmdBefore = Mid(p_svCmd, 1, iFoundPos - 1)
                ParseLine(svHelpCmdAfter)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If

                p_svCmd = svHelpCmdBefore & svHelpCmdAfter
            End If

            'Cursor Right Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            ' "{{rightloop" is 11 characters, so the factor is read from position 13.
            sVar = Val(Mid(p_svCmd, 13))
            If CDbl(sVar) = 0 Then sVar = 1
            p_svCmd = "{RIGHT " & Str((MOdLoopCount + MOdOffset) * CDbl(sVar)) & "}"
        End If

        'Left Cousor
        If InStr(p_svCmdSmall, "{{leftloop") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True
            iFoundPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iFoundPos = 0) Then
                svHelpCmdAfter = Trim(Mid(p_svCmd, iFoundPos))
                svHelpCmdBefore = Mid(p_svCmd, 1, iFoundPos - 1)
                ParseLine(svHelpCmdAfter)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If

                p_svCmd = svHelpCmdBefore & svHelpCmdAfter
            End If

            'Cursor Left Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            ' "{{leftloop" is 10 characters, so reading starts at position 12, the same as the
            ' down form.
            sVar = Val(Mid(p_svCmd, 12))
            If CDbl(sVar) = 0 Then sVar = 1
            p_svCmd = "{LEFT " & Str((MOdLoopCount + MOdOffset) * CDbl(sVar)) & "}"
        End If

        'Down-Cousor
        If InStr(p_svCmdSmall, "{{downvar") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True

            ' The value text starts after "{{downvar" and one separator character, so "{{downvar
            ' 5}" yields "5}".
            sVariableName = Mid(p_svCmd, 11)

            'Variablen umrechnen
            iPos = InStr(3, p_svCmd, "{{")
            ' Unlike the loop forms, the whole value text goes to ParseLine and p_svCmd is not
            ' rebuilt, so the later log entry and the error message show the command as received.
            If Not (iPos = 0) Then
                ParseLine(sVariableName)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If
            End If

            'Cursor Down Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            ' The closing brace is removed so that IsNumeric sees only the value: "5}" becomes
            ' "5".
            If Strings.Right(sVariableName, 1) = "}" Then sVariableName = Mid(sVariableName, 1, Len(sVariableName) - 1)

            'Variablen umrechnen
            If Not IsNumeric(sVariableName) Then
                ' Any non-numeric text, including an empty value, jumps to the error handler with
                ' p_svCmd still unchanged.
                GoTo LABEL_ErrVar
            Else
                ' Val returns a Double, and assigning it to the Integer rounds away any fraction
                ' before the count is written into the key command.
                iVarNewValueAfter = Val(sVariableName)
            End If

            p_svCmd = "{DOWN " & Str(iVarNewValueAfter) & "}"
        End If

        'Up-Cousor
        If InStr(p_svCmdSmall, "{{upvar") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True

            ' "{{upvar" is 7 characters, so the value starts at position 9.
            sVariableName = Mid(p_svCmd, 9)
            iPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iPos = 0) Then
                ParseLine(sVariableName)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If
            End If

            'Cursor Up Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            If Strings.Right(sVariableName, 1) = "}" Then sVariableName = Mid(sVariableName, 1, Len(sVariableName) - 1)

            'Variablen umrechnen
            If Not IsNumeric(sVariableName) Then
                GoTo LABEL_ErrVar
            Else
                iVarNewValueAfter = Val(sVariableName)
            End If

            p_svCmd = "{UP " & Str(iVarNewValueAfter) & "}"
        End If

        'Right-Cousor
        If InStr(p_svCmdSmall, "{{rightvar") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True

            ' "{{rightvar" is 10 characters, so the value starts at position 12.
            sVariableName = Mid(p_svCmd, 12)
            iPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iPos = 0) Then
                ParseLine(sVariableName)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If
            End If

            'Cursor Right Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            If Strings.Right(sVariableName, 1) = "}" Then sVariableName = Mid(sVariableName, 1, Len(sVariableName) - 1)

            'Variablen umrechnen
            If Not IsNumeric(sVariableName) Then
                GoTo LABEL_ErrVar
            Else
                iVarNewValueAfter = Val(sVariableName)
            End If

            p_svCmd = "{RIGHT " & Str(iVarNewValueAfter) & "}"
        End If

        'Left Cousor
        If InStr(p_svCmdSmall, "{{leftvar") <> 0 Then
            FktLogging.LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = True

            ' "{{leftvar" is 9 characters, so the value starts at position 11, the same as the
            ' down form.
            sVariableName = Mid(p_svCmd, 11)
            iPos = InStr(3, p_svCmd, "{{")

            'Variablen umrechnen
            If Not (iPos = 0) Then
                ParseLine(sVariableName)

                'Macro Stopped ?
                If bMOdAbortFlag Then
                    bGLObMasterFlag = False
                    GoTo LABEL_GotoEnde

                    'Read Loop End ?
                ElseIf bMOdEndReadLoop Then
                    Exit Sub
                End If
            End If

            'Cursor Left Command buildup
            FktLogging.LogWrite(2, p_svCmd, True)

            If Strings.Right(sVariableName, 1) = "}" Then sVariableName = Mid(sVariableName, 1, Len(sVariableName) - 1)

            'Variablen umrechnen
            If Not IsNumeric(sVariableName) Then
                GoTo LABEL_ErrVar
            Else
                iVarNewValueAfter = Val(sVariableName)
            End If

            p_svCmd = "{LEFT " & Str(iVarNewValueAfter) & "}"
        End If

        'Ausgehandelte Sprunge
        Exit Sub

        '------------------------------------------------------------------------------------------------------------
        'Bei Variable Fehler
        '------------------------------------------------------------------------------------------------------------
LABEL_ErrVar:

        ' Reached only from a variable form whose value is not numeric.
        Beep()
        ' The stored handle brings that window to the foreground before the message box appears.
        SetForegroundWindow(CType(hMOdWinHdlKeyRec, IntPtr))
        ' The message places the offending command between two localized texts taken from lang.
        MsgBox(lang(473) & p_svCmd & vbCr & vbCr & lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        ' Clearing the master flag and raising the abort flag stop the macro; execution then falls
        ' through into LABEL_GotoEnde.
        bGLObMasterFlag = False
        bMOdAbortFlag = True

LABEL_GotoEnde:
        ' Set on both abort paths so the caller jumps to the macro end; the end-read-loop path
        ' returns before reaching this line.
        p_bGotoEnde = True

    End Sub

End Class
