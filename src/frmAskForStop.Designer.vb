<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskForStop
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdStopContinue = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.lblText = New System.Windows.Forms.Label()
        Me.pnlOptions = New System.Windows.Forms.GroupBox()
        Me.optContinueMaster = New System.Windows.Forms.RadioButton()
        Me.optContinueLoop = New System.Windows.Forms.RadioButton()
        Me.optContinueCommand = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdStopContinue, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdStop, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(155, 145)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdStopContinue
        '
        Me.cmdStopContinue.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdStopContinue.Location = New System.Drawing.Point(3, 3)
        Me.cmdStopContinue.Name = "cmdStopContinue"
        Me.cmdStopContinue.Size = New System.Drawing.Size(67, 23)
        Me.cmdStopContinue.TabIndex = 3
        Me.cmdStopContinue.Text = "&Continue"
        '
        'cmdStop
        '
        Me.cmdStop.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdStop.Location = New System.Drawing.Point(76, 3)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(67, 23)
        Me.cmdStop.TabIndex = 4
        Me.cmdStop.Text = "Stop"
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(16, 9)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(278, 13)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "A Stop command was reached. What do you want to do?"
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.optContinueMaster)
        Me.pnlOptions.Controls.Add(Me.optContinueLoop)
        Me.pnlOptions.Controls.Add(Me.optContinueCommand)
        Me.pnlOptions.Location = New System.Drawing.Point(19, 32)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(278, 96)
        Me.pnlOptions.TabIndex = 2
        Me.pnlOptions.TabStop = False
        Me.pnlOptions.Text = "Continue options"
        '
        'optContinueMaster
        '
        Me.optContinueMaster.AutoSize = True
        Me.optContinueMaster.Location = New System.Drawing.Point(14, 67)
        Me.optContinueMaster.Name = "optContinueMaster"
        Me.optContinueMaster.Size = New System.Drawing.Size(143, 17)
        Me.optContinueMaster.TabIndex = 2
        Me.optContinueMaster.Text = "Next '{{Master' command"
        Me.optContinueMaster.UseVisualStyleBackColor = True
        '
        'optContinueLoop
        '
        Me.optContinueLoop.AutoSize = True
        Me.optContinueLoop.Location = New System.Drawing.Point(14, 44)
        Me.optContinueLoop.Name = "optContinueLoop"
        Me.optContinueLoop.Size = New System.Drawing.Size(74, 17)
        Me.optContinueLoop.TabIndex = 1
        Me.optContinueLoop.Text = "Next Loop"
        Me.optContinueLoop.UseVisualStyleBackColor = True
        '
        'optContinueCommand
        '
        Me.optContinueCommand.AutoSize = True
        Me.optContinueCommand.Checked = True
        Me.optContinueCommand.Location = New System.Drawing.Point(14, 21)
        Me.optContinueCommand.Name = "optContinueCommand"
        Me.optContinueCommand.Size = New System.Drawing.Size(97, 17)
        Me.optContinueCommand.TabIndex = 0
        Me.optContinueCommand.TabStop = True
        Me.optContinueCommand.Text = "Next Command"
        Me.optContinueCommand.UseVisualStyleBackColor = True
        '
        'frmAskForStop
        '
        Me.AcceptButton = Me.cmdStopContinue
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdStop
        Me.ClientSize = New System.Drawing.Size(313, 186)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAskForStop"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stop"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdStopContinue As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents pnlOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optContinueMaster As System.Windows.Forms.RadioButton
    Friend WithEvents optContinueLoop As System.Windows.Forms.RadioButton
    Friend WithEvents optContinueCommand As System.Windows.Forms.RadioButton
End Class
