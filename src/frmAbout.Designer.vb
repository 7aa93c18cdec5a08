<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents imgGalneDor As System.Windows.Forms.PictureBox
	Friend WithEvents lblAppName As System.Windows.Forms.Label
	Friend WithEvents lblLicensed As System.Windows.Forms.Label
	Friend WithEvents lblLicensed2 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents lblAppRunType As System.Windows.Forms.Label
	Friend WithEvents lblEMail As System.Windows.Forms.Label
	Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblURL As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.imgGalneDor = New System.Windows.Forms.PictureBox
        Me.lblAppName = New System.Windows.Forms.Label
        Me.lblLicensed = New System.Windows.Forms.Label
        Me.lblLicensed2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblAppRunType = New System.Windows.Forms.Label
        Me.lblEMail = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblURL = New System.Windows.Forms.LinkLabel
        CType(Me.imgGalneDor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgGalneDor
        '
        Me.imgGalneDor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgGalneDor.Image = My.Resources.Resources.galnedorlogo1
        Me.imgGalneDor.Location = New System.Drawing.Point(12, 12)
        Me.imgGalneDor.Name = "imgGalneDor"
        Me.imgGalneDor.Size = New System.Drawing.Size(52, 47)
        Me.imgGalneDor.TabIndex = 1
        Me.imgGalneDor.TabStop = False
        '
        'lblAppName
        '
        Me.lblAppName.AutoSize = True
        Me.lblAppName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblAppName.Location = New System.Drawing.Point(87, 12)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(194, 15)
        Me.lblAppName.TabIndex = 2
        Me.lblAppName.Text = "Mouse and Key Recorder X.X"
        '
        'lblLicensed
        '
        Me.lblLicensed.AutoSize = True
        Me.lblLicensed.Location = New System.Drawing.Point(87, 53)
        Me.lblLicensed.Name = "lblLicensed"
        Me.lblLicensed.Size = New System.Drawing.Size(88, 13)
        Me.lblLicensed.TabIndex = 2
        Me.lblLicensed.Text = "Licensed Version"
        '
        'lblLicensed2
        '
        Me.lblLicensed2.AutoSize = True
        Me.lblLicensed2.Location = New System.Drawing.Point(87, 77)
        Me.lblLicensed2.Name = "lblLicensed2"
        Me.lblLicensed2.Size = New System.Drawing.Size(70, 13)
        Me.lblLicensed2.TabIndex = 2
        Me.lblLicensed2.Text = "© 1996-2017"
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.Location = New System.Drawing.Point(87, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 41)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "GalneDor Corp.  Jane Doe Switzerland"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(87, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Internet:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(87, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "E-Mail:"
        '
        'lblAppRunType
        '
        Me.lblAppRunType.AutoSize = True
        Me.lblAppRunType.Location = New System.Drawing.Point(87, 31)
        Me.lblAppRunType.Name = "lblAppRunType"
        Me.lblAppRunType.Size = New System.Drawing.Size(113, 13)
        Me.lblAppRunType.TabIndex = 2
        Me.lblAppRunType.Text = "Replay Only Protected"
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.Location = New System.Drawing.Point(139, 157)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Size = New System.Drawing.Size(110, 13)
        Me.lblEMail.TabIndex = 3
        Me.lblEMail.Text = "    (See Internet page)"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(117, 194)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(102, 24)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblURL
        '
        Me.lblURL.AutoSize = True
        Me.lblURL.Location = New System.Drawing.Point(139, 141)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(174, 13)
        Me.lblURL.TabIndex = 5
        Me.lblURL.TabStop = True
        Me.lblURL.Text = "www.galnedor.example/tools/recorder/"
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 225)
        Me.Controls.Add(Me.lblURL)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblEMail)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblLicensed2)
        Me.Controls.Add(Me.lblAppRunType)
        Me.Controls.Add(Me.lblLicensed)
        Me.Controls.Add(Me.lblAppName)
        Me.Controls.Add(Me.imgGalneDor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info"
        CType(Me.imgGalneDor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
