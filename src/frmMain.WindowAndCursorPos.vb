Option Strict Off
Option Explicit On

Imports Eval3
Imports Microsoft.Win32
Imports mshtml

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Implements iEvalFunctions

	'-------------------------------------------------------------------------------
	' Form...: frmMain
	' Project: Macro Recorder
	' Zweck..: Macro ausführen
	' Datum..: 01/06
	'-------------------------------------------------------------------------------
	
    '-------------------------------------------------------------------------------
    ' Funktionsname     : mkrGetWindowPos
    ' Beschreibung      : Ermittlung der Clientkoordinaten eines Fensters
    ' Übergabeparameter : p_Command = Fenstername
    ' Rückgabewert      : PixelX = Anzeigefeldkoordinate X
    '                   : PixelY = Anzeigefeldkoordinate Y
    '                   : PixelX2 = Anzeigefeldkoordinate X_Ende
    '                   : PixelY2 = Anzeigefeldkoordinate Y_Ende
    '------------------------------------------------------------------------------- 
    Public Sub mkrGetWindowPos(ByRef p_Command As String, ByRef PixelX As Integer, ByRef PixelY As Integer, ByRef PixelX2 As Integer, ByRef PixelY2 As Integer) Implements iEvalFunctions.mkrGetWindowPos
        'Declarations
        Dim WindowPosition As FktWinAPI.RECT
        Dim bLOcRetVal As Boolean
        Dim lhWndForeground As Integer
        Dim lLOcRetVal As Integer
        Dim sLOcWindowName As String
        Dim sLoc_EnvList As String = ""

        Dim sSetCommand As String

        'Check if macro is in "learn-mode"
        If (GlobVariable.svGLObFilename = "") Then
            ' An empty file name means no macro is loaded. The ByRef outputs are left unchanged on
            ' this path.
            Beep()
            bLOcRetVal = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            MsgBox((Lang(908)) & vbCr & vbCr & (Lang(427))) 'Macro kann zurzeit nicht ausgeführt werden

            'Eintrag in die Macrodatei wird verhindert
            Call Me.PlacePointerInMacroWindow(1, 1, 1, 1, False)

            'Macroausführung abbrechen
            GlobVariable.bGLObMasterFlag = False
            bMOdAbortFlag = True

            'Ausstieg
            Exit Sub
        End If

        'Bringe gesuchtes Fenster in den Vordergrund
        sLOcWindowName = p_Command

        If (GlobVariable.bGLObUseNewSwitch) Then
            'Auf Fenster umschalten, wenn Umschaltung fehlgeschlagen dann mit Fehlermeldung abbrechen
            If (Not BribenorSwitchToWindowNew(sLOcWindowName)) Then GoTo Err_OCX
        Else
            ' AppActivate raises an error when no window has this title, which routes it to the
            ' same abort as a failed new-style switch.
            On Error GoTo Err_OCX
            AppActivate(sLOcWindowName)
            ' Turns error trapping off so later faults are not reported as a missing window.
            On Error GoTo 0
        End If

        ' Gives the window switch time to take effect, because the coordinates below are read from
        ' whatever window is in the foreground, not from the named window itself.
        MySleep(100, "")

        'Ermitteln Koordinaten
        lhWndForeground = FktWinAPI.GetForegroundWindow() 'Handle vom Vordergrundfenster
        ' GetWindowRect gives screen coordinates of the outer frame. Right and Bottom are end
        ' points, not sizes: a window at 100,50 that is 800x600 yields 100,50,900,650.
        lLOcRetVal = FktWinAPI.GetWindowRect(lhWndForeground, WindowPosition) 'Abmessungen ermitteln

        'Rückgabewerte
        PixelX = WindowPosition.Left
        PixelY = WindowPosition.Top
        PixelX2 = WindowPosition.Right
        PixelY2 = WindowPosition.Bottom


        'Info an Macroausführungsschicht übergeben
        sSetCommand = "{{SetVarGetWinCoord_X " & CStr(PixelX)
        ' Each value goes to the macro layer as its own SetVar command, so macros find them under
        ' these fixed variable names.
        SetVar(sSetCommand, sLoc_EnvList)
        sSetCommand = "{{SetVarGetWinCoord_Y " & CStr(PixelY)
        SetVar(sSetCommand, sLoc_EnvList)

        sSetCommand = "{{SetVarGetWinCoord_X_End " & CStr(PixelX2)
        SetVar(sSetCommand, sLoc_EnvList)
        sSetCommand = "{{SetVarGetWinCoord_Y_End " & CStr(PixelY2)
        SetVar(sSetCommand, sLoc_EnvList)

        ' Keeps the success path from falling into the error handler.
        Exit Sub

        'Fehlerbehandlungen
Err_OCX:
        ' All four outputs stay unchanged here, and playback is stopped the same way as when no
        ' macro is loaded.
        Beep()
        bLOcRetVal = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
        MsgBox(Chr(39) & sLOcWindowName & Lang(467) & p_Command & vbCr & vbCr & (Lang(427))) 'Das Fenster konnte nicht gefunden werden!

        'Eintrag in die Macrodatei wird verhindert
        Call Me.PlacePointerInMacroWindow(1, 1, 1, 1, False)

        'Macroausführung abbrechen
        GlobVariable.bGLObMasterFlag = False
        bMOdAbortFlag = True
        On Error GoTo 0
    End Sub

	'-------------------------------------------------------------------------------
	' Funktionsname     : mkrGetCursorPos
	' Beschreibung      : Maus und Fenstersteuerung: Ermittlung der aktuellen Maus-Cursorposition
	' Übergabeparameter : p_Command
	' Rückgabewert      : PixelX
	'                   : PixelY
    '-------------------------------------------------------------------------------
    Public Sub mkrGetCursorPos(ByRef p_Command As String, ByRef PixelX As Integer, ByRef PixelY As Integer) Implements iEvalFunctions.mkrGetCursorPos
        'Declarations
        Dim bLOcRetVal As Boolean
        Dim lLOcMyCursorPos As FktWinAPI.PointType

        Dim sSetCommand As String

        Dim sLoc_EnvList As String = ""

        'Check if macro is in "learn-mode"
        If (GlobVariable.svGLObFilename = "") Then
            Beep()
            bLOcRetVal = FktWinAPI.SetForegroundWindow(hMOdWinHdlKeyRec)
            MsgBox((Lang(908)) & vbCr & vbCr & (Lang(427))) 'Macro kann zurzeit nicht ausgeführt werden

            'Eintrag in die Macrodatei wird verhindert
            Call Me.PlacePointerInMacroWindow(1, 1, 1, 1, False)

            'Macroausführung abbrechen
            GlobVariable.bGLObMasterFlag = False
            bMOdAbortFlag = True

            'Ausstieg
            Exit Sub
        End If

        ' Screen coordinates of the pointer, read directly without bringing any window forward.
        FktWinAPI.GetCursorPos(lLOcMyCursorPos)
        PixelX = lLOcMyCursorPos.x
        PixelY = lLOcMyCursorPos.y

        'Info an Macroausführungsschicht übergeben
        sSetCommand = "{{SetVarGetCursorCoord_X " & CStr(PixelX)
        SetVar(sSetCommand, sLoc_EnvList)
        sSetCommand = "{{SetVarGetCursorCoord_Y " & CStr(PixelY)
        SetVar(sSetCommand, sLoc_EnvList)

    End Sub

End Class
