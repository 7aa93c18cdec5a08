''' <summary>
''' Shows a prompt dialog whose answer text, six check boxes, six radio buttons and a combo box are
''' written as variables through frmMain.SetVar and SetVarString, with the answer text copied to
''' svGLObAskText. Reset puts every one of these at zero or empty; it runs when the form is shown,
''' on Cancel and before OK writes values. The form's size and position are stored under "Startup"
''' settings on OK, on Cancel and on closing, and restored when the form is shown.
''' </summary>
Public Class frmAskNew

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Dim bit1 As Integer
    Dim bit2 As Integer
    Dim bit3 As Integer
    Dim bit4 As Integer
    Dim bit5 As Integer
    Dim bit6 As Integer
    Dim radioIndex As Integer
    Dim tmp As Object = "0"
    ' Reset runs first because only checked boxes and radios are written below. Unchecked ones
    ' keep the 0 that Reset gave them.
    Reset()

    ' copy text from answer box
    svGLObAskText = txtAskAnswer.Text

    If chkAsk1.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_1 " + Trim(Str(1)), tmp)
      bit1 = 1
    End If
    If chkAsk2.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_2 " + Trim(Str(1)), tmp)
      bit2 = 1
    End If
    If chkAsk3.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_3 " + Trim(Str(1)), tmp)
      bit3 = 1
    End If
    If chkAsk4.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_4 " + Trim(Str(1)), tmp)
      bit4 = 1
    End If
    If chkAsk5.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_5 " + Trim(Str(1)), tmp)
      bit5 = 1
    End If
    If chkAsk6.CheckState = CheckState.Checked Then
      frmMain.SetVar("{{SetVarAskCheckBoxX55_6 " + Trim(Str(1)), tmp)
      bit6 = 1
    End If

    Dim cb As Integer
    ' Packs the boxes into one bit value. For example, boxes 1 and 3 checked gives 1 + 4 = 5, all
    ' six gives 63 and none gives 0.
    cb = 1 * bit1 + 2 * bit2 + 4 * bit3 + 8 * bit4 + 16 * bit5 + 32 * bit6

    frmMain.SetVar("{{SetVarAskCheckBoxX55_0 " + Trim(Str(cb)), tmp)

    ' If several radios report checked, the last one tested sets the index. With none checked, 0
    ' is written.
    radioIndex = 0
    If radAsk1.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_1 " + Trim(Str(1)), tmp)
      radioIndex = 1
    End If
    If radAsk2.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_2 " + Trim(Str(1)), tmp)
      radioIndex = 2
    End If
    If radAsk3.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_3 " + Trim(Str(1)), tmp)
      radioIndex = 3
    End If
    If radAsk4.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_4 " + Trim(Str(1)), tmp)
      radioIndex = 4
    End If
    If radAsk5.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_5 " + Trim(Str(1)), tmp)
      radioIndex = 5
    End If
    If radAsk6.Checked Then
      frmMain.SetVar("{{SetVarAskRadioBoxX55_6 " + Trim(Str(1)), tmp)
      radioIndex = 6
    End If

    frmMain.SetVar("{{SetVarAskRadioBoxX55_0 " + Trim(Str(radioIndex)), tmp)

    ' With no combo item selected, SelectedItem is Nothing and ToString throws. That call is
    ' skipped, so the string keeps its reset placeholder. The next call gets SelectedIndex -1 and
    ' writes 0.
    On Error Resume Next

    frmMain.SetVarString("{{SetStringAskComboBoxX55_0 " + ComboBoxAsk.SelectedItem.ToString(), tmp)
    ' The stored index is one-based, so the first item is stored as 1.
    frmMain.SetVar("{{SetVarAskComboBoxX55_0 " + CStr((ComboBoxAsk.SelectedIndex + 1)), tmp)

    On Error GoTo 0

    SavePosition()
    Me.Close()

  End Sub

  ''' <summary>
  ''' Resetting on Cancel leaves every variable at its default, as though nothing was answered.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    SavePosition()
    Reset()
    Me.Close()
  End Sub

  ''' <summary>
  ''' Zeroes the summary and per-control variables, and sets the combo string to a fixed placeholder
  ''' text.
  ''' </summary>
  Sub Reset()
    Dim tmp As Object = "0"

    svGLObAskText = ""
    frmMain.SetVar("{{SetVarAskCheckBoxX55_0 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_1 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_2 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_3 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_4 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_5 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskCheckBoxX55_6 " + Trim(Str(0)), tmp)

    frmMain.SetVar("{{SetVarAskRadioBoxX55_0 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_1 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_2 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_3 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_4 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_5 " + Trim(Str(0)), tmp)
    frmMain.SetVar("{{SetVarAskRadioBoxX55_6 " + Trim(Str(0)), tmp)

    frmMain.SetVarString("{{SetStringAskComboBoxX55_0 #emptyX5#", tmp)
    frmMain.SetVar("{{SetVarAskComboBoxX55_0 0", tmp)

  End Sub

  ''' <summary>
  ''' Saving under fixed keys lets the next showing of the form restore this size and place.
  ''' </summary>
  Sub SavePosition()
    ' position and size
    AppSaveSetting("Startup", "WidthAskFormV7", Me.Width)
    AppSaveSetting("Startup", "HeightAskFormV7", Me.Height)
    AppSaveSetting("Startup", "TopAskFormV7", Me.Top)
    AppSaveSetting("Startup", "LeftAskFormV7", Me.Left)
  End Sub

  Private Sub frmAskNew_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    SavePosition()
  End Sub

  Private Sub frmAskNew_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    ' position and size
    ' Where nothing is stored yet the designed size stays (Mono cannot set a size of 0).
    Me.Width = AppGetSettingLong("Startup", "WidthAskFormV7", Me.Width)
    Me.Height = AppGetSettingLong("Startup", "HeightAskFormV7", Me.Height)
    ' With no stored value, Top and Left default to 100, while width and height keep the designed
    ' size.
    Me.Top = AppGetSettingLong("Startup", "TopAskFormV7", 100)
    Me.Left = AppGetSettingLong("Startup", "LeftAskFormV7", 100)

    ' Button captions come from the translation table by index.
    cmdCancel.Text = Recorder.Translation.Lang(49)
    cmdOK.Text = Recorder.Translation.Lang(578)

    ' Resetting on show means that closing the form by its title bar, without OK, still leaves the
    ' defaults in place.
    Reset()

    txtAskAnswer.Focus()

  End Sub

End Class
