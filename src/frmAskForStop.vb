''' <summary>
''' Stores the user's answer in the shared string svGLObAskForStop. Loading the form presets it to
''' "stop", so closing the dialog without a button leaves "stop". The continue options are enabled
''' only when bGLObMasterFlag is set or lngGLObLoopMax exceeds 1, and each button writes its value
''' before closing.
''' </summary>
Friend Class frmAskForStop
    Private Sub cmdStopContinue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStopContinue.Click
        ' An empty value means continuing the current command; only the loop and master options
        ' replace it.
        svGLObAskForStop = ""
        If optContinueCommand.Checked Then
            svGLObAskForStop = ""
        ElseIf optContinueLoop.Checked Then
            svGLObAskForStop = "continueLoop"
        ElseIf optContinueMaster.Checked Then
            svGLObAskForStop = "continueMaster"
        Else
            Debug.Assert(False, "")
        End If
        Me.Close()
    End Sub

    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        svGLObAskForStop = "stop"
        Me.Close()
    End Sub

    Private Sub frmAskForStop_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        svGLObAskForStop = "stop"
        optContinueMaster.Enabled = bGLObMasterFlag
        ' For example, lngGLObLoopMax = 1 disables loop continuation, while 2 enables it.
        optContinueLoop.Enabled = lngGLObLoopMax > 1
        ' The command option and the panel are usable only when loop or master continuation is
        ' possible.
        optContinueCommand.Enabled = optContinueLoop.Enabled Or optContinueMaster.Enabled
        pnlOptions.Enabled = optContinueLoop.Enabled Or optContinueMaster.Enabled

        optContinueCommand.Checked = True

        'translation
        Me.Text = Lang(1)
        lblText.Text = Lang(2)
        pnlOptions.Text = Lang(3)
        optContinueCommand.Text = Lang(4)
        optContinueLoop.Text = Lang(5)
        optContinueMaster.Text = Lang(6)
        cmdStopContinue.Text = Lang(7)
        cmdStop.Text = Lang(8)
    End Sub
End Class
