#Region "frmMain - Imports"
Imports System.Diagnostics.FileVersionInfo
Imports System.IO
Imports System.Resources

Imports System.Runtime.InteropServices
#End Region

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Implements Eval3.iEvalFunctions

#Region "frmMain - AuslagerungIndex"
    Public Sub AuslagerungIndex(ByRef svCmd As String, ByRef svCmdSmall As String, ByRef KeyFlag As Boolean, ByRef p_bGotoEnde As Boolean)
        Dim KeyOut, svIndexCmd, buf2 As String

        Dim lSpace As Integer

        If InStr(svCmdSmall, "{{setindex") = 1 Then
            ' logging
            FktLogging.LogWrite(1, svCmd & svMOdCommentForLog, False)

            ' KeyFlag stays False for {{setindex. Only the {{index branch sets it, and only after
            ' the command has no argument.
            KeyFlag = False
            ' The search starts at position 3 to skip the command's own leading "{{" and find a
            ' nested command in the rest of the line. That tail is parsed and spliced back after
            ' the prefix, so the stored value is the result of that parsing.
            lSpace = InStr(3, svCmd, "{{") ' Bei der 2. Klammer und weiter suchen
            If lSpace Then
                KeyOut = Trim(Mid(svCmd, lSpace))
                buf2 = Mid(svCmd, 1, lSpace - 1)
                ParseLine(KeyOut)
                If bMOdAbortFlag Then
                    GlobVariable.bGLObMasterFlag = False : GoTo ErrHandler
                End If
                ' An end-of-read-loop request exits without setting p_bGotoEnde, unlike an abort.
                If bMOdEndReadLoop Then GoTo EndLoop
                svCmd = buf2 & KeyOut
            End If
            ' fertig

            ' Loggen
            FktLogging.LogWrite(2, svCmd, True)
            ' Loggen fertig

            'werte aufzeichnen
            svIndexCmd = Trim(Mid(svCmdSmall, 1, 12))
            ' The value is taken from svCmd, while the slot name comes from svCmdSmall. It is
            ' everything after the 12-character "{{setindexN}" prefix, trimmed. Example:
            ' "{{setindex3} abc" stores "abc" in slot 3.
            svMOdIndexValue = Trim(Mid(svCmd, 13))

            Select Case svIndexCmd
                Case "{{setindex0}"
                    svMOdIndexValue0 = svMOdIndexValue
                Case "{{setindex1}"
                    svMOdIndexValue1 = svMOdIndexValue
                Case "{{setindex2}"
                    svMOdIndexValue2 = svMOdIndexValue
                Case "{{setindex3}"
                    svMOdIndexValue3 = svMOdIndexValue
                Case "{{setindex4}"
                    svMOdIndexValue4 = svMOdIndexValue
                Case "{{setindex5}"
                    svMOdIndexValue5 = svMOdIndexValue
                Case "{{setindex6}"
                    svMOdIndexValue6 = svMOdIndexValue
                Case "{{setindex7}"
                    svMOdIndexValue7 = svMOdIndexValue
                Case "{{setindex8}"
                    svMOdIndexValue8 = svMOdIndexValue
                Case "{{setindex9}"
                    svMOdIndexValue9 = svMOdIndexValue
                Case Else
                    'Errorhandling
                    FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()

                    MsgBox(Translation.Lang(439) & vbCr & svCmd & vbCr & vbCr & Translation.Lang(440) & vbCr & vbCr & Translation.Lang(427))
                    '"Das Kommando: "
                    '"ist nicht aufgezeichnet worden, da der Index nicht erkannt wurde"
                    'Den Fehler kann man auch nach dem Vorfall beseitigen, indem die Befehlssequenz gelöscht / zurückgerollt wird.

                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    GlobVariable.bGLObMasterFlag = False : GoTo ErrHandler
                    'End of errorhandling
            End Select
        End If

        If InStr(svCmdSmall, "{{index") = 1 Then

            ' logging
            FktLogging.LogWrite(1, svCmd & svMOdCommentForLog, False)
            ' logging Ende

            lSpace = InStr(svCmd, " ") ' Index0 ... folgt ?
            buf2 = ""
            If lSpace Then buf2 = Trim(Mid(svCmd, lSpace))
            If buf2 <> "" Then
                'Errorhandling
                FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(Translation.Lang(441) & vbCr & "'" & svCmd & "'" & vbCr & Translation.Lang(442) & vbCr & vbCr & Translation.Lang(427))

                'Wenn der Index nicht erkannt wird, abbrechen
                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                'End of errorhandling
                GlobVariable.bGLObMasterFlag = False : GoTo ErrHandler
            End If

            KeyFlag = True    ' Die den Zeichen wurden aufgezeichnet

            ' Only the first 8 characters are compared ("{{index" plus one digit). Whatever
            ' follows the digit up to the first space is not examined.
            svIndexCmd = Trim(Mid(svCmdSmall, 1, 8))

            Select Case svIndexCmd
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
                    'Errorhandling
                    FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                    Beep()
                    MsgBox(Translation.Lang(439) & vbCr & svCmd & vbCr & vbCr & Translation.Lang(443) & vbCr & vbCr & Translation.Lang(427))

                    PlacePointerInMacroWindow(1, 1, 1, 1, False)
                    'End of errorhandling
                    GlobVariable.bGLObMasterFlag = False : GoTo ErrHandler
            End Select

            'Wenn der Index nicht gesetzt wurde abbrechen
            If IsNothing(svMOdIndexValue) Then
                'Errorhandling
                FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
                Beep()
                MsgBox(svIndexCmd & Translation.Lang(444) & vbCr & vbCr & Translation.Lang(427), vbOKOnly, Translation.Lang(445) & " {{Index..")

                PlacePointerInMacroWindow(1, 1, 1, 1, False)
                'End of errorhandling
                GlobVariable.bGLObMasterFlag = False : GoTo ErrHandler
            End If

            ' The command text is replaced by the stored value, so the caller continues with the
            ' value instead of the {{index command.
            svCmd = svMOdIndexValue
            ' logging
            FktLogging.LogWrite(2, svCmd, True)
        End If
        Exit Sub
