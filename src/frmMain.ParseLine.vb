Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports Eval3

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements iEvalFunctions


    ''' <summary>
    ''' Expands every "{{...}" command in p_LineText in place and also leaves the result in
    ''' svMOdLineTextGlobal. A command is written with two opening braces and a single closing
    ''' brace. A malformed command shows a message and stops playback through bGLObMasterFlag and
    ''' bMOdAbortFlag. The line then keeps whatever had been expanded up to that point.
    ''' </summary>
    Public Sub ParseLine(ByRef p_LineText As String)
        '------------------------------------------------------------------------------------
        ' Be Aware: This module is a kind of "master module"
        'if you change something here check if you need to do this in other decode modules too ..
        '------------------------------------------------------------------------------------
        Dim bClipRaw As Boolean
        ' Structure for the idle-time query in the pcidle handler. Its cbSize field is filled just
        ' before the API call, and dwTime is read right after it.
        Dim lii As FktWinAPI.LASTINPUTINFO
        ' CmdPos counts the characters in front of the command being replaced, one less than its
        ' InStr position. Strings.Left(p_LineText, CmdPos) is then exactly the text before the
        ' command, and CmdPos plus the name length plus one lands on the first argument character.
        Dim CmdPos As Integer
        ' In the main loop EndPos is the first "}" at or after StartPos. EndPos - StartPos + 1 is
        ' the length of the command text that the splice cuts out of the line.
        Dim EndPos As Integer
        ' In the index loop StartPos is where the found "{{indexN" begins. In the main loop it is
        ' the first "{{" anywhere in the line, which the splice uses to measure the command.
        Dim StartPos As Integer
        ' Split point for the recursive call. Zero means there is no "{{" from the third character
        ' on, and then nothing is split off.
        Dim ListPos As Integer
        ' Comma-separated fields of the serial-time commands. Field 0 begins right after the
        ' command name, and the last field runs to the end of the line, so it still carries the
        ' closing brace.
        Dim Parts() As String
        Dim bVokal As Boolean
        ' Each handler that replaces its command sets Found. The main loop ends after a full pass
        ' in which no handler matched, or earlier through an error jump.
        Dim Found As Boolean
        Dim iPos As Integer
        Dim DateString As String
        Dim fTempValue As Double
        Dim fTempValue2 As Double
        Dim TargetWin As Integer
        Dim iCounter As Integer
        Dim i As Integer
        Dim PartCount As Integer
        Dim Aero_eingeschaltet As Integer
        ' The replacement line is built in three pieces: the text before the command, the inserted
        ' value, then the text after the command's closing brace. Only the finished string is
        ' assigned back to p_LineText.
        Dim NewText As String
        ' Lowercased copy of the line, used to find command names in any case. A few handlers also
        ' hand it to their helpers, so those helpers see their arguments in lower case.
        Dim TestText As String
        Dim iNumberOfRandomChars As Integer
        Dim BreakPos As Integer
        ' iData is the start position in the instr handler and the character code in the chr
        ' handler.
        Dim iData As Integer
        ' lTempValue and lTempValue2 are the two whole-number operands of div and mod, rounded by
        ' CLng.
        Dim lTempValue As Long
        Dim lTempValue2 As Long
        ' iMinDigit and iMaxDigit are the range ends in randomnumber. In randomstring they are the
        ' character codes of the first characters of min and max.
        Dim iMinDigit As Integer
        Dim iMaxDigit As Integer
        ' ExtractLen and ExtractStartPos are the length and start of mid. The replace handler
        ' reuses ExtractStartPos as its start position.
        Dim ExtractLen As Integer
        ' Number of rounds passed to the wait helpers: the optional second value of waitforieready
        ' and the third value of waitforscreenchange.
        Dim nLoops As Integer
        ' First numeric argument of both wait commands, passed on unchanged to the helper.
        Dim iTimeout As Integer
        Dim iRecSize As Integer
        ' Replacement count in the replace handler, raised to -1 when it is lower.
        Dim tempValue As Integer
        Dim iLen As Integer
        Dim ExtractStartPos As Integer
        ' First "}" anywhere in the line. The checkwindow handler measures the window title from
        ' it.
        Dim EndBracePos As Integer
        ' Base day plus the given seconds in the serialtodate handler. The requested part is read
        ' from this value.
        Dim datum As DateTime
        Dim TempText As String
        ' Text operand of mid and replace, taken from before the first separator and trimmed.
        Dim sTextString As String
        ' Text operand of left and right, taken from between the command name and the first
        ' separator in the line.
        Dim TargetText As String
        ' svMinDigit and svMaxDigit are the raw text after the first and after the second comma of
        ' randomstring. Only their first characters become codes.
        Dim svMinDigit As String
        Dim svMaxDigit As String
        ' Lowercase search key for one index slot, "{{index" followed by the digit.
        Dim subIndex As String
        ' Command text from "{{" up to the closing brace, without the brace. It is also shown in
        ' the message for a slot that holds Nothing.
        Dim foundWhat As String
        ' Arguments of waitforieready, read from the fixed position 17 of the line copy to the end
        ' of the line.
        Dim ListString As String
        ' Working copy from which the arguments are peeled off left to right. Each Mid after a
        ' separator drops what was already read, so the next Val starts at the next value.
        Dim WorkText As String
        ' Find text of the replace command.
        Dim Pattern As String
        ' TempText1 and TempText2 are the text to search and the text to find in the instr
        ' handler.
        Dim TempText1 As String
        Dim TempText2 As String
        ' Exchange buffer for helper calls: it goes in holding the line or a built command and
        ' comes back holding the value to insert. In randomstring it holds each drawn character.
        Dim sBufer As String = ""
        ' Clipboard text as it will be inserted: turned into a marker when empty or one blank, and
        ' brace-escaped unless bClipRaw is set.
        Dim svClipboardText As String
        ' Replacement text of the replace command.
        Dim NewStr As String
        ' Window title cut out of a checkwindow command, then trimmed and cleaned of svEmpty
        ' before matching.
        Dim TargetTextX5 As String
        ' Value inserted by many handlers. Those that call GetVar, doCalc or similar helpers
        ' insert whatever the helper leaves in it.
        Dim DestText As String = ""
        ' CmdText is the command text from the first "{{" to its "}", and CmdLen is its length,
        ' used to skip it in the splice.
        Dim CmdText As String
        Dim CmdLen As Integer
        ' One character of the line in the quote-mark loop.
        Dim sChar As String
        ' dtCreate is the moment built by createserialtime; dtAdd is Now moved by the offsets of
        ' addserialtime.
        Dim dtCreate As DateTime
        Dim dtAdd As DateTime
        ' Drive objects for the free-space and used-space commands. Building one for an unknown
        ' drive raises an error, which those handlers skip.
        Dim MyFreeHDDriveInfo As IO.DriveInfo
        Dim MyUsedHDDriveInfo As IO.DriveInfo
        ' Set when a pass of the index loop replaced a slot, which asks for another pass.
        Dim foundSomething As Boolean

        ' Marker texts for an empty and a one-blank clipboard. Commands that read text arguments
        ' strip svEmpty.
        Const svEmpty As String = "#emptyX5#"
        ' No handler in this method strips svSpace, unlike svEmpty, so it stays in the line as
        ' marker text.
        Const svSpace As String = "#spaceX5#"

        ' Text vor dem ersten Befehl abtrennen, den Rest rekursiv auswerten
        ListPos = InStr(3, p_LineText, "{{")
        ' With no split point, the whole line goes straight to the index loop and the main loop at
        ' this level.
        If ListPos <> 0 Then
            ' TempText takes the ListPos - 1 characters before the split, and p_LineText is cut to
            ' begin at that "{{".
            TempText = Mid(p_LineText, 1, ListPos - 1)
            p_LineText = Mid(p_LineText, ListPos)
            ' The extra parentheses pass a copy of p_LineText, so this ByRef call cannot change
            ' it. The expanded tail comes back only through svMOdLineTextGlobal, which every exit
            ' of this method sets.
            ParseLine((p_LineText))
            ' The text before the split is put back in front unchanged. It can still hold a
            ' command only at its first two positions, and the loop below handles that command.
            p_LineText = TempText & svMOdLineTextGlobal
            ' An error in the tail has been shown once; this level does not show it again.
            If bMOdAbortFlag Then GoTo ESCERRX5
        End If

        ' These are cleared after the recursive call returns, so end flags set while expanding the
        ' tail do not carry into this level. bMOdAbortFlag is not cleared here and still reports a
        ' failure from the tail.
        bMOdEndReadLoop = False
        ' Several helper calls below take bMOdEndeFlag as their second argument, and their
        ' handlers test it right after the call.
        bMOdEndeFlag = False

        ' Each character equal to svGLObQuotationMark becomes a real double quote. The Mid
        ' statement overwrites in place and keeps the length, so positions in the line do not
        ' shift.
        For i = 1 To Len(p_LineText)
            ' Mid with length 1 inside the string always gives one character, so only a
            ' one-character svGLObQuotationMark can match here.
            sChar = Mid(p_LineText, i, 1)
            If sChar = svGLObQuotationMark Then
                Mid(p_LineText, i, 1) = """"
            End If
        Next

        ' {{index0}} ... {{index9}} durch die zugehörigen Werte ersetzen
        ' solange wiederholen bis nichts mehr gefunden wird
        Do
            ' Cleared at the start of each pass. A pass that replaces at least one slot runs
            ' another full pass, so an index value that itself holds "{{indexN}" is expanded as
            ' well.
            foundSomething = False
            TestText = LCase(p_LineText)
            ' Slots are tried in the order 0 to 9. Within one pass each digit replaces only its
            ' first occurrence, and further occurrences of the same digit wait for the next pass.
            For i = 0 To 9
                ' Cleared for each digit; only the Select below sets it again, from the slot that
                ' matches.
                svMOdIndexValue = ""
                ' Trim removes the blank that Str puts before the digit, giving keys such as
                ' "{{index3".
                subIndex = "{{index" & Trim(Str(i))
                ' The search runs on a lowercased copy so that "{{Index3}" matches too. Positions
                ' found there are used to cut the original line, which keeps its case.
                StartPos = InStr(1, TestText, subIndex)
                If StartPos <> 0 Then
                    ' The first "}" after the command start closes it. "a{{index3}}b" with
                    ' svMOdIndexValue3 = "X" gives "aX}b", keeping the second brace.
                    EndPos = InStr(StartPos + 1, TestText, "}")
                    If EndPos = 0 Then
                        ' Every error in this method follows one pattern: the window
                        ' hMOdWinHdlKeyRec is brought to the foreground, a message shows the line,
                        ' and clearing bGLObMasterFlag while setting bMOdAbortFlag stops playback.
                        ' Paths through ESCERRX5 also set bMOdEndReadLoop; paths that jump
                        ' straight to EXITX5 do not.
                        SetForegroundWindow(hMOdWinHdlKeyRec)
                        Beep()
                        MsgBox(Lang(545) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                        PlacePointerInMacroWindow(1, 1, 1, 1, False)
                        bGLObMasterFlag = False
                        bMOdAbortFlag = True
                        GoTo EXITX5
                    End If

                    ' foundWhat is everything from "{{" up to the first "}", without the brace. It
                    ' must be exactly "{{index" plus one digit, so "{{index12}" or "{{index1 }"
                    ' fall to Case Else and stop playback.
                    foundWhat = Mid(TestText, StartPos, EndPos - StartPos)

                    ' foundWhat starts with the exact lowercase key that InStr found, so it can
                    ' miss every Case only through what stands between the digit and the brace.
                    Select Case foundWhat
                        Case "{{index0"
                            svMOdIndexValue = svMOdIndexValue0
                        Case "{{index1"
                            svMOdIndexValue = svMOdIndexValue1
                        Case "{{index2"
                            svMOdIndexValue = svMOdIndexValue2
                        Case "{{index3"
                            svMOdIndexValue = svMOdIndexValue3
                        Case "{{index4"
                            svMOdIndexValue = svMOdIndexValue4
                        Case "{{index5"
                            svMOdIndexValue = svMOdIndexValue5
                        Case "{{index6"
                            svMOdIndexValue = svMOdIndexValue6
                        Case "{{index7"
                            svMOdIndexValue = svMOdIndexValue7
                        Case "{{index8"
                            svMOdIndexValue = svMOdIndexValue8
                        Case "{{index9"
                            svMOdIndexValue = svMOdIndexValue9
                        Case Else
                            SetForegroundWindow(hMOdWinHdlKeyRec)
                            Beep()
                            MsgBox(Lang(546) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                            PlacePointerInMacroWindow(1, 1, 1, 1, False)
                            bGLObMasterFlag = False
                            bMOdAbortFlag = True
                            GoTo EXITX5
                    End Select

                    ' A slot that holds Nothing stops playback with the slot name in the message.
                    ' An empty string is accepted and just removes the command.
                    If IsNothing(svMOdIndexValue) Then
                        SetForegroundWindow(hMOdWinHdlKeyRec)
                        Beep()
                        MsgBox(foundWhat & Lang(547) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                        PlacePointerInMacroWindow(1, 1, 1, 1, False)
                        bGLObMasterFlag = False
                        bMOdAbortFlag = True
                        GoTo EXITX5
                    End If

                    ' Only one closing brace belongs to the command. Example: "a{{index3}b" with
                    ' svMOdIndexValue3 = "X" gives StartPos 2 and EndPos 10, so the result is
                    ' "aXb".
                    NewText = Strings.Left(p_LineText, StartPos - 1) & svMOdIndexValue
                    ' Mid from EndPos + 1 keeps everything after the closing brace, including any
                    ' later commands, which the next digits or passes then find.
                    NewText &= Mid(p_LineText, EndPos + 1)
                    p_LineText = NewText
                    ' TestText is set to the line without lowercasing. For the rest of this pass
                    ' only lowercase index commands are found, but foundSomething is already True,
                    ' so the next pass lowers the line again and finds the rest.
                    TestText = p_LineText
                    foundSomething = True
                End If
            Next
        Loop While foundSomething

        TestText = LCase(p_LineText)

        ' Each pass tries every command once, in this order. The loop repeats while a pass
        ' replaced anything, so a value that brings in a new command is expanded on the next pass.
        ' The checks are plain prefix searches, so a name must be tested before any shorter name
        ' it begins with: datetime before date, and createserialtime before cr.
        Do
            ' Cleared at the start of each pass. Only a handler that completes its splice sets it
            ' again.
            Found = False
            ' Command names are matched on the lowercased copy, so they are case-insensitive.
            ' Arguments are read from p_LineText and keep their case.
            TestText = LCase(p_LineText)
            ' {{randomnumber,min,max}} Zufallszahl zwischen min und max
            If InStr(TestText, "{{randomnumber") <> 0 Then
                If bMOdIfFlag Then
                    ' With bMOdIfFlag set, the line is logged as it stands before this command is
                    ' replaced. Every command below does the same.
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{randomnumber") - 1
                WorkText = p_LineText
                ' CmdPos counts the characters before the command, so CmdPos + 15 is the first
                ' character after the 14-letter name. Val skips leading blanks and stops at the
                ' comma or brace: " 1,6}" gives 1, then "6}" gives 6.
                WorkText = Mid(WorkText, CmdPos + 15)
                ' CInt rounds a fractional Val result to the nearest whole number, halves to even,
                ' so a minimum written as 2.5 becomes 2.
                iMinDigit = CInt(Val(WorkText))
                iPos = InStr(1, WorkText, ",")
                WorkText = Mid(WorkText, iPos + 1)
                ' A maximum below the minimum is not rejected. With minimum 6 and maximum 1 the
                ' formula is (1 - 6 + 1) * Rnd + 6, a value from just above 2 up to 6, so Int
                ' yields 2 to 6.
                iMaxDigit = CInt(Val(WorkText))
                ' Without a comma the maximum would have been read from the same text as the
                ' minimum. The command is rejected instead.
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(548) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                Randomize()
                ' Rnd lies in [0, 1), so Int((max - min + 1) * Rnd + min) covers min to max
                ' inclusive: 1 and 6 give 1 to 6. Str puts a blank before a non-negative number,
                ' and Trim removes it. Randomize reseeds from the system timer each time.
                WorkText = Trim(Str(Int((iMaxDigit - iMinDigit + 1) * Rnd() + iMinDigit)))
                ' Splice: keep the CmdPos characters before the command, add the value, then skip
                ' the command's text. The length skipped is that of the first "{{...}" in the
                ' line, measured from StartPos, but it is applied from CmdPos. Both point at the
                ' same command while it is the first "{{" left, which the split at the top
                ' provides for commands written in the original line. Example: "{{randomnumber
                ' 1,6}xyz" with 4 drawn gives CmdPos 0, StartPos 1, EndPos 19 and CmdLen 19, so
                ' the result is "4xyz".
                NewText = Strings.Left(p_LineText, CmdPos) & WorkText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                ' EndPos is zero when no "}" follows the first "{{" in the line. The command
                ' length cannot be measured then, so playback stops through ESCERRX5, as in every
                ' handler below that makes this check.
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCrLf & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                ' Mid with a start beyond the end of the line gives an empty string, so a command
                ' at the very end leaves nothing after the value.
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                ' Found makes the main loop run at least one more full pass, so commands that the
                ' inserted value brings in, or that an earlier handler in the order skipped, are
                ' looked at again.
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' {{mkrfilename}} Name des laufenden Makros
            If InStr(TestText, "{{mkrfilename") <> 0 Then
                CmdPos = InStr(TestText, "{{mkrfilename") - 1
                ' An unsaved macro has no file name, so "Unnamed" is inserted instead of an empty
                ' string.
                DestText = FktFile.FileGetName(svGLObFilename)
                If DestText = "" Then
                    DestText = "Unnamed"
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' Syntax is "{{randomstring count,min,max}". Only the first character of min and of
            ' max is used, as the ends of a character-code range. A min of "az" gives mixed ASCII
            ' letters, and "a2" gives letters accepted by Vocal_consonant for the alternating
            ' bVokal state. In both modes max must still be given, because the second comma is
            ' required.
            If InStr(TestText, "{{randomstring") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{randomstring") - 1
                WorkText = p_LineText
                ' CmdPos + 15 is the first character after the 14-letter name, where the count
                ' begins.
                WorkText = Mid(WorkText, CmdPos + 15)
                ' The count comes from Val at that point, so "{{randomstring 5,a,f}" asks for 5
                ' characters. A count of 0 or less runs none of the loops below and inserts an
                ' empty string.
                iNumberOfRandomChars = CInt(Val(WorkText))
                iPos = InStr(1, WorkText, ",")
                WorkText = Mid(WorkText, iPos + 1)
                ' svMinDigit holds everything after the first comma up to the end of the line, for
                ' example "a,f}". The "az" and "a2" tests below search all of it, while Asc reads
                ' only its first character.
                svMinDigit = Trim(WorkText)
                iPos = InStr(1, WorkText, ",")
                WorkText = Mid(WorkText, iPos + 1)
                ' svMaxDigit holds everything after the second comma, for example "f}". Asc reads
                ' its first character, here "f".
                svMaxDigit = Trim(WorkText)
                ' iPos here is the result of the second comma search. Without a second comma
                ' svMaxDigit was read from the same text as svMinDigit, so the command is
                ' rejected.
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(548) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                ' Trim leaves empty text only where nothing but blanks follows a comma up to the
                ' end of the line. Asc would raise an error on empty text, so the command is
                ' stopped before that.
                If svMinDigit = "" Or svMaxDigit = "" Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(1012) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                iMinDigit = Asc(svMinDigit)
                iMaxDigit = Asc(svMaxDigit)
                Randomize()
                WorkText = ""
                If InStr(LCase(svMinDigit), "az") <> 0 Then
                    For iCounter = 1 To iNumberOfRandomChars
                        Do
                            ' Draws codes 65 to 122 and redraws on 91 to 96, the six symbols
                            ' between "Z" and "a", so only ASCII letters remain.
                            sBufer = Chr(CInt(Int(58 * Rnd() + 65)))
                        Loop Until Asc(sBufer) <= 90 Or Asc(sBufer) >= 97
                        WorkText &= sBufer
                    Next
                ElseIf InStr(LCase(svMinDigit), "a2") <> 0 Then
                    ' Whether the first letter is checked as vowel or consonant is chosen at
                    ' random. bVokal then flips after every letter.
                    bVokal = Rnd() > 0.5
                    For iCounter = 1 To iNumberOfRandomChars
                        Do
                            Do
                                sBufer = Chr(CInt(Int(58 * Rnd() + 65)))
                            Loop Until Asc(sBufer) <= 90 Or Asc(sBufer) >= 97
                        Loop Until Vocal_consonant(sBufer, bVokal)
                        WorkText &= sBufer
                        If bVokal Then
                            bVokal = False
                        Else
                            bVokal = True
                        End If
                    Next
                Else
                    For iCounter = 1 To iNumberOfRandomChars
                        ' Codes run from Asc(min) to Asc(max) inclusive: "{{randomstring 4,a,f}"
                        ' gives four characters from "a" to "f".
                        WorkText &= Chr(CInt(Int((iMaxDigit - iMinDigit + 1) * Rnd() + iMinDigit)))
                    Next
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & WorkText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' {{clipboard}} Windows Zwischenablage einfügen
            If InStr(TestText, "{{clipboard") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                ' Only "{{clipboard0" at the very start of the line sets bClipRaw. It then stays
                ' set for the rest of this call, and the clipboard text is inserted with its
                ' braces unescaped.
                If InStr(TestText, "{{clipboard0") = 1 Then
                    bClipRaw = True
                End If
                CmdPos = InStr(TestText, "{{clipboard") - 1
                ' Clipboard.GetText returns an empty string when the clipboard holds no text,
                ' which the next step turns into svEmpty.
                svClipboardText = My.Computer.Clipboard.GetText()
                ' An empty clipboard becomes the svEmpty marker and a single blank becomes the
                ' svSpace marker, so the command still leaves visible text behind. Commands that
                ' read text arguments strip svEmpty again before they use it.
                If svClipboardText = "" Then
                    svClipboardText = svEmpty
                End If
                If svClipboardText = " " Then
                    svClipboardText = svSpace
                End If
                If Not bClipRaw Then
                    ' Braces are escaped in three steps: each "{" becomes a temporary token, each
                    ' "}" becomes "{}}", then the token becomes "{{}". Replacing "{" directly
                    ' would let the second step rewrite the braces just added. Example: "a{b}"
                    ' becomes "a{{}b{}}". The token itself must not occur in the clipboard text.
                    FktCommon.ReplaceText(svClipboardText, "{", "hat34amu77na", True)
                    FktCommon.ReplaceText(svClipboardText, "}", "{}}", True)
                    FktCommon.ReplaceText(svClipboardText, "hat34amu77na", "{{}", True)
                End If
                ' In raw mode the clipboard's braces go in unescaped, so a "{{" in the clipboard
                ' text can be picked up as a command by later handlers in this pass or in the next
                ' one.
                NewText = Strings.Left(p_LineText, CmdPos) & svClipboardText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{comparefiles") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{comparefiles") - 1
                sBufer = p_LineText
                ' svEmpty markers are removed from a copy of the line before it is handed over.
                ' sBufer is then read back as the command's result.
                FktCommon.ReplaceText(sBufer, svEmpty, "", True)
                ' CompareFiles gets the cleaned copy and the shared end flag. p_LineText itself is
                ' not passed and stays as it was until the splice below.
                CompareFiles(sBufer, bMOdEndeFlag)
                ' When the helper sets bMOdEndeFlag, playback aborts through EXITX5 without
                ' setting bMOdEndReadLoop.
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                ' Only sBufer from the helper goes into the line. The text around the command is
                ' taken from p_LineText, not from the copy that was handed over.
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{findfile") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{findfile") - 1
                sBufer = p_LineText
                ' svEmpty is stripped here as well, so an empty clipboard inserted earlier reaches
                ' FindFile as no text.
                FktCommon.ReplaceText(sBufer, svEmpty, "", True)
                FindFile(sBufer, bMOdEndeFlag)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{checkfocus") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{checkfocus") - 1
                ' Unlike comparefiles and findfile, this copy is passed without removing svEmpty.
                sBufer = p_LineText
                CheckFocus(sBufer, bMOdEndeFlag)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{waitforfocus") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{waitforfocus") - 1
                ' Passed the same way as in checkfocus, with svEmpty still in the copy.
                sBufer = p_LineText
                WaitForFocus(sBufer, bMOdEndeFlag)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{waitforendfocus") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{waitforendfocus") - 1
                ' The line copy and the shared end flag go in; a set flag ends playback through
                ' EXITX5.
                sBufer = p_LineText
                WaitForEndFocus(sBufer, bMOdEndeFlag)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{waitforieready") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{waitforieready") - 1
                sBufer = p_LineText
                ' The offset 17 is fixed. It is the first character after the 16-letter
                ' "{{waitforieready" only when the command opens the line.
                ListString = Mid(sBufer, 17)
                iPos = InStr(1, ListString, ",")
                ' The second value defaults to 8 when only one is given, and values below 1 become
                ' 1. "{{waitforieready 30}" passes 30 and 8; "{{waitforieready 30,0}" passes 30
                ' and 1.
                nLoops = 8
                If iPos <> 0 Then
                    ' iTimeout is read from the text before the comma and nLoops from the text
                    ' after it. Val stops at the brace, so " 30,5}" gives 30 and 5.
                    iTimeout = CInt(Val(Mid(ListString, 1, iPos - 1)))
                    nLoops = CInt(Val(Mid(ListString, iPos + 1)))
                Else
                    ' Without a comma the same text is read again from sBufer, giving the same
                    ' number Val would read from ListString.
                    iTimeout = CInt(Val(Mid(sBufer, 17)))
                End If
                If nLoops < 1 Then
                    nLoops = 1
                End If
                ' Unlike the focus helpers, WaitForIEReady is not given bMOdEndeFlag. The test
                ' below reads the shared field as it stands after the call.
                WaitForIEReady(sBufer, iTimeout, nLoops)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                ' As in the other helper handlers, whatever sBufer holds after the call replaces
                ' the command.
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{waitforscreenchange") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{waitforscreenchange") - 1
                WorkText = p_LineText
                ' Skips the 21-letter name; three comma-separated values follow. The iPos test
                ' reads the second comma, so all three values are required.
                WorkText = Mid(WorkText, CmdPos + 22)
                ' With the command opening the line, "{{waitforscreenchange 10,50,3}" gives
                ' iTimeout 10, iRecSize 50 and nLoops 3.
                iTimeout = CInt(Val(WorkText))
                iPos = InStr(1, WorkText, ",")
                WorkText = Mid(WorkText, iPos + 1)
                iRecSize = CInt(Val(WorkText))
                iPos = InStr(1, WorkText, ",")
                WorkText = Mid(WorkText, iPos + 1)
                nLoops = CInt(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(548) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                ' A size above 100 only beeps and shows Lang(697) as status text. The wait
                ' still runs.
                If iRecSize > 100 Then
                    Beep()
                    SetStatusTextInfo(Lang(697))
                End If
                ' As with waitforieready, the end flag is not passed; it is read from the shared
                ' field after the call.
                WaitForScreenChange(sBufer, iTimeout, iRecSize, nLoops)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    GoTo EXITX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{getpixel") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{getpixel") - 1
                ' GetPixelBribenor reads the lowercased line, so its arguments reach it in lower
                ' case. The value it returns in sBufer replaces the command.
                GetPixelBribenor(TestText, sBufer)
                ' A failure here goes through ESCERRX5 and clears bGLObMasterFlag, so unlike the
                ' file and focus handlers it also sets bMOdEndReadLoop.
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{getgendelay") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{getgendelay") - 1
                ' -1 means no internal delay is set, so the value typed in txtGenDelay is used
                ' instead. The fraction is dropped toward zero: 12.7 gives "12".
                If nMOdInternalGenDelayTime <> -1 Then
                    sBufer = CStr(nMOdInternalGenDelayTime)
                Else
                    ' Val reads only the leading number of the text box, so an empty or
                    ' non-numeric box gives "0", and "250ms" gives "250".
                    sBufer = CStr(Fix(Val(txtGenDelay.Text)))
                End If
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{findpattern") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{findpattern") - 1
                If bMOdOldPattern Then
                    ' The helper gets the lowercased line and leaves the value to insert in
                    ' sBufer. A failure leaves through ESCERRX5, as in getpixel.
                    FindPatternKraNew(TestText, sBufer)
                Else
                    FindPatternKraNew(TestText, sBufer)
                End If
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{rgb") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{rgb") - 1
                ' As with getpixel, the lowercased line goes in and the value comes back in
                ' sBufer. The name is found by a plain prefix search for "{{rgb".
                RGBBribenor(TestText, sBufer)
                If bMOdEndeFlag Then
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & sBufer
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' A variable or ask command with nothing before its "}", at the very start of the
            ' line, stops playback here. This happens before the handlers further down see it in
            ' this pass.
            If InStr(TestText, "{{var}") = 1 Or InStr(TestText, "{{globvar}") = 1 Or InStr(TestText, "{{setvar}") = 1 Or InStr(TestText, "{{setglobvar}") = 1 Or InStr(TestText, "{{ask}") = 1 Or InStr(TestText, "{{writeask}") = 1 Then
                SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(680))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                EndPos = 2000
                bMOdAbortFlag = True
                bGLObMasterFlag = False
                GoTo ESCERRX5
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{datetime") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{datetime") - 1
                ' This format has no colon or slash, so the result can be used in a file name.
                DateString = Now.ToString("yyyy-MM-dd-HH-mm-ss")
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' "{{date" also matches "{{datetime", which is why the datetime block must stay above
            ' this one. Both spellings here give the same yyyy-MM-dd text.
            If InStr(TestText, "{{date-") <> 0 Or InStr(TestText, "{{date") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                If InStr(TestText, "{{date-") <> 0 Then
                    ' When "{{date-" occurs anywhere in the line, that occurrence is the one
                    ' replaced, even if a plain "{{date" comes earlier.
                    CmdPos = InStr(TestText, "{{date-") - 1
                Else
                    CmdPos = InStr(TestText, "{{date") - 1
                End If
                DateString = Now.ToString("yyyy-MM-dd")
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{time") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{time") - 1
                ' TimeOfDay carries only the clock time. The format has no colon.
                DateString = TimeOfDay.ToString("HH-mm-ss")
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{serialtime") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{serialtime") - 1
                ' Counts seconds from the base date in the literal up to Now. Now is local time,
                ' and no zone shift is applied. Str puts a blank before the number, and the value
                ' is inserted with that blank.
                DateString = Str(DateDiff(DateInterval.Second, #1/1/1970#, Now))
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{createserialtime") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{createserialtime") - 1
                ' The brace check runs before the fields are parsed, on the unchanged line, so an
                ' unclosed command is reported as such and not as a field count error.
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' The offset 19 skips "{{createserialtime" (18 letters) and one separator. Syntax is
                ' "{{createserialtime year,month,day,hour,minute,second}".
                TestText = TestText.Substring(CmdPos + 19)
                ' Split keeps empty fields and allows more than six. Only the first six are read,
                ' so a seventh value is ignored.
                Parts = TestText.Split(","c)
                PartCount = Parts.Length
                ' Fewer than six comma-separated fields stops playback.
                If PartCount < 6 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(p_LineText & vbCr & Lang(1014) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' The last field still carries the closing brace. Val stops at it, so "30}"
                ' becomes " 30", which CInt accepts. Fields that form no valid date and time stop
                ' playback as a syntax error.
                Parts(5) = Str(Val(Parts(5)))
                ' For a DateTime, Nothing is DateTime.MinValue. Under Resume Next a failing
                ' constructor skips the assignment, so dtCreate keeps that value and the test
                ' below catches it.
                dtCreate = Nothing
                On Error Resume Next
                ' CInt accepts blanks around a number. A field that is not a number, or a day that
                ' does not exist in its month, raises an error that the same Resume Next skips.
                ' Example: "{{createserialtime 1970,1,1,1,0,5}" gives hour 1, minute 0 and second
                ' 5 on the base day.
                dtCreate = New DateTime(CInt(Parts(0)), CInt(Parts(1)), CInt(Parts(2)), CInt(Parts(3)), CInt(Parts(4)), CInt(Parts(5)))
                On Error GoTo 0
                If dtCreate = Nothing Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(452) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' Continuing the example, one hour and five seconds after the base gives " 3605",
                ' with Str's leading blank kept in the line.
                DateString = Str(DateDiff(DateInterval.Second, #1/1/1970#, dtCreate))
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                ' StartPos and EndPos are taken again from the same unchanged line, so they equal
                ' the values checked before parsing and need no second check.
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{addserialtime") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{addserialtime") - 1
                ' Checked on the unchanged line before any field is read, as in createserialtime.
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' The offset 16 skips "{{addserialtime" (15 letters) and one separator. Six
                ' offsets follow and are added to Now in the order years, months, days, hours,
                ' minutes, seconds. Negative values move back in time.
                TestText = TestText.Substring(CmdPos + 16)
                Parts = TestText.Split(","c)
                PartCount = Parts.Length
                If PartCount < 6 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(p_LineText & vbCr & Lang(1014) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' As in createserialtime, Val drops the brace from the last field, and Str turns
                ' the number back into text for CDbl below.
                Parts(5) = Str(Val(Parts(5)))
                ' The offsets start from Now, local time, the same clock that serialtime reads.
                dtAdd = Now
                ' AddMonths keeps the day but clamps it to the end of a shorter month, so the
                ' order of these steps matters near month ends. Years and months go through CInt;
                ' the other offsets go through CDbl.
                dtAdd = dtAdd.AddYears(CInt(Parts(0)))
                dtAdd = dtAdd.AddMonths(CInt(Parts(1)))
                dtAdd = dtAdd.AddDays(CDbl(Parts(2)))
                dtAdd = dtAdd.AddHours(CDbl(Parts(3)))
                dtAdd = dtAdd.AddMinutes(CDbl(Parts(4)))
                dtAdd = dtAdd.AddSeconds(CDbl(Parts(5)))
                ' Seconds from the base date to the shifted moment, inserted with Str's leading
                ' blank like the other serial values.
                DateString = Str(DateDiff(DateInterval.Second, #1/1/1970#, dtAdd))
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{serialtodate") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{serialtodate") - 1
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' The offset 15 skips "{{serialtodate" (14 letters) and one separator. Syntax is
                ' "{{serialtodate seconds,unit}".
                TestText = TestText.Substring(CmdPos + 15)
                Parts = TestText.Split(","c)
                PartCount = Parts.Length
                ' Fewer than two fields means no comma after the seconds, so there is no unit to
                ' read.
                If PartCount < 2 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(p_LineText & vbCr & Lang(1014) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' Seconds are counted from midnight of the base day built here, with no time zone
                ' applied. Example: 86400 with unit DAY gives 2; with unit HOUR it gives 0.
                datum = New DateTime(1970, 1, 1, 0, 0, 0).AddSeconds(Val(Parts(0)))
                ' Parts(1) runs to the next comma or to the end of the line, so a unit written "
                ' day}" becomes " DAY}" here.
                sBufer = Parts(1).ToUpper()
                ' The unit's last character is taken to be the closing brace and dropped, so the
                ' unit must end right at "}". Case and surrounding blanks do not matter.
                sBufer = Trim(Strings.Left(sBufer, sBufer.Length - 1))
                Select Case sBufer
                    Case "DATE"
                        ' datum.Date is at midnight, so CStr shows only the date, in the current
                        ' culture's short format.
                        DateString = CStr(datum.Date)
                    Case "DATEANDTIME"
                        ' MMM is the month abbreviation of the current culture.
                        DateString = datum.ToString("dd.MMM.yyyy HH:mm:ss")
                    Case "SECOND"
                        DateString = CStr(datum.Second)
                    Case "MINUTE"
                        DateString = CStr(datum.Minute)
                    Case "HOUR"
                        DateString = CStr(datum.Hour)
                    Case "DAY"
                        DateString = CStr(datum.Day)
                    Case "MONTH"
                        DateString = CStr(datum.Month)
                    Case "YEAR"
                        DateString = CStr(datum.Year)
                    Case "DAYOFWEEK"
                        ' CStr turns the enum into its number: 0 for Sunday through 6 for
                        ' Saturday.
                        DateString = CStr(datum.DayOfWeek)
                    Case "DAYOFYEAR"
                        DateString = CStr(datum.DayOfYear)
                    ' An unknown unit name stops playback.
                    Case Else
                        DateString = CStr(datum.Date)
                        SetForegroundWindow(hMOdWinHdlKeyRec)
                        Beep()
                        MsgBox(Lang(215) & ": '" & p_LineText & "' " & Lang(1034) & vbCr & vbCr & Lang(427))
                        PlacePointerInMacroWindow(1, 1, 1, 1, False)
                        EndPos = 2000
                        bMOdAbortFlag = True
                        bGLObMasterFlag = False
                        GoTo ESCERRX5
                End Select
                ' The brace was checked before parsing, so the splice below measures the command
                ' without a second check.
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' {{pcidle}} Sekunden seit der letzten Benutzereingabe
            If InStr(TestText, "{{pcidle") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{pcidle") - 1
                ' GetLastInputInfo requires cbSize to hold the structure size before the call.
                lii.cbSize = Len(lii)
                FktWinAPI.GetLastInputInfo(lii)
                ' Both tick values are milliseconds since system start. The difference divided by
                ' 1000 and cut by Int gives whole idle seconds: 125400 and 120000 give 5. The
                ' result keeps the leading blank from Str.
                DateString = Str(Int((FktWinAPI.GetTickCount() - lii.dwTime) / 1000))
                NewText = Strings.Left(p_LineText, CmdPos) & DateString
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{doimport") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{doimport") - 1
                ' The call takes no arguments. The handler reads its outcome from the shared
                ' fields MOdImportPos and MOdPartText.
                GetImportPart()
                ' A MOdImportPos of 0 after GetImportPart ends parsing with the import error
                ' message.
                If MOdImportPos = 0 Then
                    GoTo IMPORTERRX5
                End If
                ' MOdPartText as GetImportPart left it replaces the command.
                NewText = Strings.Left(p_LineText, CmdPos) & MOdPartText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{importnextline") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{importnextline") - 1
                WorkText = p_LineText
                ' The offset 17 skips "{{importnextline" (16 letters) and one separator. The last
                ' character of the line is dropped as the closing brace. On Error Resume Next
                ' covers an empty remainder, where Len - 1 is negative and Left throws.
                WorkText = Mid(WorkText, CmdPos + 17)
                On Error Resume Next
                WorkText = Strings.Left(WorkText, Len(WorkText) - 1)
                On Error GoTo 0
                ' The number after the name goes to ReadNextImportFileLine together with
                ' MOdPartText. The handler then inserts MOdPartText, as doimport does.
                ReadNextImportFileLine(CInt(Val(WorkText)), MOdPartText)
                NewText = Strings.Left(p_LineText, CmdPos) & MOdPartText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
                ' Set only after the splice succeeded, so an error path above leaves
                ' bMOdImportLineRead as it was.
                bMOdImportLineRead = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{loop") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{loop") - 1
                ' The number inserted is MOdLoopCount plus MOdOffset, not the bare count.
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(MOdLoopCount + MOdOffset))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{mloop") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{mloop") - 1
                ' Unlike loop, the master count is inserted without MOdOffset. Trim removes Str's
                ' leading blank.
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(MOdLoopCountMaster))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{getosversion") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{getosversion") - 1
                ' Environment.OSVersion.ToString gives the platform name followed by the version
                ' number as one string.
                NewText = Strings.Left(p_LineText, CmdPos) & Environment.OSVersion.ToString()
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{var") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{var") - 1
                ' GetVar gets the whole line with its original case, and its result comes back in
                ' DestText. A bare "{{var}" that opens the line was already stopped above.
                GetVar(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{string") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{string") - 1
                ' Same pattern as var: the whole line goes to GetVarString, and DestText comes
                ' back as the value.
                GetVarString(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{true") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{true") - 1
                ' "{{true" becomes "1" and "{{false" below becomes "0", the same digits that
                ' checkwindow and isnumeric insert.
                DestText = "1"
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{appdatapath") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{appdatapath") - 1
                ' The stored application-data path is inserted as it is, with no separator added
                ' or removed.
                DestText = svGLObPathAppData
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{apppath") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{apppath") - 1
                ' DirectoryPath comes without a trailing backslash, unlike the macropath value
                ' below.
                DestText = My.Application.Info.DirectoryPath
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{macropath") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{macropath") - 1
                ' Taken from the same svGLObFilename as mkrfilename, but with no fallback text for
                ' a macro that has no file name.
                DestText = FktFile.FileGetPath(svGLObFilename)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{getaerostate") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{getaerostate") - 1
                ' Stays 0 when the call fails, for example where the DWM library is missing; the
                ' error is ignored.
                Aero_eingeschaltet = 0
                On Error Resume Next
                FktWinAPI.DwmIsCompositionEnabled(Aero_eingeschaltet)
                On Error GoTo 0
                ' The API writes a BOOL into the variable, nonzero when composition is on.
                ' Trim(Str(...)) turns it into digits without the leading blank.
                DestText = Trim(Str(Aero_eingeschaltet))
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            ' "{{cr" is also the start of "{{createserialtime". That command is handled earlier in
            ' the pass and is gone by this point, so the createserialtime block must stay above
            ' this one.
            If InStr(TestText, "{{cr") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{cr") - 1
                DestText = vbCr
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{lf") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{lf") - 1
                ' A line feed alone; "{{cr}{{lf}" gives a carriage return followed by a line feed.
                DestText = vbLf
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{tab") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{tab") - 1
                ' A single tab character replaces the command.
                DestText = vbTab
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{false") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{false") - 1
                ' Counterpart of "{{true", inserting "0".
                DestText = "0"
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{getwindowname") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{getwindowname") - 1
                ' The foreground window at this moment, which can belong to any program. Its
                ' handle is narrowed to Integer for the title helper.
                TargetWin = CType(FktWinAPI.GetForegroundWindow(), Integer)
                DestText = FktCommon.s_BribenorGetWindowTitle(TargetWin)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{checkwindow") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{checkwindow") - 1
                sBufer = p_LineText
                TargetTextX5 = p_LineText
                ' EndBracePos is the first "}" in the line. Example: in "{{checkwindow Editor}"
                ' the "}" is at 21, so the title is Mid(..., 15, 6) = "Editor". A "}" at 15 or
                ' earlier means an empty title and stops playback.
                EndBracePos = InStr(p_LineText, "}")
                If EndBracePos = 0 Then
                    ' With no "}" in the line, 16 passes the check below and a one-character title
                    ' is taken. The missing brace is reported later at the splice, after the
                    ' window check has already run.
                    EndBracePos = 16
                End If
                If Not (EndBracePos - 15 > 0) Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(876) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                ' The offset 15 skips the 13-letter name and one separator. The length EndBracePos
                ' - 15 is measured from the start of the line, so it fits only when the command
                ' opens it.
                TargetTextX5 = Mid(TargetTextX5, CmdPos + 15, EndBracePos - 15)
                ' The result is "1" unless the window check below fails.
                DestText = "1"
                ' Unless bMOdKeepSpace is set, blanks around the title are trimmed before
                ' matching.
                If Not bMOdKeepSpace Then
                    TargetTextX5 = Trim(TargetTextX5)
                End If
                ' svEmpty is removed from the title, so an empty clipboard inserted into the
                ' command leaves no marker text in the title to match.
                FktCommon.ReplaceText(TargetTextX5, svEmpty, "", True)
                If bGLObUseNewSwitch Then
                    ' With bGLObUseNewSwitch set, a False result from BribenorSwitchToWindowNew
                    ' gives "0".
                    If Not BribenorSwitchToWindowNew(TargetTextX5) Then
                        DestText = "0"
                    End If
                Else
                    ' An error from AppActivate jumps to CHECKWINERRX5 and gives "0". This handler
                    ' lasts only until the On Error GoTo 0 below.
                    On Error GoTo CHECKWINERRX5
                    ' "#MKRX5#", in any case, stands for this program's own window, found by its
                    ' title Me.Text.
                    If UCase(TargetTextX5) = "#MKRX5#" Then
                        ' AppActivate raises an error when no window matches. A match brings that
                        ' window to the front, so a successful check also activates it.
                        AppActivate(Me.Text)
                    Else
                        AppActivate(TargetTextX5)
                    End If
                    On Error GoTo 0
                End If
                GoTo CHECKWINOKX5
' Reached only through the On Error jump above; the normal path skips over it.
CHECKWINERRX5:
                DestText = "0"
CHECKWINOKX5:
                ' DestText is "1" or "0" here, and it replaces the whole command as in the other
                ' handlers.
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{filesize") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{filesize") - 1
                WorkText = p_LineText
                ' The offset 11 skips "{{filesize" (10 letters) and one separator. The last
                ' character of the line is dropped as the closing brace.
                WorkText = Mid(WorkText, CmdPos + 11)
                On Error Resume Next
                WorkText = Strings.Left(WorkText, Len(WorkText) - 1)
                On Error GoTo 0
                ' The path is wrapped as a findfile command for FindFile. A result of "0" is read
                ' as file not found and gives -1.
                sBufer = "{{FindFile " & Trim(WorkText) & "}"
                ' FindFile gets the built command and the shared end flag. Its result is only
                ' compared with "0" here.
                FindFile(sBufer, bMOdEndeFlag)
                If sBufer = "0" Then
                    ' CStr(-1) is "-1", which then passes through the same Str call as a real
                    ' size.
                    DestText = CStr(-1)
                Else
                    ' FileLen gives the size in bytes of the trimmed path.
                    DestText = FileLen(Trim(WorkText)).ToString()
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & Str(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{hdfreespace") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{hdfreespace") - 1
                WorkText = p_LineText
                ' The offset 14 skips "{{hdfreespace" (13 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 14)
                ' An empty DestText marks failure. If the drive lookup or the size read raises,
                ' Resume Next skips the assignment, and the check below stops playback.
                DestText = ""
                On Error Resume Next
                WorkText = Strings.Left(WorkText, Len(WorkText) - 1)
                ' DriveInfo takes a drive letter or root such as "C" or "C:\". Errors from an
                ' unknown or not-ready drive are skipped by On Error Resume Next.
                MyFreeHDDriveInfo = New IO.DriveInfo(Trim(WorkText))
                ' TotalFreeSpace counts all free bytes and ignores per-user quotas. The division
                ' gives decimal megabytes: 250,000,000,000 bytes gives 250000.
                DestText = CStr(MyFreeHDDriveInfo.TotalFreeSpace / 1000000.0)
                On Error GoTo 0
                If DestText = "" Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(1021) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & Str(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{hdusedspace") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{hdusedspace") - 1
                WorkText = p_LineText
                ' The offset 14 skips "{{hdusedspace" (13 letters) and one separator, the same
                ' layout as hdfreespace.
                WorkText = Mid(WorkText, CmdPos + 14)
                ' The same empty-text failure marker as in hdfreespace.
                DestText = ""
                On Error Resume Next
                WorkText = Strings.Left(WorkText, Len(WorkText) - 1)
                MyUsedHDDriveInfo = New IO.DriveInfo(Trim(WorkText))
                ' Used space is total size minus free space, both in decimal megabytes:
                ' 500,000,000,000 total and 120,000,000,000 free give 380000.
                DestText = CStr(MyUsedHDDriveInfo.TotalSize / 1000000.0 - MyUsedHDDriveInfo.TotalFreeSpace / 1000000.0)
                On Error GoTo 0
                If DestText = "" Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(1021) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & Str(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{globvar") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{globvar") - 1
                ' Same pattern as var: the whole line goes to GetGlobVar, and DestText comes back
                ' as the value. A bare "{{globvar}" that opens the line was already stopped above.
                GetGlobVar(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{globstring") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{globstring") - 1
                ' The whole line goes to GetGlobVarString, and DestText comes back as the value.
                GetGlobVarString(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{writeask") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{writeask") - 1
                ' The whole line goes to GetAskString. A bare "{{writeask}" that opens the line
                ' was already stopped above.
                GetAskString(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{writeglobask") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{writeglobask") - 1
                ' The whole line goes to GetAskGlobString, and DestText comes back as the value.
                GetAskGlobString(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{setiefocus") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{setiefocus") - 1
                ' SetIEFocus gets the line, and whatever DestText holds after the call replaces
                ' the command like any other value.
                SetIEFocus(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{calc") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{calc") - 1
                ' doCalc gets the whole line. Blanks around its result are trimmed before the
                ' splice, so a number from Str loses its leading blank.
                doCalc(p_LineText, DestText)
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{power") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{power") - 1
                WorkText = p_LineText
                ' The offset 8 skips "{{power" and one separator. Base and exponent are split by
                ' svGLObMathStrSeparator.
                WorkText = Mid(WorkText, CmdPos + 8)
                ' Val reads the base up to the separator; the exponent is read after it.
                fTempValue = Val(WorkText)
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                fTempValue2 = Val(WorkText)
                ' Without a separator the exponent was read from the same text as the base, so the
                ' command is rejected.
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                DestText = "0"
                On Error Resume Next
                ' Both values are Double, so 2 and 10 give 1024. The result stays "0" only if the
                ' power raises an error.
                DestText = Str(fTempValue ^ fTempValue2)
                On Error GoTo 0
                ' Trim removes the blank Str puts before a non-negative result, so 2 and 10 insert
                ' "1024".
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{div") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{div") - 1
                WorkText = p_LineText
                ' The offset 6 skips "{{div" (5 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 6)
                ' Val reads a decimal, and CLng rounds it to the nearest whole number, halves to
                ' even, before the division: 6.5 becomes 6 and 7.5 becomes 8.
                lTempValue = CLng(Val(WorkText))
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                lTempValue2 = CLng(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                DestText = "0"
                On Error Resume Next
                ' Integer division truncates toward zero: 7 and 2 give 3; -7 and 2 give -3. A zero
                ' divisor throws; the error is skipped and DestText keeps "0".
                DestText = Str(lTempValue \ lTempValue2)
                On Error GoTo 0
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(DestText))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{mod") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{mod") - 1
                WorkText = p_LineText
                ' The offset 6 skips "{{mod" (5 letters) and one separator. The operands are
                ' rounded by CLng as in div.
                WorkText = Mid(WorkText, CmdPos + 6)
                lTempValue = CLng(Val(WorkText))
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                lTempValue2 = CLng(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                DestText = "0"
                On Error Resume Next
                ' Mod keeps the sign of the dividend: -7 and 3 give -1. A zero divisor throws; the
                ' error is skipped and DestText keeps "0".
                DestText = (lTempValue Mod lTempValue2).ToString()
                On Error GoTo 0
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(DestText))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{isnumeric") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{isnumeric") - 1
                WorkText = p_LineText
                ' The offset 12 skips "{{isnumeric" (11 letters) and one separator. The value ends
                ' at the command's own "}", also where more text follows it.
                WorkText = Mid(WorkText, CmdPos + 12)
                On Error Resume Next
                WorkText = Strings.Left(WorkText, Len(WorkText) - 1)
                On Error GoTo 0
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then WorkText = Strings.Left(WorkText, BreakPos - 1)
                ' IsNumeric also accepts surrounding blanks and the current culture's number
                ' formats.
                If IsNumeric(WorkText) Then
                    DestText = CStr(1)
                Else
                    DestText = CStr(0)
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(DestText))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{left") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{left") - 1
                WorkText = p_LineText
                ' The separator is searched from the start of the whole line, not from the
                ' command. Syntax is "{{left text count}" with svGLObMathStrSeparator between the
                ' values; 7 skips "{{left" and one separator. Example: "Hello" with count 3 gives
                ' "Hel".
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                On Error Resume Next
                ' The length is measured from the first separator in the whole line. If a
                ' separator character stands before the command, the length is negative, Mid
                ' raises, and Resume Next skips the assignment.
                TargetText = Trim(Mid(WorkText, CmdPos + 7, iPos - (CmdPos + 7)))
                On Error GoTo 0
                WorkText = Mid(WorkText, iPos + 1)
                ' The count is read after the first separator in the line; Val stops at the brace.
                iLen = CInt(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                DestText = ""
                ' svEmpty is removed before cutting, so the marker does not count toward the
                ' length.
                FktCommon.ReplaceText(TargetText, svEmpty, "", True)
                On Error Resume Next
                ' A count beyond the text returns the whole text. A negative count makes Left
                ' throw, and DestText stays empty.
                DestText = Strings.Left(TargetText, iLen)
                On Error GoTo 0
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{right") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{right") - 1
                WorkText = p_LineText
                ' As in left, the separator is searched from the start of the whole line, not from
                ' the command.
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                On Error Resume Next
                ' The offset 8 skips "{{right" and one separator. Example: "Hello" with count 3
                ' gives "llo".
                TargetText = Trim(Mid(WorkText, CmdPos + 8, iPos - (CmdPos + 8)))
                On Error GoTo 0
                WorkText = Mid(WorkText, iPos + 1)
                iLen = CInt(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                DestText = ""
                FktCommon.ReplaceText(TargetText, svEmpty, "", True)
                On Error Resume Next
                ' A count beyond the text returns the whole text. A negative count makes Right
                ' raise, and DestText stays empty.
                DestText = Strings.Right(TargetText, iLen)
                On Error GoTo 0
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{len") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{len") - 1
                WorkText = p_LineText
                ' The offset 6 skips "{{len" (5 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 6)
                On Error Resume Next
                WorkText = Trim(Strings.Left(WorkText, Len(WorkText) - 1))
                On Error GoTo 0
                ' The line's last character was dropped as the brace. If more text followed the
                ' command, the command's own "}" is still inside and cuts it here.
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then
                    WorkText = Strings.Left(WorkText, BreakPos - 1)
                End If
                ' svEmpty counts as no text, so an empty clipboard inserted earlier gives 0.
                ' Example: "{{len Hello}" gives 5.
                FktCommon.ReplaceText(WorkText, svEmpty, "", True)
                DestText = CStr(Len(WorkText))
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(DestText))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{trim") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{trim") - 1
                WorkText = p_LineText
                ' The offset 7 skips "{{trim" (6 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 7)
                On Error Resume Next
                WorkText = Trim(Strings.Left(WorkText, Len(WorkText) - 1))
                On Error GoTo 0
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then
                    WorkText = Strings.Left(WorkText, BreakPos - 1)
                End If
                ' Trim runs again after svEmpty is removed, so blanks that sat next to the marker
                ' go too.
                FktCommon.ReplaceText(WorkText, svEmpty, "", True)
                DestText = Trim(WorkText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{ucase") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{ucase") - 1
                WorkText = p_LineText
                ' The offset 8 skips "{{ucase" (7 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 8)
                On Error Resume Next
                WorkText = Trim(Strings.Left(WorkText, Len(WorkText) - 1))
                On Error GoTo 0
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then
                    WorkText = Strings.Left(WorkText, BreakPos - 1)
                End If
                FktCommon.ReplaceText(WorkText, svEmpty, "", True)
                ' UCase follows the current culture's casing rules.
                DestText = UCase(WorkText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{lcase") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{lcase") - 1
                WorkText = p_LineText
                ' The offset 8 skips "{{lcase" (7 letters) and one separator. The text is cut at
                ' the first "}" as in ucase.
                WorkText = Mid(WorkText, CmdPos + 8)
                On Error Resume Next
                WorkText = Trim(Strings.Left(WorkText, Len(WorkText) - 1))
                On Error GoTo 0
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then
                    WorkText = Strings.Left(WorkText, BreakPos - 1)
                End If
                FktCommon.ReplaceText(WorkText, svEmpty, "", True)
                DestText = LCase(WorkText)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{chr") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{chr") - 1
                WorkText = p_LineText
                WorkText = Mid(WorkText, CmdPos + 6)
                On Error Resume Next
                ' The offset 6 skips "{{chr" and one separator. Math.Abs makes a negative code
                ' positive, so -65 and 65 both give "A". If Chr fails, "0" is inserted.
                iData = CInt(Trim(CStr(Val(Strings.Left(WorkText, Len(WorkText) - 1)))))
                On Error GoTo 0
                iData = Math.Abs(iData)
                DestText = "0"
                On Error Resume Next
                DestText = Chr(iData)
                On Error GoTo 0
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{asc") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{asc") - 1
                WorkText = p_LineText
                ' The offset 6 skips "{{asc" (5 letters) and one separator.
                WorkText = Mid(WorkText, CmdPos + 6)
                On Error Resume Next
                WorkText = Trim(Strings.Left(WorkText, Len(WorkText) - 1))
                On Error GoTo 0
                BreakPos = InStr(WorkText, "}")
                If BreakPos <> 0 Then
                    WorkText = Strings.Left(WorkText, BreakPos - 1)
                End If
                FktCommon.ReplaceText(WorkText, svEmpty, "", True)
                ' 999.999 cannot come from Asc, which returns a whole number, so it marks that Asc
                ' failed, as it does on empty text. Only the first character counts: "Abc" gives
                ' 65.
                DestText = "999.999"
                On Error Resume Next
                DestText = CStr(Asc(WorkText))
                On Error GoTo 0
                If DestText = "999.999" Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(938) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(DestText)
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{decade") <> 0 Or InStr(TestText, "{{decode") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                ' "{{decade" is accepted as another spelling; only the first "decade" in the line
                ' is rewritten. Decode gets the lowercased line, so arguments reach it in lower
                ' case.
                TestText = Replace(TestText, "decade", "decode", 1, 1)
                CmdPos = InStr(TestText, "{{decode") - 1
                ' Decode receives the whole trimmed line, not only this command. The Trim affects
                ' only that argument, since CmdPos was taken before.
                DestText = Decode(Trim(TestText))
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{mid") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{mid") - 1
                WorkText = p_LineText
                ' Syntax is "{{mid text start length}" with svGLObMathStrSeparator between the
                ' values; 6 skips "{{mid" and one separator.
                WorkText = Trim(Mid(WorkText, CmdPos + 6))
                iPos = 0
                ' With a separator missing, Mid gets a negative length. That error is skipped, and
                ' the iPos test below reports the missing separator.
                On Error Resume Next
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                ' sTextString is the text before the first separator, trimmed. With no separator,
                ' iPos - 1 is -1, Mid raises, and Resume Next skips the assignment.
                sTextString = Trim(Mid(WorkText, 1, iPos - 1))
                WorkText = Mid(WorkText, iPos + 1)
                ' Val reads the start position right after the first separator and stops at the
                ' next one.
                ExtractStartPos = CInt(Val(WorkText))
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                On Error GoTo 0
                ' The length is read after the second separator; Val stops at the brace.
                ExtractLen = CInt(Val(WorkText))
                ' iPos here is the second separator, so fewer than two separators stops playback.
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                ' The text must hold start + length - 1 characters: "Hello", 2, 3 needs 4 and
                ' gives "ell". This check runs before svEmpty is stripped and before start is
                ' raised to 1.
                If Len(sTextString) < ExtractStartPos + ExtractLen - 1 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(439) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                FktCommon.ReplaceText(sTextString, svEmpty, "", True)
                If ExtractStartPos < 1 Then
                    ExtractStartPos = 1
                End If
                ' A negative length takes everything from start to the end.
                If ExtractLen < 0 Then
                    DestText = Mid(sTextString, ExtractStartPos)
                Else
                    DestText = Mid(sTextString, ExtractStartPos, ExtractLen)
                End If
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{instr") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{instr") - 1
                WorkText = p_LineText
                ' Syntax is "{{instr start text search}" with svGLObMathStrSeparator between the
                ' values; 8 skips "{{instr" and one separator.
                WorkText = Mid(WorkText, CmdPos + 8)
                ' The start position is read right after the name, before the first separator.
                iData = CInt(Val(WorkText))
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                On Error Resume Next
                ' TempText1 is the text between the first and second separators, trimmed.
                TempText1 = Trim(Mid(WorkText, 1, iPos - 1))
                On Error GoTo 0
                WorkText = Mid(WorkText, iPos + 1)
                ' TempText2 is everything after the second separator, including the brace, which
                ' is cut off below.
                TempText2 = Trim(WorkText)
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                ' The search text ends at the first "}", so text after the command does not become
                ' part of it.
                BreakPos = InStr(TempText2, "}")
                If BreakPos <> 0 Then
                    TempText2 = Trim(Strings.Left(TempText2, BreakPos - 1))
                End If
                ' InStr requires a start of at least 1, so lower values are raised to 1.
                If iData < 1 Then
                    iData = 1
                End If
                FktCommon.ReplaceText(TempText1, svEmpty, "", True)
                FktCommon.ReplaceText(TempText2, svEmpty, "", True)
                ' The result is the position of search in text from start, or 0 when it is absent:
                ' 1, "Hello", "l" gives 3. An empty search text, such as a stripped svEmpty,
                ' returns start instead of 0.
                DestText = CStr(InStr(iData, TempText1, TempText2))
                NewText = Strings.Left(p_LineText, CmdPos) & Trim(Str(DestText))
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If

            TestText = LCase(p_LineText)
            If InStr(TestText, "{{replace") <> 0 Then
                If bMOdIfFlag Then
                    FktLogging.LogWrite(2, p_LineText, False)
                End If
                CmdPos = InStr(TestText, "{{replace") - 1
                WorkText = p_LineText
                ' Syntax is "{{replace text find new start count}" with svGLObMathStrSeparator
                ' between the values; 10 skips "{{replace" and one separator. Mid errors from
                ' missing separators are skipped. The final iPos test reads the fourth separator,
                ' so count is required.
                WorkText = Trim(Mid(WorkText, CmdPos + 10))
                On Error Resume Next
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                sTextString = Trim(Mid(WorkText, 1, iPos - 1))
                WorkText = Mid(WorkText, iPos + 1)
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                Pattern = Trim(Mid(WorkText, 1, iPos - 1))
                WorkText = Mid(WorkText, iPos + 1)
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                NewStr = Trim(Mid(WorkText, 1, iPos - 1))
                WorkText = Mid(WorkText, iPos + 1)
                ExtractStartPos = CInt(Val(WorkText))
                iPos = 0
                iPos = InStr(1, WorkText, svGLObMathStrSeparator)
                WorkText = Mid(WorkText, iPos + 1)
                On Error GoTo 0
                tempValue = CInt(Val(WorkText))
                If iPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(700) & vbCr & "'" & p_LineText & "'" & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    bGLObMasterFlag = False
                    bMOdAbortFlag = True
                    GoTo ESCERRX5
                End If
                ' svEmpty is stripped from text, find and new before Replace runs.
                FktCommon.ReplaceText(sTextString, svEmpty, "", True)
                FktCommon.ReplaceText(Pattern, svEmpty, "", True)
                FktCommon.ReplaceText(NewStr, svEmpty, "", True)
                ' Replace requires a start of at least 1, so lower values are raised to 1.
                If ExtractStartPos < 1 Then
                    ExtractStartPos = 1
                End If
                ' Replace accepts -1 as the count for all matches and rejects lower values, so
                ' they are raised to -1.
                If tempValue < -1 Then
                    tempValue = -1
                End If
                ' Replace returns the text only from start on: "Hello world", "o", "0", start 5,
                ' count -1 gives "0 w0rld". A count of -1 means all matches, and lower values are
                ' raised to -1. svEmpty is stripped from text, find and new.
                DestText = Replace(sTextString, Pattern, NewStr, ExtractStartPos, tempValue)
                NewText = Strings.Left(p_LineText, CmdPos) & DestText
                StartPos = InStr(p_LineText, "{{")
                EndPos = InStr(StartPos, p_LineText, "}")
                If EndPos = 0 Then
                    SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Lang(446) & p_LineText & vbCr & Lang(549) & vbCr & vbCr & Lang(427))
                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    EndPos = 2000
                    bMOdAbortFlag = True
                    bGLObMasterFlag = False
                    GoTo ESCERRX5
                End If
                CmdText = Mid(p_LineText, StartPos, EndPos - StartPos + 1)
                CmdLen = Len(CmdText)
                NewText &= Mid(p_LineText, CmdPos + CmdLen + 1)
                p_LineText = NewText
                Found = True
            End If
        Loop While Found
        ' The normal end skips the error labels below.
        GoTo EXITX5

' Reached only from the doimport handler. The message names MOdImportProgramName, and unlike
' ESCERRX5 this path leaves bMOdEndReadLoop unchanged.
IMPORTERRX5:
        Beep()
        SetForegroundWindow(hMOdWinHdlKeyRec)
        ' Shown with the exclamation icon and Lang(376) as the title, unlike the plain syntax
        ' error boxes.
        MsgBox(Lang(374) & "'" & MOdImportProgramName & Lang(471), MsgBoxStyle.Exclamation, Lang(376))
        bMOdAbortFlag = True
        bGLObMasterFlag = False
        GoTo EXITX5

' Reached from the syntax errors above and from the abort check after the recursive call at the
' top.
ESCERRX5:
        ' Syntax errors land here and also set bMOdEndReadLoop before leaving.
        bMOdEndReadLoop = True

EXITX5:
        ' Every path ends here, so the expanded line is always in svMOdLineTextGlobal, which the
        ' recursive call at the top reads back.
        svMOdLineTextGlobal = p_LineText
    End Sub


End Class
