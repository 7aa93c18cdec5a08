Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Eval3.iEvalFunctions

#Region "Frame: Form Fields"
    ''' <summary>
    ''' 1-based number of the macro line to mark as current.
    ''' </summary>
    Private MOdCommCount As Object
    Private svMOdCompareFileName1 As String
    Private svMOdCompareFileName2 As String
    Private MOdTimer2StartNow As Date
    Private svMOdTimer2Text As String
    Private iMOdSleepTime As Long
    Private bMOdTimer1Flag As Boolean
#End Region
#Region "Modul: Variable"
#End Region
#Region "Modul: Public Sub AnyCommand"
    ''' <summary>
    ''' Opens the variable file shared by all program copies, guarded by the registry values
    ''' VariableLockRandom and VariableLock. p_intFileHandle is -1 when the open fails. On success
    ''' VariableLock stays 1, and other copies wait on it until it is reset to 0.
    ''' </summary>
    Public Sub OpenGlobalVarFile(ByRef p_intFileHandle As Integer, ByRef p_svInpOut As String)
        Dim i As Integer
        '   Eindeutige Zufallszahl erzeugen.
        ' Das Programm darf nur einmal die Datei öffnen. In Zeiten Multitasking kommt es jedoch immer wieder vor,
        ' daß trotz Abfrage, ob eine bestimmte Datei geöffnet ist, diese beim Öffnenversuch vom System aus irgendwelchen
        ' Gründen noch nicht freigegeben waren.
        ' Die gegenseitige Behinderung wird somit entschärft, die Wahrscheinlichkeit, daß ein einzelner Eintrag durch beim Öffnen
        ' durch ein anderes Programm blockiert wird, verringert sich erheblich.
        ' Wird von einer Instanz diese Datei geöffnet (Personal File öffnen), dann sollte keine andere Instanz das auch machen.
        ' Zuerst  Datei auf Lock Programmteil checken, wenn Oeffnen aufgrund Variablen-LOCK nicht möglich, dann red. warten, 
        ' oefters checken, doch nach bestimmten Zeitraum wird das Eintragen einer
        ' neuen Variable in diese Datei aber auch versucht: Dabei wird oefters versucht in die Datei zu schreiben, wenn es auch nicht klappen sollte.
        GlobVariable.bGLObLockFlag = True     ' Lock TRUE: Variable-Lock im Multitasking-2.Teil des Programms gesetzt
        ' 1.Teil: Programm noch NICHT gestartet, also noch keine Datei eröffnet.
        ' 2.Teil: Programm läuft in Partner-instanz schon, Datei ist offen.
getlock:
        GlobVariable.lGLObVariableLockRandomNumber = Int(Rnd(GlobVariable.lGLObVariableLockRandomNumber) * 10000)
        ' Lock TRUE: Variable-Lock im Multitasking-2.Teil des Programms gesetzt
        ' Lock FALSE: Wenn in Registry dieser Zustand, wenn in obigen gefundene Zahl "lLockRandomNumber" so übernommen
        '             diese Zahl bleibt solange in der Registry gespeichert, solange die entsprechende Instanz den Lock nicht
        '             wieder zurücksetzt. Es ist also klar, welche Instanz hier den LOCK durchführt.
        FktCommon.AppSaveSetting("Replay", "VariableLockRandom", CStr(GlobVariable.lGLObVariableLockRandomNumber))
        i = 0
        ' Polls up to 500 times at 6 to 13 ms each, about 3 to 6.5 s. A lock still set after that
        ' stops the macro.
        Do While FktCommon.AppGetSettingBoolean("Replay", "VariableLock", False) And i < 500
            i = i + 1
            MySleep(Int(8 * Rnd() + 6), "")
        Loop
        If i = 500 Then
            Dim bReturn As Boolean
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(866) & vbCr & vbCr & Lang(427))

            PlacePointerInMacroWindow(1, 1, 1, 1, False)

            bMOdAbortFlag = True
            GlobVariable.bGLObMasterFlag = False
            p_intFileHandle = -1
            FktCommon.AppSaveSetting("Replay", "VariableLock", 0)
            Exit Sub

        End If

        MODVarFileName = GlobVariable.svGLObPathAppData & "\Global4107Bribenor.var"
        p_intFileHandle = FreeFile()

        ' Creates an empty file first, so that opening for Input does not fail when the file is
        ' new.
        If Not System.IO.File.Exists(MODVarFileName) Then
            FileOpen(p_intFileHandle, MODVarFileName, OpenMode.Output)
            FileClose(p_intFileHandle)
        End If

        ' Every copy writes its own random number, and the last writer wins. A copy whose number
        ' was overwritten backs off 150 to 249 ms and starts the whole lock sequence again with a
        ' new number.
        If FktCommon.AppGetSettingLong("Replay", "VariableLockRandom", 0) <> GlobVariable.lGLObVariableLockRandomNumber Then
            MySleep(Int(100 * Rnd() + 150), "")
            GoTo getlock
        End If
        'Datei ist vorhanden, enthält Text, bzw. ist neu erzeugt (leer)

        FktCommon.AppSaveSetting("Replay", "VariableLock", 1)           ' Lock TRUE: Variable-Lock im Multitasking-2.Teil des Programms gesetzt
        MySleep(2 + Int(3 * Rnd()), "")

        On Error GoTo Fehler1

        If p_svInpOut = "input" Then
            FileOpen(p_intFileHandle, MODVarFileName, OpenMode.Input)
        Else
            ' Any value other than "input" opens the file for Output, which recreates it empty.
            FileOpen(p_intFileHandle, MODVarFileName, OpenMode.Output)
        End If

        On Error GoTo 0
        Exit Sub
