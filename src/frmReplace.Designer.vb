<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplace
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Friend WithEvents lblSearchFor As System.Windows.Forms.Label
	Friend WithEvents lblReplaceWith As System.Windows.Forms.Label
	Friend WithEvents txtSearchFor As System.Windows.Forms.TextBox
	Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
	Friend WithEvents cmdReplace As System.Windows.Forms.Button
	Friend WithEvents cmdReplaceAll As System.Windows.Forms.Button
	Friend WithEvents cmdFindNext As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblSearchFor = New System.Windows.Forms.Label
		Me.lblReplaceWith = New System.Windows.Forms.Label
		Me.txtSearchFor = New System.Windows.Forms.TextBox
		Me.txtReplaceWith = New System.Windows.Forms.TextBox
		Me.cmdReplace = New System.Windows.Forms.Button
		Me.cmdReplaceAll = New System.Windows.Forms.Button
		Me.cmdFindNext = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblSearchFor
		'
		Me.lblSearchFor.AutoSize = True
		Me.lblSearchFor.Location = New System.Drawing.Point(12, 18)
		Me.lblSearchFor.Name = "lblSearchFor"
		Me.lblSearchFor.Size = New System.Drawing.Size(59, 13)
		Me.lblSearchFor.TabIndex = 6
		Me.lblSearchFor.Text = "Search for:"
		'
		'lblReplaceWith
		'
		Me.lblReplaceWith.AutoSize = True
		Me.lblReplaceWith.Location = New System.Drawing.Point(12, 44)
		Me.lblReplaceWith.Name = "lblReplaceWith"
		Me.lblReplaceWith.Size = New System.Drawing.Size(72, 13)
		Me.lblReplaceWith.TabIndex = 7
		Me.lblReplaceWith.Text = "Replace with:"
		'
		'txtSearchFor
		'
		Me.txtSearchFor.Location = New System.Drawing.Point(95, 15)
		Me.txtSearchFor.Name = "txtSearchFor"
		Me.txtSearchFor.Size = New System.Drawing.Size(298, 20)
		Me.txtSearchFor.TabIndex = 4
		'
		'txtReplaceWith
		'
		Me.txtReplaceWith.Location = New System.Drawing.Point(95, 41)
		Me.txtReplaceWith.Name = "txtReplaceWith"
		Me.txtReplaceWith.Size = New System.Drawing.Size(298, 20)
		Me.txtReplaceWith.TabIndex = 5
		'
		'cmdReplace
		'
		Me.cmdReplace.Location = New System.Drawing.Point(15, 76)
		Me.cmdReplace.Name = "cmdReplace"
		Me.cmdReplace.Size = New System.Drawing.Size(90, 27)
		Me.cmdReplace.TabIndex = 2
		Me.cmdReplace.Text = "Replace"
		Me.cmdReplace.UseVisualStyleBackColor = True
		'
		'cmdReplaceAll
		'
		Me.cmdReplaceAll.Location = New System.Drawing.Point(111, 76)
		Me.cmdReplaceAll.Name = "cmdReplaceAll"
		Me.cmdReplaceAll.Size = New System.Drawing.Size(90, 27)
		Me.cmdReplaceAll.TabIndex = 3
		Me.cmdReplaceAll.Text = "Replace All"
		Me.cmdReplaceAll.UseVisualStyleBackColor = True
		'
		'cmdFindNext
		'
		Me.cmdFindNext.Location = New System.Drawing.Point(207, 76)
		Me.cmdFindNext.Name = "cmdFindNext"
		Me.cmdFindNext.Size = New System.Drawing.Size(90, 27)
		Me.cmdFindNext.TabIndex = 0
		Me.cmdFindNext.Text = "Find next"
		Me.cmdFindNext.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(303, 76)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(90, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'frmReplace
		'
		Me.AcceptButton = Me.cmdFindNext
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(407, 110)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdFindNext)
		Me.Controls.Add(Me.cmdReplaceAll)
		Me.Controls.Add(Me.cmdReplace)
		Me.Controls.Add(Me.txtReplaceWith)
		Me.Controls.Add(Me.txtSearchFor)
		Me.Controls.Add(Me.lblReplaceWith)
		Me.Controls.Add(Me.lblSearchFor)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReplace"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Find and Replace"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
