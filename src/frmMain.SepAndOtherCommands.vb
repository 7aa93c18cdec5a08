' Runs one macro command from a group of utility commands, chosen by the keyword that p_svCmdSmall
' starts with. No keyword here is a prefix of another, so at most one block runs per call. Most
' blocks log the raw line, pass any nested "{{" tail to ParseLine, rejoin it with the command
' head, log the result and then act. The actions cover separators, decoding, the ask dialog,
' sorting, window, cursor and screen data, waits, log rotation, directory scans, calculation and
' clipboard brace rewriting. Results reach the caller through p_svCmd, p_KeyFlag and p_bGotoEnde,
' and failures are signalled through bMOdAbortFlag and GlobVariable.bGLObMasterFlag.
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Media
Imports Eval3
Imports mshtml

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the full command in p_svCmd and the text used for keyword matching in p_svCmdSmall.
    ''' Arguments are always read from p_svCmd. p_KeyFlag is set True only by decode, writeask and
    ''' writeglobask, which replace p_svCmd with produced text. calc leaves p_KeyFlag as passed in,
    ''' and every other block clears it. p_bGotoEnde is set only through the two labels at the end.
    ''' A bMOdEndReadLoop stop exits without touching it.
    ''' </summary>
    Public Sub AuslagerungSepAndOthers(ByRef p_svCmd As String, ByRef p_svCmdSmall As String, ByRef p_KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
        Dim bPlainAsk As Boolean
        Dim aTemp() As String
        Dim bAlwaysFlag As Boolean
        Dim bAskDontWantContinueFlag As Boolean
        Dim bTempShowInfoFlaf As Boolean
        Dim bLogDirsFlag As Boolean
        Dim svTemp1 As String
        Dim intResult As MsgBoxResult
        Dim loopi As Integer
        ' intRichtung is reused. It holds the position of the next comma or pipe while sort,
        ' scandirectories and bracesreplace split their arguments. Later in scandirectories it
        ' holds the file number from FreeFile.
        Dim intRichtung As Short
        Dim Val1 As Integer
        Dim Val2 As Integer
        Dim nRemoveDoubleEntries As Integer
        Dim StrLengTemp As Integer
        Dim bRemoveDoubleEntries As Boolean
        Dim svCmdHead As String
        ' svTemp14, svTemp16 and svTemp17 carry different values per command. In ask they hold the
        ' saved command line and the prompt copy. In sort they hold the first two fields. In
        ' scandirectories they hold the scan arguments and the output path. In bracesreplace they
        ' hold the two replacement strings and the mode.
        Dim svTemp14 As String
        Dim svTemp16 As String
        Dim svTemp17 As String
        Dim svSortArgs As String
        Dim svArgsRest As String
        Dim svAskDefault As String
        Dim svCheckBoxBits As String
        Dim svAskPrompt As String
        Dim svClipboardText As String
        ' These holders are Object, so comparisons on them such as varCheckBoxValue = 0 or
        ' varReturnValue <> "0" are resolved at run time by late binding.
        Dim varCheckBoxValue As Object = ""
        Dim varValue As Object = ""

        Dim varString As Object = ""
        Dim varReturnValue As Object = ""
        Dim varPixelX As Object

        Dim Temp1 As Integer
        Dim varPixelY As Object
        Dim varPixelX2 As Object
        Dim nPixelY2 As Integer

        svCheckBoxBits = ""
        svClipboardText = ""
        svArgsRest = ""
        svAskDefault = ""
        svAskPrompt = ""
        svTemp14 = ""
        svTemp16 = ""
        svTemp17 = ""
        svSortArgs = ""

        'Seperator
        If InStr(p_svCmdSmall, "{{mathstrseparator") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = False

            ' InStr starts at position 3, so the command's own leading "{{" is skipped and only a
            ' nested command further right is found. For "{{mathstrseparator {{x}}", Val1 is 20.
            ' svCmdHead becomes "{{mathstrseparator " and svTemp1 becomes "{{x}}". ParseLine
            ' handles svTemp1 before the two parts are joined again.
            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                ' An abort raised during ParseLine clears the master flag and leaves through
                ' bIfEndKlaBlockLabel, which sets p_bGotoEnde. The same check follows every
                ' ParseLine call in this method.
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                ' When bMOdEndReadLoop is set after ParseLine, the method returns at once. It does
                ' not set p_bGotoEnde and does not log the expanded line.
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            LogWrite(2, p_svCmd, True)
            ' "{{mathstrseparator" is 18 characters, so Mid from 19 takes everything after it and
            ' Trim drops the space. For example, "{{mathstrseparator ;" gives ";".
            GlobVariable.svGLObMathStrSeparator = Trim(Mid(p_svCmd, 19))
            'Zeichen für Sprachenumstellungerkennung
            GlobVariable.svGLObMathStrSeparator = Microsoft.VisualBasic.Left(GlobVariable.svGLObMathStrSeparator, 1)
            ' Only the first character is kept, so ";;" stores ";". An empty argument leaves the
            ' separator empty, shows the error, places the pointer in the macro window and stops
            ' the macro through bIfEndKlaBlockLabel.
            If GlobVariable.svGLObMathStrSeparator = "" Then
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(452) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                GoTo bIfEndKlaBlockLabel
            End If
        End If

        'Decoder....ImportSeparator...Grundeinstellung für Sep.....bei Resultateausgabe kopiern mit Rechte Maustaste
        If InStr(p_svCmdSmall, "{{importseparator") = 1 Or InStr(p_svCmdSmall, "{{importseperator") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = False

            'eigener Stringseparator

            MOdSeperatorFlag = True
            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            LogWrite(2, p_svCmd, True)
            ' "{{importseparator" and "{{importseperator" are both 17 characters, so Mid from 19
            ' skips the keyword and the one character after it. For example, "{{importseparator ;"
            ' yields ";".
            MOdImportSeparator = Trim(Mid(p_svCmd, 19))
            'Zeichen für Sprachenumstellungerkennung
            MOdImportSeparator = Microsoft.VisualBasic.Left(MOdImportSeparator, 1)
            ' As with the math separator, only one character is kept, and an empty result stops
            ' the macro with the same message.
            If MOdImportSeparator = "" Then
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(452) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                GoTo bIfEndKlaBlockLabel
            End If
        End If

        'Decode
        If InStr(p_svCmdSmall, "{{decode") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            LogWrite(2, p_svCmd, True)
            ' Decode receives the whole trimmed line, keyword included. Its result is then
            ' escaped: each of + ^ % ~ ( ) [ ] is wrapped in braces, and each brace becomes "{{}"
            ' or "{}}". For example, "a+(b)" becomes "a{+}{(}b{)}", and "{x}" becomes "{{}x{}}".
            p_svCmd = Decode(Trim(p_svCmd))
            ' Braces are swapped for placeholder tokens first. If they were escaped last, the
            ' braces added around + ^ % and the rest would be escaped too. The placeholders turn
            ' into escaped braces only after every other character is done.
            p_svCmd = Replace(p_svCmd, "{", "#X55OpenY5#")
            p_svCmd = Replace(p_svCmd, "}", "#X66OpenY6#")
            p_svCmd = Replace(p_svCmd, "+", "{+}")
            p_svCmd = Replace(p_svCmd, "^", "{^}")
            p_svCmd = Replace(p_svCmd, "%", "{%}")
            p_svCmd = Replace(p_svCmd, "~", "{~}")
            p_svCmd = Replace(p_svCmd, "(", "{(}")
            p_svCmd = Replace(p_svCmd, ")", "{)}")
            p_svCmd = Replace(p_svCmd, "[", "{[}")
            p_svCmd = Replace(p_svCmd, "]", "{]}")
            p_svCmd = Replace(p_svCmd, "#X55OpenY5#", "{{}")
            p_svCmd = Replace(p_svCmd, "#X66OpenY6#", "{}}")
            p_KeyFlag = True
        End If

        'ask or globask
        If InStr(p_svCmdSmall, "{{ask") = 1 Or InStr(p_svCmdSmall, "{{globask") = 1 Then
            ' bPlainAsk records plain ask (True) or globask (False). It picks the store used after the
            ' dialog closes.
            If InStr(p_svCmdSmall, "{{ask") = 1 Then
                bPlainAsk = True
            Else
                bPlainAsk = False
            End If
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            SetForegroundWindow(hMOdWinHdlKeyRec)

            p_KeyFlag = False

            ' The ask commands need a space between the keyword and the arguments. Without one,
            ' the error is shown and both abort flags are set. No jump follows; no later keyword
            ' matches, so the method reaches its normal Exit Sub with p_bGotoEnde unchanged.
            Val1 = InStr(p_svCmd, " ")
            If Val1 = 0 Then
                Beep()
                MsgBox(p_svCmd + Lang(456) + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                bMOdAbortFlag = True
                GlobVariable.bGLObMasterFlag = False
            Else
                svTemp1 = ""
                Val2 = InStr(3, p_svCmd, "{{")
                If Val2 <> 0 Then
                    svTemp1 = Trim(Mid(p_svCmd, Val2))
                    svCmdHead = Mid(p_svCmd, 1, Val2 - 1)
                    ParseLine(svTemp1)
                    If bMOdAbortFlag = True Then
                        GlobVariable.bGLObMasterFlag = False
                        GoTo bIfEndKlaBlockLabel
                    End If
                    If bMOdEndReadLoop = True Then Exit Sub
                    p_svCmd = svCmdHead & svTemp1

                End If
                LogWrite(2, p_svCmd, True)
                svAskDefault = ""
                svAskPrompt = ""

                bAlwaysFlag = False
                ' svTemp14 keeps the full command line while p_svCmd is cut down to the arguments
                ' for splitting. It is restored right after, and the command word is later taken
                ' from it once the dialog is done.
                svTemp14 = p_svCmd
                Val1 = InStr(p_svCmd, " ")
                If Val1 <> 0 Then
                    p_svCmd = Trim(Mid(p_svCmd, Val1))
                End If
                ' Arguments are prompt|default|always. For "{{ask1 Name?|Bob|1", the text after
                ' the first space is "Name?|Bob|1". That gives prompt "Name?", default "Bob" and
                ' bAlwaysFlag True; any third field other than "1" leaves the flag False. Split
                ' always returns at least one element, so a prompt is always read, though it may
                ' be empty.
                aTemp = p_svCmd.Split("|"c)
                StrLengTemp = aTemp.Length
                If StrLengTemp > 0 Then
                    svAskPrompt = aTemp(0)
                End If
                If StrLengTemp > 1 Then
                    svAskDefault = aTemp(1)
                End If
                If StrLengTemp > 2 Then
                    If Trim(aTemp(2)) = "1" Then
                        bAlwaysFlag = True
                    End If
                End If

                p_svCmd = svTemp14
                If svAskPrompt = "" Then
                    svAskPrompt = Lang(457)
                End If
                'Empty Variable
                ReplaceText(svAskPrompt, "#emptyX5#", "", True)
                ReplaceText(svAskDefault, "#emptyX5#", "", True)

                ' TopMost is dropped while the dialog is up. It is restored after the loop and on
                ' the abort paths before and inside the loop.
                If bGLObAlwaysOnTop = True Then
                    Me.TopMost = False
                End If

                'set global Wrter ;-)))
                SetVar("{{SetVarAskX55 " & Trim(Str(0)), varReturnValue)
                ' If that SetVar aborted, TopMost is restored, and the jump to
                ' bVariableHasValueLabel skips both the dialog and the storing of the answer.
                If bMOdAbortFlag = True Then
                    If bGLObAlwaysOnTop = True Then
                        Me.TopMost = True
                    End If
                    GoTo bVariableHasValueLabel
                End If
                ' All twelve option controls are unchecked once before the loop, and the defaults
                ' below may check one or more of them. txtAskAnswer starts with the default text,
                ' which the control modes clear inside the loop.
                With frmAskNew
                    .chkAsk1.Checked = False
                    .chkAsk2.Checked = False
                    .chkAsk3.Checked = False
                    .chkAsk4.Checked = False
                    .chkAsk5.Checked = False
                    .chkAsk6.Checked = False
                    .radAsk1.Checked = False
                    .radAsk2.Checked = False
                    .radAsk3.Checked = False
                    .radAsk4.Checked = False
                    .radAsk5.Checked = False
                    .radAsk6.Checked = False

                    .txtAskAnswer.Text = svAskDefault
                End With

                ' The dialog repeats until an answer is given, the user aborts, or bAlwaysFlag
                ' accepts an empty answer. svTemp16 keeps the prompt because the control modes
                ' clear svAskPrompt so that no info text shows; it is restored at the end of each
                ' pass.
                Do
                    svTemp16 = svAskPrompt
                    Beep()
                    frmAskNew.txtInfoText.Show()
                    ' The keyword prompts CHECKBOX, RADIOBOX and COMBOBOX are compared after
                    ' ToUpper and Trim, so case and outer spaces do not matter. Each one moves its
                    ' controls and the buttons to the front of the tab order and hides the info
                    ' text.
                    If svAskPrompt.ToUpper.Trim = "CHECKBOX" Then
                        With frmAskNew
                            .chkAsk1.TabIndex = 1
                            .chkAsk2.TabIndex = 2
                            .chkAsk3.TabIndex = 3
                            .chkAsk4.TabIndex = 4
                            .chkAsk5.TabIndex = 5
                            .chkAsk6.TabIndex = 6
                            .cmdOK.TabIndex = 7
                            .cmdCancel.TabIndex = 8
                            .txtInfoText.Hide()
                        End With

                    End If
                    If svAskPrompt.ToUpper.Trim = "RADIOBOX" Then
                        With frmAskNew
                            .radAsk1.TabIndex = 1
                            .radAsk2.TabIndex = 2
                            .radAsk3.TabIndex = 3
                            .radAsk4.TabIndex = 4
                            .radAsk5.TabIndex = 5
                            .radAsk6.TabIndex = 6
                            .cmdOK.TabIndex = 7
                            .cmdCancel.TabIndex = 8
                            .txtInfoText.Hide()
                        End With

                    End If
                    If svAskPrompt.ToUpper.Trim = "COMBOBOX" Then
                        With frmAskNew
                            .ComboBoxAsk.TabIndex = 1
                            .cmdOK.TabIndex = 2
                            .cmdCancel.TabIndex = 3
                            .txtInfoText.Hide()
                        End With

                    End If

                    ' Every option control and the combo box is hidden at the start of each pass.
                    ' Only those filled in the current mode become visible again below.
                    frmAskNew.chkAsk1.Visible = False
                    frmAskNew.chkAsk2.Visible = False
                    frmAskNew.chkAsk3.Visible = False
                    frmAskNew.chkAsk4.Visible = False
                    frmAskNew.chkAsk5.Visible = False
                    frmAskNew.chkAsk6.Visible = False
                    frmAskNew.radAsk1.Visible = False
                    frmAskNew.radAsk2.Visible = False
                    frmAskNew.radAsk3.Visible = False
                    frmAskNew.radAsk4.Visible = False
                    frmAskNew.radAsk5.Visible = False
                    frmAskNew.radAsk6.Visible = False

                    frmAskNew.ComboBoxAsk.Visible = False

                    'checkbox

                    If svAskPrompt.ToUpper.Trim = "CHECKBOX" Then
                        ' A default from "1" to "6" checks that single box.
                        svAskDefault = Trim(svAskDefault)
                        If svAskDefault = "1" Then
                            frmAskNew.chkAsk1.Checked = True
                        End If
                        If svAskDefault = "2" Then
                            frmAskNew.chkAsk2.Checked = True
                        End If
                        If svAskDefault = "3" Then
                            frmAskNew.chkAsk3.Checked = True
                        End If
                        If svAskDefault = "4" Then
                            frmAskNew.chkAsk4.Checked = True
                        End If
                        If svAskDefault = "5" Then
                            frmAskNew.chkAsk5.Checked = True
                        End If
                        If svAskDefault = "6" Then
                            frmAskNew.chkAsk6.Checked = True
                        End If
                        svCheckBoxBits = ""
                        If svAskDefault <> "" Then
                            ' A default "C<n>" sets several boxes from the bits of n. Adding 64
                            ' makes the binary string at least seven digits, so indexes 1 to 6
                            ' exist for n from 0 to 63. Index 6 is bit 0 and belongs to box 1. For
                            ' "C5", 5 + 64 = 69, which is "1000101", so indexes 6 and 4 are "1"
                            ' and boxes 1 and 3 are checked. A non-numeric n reads as 0 and checks
                            ' nothing.
                            If UCase(svAskDefault.Substring(0, 1)) = "C" Then
                                On Error Resume Next
                                loopi = Val(svAskDefault.Substring(1)) + 64
                                On Error GoTo 0
                                Do While loopi <> 0
                                    If (loopi Mod 2) <> 0 Then
                                        svCheckBoxBits = "1" & svCheckBoxBits
                                    Else
                                        svCheckBoxBits = "0" & svCheckBoxBits
                                    End If

                                    loopi = loopi \ 2
                                Loop
                                If svCheckBoxBits.Substring(6, 1) = "1" Then
                                    frmAskNew.chkAsk1.Checked = True
                                End If
                                If svCheckBoxBits.Substring(5, 1) = "1" Then
                                    frmAskNew.chkAsk2.Checked = True
                                End If
                                If svCheckBoxBits.Substring(4, 1) = "1" Then
                                    frmAskNew.chkAsk3.Checked = True
                                End If

                                If svCheckBoxBits.Substring(3, 1) = "1" Then
                                    frmAskNew.chkAsk4.Checked = True
                                End If

                                If svCheckBoxBits.Substring(2, 1) = "1" Then
                                    frmAskNew.chkAsk5.Checked = True
                                End If
                                If svCheckBoxBits.Substring(1, 1) = "1" Then
                                    frmAskNew.chkAsk6.Checked = True
                                End If
                            End If
                        End If
                        ' Each box takes its label from the string variable with the same number.
                        ' A value of "0" or the empty marker keeps that box hidden, so only boxes
                        ' with a label are shown.
                        GetVarString("{{StringAskCheckBoxX55_1", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk1.Text = varReturnValue
                            frmAskNew.chkAsk1.Visible = True
                        End If
                        GetVarString("{{StringAskCheckBoxX55_2", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk2.Text = varReturnValue
                            frmAskNew.chkAsk2.Visible = True
                        End If
                        GetVarString("{{StringAskCheckBoxX55_3", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk3.Text = varReturnValue
                            frmAskNew.chkAsk3.Visible = True
                        End If
                        GetVarString("{{StringAskCheckBoxX55_4", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk4.Text = varReturnValue
                            frmAskNew.chkAsk4.Visible = True
                        End If
                        GetVarString("{{StringAskCheckBoxX55_5", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk5.Text = varReturnValue
                            frmAskNew.chkAsk5.Visible = True
                        End If
                        GetVarString("{{StringAskCheckBoxX55_6", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then               'wenn 0 leeren Text mit übergeben
                            frmAskNew.chkAsk6.Text = varReturnValue
                            frmAskNew.chkAsk6.Visible = True
                        End If
                        ' Clearing svAskPrompt here means the info text shown below is empty in the
                        ' control modes.
                        frmAskNew.txtAskAnswer.Text = ""
                        svAskPrompt = ""
                    End If
                    'radiobox
                    If svAskPrompt.ToUpper.Trim = "RADIOBOX" Then
                        ' Radio buttons take only a single default from "1" to "6"; there is no
                        ' bit form as there is for check boxes.
                        svAskDefault = Trim(svAskDefault)
                        If svAskDefault = "1" Then
                            frmAskNew.radAsk1.Checked = True
                        End If
                        If svAskDefault = "2" Then
                            frmAskNew.radAsk2.Checked = True
                        End If
                        If svAskDefault = "3" Then
                            frmAskNew.radAsk3.Checked = True
                        End If
                        If svAskDefault = "4" Then
                            frmAskNew.radAsk4.Checked = True
                        End If
                        If svAskDefault = "5" Then
                            frmAskNew.radAsk5.Checked = True
                        End If
                        If svAskDefault = "6" Then
                            frmAskNew.radAsk6.Checked = True
                        End If

                        ' Radio labels are read and shown by the same rule as the check box
                        ' labels.
                        GetVarString("{{StringAskRadioBoxX55_1", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk1.Text = varReturnValue
                            frmAskNew.radAsk1.Visible = True
                        End If
                        GetVarString("{{StringAskRadioBoxX55_2", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk2.Text = varReturnValue
                            frmAskNew.radAsk2.Visible = True
                        End If
                        GetVarString("{{StringAskRadioBoxX55_3", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk3.Text = varReturnValue
                            frmAskNew.radAsk3.Visible = True
                        End If
                        GetVarString("{{StringAskRadioBoxX55_4", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk4.Text = varReturnValue
                            frmAskNew.radAsk4.Visible = True
                        End If
                        GetVarString("{{StringAskRadioBoxX55_5", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk5.Text = varReturnValue
                            frmAskNew.radAsk5.Visible = True
                        End If
                        GetVarString("{{StringAskRadioBoxX55_6", varReturnValue)
                        If varReturnValue <> "0" And Trim(UCase(varReturnValue)) <> "#EMPTYX5#" Then            'wenn 0 leeren Text mit übergeben
                            frmAskNew.radAsk6.Text = varReturnValue
                            frmAskNew.radAsk6.Visible = True
                        End If
                        frmAskNew.txtAskAnswer.Text = ""

                        svAskPrompt = ""
                    End If


                    'combobox
                    frmAskNew.ComboBoxAsk.Items.Clear()

                    If svAskPrompt.ToUpper.Trim = "COMBOBOX" Then
                        frmAskNew.ComboBoxAsk.Visible = True
                        loopi = 0
                        ' Items are read from StringAskComboBoxX55_1 upward and stop at the first
                        ' value of "0" or the empty marker; there is no other limit on the count.
                        Do
                            loopi = loopi + 1
                            GetVarString("{{StringAskComboBoxX55_" & loopi.ToString.Trim, varReturnValue)
                            If varReturnValue = "0" Or UCase(varReturnValue) = "#EMPTYX5#" Then Exit Do
                            frmAskNew.ComboBoxAsk.Items.Add(varReturnValue)
                        Loop
                        Temp1 = 0
                        On Error Resume Next
                        ' The default is a 1-based item number, turned into a 0-based index and
                        ' clamped. With 5 items, "3" gives 2, "" or "0" gives 0, and "9" gives 4.
                        ' With no items, the upper clamp gives -1, which selects nothing.
                        Temp1 = Val(svAskDefault) - 1
                        On Error GoTo 0
                        If Temp1 < 0 Then Temp1 = 0
                        If Temp1 > frmAskNew.ComboBoxAsk.Items.Count - 1 Then Temp1 = frmAskNew.ComboBoxAsk.Items.Count - 1

                        frmAskNew.ComboBoxAsk.SelectedIndex = Temp1
                        frmAskNew.txtAskAnswer.Text = ""
                        svAskPrompt = ""

                    End If

                    ' Each CR in the prompt becomes CR LF so the text box shows the line breaks.
                    ' In the control modes the prompt was cleared, so the info text is empty.
                    svAskPrompt = svAskPrompt.Replace(vbCr, vbCrLf)
                    frmAskNew.txtInfoText.Text = svAskPrompt
                    frmAskNew.ShowDialog()
                    ' The pass counts as answered unless the check below finds no answer at all
                    ' and the user chooses to try again.
                    bAskDontWantContinueFlag = True


                    ' The answer is judged from four sources: the checkbox value, the radio value,
                    ' the combo text and GlobVariable.svGLObAskText. The empty marker is removed
                    ' from the combo text before the test.
                    GetVar("{{VarAskCheckBoxX55_0", varCheckBoxValue)
                    GetVar("{{VarAskRadioBoxX55_0", varValue)
                    GetVarString("{{StringAskComboBoxX55_0", varString)
                    ReplaceText(varString, "#emptyX5#", "", True)
                    ' The answer is missing only when all four are empty or zero. Any checked
                    ' value, combo text or typed text ends the loop.
                    If GlobVariable.svGLObAskText = "" And varCheckBoxValue = 0 And varValue = 0 And varString = "" Then
                        If bAlwaysFlag = False Then            'bring Box nur wenn Optionen nicht gesperrt
                            SetForegroundWindow(hMOdWinHdlKeyRec)
                            Beep()
                            intResult = MsgBox(Lang(458), vbYesNo)                                        '"Bitte Antwort vorgeben. Ohne Antworten geht es nicht weiter...Wollen Sie das Macro abbrechen?"

                            ' Yes stops the macro, restores TopMost and jumps past the storing of
                            ' the answer. No clears the flag, so the dialog is shown again with
                            ' the same prompt.
                            If intResult = vbYes Then
                                bMOdAbortFlag = True
                                GlobVariable.bGLObMasterFlag = False
                                If bGLObAlwaysOnTop = True Then
                                    Me.TopMost = True
                                End If
                                GoTo bVariableHasValueLabel
                            Else
                                bAskDontWantContinueFlag = False
                            End If
                        Else
                            ' With bAlwaysFlag set, the empty answer is accepted without asking.
                            ' The ask variable is set to 1, and the loop ends.
                            SetVar("{{SetVarAskX55 " & Trim(Str(1)), varReturnValue)
                        End If
                    End If
                    ' The prompt is restored because the control modes cleared svAskPrompt.
                    svAskPrompt = svTemp16
                Loop Until bAskDontWantContinueFlag = True

                If bGLObAlwaysOnTop = True Then
                    Me.TopMost = True
                End If

                ' p_svCmd holds the full line restored from svTemp14. Cutting it at the first
                ' space leaves the command word, so "{{ask1 Name?|Bob|1" leaves "{{ask1", which is
                ' stored with the answer text after it.
                Val1 = InStr(p_svCmd, " ")
                If Val1 <> 0 Then
                    p_svCmd = Mid(p_svCmd, 1, Val1 - 1)
                End If
                ' Plain ask stores through SetAskString and globask through SetAskGlobString. The
                ' writeask and writeglobask blocks below use the matching Get calls.
                If bPlainAsk = True Then
                    SetAskString(p_svCmd & " " & GlobVariable.svGLObAskText, varReturnValue)
                Else
                    SetAskGlobString(p_svCmd & " " & GlobVariable.svGLObAskText, varReturnValue)
                End If

                If bGLObAlwaysOnTop = True Then
                    Me.TopMost = True
                End If
' The abort paths inside the ask block jump here, so no answer is stored.
bVariableHasValueLabel:
            End If
        End If

        'WriteAsk
        If InStr(p_svCmdSmall, "{{writeask") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            p_KeyFlag = True
            ' GetAskString receives the untrimmed line, keyword included. Its result becomes
            ' p_svCmd, which is logged afterwards.
            GetAskString(p_svCmd, varReturnValue)
            p_svCmd = varReturnValue
            LogWrite(2, p_svCmd, True)
        End If

        'WriteGlobAsk
        If InStr(p_svCmdSmall, "{{writeglobask") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            p_KeyFlag = True
            ' The glob variant trims the line before passing it to GetAskGlobString.
            GetAskGlobString(Trim(p_svCmd), varReturnValue)
            p_svCmd = varReturnValue
            LogWrite(2, p_svCmd, True)
        End If

        'Sort
        If InStr(p_svCmdSmall, "{{sort") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If

            LogWrite(2, p_svCmd, True)
            ' "{{sort" is 6 characters. The arguments are five comma fields: the kind (VAR or
            ' STRING), a name, two numbers and a flag. For example, "VAR,B,1,10,1" gives "VAR", "B",
            ' 1, 10 and bRemoveDoubleEntries = True.
            ' Val stops at the next comma, so each number is read from the rest of the string.
            svSortArgs = Trim(Mid(p_svCmd, 7))

            ' intRichtung holds the position of the next comma. Each field is cut off in turn, and
            ' svSortArgs keeps the rest.
            intRichtung = InStr(1, svSortArgs, ",")

            If intRichtung = 0 Then
            Else
                svTemp16 = Trim(Mid(svSortArgs, 1, intRichtung - 1))
                svSortArgs = Mid(svSortArgs, intRichtung + 1)
                intRichtung = InStr(1, svSortArgs, ",")

                If intRichtung = 0 Then
                Else
                    svTemp14 = Trim(Mid(svSortArgs, 1, intRichtung - 1))
                    svSortArgs = Mid(svSortArgs, intRichtung + 1)
                    Val1 = Val(svSortArgs)
                    intRichtung = InStr(1, svSortArgs, ",")
                    If intRichtung = 0 Then
                    Else
                        svSortArgs = Mid(svSortArgs, intRichtung + 1)
                        Val2 = Val(svSortArgs)

                        intRichtung = InStr(1, svSortArgs, ",")
                        If intRichtung = 0 Then
                        Else
                            svSortArgs = Mid(svSortArgs, intRichtung + 1)
                            nRemoveDoubleEntries = Val(svSortArgs)
                        End If
                    End If

                End If

            End If
            ' Fewer than four commas leave intRichtung at 0 at some level and land here. The macro
            ' stops through the abort flags and Exit Sub, without setting p_bGotoEnde.
            If intRichtung = 0 Then 'Falsche Anzahl von Kommata
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(453) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                bMOdAbortFlag = True
                Exit Sub
            End If

            ' Any non-zero fifth field sets bRemoveDoubleEntries.
            If nRemoveDoubleEntries = 0 Then
                bRemoveDoubleEntries = False
                VarStringSort(svTemp16, svTemp14, Val1, Val2, bRemoveDoubleEntries)
            Else
                bRemoveDoubleEntries = True
                VarStringSort(svTemp16, svTemp14, Val1, Val2, bRemoveDoubleEntries)
            End If
            p_KeyFlag = False
        End If

        'Win Koordinate
        If InStr(p_svCmdSmall, "{{getwindowpos") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = False

            ' "{{getwindowpos" is 14 characters, so Mid from 15 is the window name. The name is
            ' trimmed unless bMOdKeepSpace is set, in which case the spaces around it are kept.
            svTemp1 = Mid(p_svCmd, 15)
            If bMOdKeepSpace = False Then
                svTemp1 = Trim(svTemp1)
            End If

            ' Here ParseLine gets the whole argument rather than only a nested "{{" tail, and the
            ' empty marker is removed after it.
            ParseLine(svTemp1)
            If bMOdAbortFlag = True Then
                GlobVariable.bGLObMasterFlag = False
                GoTo bIfEndKlaBlockLabel
            End If
            If bMOdEndReadLoop = True Then Exit Sub
            ReplaceText(svTemp1, "#emptyX5#", "", True)
            LogWrite(2, "WindowName: " & svTemp1, False)


            ' mkrGetWindowPos receives the name and four coordinate variables. Their values after
            ' the call are logged as X, Y, XEnd and YEnd.
            mkrGetWindowPos(svTemp1, varPixelX, varPixelY, varPixelX2, nPixelY2)
            LogWrite(2, "WindowCoordinates: X: " & Trim(Str(varPixelX)) & ",  Y: " & Trim(Str(varPixelY)) & ",  XEnd: " & Trim(Str(varPixelX2)) & ",  YEnd: " & Trim(Str(nPixelY2)), True)
        End If

        'Cursor Koordinate
        If InStr(p_svCmdSmall, "{{getcursorpos") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = False

            ' mkrGetCursorPos gets the whole command line. The values in varPixelX and varPixelY
            ' are logged after the call.
            mkrGetCursorPos(p_svCmd, varPixelX, varPixelY)
            LogWrite(2, "CursorCoordinates: X: " & Trim(Str(varPixelX)) & ",  Y: " & Trim(Str(varPixelY)), True)
        End If

        'Show Info
        If InStr(p_svCmdSmall, "{{showinfo") = 1 Then
            ' bMOdShowInfo is set before the text is parsed, so it stays True even if the block
            ' aborts.
            bMOdShowInfo = True
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)
            p_KeyFlag = False

            'Text Info
            svTemp1 = Trim(Mid(p_svCmd, 11))
            ' "{{showinfo" is 10 characters, so the text starts at 11. The whole text goes through
            ' ParseLine.
            ParseLine(svTemp1)
            If bMOdAbortFlag = True Then
                GlobVariable.bGLObMasterFlag = False
                GoTo bIfEndKlaBlockLabel
            End If
            If bMOdEndReadLoop = True Then Exit Sub
            ReplaceText(svTemp1, "#emptyX5#", "", True)
            LogWrite(2, "ShowInfo-Text: " & svTemp1, True)
            ' The dirty flag is saved before the text box is written. If the form was clean,
            ' SetFormUnDirty clears the flag again, so info text shown by a running macro is not
            ' left as an unsaved change.
            bTempShowInfoFlaf = bGLObDirty
            txtDescription.Text = svTemp1

            If bTempShowInfoFlaf = False Then
                SetFormUnDirty()            'Änderungsflag löschen
            End If
        End If

        'Set Loop-Count
        If InStr(p_svCmdSmall, "{{setloop") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1
            End If
            LogWrite(2, p_svCmd, True)
            'Läd Wiederholungszahl in Globvariable
            MOdLoopCount = Val(Mid(p_svCmd, 10))
            p_KeyFlag = False
        End If

        'Zeige Patternviewer
        If InStr(p_svCmdSmall, "{{showpattern") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If

            LogWrite(2, p_svCmd, True)
            ' "{{showpattern" is 13 characters, so the number starts at 14; for example,
            ' "{{showpattern 500" sets 500. This block only stores the time and sets
            ' bMOdShowPatternViewer.
            lngMOdShowPatternTime = Val(Mid(p_svCmd, 14))

            'Start Wiedergabe
            bMOdShowPatternViewer = True

            p_KeyFlag = False

        End If

        If InStr(p_svCmdSmall, "{{waitforkey") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            ' The wait keeps the form responsive: DoEvents lets queued messages run. This loop
            ' never clears bMOdWaitForKey itself, so only a handler run during DoEvents can end
            ' the wait. bMOdAbortFlag is checked after each MySleep, and an abort leaves through
            ' bIfEndKlaBlockLabel.
            bMOdWaitForKey = True
            Do
                Application.DoEvents()
                If bMOdWaitForKey = False Then Exit Do
                MySleep(100, "")
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False

                    GoTo bIfEndKlaBlockLabel
                End If
            Loop

            p_KeyFlag = False
        End If

        If InStr(p_svCmdSmall, "{{waitformouse") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            ' This is the same polling wait as waitforkey, ended when bMOdWaitForMouse is cleared.
            bMOdWaitForMouse = True
            Do
                Application.DoEvents()
                If bMOdWaitForMouse = False Then Exit Do
                MySleep(100, "")
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
            Loop
            p_KeyFlag = False

            ' After the wait, the values in svMOdMouseButton, intMOdMouseButtonX and
            ' intMOdMouseButtonY are stored as three string variables for the macro.
            SetVarString("{{SetStringWaitForMouseX55 " & svMOdMouseButton, varReturnValue)
            SetVarString("{{SetStringWaitForMouseX55X " & intMOdMouseButtonX, varReturnValue)
            SetVarString("{{SetStringWaitForMouseX55Y " & intMOdMouseButtonY, varReturnValue)
        End If

        'Aero nur WIN VISTA ab
        If InStr(p_svCmdSmall, "{{windowsaeroon") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            ' DwmEnableComposition takes 1 to turn desktop composition on and 0 to turn it off.
            ' Any error from the call, such as where the function is not available, is ignored and
            ' the macro goes on.
            On Error Resume Next
            DwmEnableComposition(1)
            On Error GoTo 0

            p_KeyFlag = False
        End If

        If InStr(p_svCmdSmall, "{{windowsaerooff") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            On Error Resume Next
            DwmEnableComposition(0)
            On Error GoTo 0

            p_KeyFlag = False
        End If

        'Hotkeys von Macro einlesen
        If InStr(p_svCmdSmall, "{{readhotkeys") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            ' Reloads the macro hotkeys through ReadMacroHotKeysToArray; no arguments are read.
            ReadMacroHotKeysToArray()
            p_KeyFlag = False
        End If

        'Screen-Size to MsgBox
        If InStr(p_svCmdSmall, "{{screensizemsgbox") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)
            ' Str puts a leading space before each number. On a 1920 by 1080 primary screen, the
            ' box shows 1920, 1080 and a center of 960 / 540. An odd width such as 1367 gives a
            ' half value of 683.5.
            MsgBox("Width / Breite: " & Str(Screen.PrimaryScreen.Bounds.Width) & vbCr & "Height / Höhe: " & Str(Screen.PrimaryScreen.Bounds.Height) & vbCr & "Center / Zentrum: " & Str(Screen.PrimaryScreen.Bounds.Width / 2) & " /" & Str(Screen.PrimaryScreen.Bounds.Height / 2))
            p_KeyFlag = False
        End If

        'Get Screen-Size
        If InStr(p_svCmdSmall, "{{getscreensize") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            ' Only the primary screen is measured. Its width and height go into the two
            ' GetScreenSize variables and into the log.
            SetVar("{{SetVarGetScreenSize_X " & Screen.PrimaryScreen.Bounds.Width, varReturnValue)
            LogWrite(2, "VarGetScreenSize_X= " & Screen.PrimaryScreen.Bounds.Width, False)

            SetVar("{{SetVarGetScreenSize_Y " & Screen.PrimaryScreen.Bounds.Height, varReturnValue)
            LogWrite(2, "VarGetScreenSize_Y= " & Screen.PrimaryScreen.Bounds.Height, True)

            p_KeyFlag = False
        End If

        'Old Pattern Viewer
        If InStr(p_svCmdSmall, "{{oldpattern") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            LogWrite(2, p_svCmd, True)
            ' "{{oldpattern" is 12 characters, so Mid from 14 skips the keyword and one separator
            ' character. No value after that is an error that stops the macro.
            If Mid(p_svCmd, 14) = "" Then
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(452) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                GoTo bIfEndKlaBlockLabel
            End If
            ' Only a value of 1 turns the old pattern mode on. Any other number, or text that Val
            ' reads as 0, turns it off.
            If Val(Mid(p_svCmd, 14)) = 1 Then
                bMOdOldPattern = True
            Else
                bMOdOldPattern = False
            End If

            p_KeyFlag = False
        End If

        If InStr(p_svCmdSmall, "{{resetlogfile") = 1 Then
            ' Nothing happens unless frmOptions.bMOdWriteLogFile is on; p_KeyFlag is cleared
            ' either way.
            If frmOptions.bMOdWriteLogFile = True Then
                LogWrite(1, p_svCmd & svMOdCommentForLog, True)

                ' The log is closed first, so its file is not held open while it is copied and
                ' deleted.
                LogFileClose()
                On Error Resume Next
                ' Copies run from the oldest slot down: Logfile4 to 5, then 3 to 4, 2 to 3, and
                ' the current log to 2. Each file is copied before it is overwritten, and up to
                ' five generations are kept. Missing files are skipped by On Error Resume Next.
                FileCopy(svGLObPathAppData & "\Logfile4.txt", svGLObPathAppData & "\Logfile5.txt")
                FileCopy(svGLObPathAppData & "\Logfile3.txt", svGLObPathAppData & "\Logfile4.txt")
                FileCopy(svGLObPathAppData & "\Logfile2.txt", svGLObPathAppData & "\Logfile3.txt")
                FileCopy(svGLObPathAppData & "\Logfile.txt", svGLObPathAppData & "\Logfile2.txt")
                On Error GoTo 0
                ' The current log is deleted, and LogNew starts a fresh one for svGLObFilename.
                Kill(svGLObPathAppData & "\Logfile.txt")
                LogNew(svGLObFilename)
            End If
            p_KeyFlag = False
        End If

        'Scan Directories
        If InStr(p_svCmdSmall, "{{scandirectories") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, True)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            LogWrite(2, p_svCmd, True)

            ' "{{scandirectories" is 17 characters, so the arguments start at 18 as pipe fields:
            ' two text fields, a number, the output file and an optional number. For
            ' "a|*.txt|1|out.txt|1", svTemp16 is "a", svTemp14 is "*.txt", svTemp17 is "out.txt",
            ' and bTempShowInfoFlaf and bLogDirsFlag are True.
            svArgsRest = Trim(Mid(p_svCmd, 18))
            intRichtung = InStr(1, svArgsRest, "|")
            If intRichtung = 0 Then
            Else
                svTemp16 = Trim(Mid(svArgsRest, 1, intRichtung - 1))
                svArgsRest = Mid(svArgsRest, intRichtung + 1)
                intRichtung = InStr(1, svArgsRest, "|")
                If intRichtung = 0 Then
                Else
                    svTemp14 = Trim(Mid(svArgsRest, 1, intRichtung - 1))
                    svArgsRest = Mid(svArgsRest, intRichtung + 1)         'ScanSubs or not
                    ' Val reads the third field directly from the rest of the string and stops at
                    ' the pipe. Any non-zero value sets the flag.
                    bTempShowInfoFlaf = Not (Val(svArgsRest) = 0)
                    intRichtung = InStr(1, svArgsRest, "|")
                    If intRichtung = 0 Then
                    Else
                        svArgsRest = Mid(svArgsRest, intRichtung + 1)         'Every SubDirectory with loglines
                        intRichtung = InStr(1, svArgsRest, "|")             'look for third
                        If intRichtung = 0 Then
                            svTemp17 = Trim(svArgsRest)
                            bLogDirsFlag = False
                            ' With only three pipes, the output file is the last field and
                            ' bLogDirsFlag is False. The GoTo is needed because intRichtung is 0
                            ' here, and the pipe-count check below would otherwise report an
                            ' error.
                            GoTo bScanDirParamsOkLabel
                        Else
                            svTemp17 = Trim(Mid(svArgsRest, 1, intRichtung - 1))
                            svArgsRest = Mid(svArgsRest, intRichtung + 1)         'Every SubDirectory with loglines
                            bLogDirsFlag = Not (Val(svArgsRest) = 0)
                        End If
                    End If

                End If

            End If
            ' Fewer than three pipes reach this check with intRichtung at 0 and stop the macro
            ' without setting p_bGotoEnde.
            If intRichtung = 0 Then 'Falsche Anzahl von Pipes
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(700) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))

                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                bMOdAbortFlag = True
                Exit Sub
            End If
bScanDirParamsOkLabel:
            ' intRichtung now holds a free file number for the output file.
            intRichtung = FreeFile()

            On Error Resume Next
            ' The output file is deleted first, with errors ignored when it does not exist, so the
            ' Append open below starts with an empty file.
            Kill((svTemp17))
            On Error GoTo 0
            ' Only FileOpen runs under bScanDirectEventErrorLabel. Error trapping is reset right
            ' after, so errors inside ScanDirectories are not sent there.
            On Error GoTo bScanDirectEventErrorLabel

            FileOpen(intRichtung, svTemp17, OpenMode.Append)
            On Error GoTo 0
            ' The counter is reset before the scan. Its final value is stored in the
            ' ScanDirectoriesX55 variable after the file is closed.
            lMOdScanDirCounter = 0
            ScanDirectories(svTemp16, svTemp14, bTempShowInfoFlaf, intRichtung, bLogDirsFlag)

            FileClose((intRichtung))
            SetVar("{{SetVarScanDirectoriesX55 " & Trim(Str(lMOdScanDirCounter)), varReturnValue)
            p_KeyFlag = False
        End If

        'Calculator
        If InStr(p_svCmdSmall, "{{calc") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If
            ' The quotation marker in GlobVariable.svGLObQuotationMark is turned into a real
            ' double quote before the expression is evaluated.
            p_svCmd = p_svCmd.Replace(GlobVariable.svGLObQuotationMark, """")
            LogWrite(2, p_svCmd, False)
            ' doCalc gets p_svCmd as both its input and its output argument. p_KeyFlag is not
            ' changed in this block.
            doCalc(p_svCmd, p_svCmd)
        End If

        'replace braces at copy and control
        If InStr(p_svCmdSmall, "{{bracesreplace") = 1 Then
            LogWrite(1, p_svCmd & svMOdCommentForLog, False)

            Val1 = InStr(3, p_svCmd, "{{")
            If Val1 <> 0 Then
                svTemp1 = Trim(Mid(p_svCmd, Val1))
                svCmdHead = Mid(p_svCmd, 1, Val1 - 1)
                ParseLine(svTemp1)
                If bMOdAbortFlag = True Then
                    GlobVariable.bGLObMasterFlag = False
                    GoTo bIfEndKlaBlockLabel
                End If
                If bMOdEndReadLoop = True Then Exit Sub
                p_svCmd = svCmdHead & svTemp1

            End If

            LogWrite(2, p_svCmd, True)
            ' "{{bracesreplace" is 15 characters, so the arguments start at 16 as open|close|mode.
            ' For "<|>|1", svTemp16 is "<", svTemp14 is ">" and svTemp17 is "1". "<|>|" keeps the
            ' second pipe but leaves the mode empty, which then becomes 1.
            svArgsRest = Trim(Mid(p_svCmd, 16))

            intRichtung = InStr(1, svArgsRest, "|")

            If intRichtung = 0 Then
            Else
                svTemp16 = Trim(Mid(svArgsRest, 1, intRichtung - 1))
                svArgsRest = Mid(svArgsRest, intRichtung + 1)
                intRichtung = InStr(1, svArgsRest, "|")
                If intRichtung = 0 Then
                Else
                    svTemp14 = Trim(Mid(svArgsRest, 1, intRichtung - 1))
                    svTemp17 = Trim(Mid(svArgsRest, intRichtung + 1))
                    If svTemp17 = "" Then           'Wenn letztes Komma übersprungen wurd Standardwert 1 für normal austausch zuweisen 
                        svTemp17 = 1                'Altausch normal
                    End If
                End If

            End If
            ' Two pipes are required, even when the mode field is left empty.
            If intRichtung = 0 Then 'Falsche Anzahl von Pipes
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(453) + vbCr + "'" + p_svCmd + "'" + vbCr + vbCr + Lang(427))

                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                bMOdAbortFlag = True
                Exit Sub
            End If

            ' Modes 0 and 1 need two different strings. In mode 1, both braces would become the
            ' same text. In mode 0, the first Replace would turn every match into "{" and leave
            ' none for "}".
            If (svTemp17 = "0" Or svTemp17 = "1") And (svTemp16 = svTemp14) Then
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(974) + vbCr + vbCr + Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                bMOdAbortFlag = True
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()
            ' GetText returns an empty string when the clipboard holds no text, and every mode
            ' then leaves it empty.
            svClipboardText = My.Computer.Clipboard.GetText()
            System.Windows.Forms.Application.DoEvents()
            ' Mode 1 replaces the braces with the given strings; for example, "{a}" with "<|>|1"
            ' becomes "<a>". Mode 0 below reverses this.
            If svTemp17 = "1" Then
                svClipboardText = Replace(svClipboardText, "{", svTemp16)
                svClipboardText = Replace(svClipboardText, "}", svTemp14)
            End If
            If svTemp17 = "0" Then
                svClipboardText = Replace(svClipboardText, svTemp16, "{")
                svClipboardText = Replace(svClipboardText, svTemp14, "}")
            End If
            ' Mode 2 applies the same brace escaping as decode, with its own placeholder tokens;
            ' for example, "x+1" becomes "x{+}1".
            If svTemp17 = "2" Then
                svClipboardText = Replace(svClipboardText, "{", "#brace-replaceX5#")
                svClipboardText = Replace(svClipboardText, "}", "#brace-replaceX6#")
                svClipboardText = Replace(svClipboardText, "+", "{+}")
                svClipboardText = Replace(svClipboardText, "^", "{^}")
                svClipboardText = Replace(svClipboardText, "%", "{%}")
                svClipboardText = Replace(svClipboardText, "~", "{~}")
                svClipboardText = Replace(svClipboardText, "(", "{(}")
                svClipboardText = Replace(svClipboardText, ")", "{)}")
                svClipboardText = Replace(svClipboardText, "[", "{[}")
                svClipboardText = Replace(svClipboardText, "]", "{]}")
                svClipboardText = Replace(svClipboardText, "#brace-replaceX5#", "{{}")
                svClipboardText = Replace(svClipboardText, "#brace-replaceX6#", "{}}")
            End If
            System.Windows.Forms.Application.DoEvents()
            ' The clipboard is cleared and refilled with the result. A mode other than 0, 1 or 2
            ' writes the text back unchanged.
            My.Computer.Clipboard.Clear()
            System.Windows.Forms.Application.DoEvents()
            My.Computer.Clipboard.SetText(svClipboardText)
            System.Windows.Forms.Application.DoEvents()
            p_KeyFlag = False

        End If

        ' This is the normal end of every block. The labels below are reached only by GoTo or by
        ' the error handler.
        Exit Sub

' This is the shared stop path, and p_bGotoEnde reports the stop to the caller. Every jump to this
' label has already cleared GlobVariable.bGLObMasterFlag.
bIfEndKlaBlockLabel:
        p_bGotoEnde = True
        Exit Sub
' This label is reached only when FileOpen of the scan output fails. The message names the file,
' the file number is closed, p_bGotoEnde is set and error trapping is reset.
bScanDirectEventErrorLabel:
        'Meldung bei Fehler Error Funktion für anlegen und wegschreiben des scanverzeichnis logs
        Beep()
        SetForegroundWindow(hMOdWinHdlKeyRec)
        MsgBox("'" + svTemp17 + Lang(474) + p_svCmd + vbCr + vbCr + Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        GlobVariable.bGLObMasterFlag = False
        FileClose((intRichtung))
        p_bGotoEnde = True
        On Error GoTo 0
    End Sub


End Class