' Only the error paths set p_bGotoEnde. EndLoop and the normal Exit Sub leave it as the caller
' passed it.
ErrHandler:
        p_bGotoEnde = True
EndLoop:
        Exit Sub

    End Sub
#End Region

#Region "frmMain - DoFileSave"
    Private Sub DoFileSave()
        Dim bSavedOK As Boolean

        ' A name ending in TEMPORARY1.KRC under the app data path counts as unsaved and goes to
        ' Save As. The comparison ignores case.
        If GlobVariable.svGLObFilename <> "" And UCase(GlobVariable.svGLObFilename) <> UCase(GlobVariable.svGLObPathAppData) & "\TEMPORARY1.KRC" Then
            bSavedOK = StoreFile(GlobVariable.svGLObFilename, WARN_OVERWRITE_NO, True, False)
            ' The dirty state is cleared only if StoreFile reports success.
            If bSavedOK Then SetFormUnDirty()
        Else
            DoFileSaveAs()
        End If
    End Sub
#End Region

#Region "frmMain - DoFileSaveAs"
    Private Sub DoFileSaveAs()
        Dim svFilename As String
        Dim svFilter As String

        svFilter = "GalneDor Recorder Files (*.krc)|*.krc"

        ' The dialog is prefilled only with a real file name, never with the temporary file.
        If GlobVariable.svGLObFilename <> "" And UCase(GlobVariable.svGLObFilename) <> UCase(GlobVariable.svGLObPathAppData) & "\TEMPORARY1.KRC" Then
            svFilename = GlobVariable.svGLObFilename
        Else
            svFilename = ""
        End If
        ' The dialog is shown again after every failed save. Only a cancel (empty name) or a
        ' successful save ends the loop.
        Do While True
            svFilename = FktFile.ShowFileSaveDialog(Translation.Lang(682), svFilename, svFilter) 'Switches dialog to the current directory on exit
            If svFilename = "" Then
                Exit Sub
            End If

            svFilename = FktFile.FileAddExtensionIfNeeded(svFilename, ".krc")

            If StoreFile(svFilename, WARN_OVERWRITE_NO, False, False) Then
                ' The block must stay set while txtFilename changes; otherwise the text change
                ' marks the form dirty again before SetFormUnDirty runs.
                bMOdDirtyFlagBlocked = True ' block flag so SetFormDirty doesn't fire when text changes

                GlobVariable.svGLObFilename = svFilename
                GlobVariable.bGLObVarFileWrittenInRAM = False
                txtFilename.Text = svFilename
                Me.Text = svMOdTitleBar & "  [" & GetFilenameForDisplay(svFilename) & "]"
                bMOdDirtyFlagBlocked = False ' unblock flag
                SetFormUnDirty()
                Exit Do
            End If
        Loop
    End Sub
