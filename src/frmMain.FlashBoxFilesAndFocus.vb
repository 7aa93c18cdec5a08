' Runs four text commands on the main form: showing or closing a flash message box, renaming a
' file, deleting a file, and testing or waiting until the focused control has a given position and
' size. Each sub gets the full command line by reference, cuts off the keyword prefix by a fixed
' character count, and parses the arguments that follow. On failure it shows a message, clears
' bGLObMasterFlag and sets p_bEndeFlag so the caller stops. CheckFocus and WaitForFocus share the
' measurement fields below and return "1" or "0" in p_Command. FlashBox talks to frmFlashBox
' through SetVar variables.
#Region "Imports"

Imports System.IO
Imports Eval3

#End Region

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Implements iEvalFunctions

    ''' <summary>
    ''' Last measured offset and client size of the focused control, rewritten by every CheckFocus
    ''' or WaitForFocus pass; a value is forced to -1 when the command passed -1 for it.
    ''' </summary>
    Private nMOdLeftReal As Integer
    Private nMOdTopReal As Integer
    Private nMOdWidthReal As Integer
    Private nMOdHeightReal As Integer
    ''' <summary>
    ''' Filled by GetWindowRect (screen coordinates) and GetClientRect, whose rectangle starts at
    ''' 0,0, so its Right and Bottom give the client width and height.
    ''' </summary>
    Private rMOdWindowsChildRect As FktWinAPI.RECT
    Private rMOdClientChildRect As FktWinAPI.RECT
    Private rMOdWindowsParentRect As FktWinAPI.RECT
    Private rMOdClientParentRect As FktWinAPI.RECT

	'Command: FlashBox MESSAGE|ACTION|TITLE|OK|CANCEL
    Public Sub FlashBox(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim lI As Integer
        Dim lAction As Integer
        Dim sDummy As String = ""
        Dim sMessage As String
        Dim sAction As String
        Dim sTitle As String
        Dim sOK As String
        Dim sCancel As String


        ' Mid from 12 drops the first 11 characters, which is the length of "{{FlashBox ".
        p_Command = Trim(Mid(p_Command, 12))
        p_bEndeFlag = False

        ' The message field is required, so a command with no "|" shows an error and ends the run.
        lI = InStr(1, p_Command, "|")
        If lI = 0 Then
            Dim lRetc As Boolean
            ' The window in hMOdWinHdlKeyRec is brought to the foreground before the message box
            ' opens.
            lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox("Command:  " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427), MsgBoxStyle.OkOnly)
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            ' Clearing bGLObMasterFlag together with p_bEndeFlag = True is the stop signal; every
            ' error path in this file uses the same pair.
            bGLObMasterFlag = False
            p_bEndeFlag = True
            Return
        Else
            sMessage = Trim(Mid(p_Command, 1, lI - 1))
            p_Command = Trim(Mid(p_Command, lI + 1))
        End If

        ' Defaults for omitted fields. Action "1" shows the box. An empty title keeps the caption
        ' frmFlashBox already has, and an empty button text hides that button.
        sAction = "1"
        sTitle = ""
        sOK = ""
        sCancel = ""

        ' Each nesting level takes one more "|" field, and a level with no further "|" takes the
        ' rest as its field. For example, "Hi|1|Note|Yes" gives message Hi, action 1, title Note,
        ' OK "Yes" and no Cancel button. Text after a fifth "|" is dropped.
        lI = InStr(1, p_Command, "|")
        If lI = 0 Then
            sAction = Trim(p_Command)
        Else
            sAction = Trim(Mid(p_Command, 1, lI - 1))
            p_Command = Trim(Mid(p_Command, lI + 1))
            lI = InStr(1, p_Command, "|")
            If lI = 0 Then
                sTitle = Trim(p_Command)
            Else
                sTitle = Trim(Mid(p_Command, 1, lI - 1))
                p_Command = Trim(Mid(p_Command, lI + 1))
                lI = InStr(1, p_Command, "|")
                If lI = 0 Then
                    sOK = Trim(p_Command)
                Else
                    sOK = Trim(Mid(p_Command, 1, lI - 1))
                    p_Command = Trim(Mid(p_Command, lI + 1))
                    lI = InStr(1, p_Command, "|")
                    If lI = 0 Then
                        sCancel = Trim(p_Command)
                    Else
                        sCancel = Trim(Mid(p_Command, 1, lI - 1))
                        p_Command = Trim(Mid(p_Command, lI + 1))
                    End If
                End If
            End If
        End If

        If sTitle <> "" Then My.Forms.frmFlashBox.Text = sTitle
        If sOK <> "" Then
            My.Forms.frmFlashBox.cmdOK.Text = sOK
            My.Forms.frmFlashBox.cmdOK.Visible = True
        Else
            My.Forms.frmFlashBox.cmdOK.Visible = False
        End If
        If sCancel <> "" Then
            My.Forms.frmFlashBox.cmdCancel.Text = sCancel
            My.Forms.frmFlashBox.cmdCancel.Visible = True
        Else
            My.Forms.frmFlashBox.cmdCancel.Visible = False
        End If

        ' The ended flag is reset to 0 before the abort check, so it is cleared even when nothing
        ' is shown.
        SetVar("{{SetVarFlashBoxEndedX55 0", sDummy)
        If bMOdAbortFlag = True Then
            p_bEndeFlag = True
        Else
            ' Only action 1 shows the box. Any other number closes it and sets the ended flag to 1
            ' at once. An empty or non-numeric action shows the box, as an omitted one does.
            If Not IsNumeric(sAction) Then sAction = "1"
            ' CInt rounds a fractional action: "1.4" becomes 1 and shows the box, while "1.6"
            ' becomes 2 and closes it.
            lAction = CInt(sAction)
            If lAction = 1 Then
                ' The answer variable is preset to 1 before showing. Show is modeless, so this sub
                ' returns while the box stays open.
                SetVar("{{SetVarFlashBoxAnswerX55 1", sDummy)
                My.Forms.frmFlashBox.lblRecorderInfo.Text = sMessage
                My.Forms.frmFlashBox.Show()
            Else
                My.Forms.frmFlashBox.Close()
                SetVar("{{SetVarFlashBoxEndedX55 1", sDummy)
            End If
        End If

    End Sub

    'Command: RenameFile AltsName|NeuerName
    Public Sub RenameFile(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim lI As Integer
        Dim lRetc As Boolean
        Dim sOldFilename As String
        Dim sNewFilename As String
        Dim sPath As String

        ' Mid from 14 drops 13 characters, the length of "{{RenameFile ".
        p_Command = Trim(Mid(p_Command, 14))
        p_bEndeFlag = False

        ' Only the first "|" splits the names, and everything after it becomes the new name,
        ' including any further "|".
        lI = InStr(1, p_Command, "|")
        If lI = 0 Then
            lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox("{{RenameFile:  " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427), MsgBoxStyle.OkOnly)
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            p_bEndeFlag = True
            Return
        Else
            sOldFilename = Trim(Mid(p_Command, 1, lI - 1))
            p_Command = Trim(Mid(p_Command, lI + 1))
            sNewFilename = p_Command
        End If

        ' Checks run in order: the old file exists, FileGetPath gives a non-empty folder for the
        ' new name, and that folder exists. Any failed check stops the run before Rename is tried.
        If FileExist(sOldFilename) = False Then
            lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(374) & vbCr & sOldFilename & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            p_bEndeFlag = True
            Return
        End If
        sPath = FileGetPath(sNewFilename)
        If sPath = "" Then
            lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(374) & vbCr & sNewFilename & vbCr & Lang(539) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            p_bEndeFlag = True
            Return
        End If
        If Directory.Exists(RemoveLastBackslash(sPath) & "\") = False Then
            lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(540) & vbCr & sNewFilename & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            bGLObMasterFlag = False
            p_bEndeFlag = True
            Return
        End If

        ' Any runtime error from Rename, such as the target already existing, jumps to
        ' TagErrorFlag. On success the handler is reset and the sub exits before the label.
        On Error GoTo TagErrorFlag
        Rename(sOldFilename, sNewFilename)
        On Error GoTo 0
        Exit Sub
TagErrorFlag:
        ' The handler is turned off first, so an error inside this reporting block is not trapped
        ' again.
        On Error GoTo 0
        lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Lang(374) & vbCr & sOldFilename & vbCr & Lang(542) & vbCr & vbCr & Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bGLObMasterFlag = False
        p_bEndeFlag = True
    End Sub

    ''' <summary>
    ''' Deletes the named file. A name that does not exist is not an error; only a failing Kill
    ''' stops the run.
    ''' </summary>
    Public Sub DeleteFile(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim lRetc As Boolean
        Dim sFilename As String

        ' Mid from 14 drops 13 characters, the length of "{{DeleteFile ".
        p_Command = Trim(Mid(p_Command, 14))
        p_bEndeFlag = False

        sFilename = Trim(p_Command)
        ' Dir returns an empty string when nothing matches, so a missing file makes the sub return
        ' quietly with p_bEndeFlag still False.
        If Dir(sFilename) = "" Then Exit Sub
        On Error GoTo TagErrorFlag
        Kill(sFilename)
        On Error GoTo 0
        Exit Sub
TagErrorFlag:
        On Error GoTo 0
        lRetc = SetForegroundWindow(hMOdWinHdlKeyRec)
        Beep()
        MsgBox(Lang(374) & vbCr & sFilename & vbCr & Lang(543) & vbCr & vbCr & Lang(427))
        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        bGLObMasterFlag = False
        p_bEndeFlag = True
    End Sub

    '{{CheckFocus 12,34,100,10,50,5}
    Public Sub CheckFocus(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim bRetc As Boolean
        Dim bAttached As Boolean
        Dim lI As Integer
        Dim lChildHandle As Integer
        Dim lParentHandle As Integer
        Dim lNewWinHdlKeyPressed As Integer
        Dim lProcessId_1 As Integer
        Dim lProcessId_2 As Integer
        Dim lNewWinHdlKeyRecThreadId As Integer
        Dim lNewWinHdlKeyPressedThreadId As Integer

        Dim nTop As Integer
        Dim nLeft As Integer
        Dim nWidth As Integer
        Dim nHeight As Integer
        Dim nTopSpan As Integer
        Dim nLeftSpan As Integer
        Dim nWidthSpan As Integer
        Dim nHeightSpan As Integer

        p_bEndeFlag = False

        ' Val reads the leading number and stops at the first comma. If a comma is missing, InStr
        ' gives 0 and Mid(...,1) keeps the same text, so the last number repeats. For example,
        ' "12,34" gives top 12, left 34, width 34 and height 34.
        p_Command = Mid(p_Command, 13)
        nTop = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nLeft = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nWidth = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nHeight = CInt(Val(p_Command))
        ' The four spans are optional tolerances read one after another, and each one left out
        ' stays 0, which means an exact match.
        lI = InStr(1, p_Command, ",")
        If lI <> 0 Then
            p_Command = Mid(p_Command, lI + 1)
            nTopSpan = CInt(Val(p_Command))
            lI = InStr(1, p_Command, ",")
            If lI <> 0 Then
                p_Command = Mid(p_Command, lI + 1)
                nLeftSpan = CInt(Val(p_Command))
                lI = InStr(1, p_Command, ",")
                If lI <> 0 Then
                    p_Command = Mid(p_Command, lI + 1)
                    nWidthSpan = CInt(Val(p_Command))
                    lI = InStr(1, p_Command, ",")
                    If lI <> 0 Then
                        p_Command = Mid(p_Command, lI + 1)
                        nHeightSpan = CInt(Val(p_Command))
                    End If
                End If
            End If
        End If

        ' The foreground window's thread input is attached to that of hMOdWinHdlKeyRec's thread so
        ' GetFocus can report a control owned by that thread. The attachment is undone only if it
        ' succeeded.
        lNewWinHdlKeyPressed = CInt(GetForegroundWindow())
        lNewWinHdlKeyRecThreadId = GetWindowThreadProcessId(hMOdWinHdlKeyRec, lProcessId_1)
        lNewWinHdlKeyPressedThreadId = GetWindowThreadProcessId(lNewWinHdlKeyPressed, lProcessId_2)

        bAttached = AttachThreadInput(lNewWinHdlKeyPressedThreadId, lNewWinHdlKeyRecThreadId, True)
        'Child
        lChildHandle = GetFocus()
        bRetc = GetWindowRect(lChildHandle, rMOdWindowsChildRect)
        bRetc = GetClientRect(lChildHandle, rMOdClientChildRect)
        'parent
        lParentHandle = GetParent(lChildHandle)
        bRetc = GetWindowRect(lParentHandle, rMOdWindowsParentRect)
        bRetc = GetClientRect(lParentHandle, rMOdClientParentRect)

        ' Top and left are the child's outer rectangle minus the parent's outer rectangle, so the
        ' parent's border and caption count. For example, a parent at 100,200 and a child at
        ' 112,234 give top 34 and left 12. Width and height are the client size.
        nMOdTopReal = rMOdWindowsChildRect.Top - rMOdWindowsParentRect.Top
        nMOdLeftReal = rMOdWindowsChildRect.Left - rMOdWindowsParentRect.Left
        nMOdWidthReal = rMOdClientChildRect.Right
        nMOdHeightReal = rMOdClientChildRect.Bottom

        If Not CInt(bAttached) = 0 Then bRetc = AttachThreadInput(lNewWinHdlKeyPressedThreadId, lNewWinHdlKeyRecThreadId, False)

        ' A target of -1 means "don't care". Setting the measured value to -1 makes it fall inside
        ' -1 ± span, which holds even with span 0.
        If nTop = -1 Then nMOdTopReal = -1
        If nLeft = -1 Then nMOdLeftReal = -1
        If nWidth = -1 Then nMOdWidthReal = -1
        If nHeight = -1 Then nMOdHeightReal = -1

        ' Every value must lie in target ± span, inclusive. For example, width 100 with span 10
        ' accepts 90 to 110. The result replaces p_Command as "1" or "0".
        If nMOdTopReal >= nTop - nTopSpan And nMOdTopReal <= nTop + nTopSpan And nMOdLeftReal >= nLeft - nLeftSpan And nMOdLeftReal <= nLeft + nLeftSpan And nMOdWidthReal >= nWidth - nWidthSpan And nMOdWidthReal <= nWidth + nWidthSpan And nMOdHeightReal >= nHeight - nHeightSpan And nMOdHeightReal <= nHeight + nHeightSpan Then
            p_Command = "1"
        Else
            p_Command = "0"
        End If
    End Sub

    ''' <summary>
    ''' Works like CheckFocus but measures again and again until the focused control matches, the
    ''' run is aborted, or the wait time runs out.
    ''' </summary>
    Public Sub WaitForFocus(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim bRetc As Boolean
        Dim bAttached As Boolean
        Dim lI As Integer
        Dim lChildHandle As Integer
        Dim lParentHandle As Integer
        Dim lNewWinHdlKeyPressed As Integer
        Dim lProcessId_1 As Integer
        Dim lProcessId_2 As Integer
        Dim lNewWinHdlKeyRecThreadId As Integer
        Dim lNewWinHdlKeyPressedThreadId As Integer

        Dim lWait As Integer
        Dim lCounter As Integer
        Dim dDeadline As Date

        Dim nTop As Integer
        Dim nLeft As Integer
        Dim nWidth As Integer
        Dim nHeight As Integer
        Dim nTopSpan As Integer
        Dim nLeftSpan As Integer
        Dim nWidthSpan As Integer
        Dim nHeightSpan As Integer


        p_bEndeFlag = False
        ' Mid from 15 drops the first 14 characters. Unlike CheckFocus, the fifth field is the
        ' wait time in seconds, and the optional spans come after it.
        p_Command = Mid(p_Command, 15)
        nTop = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nLeft = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nWidth = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        nHeight = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        p_Command = Mid(p_Command, lI + 1)
        lWait = CInt(Val(p_Command))
        lI = InStr(1, p_Command, ",")
        If lI <> 0 Then
            p_Command = Mid(p_Command, lI + 1)
            nTopSpan = CInt(Val(p_Command))
            lI = InStr(1, p_Command, ",")
            If lI <> 0 Then
                p_Command = Mid(p_Command, lI + 1)
                nLeftSpan = CInt(Val(p_Command))
                lI = InStr(1, p_Command, ",")
                If lI <> 0 Then
                    p_Command = Mid(p_Command, lI + 1)
                    nWidthSpan = CInt(Val(p_Command))
                    lI = InStr(1, p_Command, ",")
                    If lI <> 0 Then
                        p_Command = Mid(p_Command, lI + 1)
                        nHeightSpan = CInt(Val(p_Command))
                    End If
                End If
            End If
        End If

        ' The deadline is set once, and the loop body always runs at least once, so a wait of 0 or
        ' less still gives one check.
        dDeadline = DateAdd(DateInterval.Second, lWait, Now)
        While True
            lNewWinHdlKeyPressed = CInt(GetForegroundWindow())
            lNewWinHdlKeyRecThreadId = GetWindowThreadProcessId(hMOdWinHdlKeyRec, lProcessId_1)
            lNewWinHdlKeyPressedThreadId = GetWindowThreadProcessId(lNewWinHdlKeyPressed, lProcessId_2)

            bAttached = AttachThreadInput(lNewWinHdlKeyPressedThreadId, lNewWinHdlKeyRecThreadId, True)
            'Child
            lChildHandle = GetFocus()
            bRetc = GetWindowRect(lChildHandle, rMOdWindowsChildRect)
            bRetc = GetClientRect(lChildHandle, rMOdClientChildRect)
            'parent
            lParentHandle = GetParent(lChildHandle)
            bRetc = GetWindowRect(lParentHandle, rMOdWindowsParentRect)
            bRetc = GetClientRect(lParentHandle, rMOdClientParentRect)

            nMOdTopReal = rMOdWindowsChildRect.Top - rMOdWindowsParentRect.Top
            nMOdLeftReal = rMOdWindowsChildRect.Left - rMOdWindowsParentRect.Left
            nMOdWidthReal = rMOdClientChildRect.Right
            nMOdHeightReal = rMOdClientChildRect.Bottom

            If Not CInt(bAttached) = 0 Then bRetc = AttachThreadInput(lNewWinHdlKeyPressedThreadId, lNewWinHdlKeyRecThreadId, False)

            If nTop = -1 Then nMOdTopReal = -1
            If nLeft = -1 Then nMOdLeftReal = -1
            If nWidth = -1 Then nMOdWidthReal = -1
            If nHeight = -1 Then nMOdHeightReal = -1

            ' The match test comes before the abort and timeout tests, so a match on the final
            ' pass still returns "1".
            If nMOdTopReal >= nTop - nTopSpan And nMOdTopReal <= nTop + nTopSpan And nMOdLeftReal >= nLeft - nLeftSpan And nMOdLeftReal <= nLeft + nLeftSpan And nMOdWidthReal >= nWidth - nWidthSpan And nMOdWidthReal <= nWidth + nWidthSpan And nMOdHeightReal >= nHeight - nHeightSpan And nMOdHeightReal <= nHeight + nHeightSpan Then
                p_Command = "1"
                Exit While
            End If

            ' On abort the run is stopped and p_Command is not set to "1" or "0".
            If bMOdAbortFlag = True Then
                bGLObMasterFlag = False
                p_bEndeFlag = True
                Exit While
            End If
            If dDeadline < Now Then
                p_Command = "0"
                Exit While
            End If
            ' DoEvents lets pending window messages be handled between polls, and MySleep(450, "")
            ' paces the loop.
            System.Windows.Forms.Application.DoEvents()
            MySleep(450, "")
            ' The status line shows the whole seconds left. The count is clamped at 0 because the
            ' deadline may pass during the sleep.
            lCounter = CInt(DateDiff(DateInterval.Second, Now, dDeadline))
            If lCounter < 0 Then lCounter = 0
            SetStatusTextInfo(Lang(544) & Str(lCounter) & " s")
        End While
    End Sub
End Class
