<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseOrdering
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
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblHyperLinkMKR As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblHyperLinkMKR = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoEllipsis = True
        Me.lblInfo1.Location = New System.Drawing.Point(11, 18)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(299, 64)
        Me.lblInfo1.TabIndex = 0
        Me.lblInfo1.Text = "The Mouse and Key Recorder License can be ordered directly over Internet. If you " & _
            "have a connection to the Internet click to following links. If not, the links are" & _
            " copied to your clipboard."
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoEllipsis = True
        Me.lblInfo2.Location = New System.Drawing.Point(10, 92)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(300, 43)
        Me.lblInfo2.TabIndex = 1
        Me.lblInfo2.Text = "If you want to check for a new Mouse and Key Reocrder versions, use this link:"
        '
        'lblInfo3
        '
        Me.lblInfo3.AutoEllipsis = True
        Me.lblInfo3.Location = New System.Drawing.Point(10, 156)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Size = New System.Drawing.Size(300, 50)
        Me.lblInfo3.TabIndex = 2
        Me.lblInfo3.Text = "If you want to order a license directly, use this link:"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(231, 209)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(79, 27)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Close"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblHyperLinkMKR
        '
        Me.lblHyperLinkMKR.AutoSize = True
        Me.lblHyperLinkMKR.Location = New System.Drawing.Point(12, 122)
        Me.lblHyperLinkMKR.Name = "lblHyperLinkMKR"
        Me.lblHyperLinkMKR.Size = New System.Drawing.Size(205, 13)
        Me.lblHyperLinkMKR.TabIndex = 4
        Me.lblHyperLinkMKR.TabStop = True
        Me.lblHyperLinkMKR.Text = "http://www.galnedor.example/tools/recorder/"
        '
        'frmLicenseOrdering
        '
        Me.AcceptButton = Me.cmdExit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 248)
        Me.Controls.Add(Me.lblHyperLinkMKR)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblInfo3)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseOrdering"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order a License"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
