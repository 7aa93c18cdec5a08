<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditMacroHotKeys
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
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbxChar As System.Windows.Forms.ComboBox
	Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
	Friend WithEvents chkShift As System.Windows.Forms.CheckBox
	Friend WithEvents chkCTRL As System.Windows.Forms.CheckBox
	Friend WithEvents txtMacroFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdMacrofileBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lstKeyAssignments As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtMacroFile = New System.Windows.Forms.TextBox()
        Me.cmdMacrofileBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxChar = New System.Windows.Forms.ComboBox()
        Me.chkAlt = New System.Windows.Forms.CheckBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.chkCTRL = New System.Windows.Forms.CheckBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.lstKeyAssignments = New System.Windows.Forms.ListBox()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtMacroFile)
        Me.Frame1.Controls.Add(Me.cmdMacrofileBrowse)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.cbxChar)
        Me.Frame1.Controls.Add(Me.chkAlt)
        Me.Frame1.Controls.Add(Me.chkShift)
        Me.Frame1.Controls.Add(Me.chkCTRL)
        Me.Frame1.Location = New System.Drawing.Point(10, 220)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(453, 63)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Hotkey Assignment"
        '
        'txtMacroFile
        '
        Me.txtMacroFile.Location = New System.Drawing.Point(71, 40)
        Me.txtMacroFile.Name = "txtMacroFile"
        Me.txtMacroFile.Size = New System.Drawing.Size(276, 20)
        Me.txtMacroFile.TabIndex = 6
        '
        'cmdMacrofileBrowse
        '
        Me.cmdMacrofileBrowse.Location = New System.Drawing.Point(353, 40)
        Me.cmdMacrofileBrowse.Name = "cmdMacrofileBrowse"
        Me.cmdMacrofileBrowse.Size = New System.Drawing.Size(95, 20)
        Me.cmdMacrofileBrowse.TabIndex = 7
        Me.cmdMacrofileBrowse.Text = "Duchsuchen..."
        Me.cmdMacrofileBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Macro file:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Hotkey:"
        '
        'cbxChar
        '
        Me.cbxChar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxChar.FormattingEnabled = True
        Me.cbxChar.Items.AddRange(New Object() {"a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "F1", "F2", "F3", "F4", "F5", "F6", "F7", "F8", "F9", "F10", "F11", "F12", "TAB", "ENTER", "ESC", "LEFT", "UP", "RIGHT", "DOWN", "PGUP", "PGDN", "END", "HOME", "INSERT", "DELETE", "+", "-", "*", "/"})
        Me.cbxChar.Location = New System.Drawing.Point(260, 14)
        Me.cbxChar.Name = "cbxChar"
        Me.cbxChar.Size = New System.Drawing.Size(71, 21)
        Me.cbxChar.TabIndex = 4
        '
        'chkAlt
        '
        Me.chkAlt.AutoSize = True
        Me.chkAlt.Checked = True
        Me.chkAlt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAlt.Location = New System.Drawing.Point(204, 17)
        Me.chkAlt.Name = "chkAlt"
        Me.chkAlt.Size = New System.Drawing.Size(38, 17)
        Me.chkAlt.TabIndex = 3
        Me.chkAlt.Text = "Alt"
        Me.chkAlt.UseVisualStyleBackColor = True
        '
        'chkShift
        '
        Me.chkShift.AutoSize = True
        Me.chkShift.Checked = True
        Me.chkShift.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShift.Location = New System.Drawing.Point(134, 17)
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Size = New System.Drawing.Size(47, 17)
        Me.chkShift.TabIndex = 2
        Me.chkShift.Text = "Shift"
        Me.chkShift.UseVisualStyleBackColor = True
        '
        'chkCTRL
        '
        Me.chkCTRL.AutoSize = True
        Me.chkCTRL.Checked = True
        Me.chkCTRL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCTRL.Location = New System.Drawing.Point(73, 17)
        Me.chkCTRL.Name = "chkCTRL"
        Me.chkCTRL.Size = New System.Drawing.Size(41, 17)
        Me.chkCTRL.TabIndex = 1
        Me.chkCTRL.Text = "Ctrl"
        Me.chkCTRL.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(473, 228)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(78, 26)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(473, 257)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(78, 26)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(294, 294)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 26)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoEllipsis = True
        Me.lblInfo.Location = New System.Drawing.Point(11, 295)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(253, 28)
        Me.lblInfo.TabIndex = 4
        Me.lblInfo.Text = "Hint: Hotkey Shift F1 is reserved for showing a list of all Hotkey macros."
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(475, 294)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(76, 26)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(385, 294)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(78, 26)
        Me.cmdApply.TabIndex = 1
        Me.cmdApply.Text = "Apply"
        '
        'lstKeyAssignments
        '
        Me.lstKeyAssignments.FormattingEnabled = True
        Me.lstKeyAssignments.HorizontalScrollbar = True
        Me.lstKeyAssignments.Location = New System.Drawing.Point(10, 12)
        Me.lstKeyAssignments.Name = "lstKeyAssignments"
        Me.lstKeyAssignments.ScrollAlwaysVisible = True
        Me.lstKeyAssignments.Size = New System.Drawing.Size(541, 199)
        Me.lstKeyAssignments.TabIndex = 3
        '
        'frmEditMacroHotKeys
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(563, 328)
        Me.Controls.Add(Me.lstKeyAssignments)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditMacroHotKeys"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "1"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