#End Region

#Region "frmMain - DoComAbort"
    Private Sub DoComAbort()
        bMOdAbortFlag = True
        MOdAbortButtonFlag = True
        ' Setting the Timer1 flag directly means code waiting for a tick sees it at once instead
        ' of after the next interval.
        bMOdTimer1Flag = True ' fast abort
        GlobVariable.bGLObMasterFlag = False
    End Sub
#End Region

#Region "frmMain - DoComAddCommand"
    Private Sub DoComAddCommand()

        Dim nCmdFormWidth, nCmdFormTop, nMainTop As Integer
        Dim nCmdFormLeft, nCmdFormHeight As Integer

        Dim svSection As String
        Dim svKey As String
        Dim svDefault As String

        ' Position des Cursors ans Ende setzen
        If theTab.SelectedIndex = 0 Then
            txtMacroCode.SelectionStart = Len(txtMacroCode.Text)
        End If
        CodeCalculateOldVars()  'Altverhalten
        SetStatusTextWarning("")   ' status text leeren

        bMOdAbortFlag = False
        nMainTop = Me.Top

        ' Letzte Größe einlesen
        svSection = "Startup"
        svKey = "WidthLargeCmdFormV7"
        svDefault = CStr(MINIMAL_DEFAULT_CMD_WINDOW_WIDTH)
        nCmdFormWidth = FktCommon.AppGetSettingLong(svSection, svKey, svDefault)
        svKey = "HeightLargeCmdFormV7"
        svDefault = CStr(MINIMAL_DEFAULT_CMD_WINDOW_HEIGHT)
        nCmdFormHeight = FktCommon.AppGetSettingLong(svSection, svKey, svDefault)

        ' Letzte Größe noch passend ?
        If (nCmdFormWidth > GlobVariable.nGLObScreenWidth) Then nCmdFormWidth = GlobVariable.nGLObScreenWidth - 10
        If (nCmdFormHeight > GlobVariable.nGLObScreenHeight) Then nCmdFormHeight = GlobVariable.nGLObScreenHeight - 10

        nCmdFormLeft = Me.Left
        nCmdFormTop = Me.Top

        ' The entry window opens 235 pixels to the right of the main window and is pulled left if
        ' it would pass the right screen edge.
        nCmdFormLeft = nCmdFormLeft + 235

        If (nCmdFormLeft + nCmdFormWidth) > GlobVariable.nGLObScreenWidth Then nCmdFormLeft = GlobVariable.nGLObScreenWidth - nCmdFormWidth
        ' The overflow test uses the main window's top plus the entry height. Example: screen
        ' height 1080, Top 700, height 495 gives 1195, so the entry window is placed at 1080 - 495
        ' = 585. Otherwise it uses Me.Top.
        If (nCmdFormHeight + nMainTop) > GlobVariable.nGLObScreenHeight Then nCmdFormTop = GlobVariable.nGLObScreenHeight - nCmdFormHeight

        ' Das Fenster nach oben holen und positionieren
        Me.TopMost = False
        frmCmdEnter.Show()
        frmCmdEnter.SetDesktopLocation(nCmdFormLeft, nCmdFormTop)
        frmCmdEnter.Size = New Size(nCmdFormWidth, nCmdFormHeight)
        Application.DoEvents()

        ' The help window sits 225 pixels left of and 280 below the entry window. The position is
        ' set again after Show.
        frmCmdHelp.SetDesktopLocation(nCmdFormLeft - 225, nCmdFormTop + 280) ' Unter dem Haupteingabefenster positionieren
        frmCmdHelp.Show()
        'eigentlich immer  nach oben holen
        frmCmdHelp.SetDesktopLocation(nCmdFormLeft - 225, nCmdFormTop + 280) ' Unter dem Haupteingabefenster positionieren
        frmCmdHelp.Focus()

        frmCmdHelp.txtHelp.Text = Translation.Lang(55) 'Bitte schreiben Sie in der MakroDatei keine Kommentar innerhalb eines Befehlsblockes.
        frmCmdHelp.Text = Translation.Lang(54) 'Wichtige Info
        frmCmdEnter.txtCmdEntry.Focus()

        SetStatusTextAppStatus(Translation.Lang(422)) 'Aufzeichnungsmodus - Neuen Befehl eingeben, "Enter" drücken zum speichern. (Hilfe über die <F1>-Taste).

    End Sub