Fehler1:
        MsgBox(Lang(374) & MODVarFileName & Lang(995))
        p_intFileHandle = -1
    End Sub
    ''' <summary>
    ''' Rebuilds the macro box with the line MOdCommCount prefixed by "===&gt;&gt; ". The position
    ''' and size arguments are only written to the log.
    ''' </summary>
    Public Sub PlacePointerInMacroWindow(ByRef p_nTopReal As Integer, ByRef p_nLeftReal As Integer, ByRef p_nWidthReal As Integer, ByRef p_nHeightReal As Integer, ByRef p_bShowReal As Boolean)
        Dim bWasDirty As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim sSaveLine As String
        Dim TextinTxtbox As String
        Dim X As Integer
        Dim nCaretPos As Integer
        TextinTxtbox = ""
        bWasDirty = GlobVariable.bGLObDirty
        bMOdAbortFlag = False
        i = 1
        For X = 1 To MOdCommCount - 1
            k = InStr(i, MOdText, vbLf) ' Find next newline.
            sSaveLine = Mid(MOdText, i, k - i)
            TextinTxtbox = TextinTxtbox & sSaveLine & vbCrLf
            Application.DoEvents()
            ' DoEvents lets an abort request arrive while the text is being built. In that case
            ' the box is left unchanged.
            If bMOdAbortFlag Then Exit Sub
            i = k + 1
        Next X
        k = InStr(i, MOdText, vbLf) ' Find next newline.
        If k = 0 Then k = Len(MOdText) + 1
        sSaveLine = Mid(MOdText, i, k - i)
        TextinTxtbox = TextinTxtbox & "===>> " & sSaveLine & vbCrLf

        If p_bShowReal Then
            FktLogging.LogWrite(2, "===>> " & sSaveLine, False)
        Else
            FktLogging.LogWrite(2, "===>> " & sSaveLine, True)
        End If


        If p_bShowReal Then
            FktLogging.LogWrite(2, Lang(530) & Str(p_nTopReal) & "," & Str(p_nLeftReal) & "," & Str(p_nWidthReal) & "," & Str(p_nHeightReal), True)
        End If

        i = k + 1
        Do
            k = InStr(i, MOdText, vbLf) ' Find next newline.
            If k = 0 Then Exit Do
            sSaveLine = Mid(MOdText, i, k - i)
            TextinTxtbox = TextinTxtbox & sSaveLine & vbCrLf
            Application.DoEvents()
            If bMOdAbortFlag Then Exit Sub
            i = k + 1
        Loop
        TextinTxtbox = TextinTxtbox & Mid(MOdText, i)

        txtMacroCode.Text = TextinTxtbox
        txtMacroCode.ClearUndo()

        GlobVariable.intGLObMarkerPosition = MOdCommCount - 1

        ' SelectionStart is 0-based, so the 1-based start of "===>> " plus 5 puts the caret just
        ' after the six-character prefix. It is found in the box's own text, which counts the line
        ' breaks as the box does (Mono's box keeps each CR LF written above as two characters).
        nCaretPos = InStr(txtMacroCode.Text, "===>> ") + 5
        txtMacroCode.SelectionStart = nCaretPos

        GlobVariable.nGLObOldTab = 1
        txtMacroCode.Focus()
        ' Rewriting the text must not leave the form dirty if it was clean before this call.
        If bWasDirty = False Then
            SetFormUnDirty()
        End If
    End Sub
    Public Sub MySleep(ByRef p_SleepTime As Long, Optional ByRef p_TimerText As String = "")
        'Diese Timer für den Fall, daß nach dem Sleep noch diverse Zeit festgelegt
        'die auch stimmt. Beispiel: Primitive Internetseiten: 37sekundenZwischensleep,
        'dazwischen noch 8 andere kleine Sleeps, die die anderen Zeitablauf
        'Timer schafft es nicht: Nach unendlich dauernder Kalkulation der Zeitdauer
        'dauert Sleep nämlich nicht tatsächlich so lange. sondern weniger.
        Dim iSecondSleepPart As Long ' neu
        Dim iMinuteSleepPart As Long ' neu
        Dim iLoopIncrement As Long ' neu

        If p_SleepTime = 0 Then
            'Kein Sleep!!
        Else
            ' The status countdown is shown only for waits of at least one second that have a
            ' caption. Timer2 is switched off at the end either way.
            If p_TimerText <> "" And p_SleepTime >= 1000 Then
                svMOdTimer2Text = p_TimerText

                Dim iAktuelleZeit As Long
                iAktuelleZeit = 0

                iMOdSleepTime = p_SleepTime
                MOdTimer2StartNow = Now()

                SetStatusTextInfo(svMOdTimer2Text & " " & Trim(Str(iAktuelleZeit)) & " / " & Trim(Str(iMOdSleepTime / 1000)) & " s")
                Timer2.Enabled = True
            End If

            iMinuteSleepPart = Fix(p_SleepTime / 60000)
            ' Both branches give the remainder below one full minute in milliseconds. The whole
            ' minutes are handled separately by the loop below.
            If p_SleepTime < 2 ^ 31 Then
                iSecondSleepPart = p_SleepTime Mod 60000
            Else
                iSecondSleepPart = (p_SleepTime / 1000 Mod 60) * 1000
            End If

            ' Long waits run as whole 60000 ms timer intervals, then one interval for the
            ' remainder. Example: 150000 ms gives two 60000 ms waits, then 30000 ms.
            For iLoopIncrement = 1 To iMinuteSleepPart

                bMOdTimer1Flag = False
                Timer1.Interval = 60000
                Timer1.Enabled = True
                Do
                    ' A short Sleep between DoEvents calls keeps the UI and the timer tick running
                    ' without busy-waiting.
                    FktWinAPI.Sleep(5)
                    Application.DoEvents()
                Loop Until bMOdTimer1Flag
                Timer1.Enabled = False
                ' An abort is only noticed when a full minute interval has ended.
                If bMOdAbortFlag Then Exit For
            Next
            If bMOdAbortFlag = False And iSecondSleepPart <> 0 Then
                bMOdTimer1Flag = False
                ' Timer.Interval must be positive. A negative p_SleepTime gives a negative
                ' remainder, which is also raised to 1 here.
                If iSecondSleepPart <= 1 Then iSecondSleepPart = 1
                Timer1.Interval = iSecondSleepPart
                Timer1.Enabled = True
                Do
                    FktWinAPI.Sleep(3)
                    Application.DoEvents()
                Loop Until bMOdTimer1Flag
                Timer1.Enabled = False
            End If

            Timer2.Enabled = False
        End If ' p_SleepTime <> 0
    End Sub

    'Funktion für "SwitchOrStart
    '#Label~ Wird das Fenster gefunden, dann wird der Focus auf dieses Fenster gesetzt.
    '---- Wenn nicht, dann wird das Zielprogramm gestartet, wenn es da ist und der Aufruf versucht und es dann zum Zielprogramm gewechselt
    Public Sub SwitchOrStart(ByRef p_Command As String, ByRef p_bEnde As Boolean)
        Dim bReturn As Boolean
        Dim Appname As String
        Dim nProcessId As Integer
        Dim FileName As String
        Dim bUnabletoSwitch As Boolean
        Dim n As Integer
        bUnabletoSwitch = False
        p_bEnde = False

        ' The command must be "<window>|<program>". Without "|" the macro run is stopped.
        n = InStr(1, p_Command, "|")
        If n = 0 Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(446) & vbCr & "{{SwitchOrStart " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427))

            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEnde = True
            Exit Sub
        End If
        Appname = Trim(Mid(p_Command, 1, n - 1))
        FileName = Trim(Mid(p_Command, n + 1))

        If GlobVariable.bGLObUseNewSwitch = True Then
            If Not BribenorSwitchToWindowNew(Appname) Then bUnabletoSwitch = True
        Else
            'The BribenorSwitchToWindow would be unabled to switch to locked files of this Application
            'because these files are already lock by this program!
            On Error GoTo Fehler1
            ' This keyword, in any case, activates this form itself by its window title.
            If UCase(Appname) = "#MKRX5#" Then
                AppActivate(Me.Text)
            Else
                AppActivate(Appname)
            End If
            On Error GoTo 0
        End If

        'Danach wird das Programm im Pfad gestartet mit Parameter der als Datei angegeben ist.

        If bUnabletoSwitch = False Then
            Exit Sub
        End If

        On Error GoTo StartFailed
        ' The whole text after "|" is passed to Shell. If it cannot be started, the macro ends
        ' with a message.
        nProcessId = Shell(FileName, AppWinStyle.NormalFocus)
        On Error GoTo 0
        Exit Sub
