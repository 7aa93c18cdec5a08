<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFindPattern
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
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents lblPatternNo As System.Windows.Forms.Label
	Friend WithEvents lblAreaWidth As System.Windows.Forms.Label
	Friend WithEvents lblAreaHeight As System.Windows.Forms.Label
	Friend WithEvents lblPatternSize As System.Windows.Forms.Label
	Friend WithEvents lblDefineDelta As System.Windows.Forms.Label
	Friend WithEvents lbl2Step As System.Windows.Forms.Label
	Friend WithEvents lblAfterClicking As System.Windows.Forms.Label
	Friend WithEvents lblTime As System.Windows.Forms.Label
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents txtPatternNo As System.Windows.Forms.TextBox
	Friend WithEvents txtAreaWidth As System.Windows.Forms.TextBox
	Friend WithEvents txtAreaHeight As System.Windows.Forms.TextBox
	Friend WithEvents txtPatternSize As System.Windows.Forms.TextBox
	Friend WithEvents chkDefineDelta As System.Windows.Forms.CheckBox
	Friend WithEvents chk2Step As System.Windows.Forms.CheckBox
	Friend WithEvents txtSec As System.Windows.Forms.TextBox
	Friend WithEvents lblMulitple As System.Windows.Forms.Label
	Friend WithEvents chkMulitple As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblDescription = New System.Windows.Forms.Label
		Me.lblPatternNo = New System.Windows.Forms.Label
		Me.lblAreaWidth = New System.Windows.Forms.Label
		Me.lblAreaHeight = New System.Windows.Forms.Label
		Me.lblPatternSize = New System.Windows.Forms.Label
		Me.lblDefineDelta = New System.Windows.Forms.Label
		Me.lbl2Step = New System.Windows.Forms.Label
		Me.lblAfterClicking = New System.Windows.Forms.Label
		Me.lblTime = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.txtPatternNo = New System.Windows.Forms.TextBox
		Me.txtAreaWidth = New System.Windows.Forms.TextBox
		Me.txtAreaHeight = New System.Windows.Forms.TextBox
		Me.txtPatternSize = New System.Windows.Forms.TextBox
		Me.chkDefineDelta = New System.Windows.Forms.CheckBox
		Me.chk2Step = New System.Windows.Forms.CheckBox
		Me.txtSec = New System.Windows.Forms.TextBox
		Me.lblMulitple = New System.Windows.Forms.Label
		Me.chkMulitple = New System.Windows.Forms.CheckBox
		Me.SuspendLayout()
		Me.lblDescription.AutoSize = True
		Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.Location = New System.Drawing.Point(16, 13)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(285, 13)
		Me.lblDescription.TabIndex = 0
		Me.lblDescription.Text = "Finding a pattern on the screen in a search area."
		Me.lblPatternNo.AutoSize = True
		Me.lblPatternNo.Location = New System.Drawing.Point(16, 50)
		Me.lblPatternNo.Name = "lblPatternNo"
		Me.lblPatternNo.Size = New System.Drawing.Size(61, 13)
		Me.lblPatternNo.TabIndex = 0
		Me.lblPatternNo.Text = "Pattern No."
		Me.lblAreaWidth.AutoSize = True
		Me.lblAreaWidth.Location = New System.Drawing.Point(16, 75)
		Me.lblAreaWidth.Name = "lblAreaWidth"
		Me.lblAreaWidth.Size = New System.Drawing.Size(93, 13)
		Me.lblAreaWidth.TabIndex = 0
		Me.lblAreaWidth.Text = "Search area width"
		Me.lblAreaHeight.AutoSize = True
		Me.lblAreaHeight.Location = New System.Drawing.Point(16, 104)
		Me.lblAreaHeight.Name = "lblAreaHeight"
		Me.lblAreaHeight.Size = New System.Drawing.Size(97, 13)
		Me.lblAreaHeight.TabIndex = 0
		Me.lblAreaHeight.Text = "Search area height"
		Me.lblPatternSize.AutoSize = True
		Me.lblPatternSize.Location = New System.Drawing.Point(16, 125)
		Me.lblPatternSize.Name = "lblPatternSize"
		Me.lblPatternSize.Size = New System.Drawing.Size(103, 13)
		Me.lblPatternSize.TabIndex = 0
		Me.lblPatternSize.Text = "Pattern size (square)"
		Me.lblDefineDelta.AutoSize = True
		Me.lblDefineDelta.Location = New System.Drawing.Point(16, 149)
		Me.lblDefineDelta.Name = "lblDefineDelta"
		Me.lblDefineDelta.Size = New System.Drawing.Size(108, 13)
		Me.lblDefineDelta.TabIndex = 0
		Me.lblDefineDelta.Text = "Reading cursor offset"
		Me.lbl2Step.AutoSize = True
		Me.lbl2Step.Location = New System.Drawing.Point(16, 171)
		Me.lbl2Step.Name = "lbl2Step"
		Me.lbl2Step.Size = New System.Drawing.Size(83, 13)
		Me.lbl2Step.TabIndex = 0
		Me.lbl2Step.Text = "Two-step cursor"
		Me.lblAfterClicking.AutoEllipsis = True
		Me.lblAfterClicking.Location = New System.Drawing.Point(16, 217)
		Me.lblAfterClicking.Name = "lblAfterClicking"
		Me.lblAfterClicking.Size = New System.Drawing.Size(121, 30)
		Me.lblAfterClicking.TabIndex = 0
		Me.lblAfterClicking.Text = "After clicking OK you have:"
		Me.lblTime.AutoEllipsis = True
		Me.lblTime.Location = New System.Drawing.Point(203, 217)
		Me.lblTime.Name = "lblTime"
		Me.lblTime.Size = New System.Drawing.Size(122, 33)
		Me.lblTime.TabIndex = 0
		Me.lblTime.Text = "sec. time to locate the cursor"
		Me.cmdOK.Location = New System.Drawing.Point(185, 257)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(67, 24)
		Me.cmdOK.TabIndex = 8
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(258, 257)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(67, 24)
		Me.cmdCancel.TabIndex = 9
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.txtPatternNo.Location = New System.Drawing.Point(161, 47)
		Me.txtPatternNo.Name = "txtPatternNo"
		Me.txtPatternNo.Size = New System.Drawing.Size(78, 20)
		Me.txtPatternNo.TabIndex = 0
		Me.txtPatternNo.Text = "1"
		Me.txtAreaWidth.Location = New System.Drawing.Point(161, 72)
		Me.txtAreaWidth.Name = "txtAreaWidth"
		Me.txtAreaWidth.Size = New System.Drawing.Size(78, 20)
		Me.txtAreaWidth.TabIndex = 1
		Me.txtAreaWidth.Text = "600"
		Me.txtAreaHeight.Location = New System.Drawing.Point(161, 97)
		Me.txtAreaHeight.Name = "txtAreaHeight"
		Me.txtAreaHeight.Size = New System.Drawing.Size(78, 20)
		Me.txtAreaHeight.TabIndex = 2
		Me.txtAreaHeight.Text = "400"
		Me.txtPatternSize.Location = New System.Drawing.Point(161, 122)
		Me.txtPatternSize.Name = "txtPatternSize"
		Me.txtPatternSize.Size = New System.Drawing.Size(78, 20)
		Me.txtPatternSize.TabIndex = 3
		Me.txtPatternSize.Text = "15"
		Me.chkDefineDelta.AutoSize = True
		Me.chkDefineDelta.Location = New System.Drawing.Point(161, 148)
		Me.chkDefineDelta.Name = "chkDefineDelta"
		Me.chkDefineDelta.Size = New System.Drawing.Size(15, 14)
		Me.chkDefineDelta.TabIndex = 4
		Me.chkDefineDelta.UseVisualStyleBackColor = True
		Me.chk2Step.AutoSize = True
		Me.chk2Step.Location = New System.Drawing.Point(161, 171)
		Me.chk2Step.Name = "chk2Step"
		Me.chk2Step.Size = New System.Drawing.Size(15, 14)
		Me.chk2Step.TabIndex = 5
		Me.chk2Step.UseVisualStyleBackColor = True
		Me.txtSec.Location = New System.Drawing.Point(161, 219)
		Me.txtSec.Name = "txtSec"
		Me.txtSec.Size = New System.Drawing.Size(29, 20)
		Me.txtSec.TabIndex = 7
		Me.lblMulitple.AutoSize = True
		Me.lblMulitple.Location = New System.Drawing.Point(16, 195)
		Me.lblMulitple.Name = "lblMulitple"
		Me.lblMulitple.Size = New System.Drawing.Size(106, 13)
		Me.lblMulitple.TabIndex = 0
		Me.lblMulitple.Text = "Find mulitple patterns"
		Me.chkMulitple.AutoSize = True
		Me.chkMulitple.Location = New System.Drawing.Point(161, 194)
		Me.chkMulitple.Name = "chkMulitple"
		Me.chkMulitple.Size = New System.Drawing.Size(15, 14)
		Me.chkMulitple.TabIndex = 6
		Me.chkMulitple.UseVisualStyleBackColor = True
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(337, 291)
		Me.Controls.Add(Me.chkMulitple)
		Me.Controls.Add(Me.chk2Step)
		Me.Controls.Add(Me.chkDefineDelta)
		Me.Controls.Add(Me.txtSec)
		Me.Controls.Add(Me.txtPatternSize)
		Me.Controls.Add(Me.txtAreaHeight)
		Me.Controls.Add(Me.txtAreaWidth)
		Me.Controls.Add(Me.txtPatternNo)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblTime)
		Me.Controls.Add(Me.lblAfterClicking)
		Me.Controls.Add(Me.lblMulitple)
		Me.Controls.Add(Me.lbl2Step)
		Me.Controls.Add(Me.lblDefineDelta)
		Me.Controls.Add(Me.lblPatternSize)
		Me.Controls.Add(Me.lblAreaHeight)
		Me.Controls.Add(Me.lblAreaWidth)
		Me.Controls.Add(Me.lblPatternNo)
		Me.Controls.Add(Me.lblDescription)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFindPattern"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Find Pattern"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