#End Region

    Public Sub DoComAddCommand_Part2()
        frmCmdHelp.Close()
        frmCmdEnter.Close()

        Dim Key As String
        Dim nOldFormMode As Integer
        Dim auBuf_temp As String, auBuf As String
        Dim z As Integer

        ' This restores the topmost state that DoComAddCommand turned off while the entry windows
        ' were open.
        Me.TopMost = GlobVariable.bGLObAlwaysOnTop

        '/***************************************************************/
        'robustheit: - anführungszeichen müssen escaped werden
        '"->'
        For z = 1 To Len(GlobVariable.svGLObTxtCmdEntry)
            ' The Mid statement with length 1 replaces exactly one character. The string length
            ' never changes, and at most the first character of svGLObQuotationMark is written.
            If Mid(GlobVariable.svGLObTxtCmdEntry, z, 1) = """" Then
                Mid(GlobVariable.svGLObTxtCmdEntry, z, 1) = GlobVariable.svGLObQuotationMark
            End If
        Next z
        '/***************************************************************/

        If InStr(GlobVariable.svGLObTxtCmdEntry, "{{") <> 1 Then
            auBuf = ""
            For z = 1 To Len(GlobVariable.svGLObTxtCmdEntry)
                auBuf_temp = Mid(GlobVariable.svGLObTxtCmdEntry, z, 1)

                Select Case auBuf_temp
                    Case "+" : auBuf_temp = "{+}"
                    Case "^" : auBuf_temp = "{^}"
                    Case "%" : auBuf_temp = "{%}"
                    Case "~" : auBuf_temp = "{~}"

                    Case "(" : auBuf_temp = "{(}"
                    Case ")" : auBuf_temp = "{)}"

                    Case "[" : auBuf_temp = "{[}"
                    Case "]" : auBuf_temp = "{]}"

                    Case "{" : auBuf_temp = "{{}"
                    Case "}" : auBuf_temp = "{}}"

                End Select

                auBuf = auBuf + auBuf_temp
            Next z
            GlobVariable.svGLObTxtCmdEntry = auBuf
        End If

        Key = GlobVariable.svGLObTxtCmdEntry

        ' An empty entry inserts nothing and leaves the form mode and dirty state unchanged.
        If Key = "" Then
            ' nichts eingegeben, sound oder so.
        Else
            '---- insert it ----

            nOldFormMode = MOdFormMode
            MOdFormMode = FormModeT.FM_RECORDING_AUTO
            UpdateForm()
            SetFormDirty()
            CodeInsert(Key, bMOdLineFlag, True, True)
            bMOdLineFlag = False

            MOdFormMode = nOldFormMode
            UpdateForm()
        End If
    End Sub

#Region "frmMain - setCaptionsMain"
    Public Sub setCaptionsMain()
        Dim StrTemp As String

        ' The English help file is used for "en" or no language; every other language uses the
        ' German file.
        If GlobVariable.svGLObUILanguage = "en" Or GlobVariable.svGLObUILanguage = "" Then
            HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\RecorderEN.chm"
        Else
            HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\RecorderDE.chm"
        End If
        'default "Aufzeichnungsmodus"
        MOdFormModeAsText(FormModeT.FM_EDIT) = Translation.Lang(12) 'Bereit
        MOdFormModeAsText(FormModeT.FM_PLAYING) = Translation.Lang(13) 'Abspielen
        MOdFormModeAsText(FormModeT.FM_RECORDING) = Translation.Lang(14) 'Aufzeichnen
        MOdFormModeAsText(FormModeT.FM_RECORDING_AUTO) = Translation.Lang(14)

        'icon and controlbox reset both depend on FormMode:
        MOdFormMode = FormModeT.FM_EDIT : UpdateForm() 'Reset must also reset icon

        ' The title text "MKR-Test" is kept as is; every other title is replaced by the translated
        ' one.
        If svMOdTitleBar <> "MKR-Test" Then svMOdTitleBar = Translation.Lang(47) 'GalneDor Aufzeichnen und Wiedergeben Tastenanschläge und Mausklicks

        GlobVariable.Macro_Name_New = Translation.Lang(9) 'Neues Macro

        SetStatusTextAppStatus(Translation.Lang(406)) 'Bereit, Start / Stop mit F11, F12

        lblDescription.Text = Translation.Lang(44) 'Beschreibung: "
        lblMacroFile.Text = Translation.Lang(37) 'Macro Datei:
        theTab.TabPages(0).Text = Translation.Lang(36) 'Macro Code
        ' If TabPages(1) or TabPages(2) does not exist, the remaining tab captions are skipped.
        ' Error trapping is switched off again at TabCaptionsDone, so later errors are raised
        ' normally.
        On Error GoTo TabCaptionsDone
        theTab.TabPages(1).Text = Translation.Lang(35) 'Task Scheduler (Aufgaben)
        theTab.TabPages(2).Text = Translation.Lang(34) 'License
TabCaptionsDone:
        On Error GoTo 0
        ' True selects the second tab (index 1), False the first.
        If GlobVariable.bGLObStartWithTabMacro Then
            theTab.SelectedIndex = 1
        Else
            theTab.SelectedIndex = 0
        End If

        pnlStartup.Text = Translation.Lang(33) 'Wenn ...
        optStartApp.Text = Translation.Lang(32) 'eine Anwendung startet
        optSwitchWindow.Text = Translation.Lang(31) 'zu einem bestimmten Fenster wechseln
        chkStart.Text = Translation.Lang(30) 'starten
        lblDays.Text = Translation.Lang(29) 'Tage

        pnlExecution.Text = Translation.Lang(28) 'Ablauf
        lblLoops.Text = Translation.Lang(27) 'Wiederholungen:
        lblLineDelay.Text = Translation.Lang(26) 'Pause:
        lblMs.Text = Translation.Lang(25) 'Ms (1000 Ms = 1 Sek.)
        lblAtLine.Text = Translation.Lang(24) 'an Zeile:

        cmdStartAppBrowse.Text = Translation.Lang(53) 'Durchsuchen

        StrTemp = Translation.Lang(38) & "  &&&" 'anklicken zum Durchsuchen
        FktCommon.ReplaceText(StrTemp, "&", "", True)
        cmdBrowseMacro.Text = StrTemp
        StrTemp = Translation.Lang(39) & " &" 'Fügt der Aufgabenliste den Befehl hinzu
        FktCommon.ReplaceText(StrTemp, "&", "", True)
        cmdAddTask.Text = StrTemp
        StrTemp = Translation.Lang(40) & "  &" 'Startet die Wiedergabe automatisch (manuell oder wenn angepasst)
        FktCommon.ReplaceText(StrTemp, "&", "", True)
        cmdRunTask.Text = StrTemp
        StrTemp = Translation.Lang(41) & "  &" 'Entfernt den markierten Befehl aus der Scheduler Liste
        FktCommon.ReplaceText(StrTemp, "&", "", True)
        cmdDeleteTask.Text = StrTemp
        StrTemp = Translation.Lang(42) & "  &" 'Markierbefehl ändern
        FktCommon.ReplaceText(StrTemp, "&", "", True)
        cmdEditTask.Text = StrTemp

        'mainMenue

        GlobVariable.strGLObApp_Name = Translation.Lang(47) 'GalneDor App.Title

        menuFile.Text = Translation.Lang(61) 'Datei
        mnuFileNew.Text = Translation.Lang(62) 'Neu
        mnuFileOpen.Text = Translation.Lang(63) 'Oeffnen ...
        mnuLoadTemp.Text = Translation.Lang(64) 'Zuletzt eingelesene Datei
        mnuFileSave.Text = Translation.Lang(65) 'Speichern
        mnuFileSaveAs.Text = Translation.Lang(66) 'Speichern als ...
        mnuSaveTemp.Text = Translation.Lang(67) 'Zuletzt eingelesene Datei speichern
        mnuFileExit.Text = Translation.Lang(69) 'Beenden

        menuEdit.Text = Translation.Lang(70) 'Bearbeiten
        mnuEditUndo.Text = Translation.Lang(71) 'Rückgängig
        mnuEditSelectAll.Text = Translation.Lang(72) 'Alle auswählen
        mnuEditCut.Text = Translation.Lang(50) 'Ausschneiden
        mnuEditCopy.Text = Translation.Lang(51) 'Kopieren
        mnuEditPaste.Text = Translation.Lang(52) 'Einfügen

        CutCTRLXToolStripMenuItem.Text = Translation.Lang(50) 'Ausschneiden
        CopyCTRLCToolStripMenuItem.Text = Translation.Lang(51) 'Kopieren
        PasteCTRLVToolStripMenuItem.Text = Translation.Lang(52) 'Einfügen

        mnuEditFind.Text = Translation.Lang(73) 'Suchen...
        mnuEditFindAgain.Text = Translation.Lang(74) 'Weitersuchen

        menuView.Text = Translation.Lang(76) 'Ansicht
        mnuViewToolbar.Text = Translation.Lang(77) 'Toolleiste
        mnuViewStatusbar.Text = Translation.Lang(78) 'Statusleiste

        menuInsert.Text = Translation.Lang(79) 'aufzeichnen
        mnuInsertRecord.Text = Translation.Lang(80) 'Anfang einfügen
        mnuInsertRecordAppend.Text = Translation.Lang(81) 'ab Eingefügte Stelle aufzeichnen
        mnuInsertCommand.Text = Translation.Lang(82) 'Befehl einfügen (Strg+I)
        mnuInsertDelay.Text = Translation.Lang(83) 'Verzögerung einfügen
        menuInsertFocus.Text = Translation.Lang(84) 'Fokus einfügen
        mnuInsertCheckFocus.Text = Translation.Lang(85) 'Fokus überprüfen
        mnuInsertWaitFocus.Text = Translation.Lang(86) 'Warte auf Fokus
        mnuInsertWaitFocusEnd.Text = Translation.Lang(87) 'Warten auf Fokus ENDE
        mnuFindPattern.Text = Translation.Lang(891) 'Aufzeichnungsset suchen
        mnuMouseEntry.Text = Translation.Lang(951) 'Mauspositionen Einfügen


        menuExecute.Text = Translation.Lang(88) 'Ablauf
        mnuExecuteReplay.Text = Translation.Lang(89) 'Wiedergabe
        mnuExecuteStop.Text = Translation.Lang(90) 'stopp

        menuExtras.Text = Translation.Lang(91) 'Extras
        mnuOptions.Text = Translation.Lang(92) 'Optionen...

        menuWin.Text = Translation.Lang(93) 'Fenster
        mnuReduceWin.Text = Translation.Lang(94) 'Window reduzieren
        mnuEnlargeWin.Text = Translation.Lang(95) 'Window vergrößern

        menuHelp.Text = Translation.Lang(96) 'Hilfe
        mnuHelpHints.Text = Translation.Lang(97) 'Hilfe Hinweise
        mnuHelpManual.Text = Translation.Lang(98) 'Handbuch
        mnuHelpOpenSampleMacro.Text = Translation.Lang(99) 'Beispielmakro öffnen
        mnuHelpOrderLicence.Text = Translation.Lang(100) 'Lizenzen kaufen
        mnuInfo.Text = Translation.Lang(101) 'Über...

        'mainToolbar
        theToolbar.Items(0).ToolTipText = Translation.Lang(107) 'Neues Macro
        theToolbar.Items(1).ToolTipText = Translation.Lang(108) 'Öffnen Sie ein vorhandenes Macro
        theToolbar.Items(2).ToolTipText = Translation.Lang(109) 'Speichern Sie diesen Makro
        theToolbar.Items(4).ToolTipText = Translation.Lang(110) 'Neues Macro aufzeichnen
        theToolbar.Items(5).ToolTipText = Translation.Lang(111) 'Das Makro bis zur Einfügemarke aufzeichnen
        theToolbar.Items(7).ToolTipText = Translation.Lang(112) 'Fokusaufzeichnung einfügen
        theToolbar.Items(8).ToolTipText = Translation.Lang(113) 'Testen, ob das Fenster existiert
        theToolbar.Items(10).ToolTipText = Translation.Lang(114) 'Warte auf Fokushinzufügung
        theToolbar.Items(11).ToolTipText = Translation.Lang(115) 'Wartende Einfügung des Suchmusters (vor Ver...)
        theToolbar.Items(13).ToolTipText = Translation.Lang(116) 'Einen Befehl schnell einfügen
        theToolbar.Items(14).ToolTipText = Translation.Lang(117) 'Testen wiederholen Wiederholung im aufgenommenen Makro
        theToolbar.Items(15).ToolTipText = Translation.Lang(118) 'Mausposition in der Zeile mit der Einfügung übernehm...
        theToolbar.Items(16).ToolTipText = Translation.Lang(119) 'Befehl Rekorder Skripte aufführen
        UpdateForm() ' the title bar with the new title text
    End Sub
#End Region

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles Timer1.Tick
        ' The tick only raises the flag; clearing and acting on it happens where the flag is
        ' polled.
        bMOdTimer1Flag = True
    End Sub

    Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles Timer2.Tick

        Dim zeitdiff As Long
        zeitdiff = DateDiff(DateInterval.Second, MOdTimer2StartNow, Now)

        ' This shows whole elapsed seconds against the sleep time in seconds. Example: 3 seconds
        ' into a 5000 ms sleep gives "text 3 / 5 s".
        SetStatusTextInfo(svMOdTimer2Text & " " & Trim$(Str(zeitdiff)) & " / " & Trim$(Str(iMOdSleepTime / 1000)) & " s")
    End Sub


    Private Sub Timer3_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles Timer3.Tick
        lblMacroLine.Text = svMOdCommandReal
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs)
        If (bMOdHideMe = True) Then
            Me.Visible = False
        End If

        ' The command-line replay runs at most once. Both flags are cleared whether or not it ran,
        ' so a later Shown event never replays again.
        If bMOdCommandLineExists Then
            If Not GlobVariable.bGLObNoRun Then
                bMOdCommandLineExists = False
                DoExecuteReplay()
            End If
            GlobVariable.bGLObNoRun = False
            bMOdCommandLineExists = False
        End If
    End Sub

End Class
