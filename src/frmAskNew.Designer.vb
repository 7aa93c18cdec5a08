<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAskNew
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAskNew))
        Me.txtInfoText = New System.Windows.Forms.TextBox()
        Me.txtAskAnswer = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkAsk1 = New System.Windows.Forms.CheckBox()
        Me.chkAsk2 = New System.Windows.Forms.CheckBox()
        Me.chkAsk3 = New System.Windows.Forms.CheckBox()
        Me.chkAsk4 = New System.Windows.Forms.CheckBox()
        Me.chkAsk5 = New System.Windows.Forms.CheckBox()
        Me.chkAsk6 = New System.Windows.Forms.CheckBox()
        Me.radAsk1 = New System.Windows.Forms.RadioButton()
        Me.radAsk2 = New System.Windows.Forms.RadioButton()
        Me.radAsk3 = New System.Windows.Forms.RadioButton()
        Me.radAsk4 = New System.Windows.Forms.RadioButton()
        Me.radAsk5 = New System.Windows.Forms.RadioButton()
        Me.radAsk6 = New System.Windows.Forms.RadioButton()
        Me.ComboBoxAsk = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'txtInfoText
        '
        Me.txtInfoText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfoText.BackColor = System.Drawing.SystemColors.Control
        Me.txtInfoText.Location = New System.Drawing.Point(10, 7)
        Me.txtInfoText.Multiline = True
        Me.txtInfoText.Name = "txtInfoText"
        Me.txtInfoText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfoText.Size = New System.Drawing.Size(335, 114)
        Me.txtInfoText.TabIndex = 0
        Me.txtInfoText.WordWrap = False
        '
        'txtAskAnswer
        '
        Me.txtAskAnswer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAskAnswer.Location = New System.Drawing.Point(10, 127)
        Me.txtAskAnswer.Name = "txtAskAnswer"
        Me.txtAskAnswer.Size = New System.Drawing.Size(335, 20)
        Me.txtAskAnswer.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(10, 153)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 26)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(253, 153)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(92, 28)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkAsk1
        '
        Me.chkAsk1.AutoSize = True
        Me.chkAsk1.Location = New System.Drawing.Point(17, 16)
        Me.chkAsk1.Name = "chkAsk1"
        Me.chkAsk1.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk1.TabIndex = 4
        Me.chkAsk1.Text = "CheckBox1"
        Me.chkAsk1.UseVisualStyleBackColor = True
        '
        'chkAsk2
        '
        Me.chkAsk2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAsk2.AutoSize = True
        Me.chkAsk2.Location = New System.Drawing.Point(200, 16)
        Me.chkAsk2.Name = "chkAsk2"
        Me.chkAsk2.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk2.TabIndex = 8
        Me.chkAsk2.Text = "CheckBox2"
        Me.chkAsk2.UseVisualStyleBackColor = True
        '
        'chkAsk3
        '
        Me.chkAsk3.AutoSize = True
        Me.chkAsk3.Location = New System.Drawing.Point(17, 39)
        Me.chkAsk3.Name = "chkAsk3"
        Me.chkAsk3.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk3.TabIndex = 5
        Me.chkAsk3.Text = "CheckBox3"
        Me.chkAsk3.UseVisualStyleBackColor = True
        '
        'chkAsk4
        '
        Me.chkAsk4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAsk4.AutoSize = True
        Me.chkAsk4.Location = New System.Drawing.Point(200, 39)
        Me.chkAsk4.Name = "chkAsk4"
        Me.chkAsk4.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk4.TabIndex = 9
        Me.chkAsk4.Text = "CheckBox4"
        Me.chkAsk4.UseVisualStyleBackColor = True
        '
        'chkAsk5
        '
        Me.chkAsk5.AutoSize = True
        Me.chkAsk5.Location = New System.Drawing.Point(17, 60)
        Me.chkAsk5.Name = "chkAsk5"
        Me.chkAsk5.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk5.TabIndex = 6
        Me.chkAsk5.Text = "CheckBox5"
        Me.chkAsk5.UseVisualStyleBackColor = True
        '
        'chkAsk6
        '
        Me.chkAsk6.AutoSize = True
        Me.chkAsk6.Location = New System.Drawing.Point(17, 83)
        Me.chkAsk6.Name = "chkAsk6"
        Me.chkAsk6.Size = New System.Drawing.Size(81, 17)
        Me.chkAsk6.TabIndex = 7
        Me.chkAsk6.Text = "CheckBox6"
        Me.chkAsk6.UseVisualStyleBackColor = True
        '
        'radAsk1
        '
        Me.radAsk1.AutoSize = True
        Me.radAsk1.Location = New System.Drawing.Point(17, 16)
        Me.radAsk1.Name = "radAsk1"
        Me.radAsk1.Size = New System.Drawing.Size(90, 17)
        Me.radAsk1.TabIndex = 10
        Me.radAsk1.TabStop = True
        Me.radAsk1.Text = "RadioButton1"
        Me.radAsk1.UseVisualStyleBackColor = True
        '
        'radAsk2
        '
        Me.radAsk2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.radAsk2.AutoSize = True
        Me.radAsk2.Location = New System.Drawing.Point(200, 16)
        Me.radAsk2.Name = "radAsk2"
        Me.radAsk2.Size = New System.Drawing.Size(90, 17)
        Me.radAsk2.TabIndex = 11
        Me.radAsk2.TabStop = True
        Me.radAsk2.Text = "RadioButton2"
        Me.radAsk2.UseVisualStyleBackColor = True
        '
        'radAsk3
        '
        Me.radAsk3.AutoSize = True
        Me.radAsk3.Location = New System.Drawing.Point(17, 37)
        Me.radAsk3.Name = "radAsk3"
        Me.radAsk3.Size = New System.Drawing.Size(90, 17)
        Me.radAsk3.TabIndex = 12
        Me.radAsk3.TabStop = True
        Me.radAsk3.Text = "RadioButton3"
        Me.radAsk3.UseVisualStyleBackColor = True
        '
        'radAsk4
        '
        Me.radAsk4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.radAsk4.AutoSize = True
        Me.radAsk4.Location = New System.Drawing.Point(200, 37)
        Me.radAsk4.Name = "radAsk4"
        Me.radAsk4.Size = New System.Drawing.Size(90, 17)
        Me.radAsk4.TabIndex = 13
        Me.radAsk4.TabStop = True
        Me.radAsk4.Text = "RadioButton4"
        Me.radAsk4.UseVisualStyleBackColor = True
        '
        'radAsk5
        '
        Me.radAsk5.AutoSize = True
        Me.radAsk5.Location = New System.Drawing.Point(17, 60)
        Me.radAsk5.Name = "radAsk5"
        Me.radAsk5.Size = New System.Drawing.Size(90, 17)
        Me.radAsk5.TabIndex = 14
        Me.radAsk5.TabStop = True
        Me.radAsk5.Text = "RadioButton5"
        Me.radAsk5.UseVisualStyleBackColor = True
        '
        'radAsk6
        '
        Me.radAsk6.AutoSize = True
        Me.radAsk6.Location = New System.Drawing.Point(17, 83)
        Me.radAsk6.Name = "radAsk6"
        Me.radAsk6.Size = New System.Drawing.Size(90, 17)
        Me.radAsk6.TabIndex = 15
        Me.radAsk6.TabStop = True
        Me.radAsk6.Text = "RadioButton6"
        Me.radAsk6.UseVisualStyleBackColor = True
        '
        'ComboBoxAsk
        '
        Me.ComboBoxAsk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxAsk.FormattingEnabled = True
        Me.ComboBoxAsk.Location = New System.Drawing.Point(17, 16)
        Me.ComboBoxAsk.Name = "ComboBoxAsk"
        Me.ComboBoxAsk.Size = New System.Drawing.Size(313, 21)
        Me.ComboBoxAsk.TabIndex = 16
        '
        'frmAskNew
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 187)
        Me.Controls.Add(Me.ComboBoxAsk)
        Me.Controls.Add(Me.radAsk6)
        Me.Controls.Add(Me.radAsk5)
        Me.Controls.Add(Me.radAsk4)
        Me.Controls.Add(Me.radAsk3)
        Me.Controls.Add(Me.radAsk2)
        Me.Controls.Add(Me.radAsk1)
        Me.Controls.Add(Me.chkAsk4)
        Me.Controls.Add(Me.chkAsk2)
        Me.Controls.Add(Me.chkAsk6)
        Me.Controls.Add(Me.chkAsk5)
        Me.Controls.Add(Me.chkAsk3)
        Me.Controls.Add(Me.chkAsk1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtAskAnswer)
        Me.Controls.Add(Me.txtInfoText)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(370, 225)
        Me.Name = "frmAskNew"
        Me.Text = "Ask"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInfoText As System.Windows.Forms.TextBox
    Friend WithEvents txtAskAnswer As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAsk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAsk6 As System.Windows.Forms.CheckBox
    Friend WithEvents radAsk1 As System.Windows.Forms.RadioButton
    Friend WithEvents radAsk2 As System.Windows.Forms.RadioButton
    Friend WithEvents radAsk3 As System.Windows.Forms.RadioButton
    Friend WithEvents radAsk4 As System.Windows.Forms.RadioButton
    Friend WithEvents radAsk5 As System.Windows.Forms.RadioButton
    Friend WithEvents radAsk6 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxAsk As System.Windows.Forms.ComboBox
End Class
