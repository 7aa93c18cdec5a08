' Shows the options form modally with refreshed tab, combo entries and controls, then reapplies
' the main form's always-on-top setting.
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    Public Sub Display()
        theTab.SelectedIndex = 0

        ' Cleared first so repeated calls don't stack duplicate entries.
        cbxReplayMoveWindow.Items.Clear()
        With cbxReplayMoveWindow
            .Items.Add(Lang(685))
            .Items.Add(Lang(686))
            .Items.Add(Lang(687))
            .Items.Add(Lang(688))
        End With
        UpdateControlsFromGlobals()
        SetFormClean()
        ' Stops the topmost main form covering this modal dialog until it closes.
        frmMain.TopMost = False
        Me.ShowDialog()
        If GlobVariable.bGLObAlwaysOnTop = True Then
            frmMain.TopMost = True
        Else
            frmMain.TopMost = False
        End If

    End Sub


End Class
