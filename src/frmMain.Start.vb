Option Strict Off
Option Explicit On

'-------------------------------------------------------------------------------
' Form...: frmMain
' Zweck..: Programmstart und Schließen des Hauptfensters
'-------------------------------------------------------------------------------
Partial Friend Class frmMain

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        MyTranslation()
        frmOptions.RestoreGlobalsFromRegistry()
        If GlobVariable.bGLObEndProgram Then End
        ' Again, now that the user interface language of the settings is known
        MyTranslation()
        setCaptionsMain()

        hMOdWinHdlKeyRec = CLng(Me.Handle)
        GlobVariable.nGLObScreenWidth = Screen.PrimaryScreen.Bounds.Width
        GlobVariable.nGLObScreenHeight = Screen.PrimaryScreen.Bounds.Height
        InitializeCriticalSection(CS)

        RecentFilesLoad()

        If GlobVariable.bGLObUseMacroHotKeys Then
            WindowsHooksEnable()
        End If

        If frmOptions.bMOdRememberWindowPos Then FormRestorePosAndSize()

        SetInitialValues()
        UpdateForm()

        Ch_ec_kL_ic_en_ce(True)

        CommandLineOpen(My.Application.CommandLineArgs)
    End Sub

    ' Recorder.exe "<macro>" [/hide] [/norun] [/debug]: the macro is loaded here and Timer4 replays it
    ' once the window is shown (/norun: load only). A missing macro ends the program.
    Private Sub CommandLineOpen(ByVal p_Args As IEnumerable(Of String))
        For Each svArg As String In p_Args
            Select Case LCase(svArg)
                Case "/hide" : bMOdHideMe = True
                Case "/norun" : GlobVariable.bGLObNoRun = True
                Case "/debug" : bMOdDebugOn = True : frmDebug.Show()
                Case Else
                    If Not FktFile.FileExist(svArg) Then
                        MsgBox(Lang(489) & vbCr & Lang(490) & svArg & vbCr & Lang(491))
                        End
                    End If
                    bMOdCommandLineExists = OpenFile(svArg)
                    If bMOdCommandLineExists Then GlobVariable.svGLObFilename = svArg
            End Select
        Next
        Timer4.Enabled = True
    End Sub

    ' The title-bar close asks to save a changed macro like File > Exit
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Not i_TryExit() Then e.Cancel = True
    End Sub

End Class
