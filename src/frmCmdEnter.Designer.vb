<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCmdEnter
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblCommands As System.Windows.Forms.Label
    Friend WithEvents lstCommands As System.Windows.Forms.ListBox
    Friend WithEvents txtCmdEntry As System.Windows.Forms.TextBox
    Friend WithEvents chkAdd As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCommands = New System.Windows.Forms.Label
        Me.lstCommands = New System.Windows.Forms.ListBox
        Me.txtCmdEntry = New System.Windows.Forms.TextBox
        Me.chkAdd = New System.Windows.Forms.CheckBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblCommands
        '
        Me.lblCommands.AutoSize = True
        Me.lblCommands.Location = New System.Drawing.Point(8, 8)
        Me.lblCommands.Name = "lblCommands"
        Me.lblCommands.Text = "Please choose a command"
        '
        'lstCommands
        '
        Me.lstCommands.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.lstCommands.IntegralHeight = False
        Me.lstCommands.Location = New System.Drawing.Point(8, 28)
        Me.lstCommands.Name = "lstCommands"
        Me.lstCommands.Size = New System.Drawing.Size(421, 360)
        Me.lstCommands.TabIndex = 1
        '
        'txtCmdEntry
        '
        Me.txtCmdEntry.Anchor = CType(14, System.Windows.Forms.AnchorStyles)
        Me.txtCmdEntry.Location = New System.Drawing.Point(8, 396)
        Me.txtCmdEntry.Name = "txtCmdEntry"
        Me.txtCmdEntry.Size = New System.Drawing.Size(421, 20)
        Me.txtCmdEntry.TabIndex = 0
        '
        'chkAdd
        '
        Me.chkAdd.Anchor = CType(6, System.Windows.Forms.AnchorStyles)
        Me.chkAdd.AutoSize = True
        Me.chkAdd.Location = New System.Drawing.Point(8, 426)
        Me.chkAdd.Name = "chkAdd"
        Me.chkAdd.TabIndex = 2
        Me.chkAdd.Text = "&Add"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType(10, System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(339, 422)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(90, 24)
        Me.cmdBrowse.TabIndex = 3
        Me.cmdBrowse.Text = "&Browse"
        '
        'frmCmdEnter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 456)
        Me.Controls.Add(Me.lblCommands)
        Me.Controls.Add(Me.lstCommands)
        Me.Controls.Add(Me.txtCmdEntry)
        Me.Controls.Add(Me.chkAdd)
        Me.Controls.Add(Me.cmdBrowse)
        Me.MinimizeBox = False
        Me.Name = "frmCmdEnter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Insert command"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