Fehler1:
        bUnabletoSwitch = True
        ' Resume Next continues after the failed AppActivate, so the program is started below
        ' instead.
        Resume Next
StartFailed:
        Beep()
        bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
        MsgBox(Lang(469) & "'" & FileName & Lang(532) & vbCr & Lang(446) & vbCr & "{{SwitchOrStart " & p_Command & vbCr & vbCr & Lang(427))

        PlacePointerInMacroWindow(1, 1, 1, 1, False)
        GlobVariable.bGLObMasterFlag = False
        p_bEnde = True
        On Error GoTo 0
    End Sub

    Public Sub CompareFiles(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)
        Dim bReturn As Boolean
        Dim Handle As Integer
        Dim maxlen As Integer
        Dim n As Integer
        Dim Handle2 As Integer
        Dim sFile2Head As String
        Dim sFile1Head As String

        ' Drops the first 14 characters, the "{{CompareFiles" keyword, leaving
        ' "<file1>|<file2>|<count>".
        p_Command = Trim(Mid(p_Command, 15))

        'p_Command übrigbleibend muss enthalten:  '<filename1>|<filename2>|zahl
        p_bEndeFlag = False
        n = InStr(1, p_Command, "|")
        If n = 0 Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox("{{CompareFiles:  " & p_Command & vbCr & Lang(531) & " '|'" & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If
        svMOdCompareFileName1 = Trim(Mid(p_Command, 1, n - 1))
        p_Command = Trim(Mid(p_Command, n + 1))

        'p_Command übrigbleibend muss enthalten:  '<filename2>|zahl
        n = InStr(1, p_Command, "|")
        If n = 0 Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox("{{CompareFiles:  " & p_Command & vbCr & Lang(533) & "  '|'" & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If
        svMOdCompareFileName2 = Trim(Mid(p_Command, 1, n - 1))
        p_Command = Trim(Mid(p_Command, n + 1))

        'p_Command übrigbleibend muss enthalten:  'zahl
        maxlen = Val(p_Command)
        If maxlen = 0 Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox("{{CompareFiles:  " & p_Command & vbCr & Lang(534) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        ' In Binary mode FileGet reads as many characters as the target string already holds.
        ' Pre-filling the buffers therefore sets how much of each file is compared.
        sFile1Head = New String(" "c, maxlen)
        sFile2Head = New String(" "c, maxlen)

        ' Quotation marks are removed from the names before the existence checks.
        FktCommon.ReplaceText(svMOdCompareFileName1, """", "", True)
        FktCommon.ReplaceText(svMOdCompareFileName1, GlobVariable.svGLObQuotationMark, "", True)
        FktCommon.ReplaceText(svMOdCompareFileName2, """", "", True)
        FktCommon.ReplaceText(svMOdCompareFileName2, GlobVariable.svGLObQuotationMark, "", True)

        If Not FktFile.FileExist(svMOdCompareFileName1) Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(374) & vbCr & svMOdCompareFileName1 & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        If Not FktFile.FileExist(svMOdCompareFileName2) Then
            bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            Beep()
            MsgBox(Lang(374) & vbCr & svMOdCompareFileName2 & vbCr & Lang(535) & vbCr & vbCr & Lang(427))
            PlacePointerInMacroWindow(1, 1, 1, 1, False)
            GlobVariable.bGLObMasterFlag = False
            p_bEndeFlag = True
            Exit Sub
        End If

        Handle = FreeFile()
        FileOpen(Handle, svMOdCompareFileName1, OpenMode.Binary, OpenAccess.Read)
        FileGet(Handle, sFile1Head)
        FileClose(Handle)

        Handle2 = FreeFile()
        FileOpen(Handle2, svMOdCompareFileName2, OpenMode.Binary, OpenAccess.Read)
        FileGet(Handle2, sFile2Head)
        FileClose(Handle2)

        If sFile1Head <> sFile2Head Then
            ' The result replaces the caller's command text: "1" if the compared starts match, "0"
            ' if not.
            p_Command = "0"
        Else
            p_Command = "1"
        End If

    End Sub
    ''' <summary>
    ''' Turns a days:hours:minutes:seconds delay into a "{{delay &lt;ms&gt;}" command returned in
    ''' p_Command. Invalid input ends the macro with a message.
    ''' </summary>
    Public Sub ExtendedDelay(ByRef p_Command As String, ByRef p_bEndeFlag As Boolean)

        Dim n As Long
        Dim Sleepzeit As Long 'NEU
        Dim i As Long ' NEU
        Dim zws As String
        Dim SleepMaxValue(4) As Long
        Dim Sleepstring(4) As String
        Dim timeMult As Long
        Dim SleepStartWert As Long
        Dim bReturn As Boolean

        zws = ""
        ' Drops the first 11 characters, the command keyword, leaving up to four colon-separated
        ' fields.
        p_Command = Trim(Mid(p_Command, 12))
        p_bEndeFlag = False

        n = InStr(1, p_Command, ":")
        If n = 0 Then
            Sleepstring(1) = p_Command
            SleepStartWert = 1
        Else
            Sleepstring(1) = Trim(Mid(p_Command, 1, n - 1))
            p_Command = Trim(Mid(p_Command, n + 1))
            n = InStr(1, p_Command, ":")
            If n = 0 Then
                Sleepstring(2) = p_Command
                SleepStartWert = 2
            Else
                Sleepstring(2) = Trim(Mid(p_Command, 1, n - 1))

                p_Command = Trim(Mid(p_Command, n + 1))
                n = InStr(1, p_Command, ":")
                If n = 0 Then
                    Sleepstring(3) = p_Command
                    SleepStartWert = 3
                Else
                    Sleepstring(3) = Trim(Mid(p_Command, 1, n - 1))

                    p_Command = Trim(Mid(p_Command, n + 1))
                    n = InStr(1, p_Command, ":")
                    If n = 0 Then
                        Sleepstring(4) = p_Command
                        SleepStartWert = 4
                    Else
                        Sleepstring(4) = Trim(Mid(p_Command, 1, n - 1))

                        p_Command = Trim(Mid(p_Command, n + 1))
                    End If

                End If
            End If
        End If
        timeMult = 0
        Sleepzeit = 0

        'Multumrechnung rückwärts:   Kleinster Multiplier als erstes
        For i = SleepStartWert To 1 Step -1
            timeMult = timeMult + 1
            ' Each unit also has a limit of ten 365-day years of that unit, e.g. 315360000 for
            ' seconds or 3650 for days.
            Select Case timeMult
                Case 1
                    zws = "sec."
                    SleepMaxValue(1) = 60 * 60 * 24 * 365 * 10
                    n = 1
                Case 2
                    zws = "min."
                    SleepMaxValue(1) = 60 * 24 * 365 * 10
                    n = 60
                Case 3
                    zws = Lang(553)
                    SleepMaxValue(1) = 24 * 365 * 10
                    n = 60 * 60
                Case 4
                    zws = Lang(554)
                    SleepMaxValue(1) = 365 * 10
                    n = 60 * 60 * 24
            End Select

            ' A closing "}" from the command is removed from whichever field carries it before the
            ' numeric check.
            If Strings.Right(Sleepstring(i), 1) = "}" Then Sleepstring(i) = Mid(Sleepstring(i), 1, Len(Sleepstring(i)) - 1)
            'Falscheingabe kontrolieren
            If IsNumeric(Sleepstring(i)) = False Then
                bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(536) & vbCr & Sleepstring(i) & " " & zws & vbCr & Lang(537) & vbCr & vbCr & Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True
                Exit Sub
            End If
            If Val(Sleepstring(i)) > SleepMaxValue(1) Or Val(Sleepstring(i)) < 0 Then
                bReturn = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Lang(536) & vbCr & Sleepstring(i) & " " & zws & vbCr & Lang(538) & vbCr & vbCr & Lang(427))
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                GlobVariable.bGLObMasterFlag = False
                p_bEndeFlag = True
                Exit Sub
            End If
            ' Fields are read as days:hours:minutes:seconds, counted from the right. Example:
            ' "1:30:00" gives 1*3600 + 30*60 + 0 = 5400 s, returned as "{{delay  5400000}" (Str
            ' adds a leading space).
            Sleepzeit = Sleepzeit + Val(Sleepstring(i)) * n

        Next

        'Immer ohne Delay übergeben, da der Original-Delay noch genauer mißt und dann sofort einen Switch anlaufen kann.
        p_Command = "{{delay " & Str(Sleepzeit * 1000) & "}"

        Exit Sub


    End Sub


#End Region


End Class
