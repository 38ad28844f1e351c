<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTextInput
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
	    Me.components = New System.ComponentModel.Container
	    Me.TextBox1 = New System.Windows.Forms.TextBox
	    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
	    Me.ButtonPaste = New System.Windows.Forms.Button
	    Me.RadioButtonAlignmentCenter = New System.Windows.Forms.RadioButton
	    Me.RadioButtonAlignmentRight = New System.Windows.Forms.RadioButton
	    Me.CheckBoxMultiline = New System.Windows.Forms.CheckBox
	    Me.ButtonFont = New System.Windows.Forms.Button
	    Me.ButtonOK = New System.Windows.Forms.Button
	    Me.ButtonColor = New System.Windows.Forms.Button
	    Me.LabelInstructions = New System.Windows.Forms.Label
	    Me.RadioButtonAlignmentLeft = New System.Windows.Forms.RadioButton
	    Me.LabelAlignment = New System.Windows.Forms.Label
	    Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
	    Me.ButtonCancel = New System.Windows.Forms.Button
	    Me.SuspendLayout()
	    '
	    'TextBox1
	    '
	    Me.TextBox1.AcceptsTab = True
	    Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.TextBox1.Location = New System.Drawing.Point(12, 44)
	    Me.TextBox1.Name = "TextBox1"
	    Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
	    Me.TextBox1.Size = New System.Drawing.Size(449, 24)
	    Me.TextBox1.TabIndex = 0
	    Me.TextBox1.TabStop = False
	    '
	    'ButtonPaste
	    '
	    Me.ButtonPaste.Location = New System.Drawing.Point(381, 11)
	    Me.ButtonPaste.Name = "ButtonPaste"
	    Me.ButtonPaste.Size = New System.Drawing.Size(80, 24)
	    Me.ButtonPaste.TabIndex = 33
	    Me.ButtonPaste.Text = "Paste"
	    Me.ToolTip1.SetToolTip(Me.ButtonPaste, "Copy text from the selected course label")
	    Me.ButtonPaste.UseVisualStyleBackColor = True
	    '
	    'RadioButtonAlignmentCenter
	    '
	    Me.RadioButtonAlignmentCenter.AutoSize = True
	    Me.RadioButtonAlignmentCenter.Enabled = False
	    Me.RadioButtonAlignmentCenter.Location = New System.Drawing.Point(479, 116)
	    Me.RadioButtonAlignmentCenter.Name = "RadioButtonAlignmentCenter"
	    Me.RadioButtonAlignmentCenter.Size = New System.Drawing.Size(59, 17)
	    Me.RadioButtonAlignmentCenter.TabIndex = 30
	    Me.RadioButtonAlignmentCenter.Text = " Center"
	    Me.ToolTip1.SetToolTip(Me.RadioButtonAlignmentCenter, "For straight line text only")
	    Me.RadioButtonAlignmentCenter.UseVisualStyleBackColor = True
	    '
	    'RadioButtonAlignmentRight
	    '
	    Me.RadioButtonAlignmentRight.AutoSize = True
	    Me.RadioButtonAlignmentRight.Enabled = False
	    Me.RadioButtonAlignmentRight.Location = New System.Drawing.Point(479, 136)
	    Me.RadioButtonAlignmentRight.Name = "RadioButtonAlignmentRight"
	    Me.RadioButtonAlignmentRight.Size = New System.Drawing.Size(50, 17)
	    Me.RadioButtonAlignmentRight.TabIndex = 31
	    Me.RadioButtonAlignmentRight.Text = "Right"
	    Me.ToolTip1.SetToolTip(Me.RadioButtonAlignmentRight, "For straight line text only")
	    Me.RadioButtonAlignmentRight.UseVisualStyleBackColor = True
	    '
	    'CheckBoxMultiline
	    '
	    Me.CheckBoxMultiline.AutoSize = True
	    Me.CheckBoxMultiline.Location = New System.Drawing.Point(12, 18)
	    Me.CheckBoxMultiline.Name = "CheckBoxMultiline"
	    Me.CheckBoxMultiline.Size = New System.Drawing.Size(71, 17)
	    Me.CheckBoxMultiline.TabIndex = 5
	    Me.CheckBoxMultiline.TabStop = False
	    Me.CheckBoxMultiline.Text = "Multi-Line"
	    Me.CheckBoxMultiline.UseVisualStyleBackColor = True
	    '
	    'ButtonFont
	    '
	    Me.ButtonFont.BackColor = System.Drawing.SystemColors.Control
	    Me.ButtonFont.Location = New System.Drawing.Point(476, 43)
	    Me.ButtonFont.Name = "ButtonFont"
	    Me.ButtonFont.Size = New System.Drawing.Size(80, 25)
	    Me.ButtonFont.TabIndex = 6
	    Me.ButtonFont.TabStop = False
	    Me.ButtonFont.Text = "Font"
	    Me.ButtonFont.UseVisualStyleBackColor = False
	    '
	    'ButtonOK
	    '
	    Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
	    Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
	    Me.ButtonOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.ButtonOK.Location = New System.Drawing.Point(381, 180)
	    Me.ButtonOK.Name = "ButtonOK"
	    Me.ButtonOK.Size = New System.Drawing.Size(80, 25)
	    Me.ButtonOK.TabIndex = 23
	    Me.ButtonOK.TabStop = False
	    Me.ButtonOK.Text = "OK"
	    Me.ButtonOK.UseVisualStyleBackColor = False
	    Me.ButtonOK.Visible = False
	    '
	    'ButtonColor
	    '
	    Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
	    Me.ButtonColor.Location = New System.Drawing.Point(476, 12)
	    Me.ButtonColor.Name = "ButtonColor"
	    Me.ButtonColor.Size = New System.Drawing.Size(80, 25)
	    Me.ButtonColor.TabIndex = 26
	    Me.ButtonColor.TabStop = False
	    Me.ButtonColor.Text = "Color"
	    Me.ButtonColor.UseVisualStyleBackColor = False
	    '
	    'LabelInstructions
	    '
	    Me.LabelInstructions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
	    Me.LabelInstructions.AutoSize = True
	    Me.LabelInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.LabelInstructions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
	    Me.LabelInstructions.Location = New System.Drawing.Point(9, 179)
	    Me.LabelInstructions.Name = "LabelInstructions"
	    Me.LabelInstructions.Size = New System.Drawing.Size(201, 26)
	    Me.LabelInstructions.TabIndex = 27
	    Me.LabelInstructions.Text = "Enter text. Click on insert point." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For skewed text, draw a line at an angle. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
	    '
	    'RadioButtonAlignmentLeft
	    '
	    Me.RadioButtonAlignmentLeft.AutoSize = True
	    Me.RadioButtonAlignmentLeft.Checked = True
	    Me.RadioButtonAlignmentLeft.Enabled = False
	    Me.RadioButtonAlignmentLeft.Location = New System.Drawing.Point(479, 96)
	    Me.RadioButtonAlignmentLeft.Name = "RadioButtonAlignmentLeft"
	    Me.RadioButtonAlignmentLeft.Size = New System.Drawing.Size(43, 17)
	    Me.RadioButtonAlignmentLeft.TabIndex = 29
	    Me.RadioButtonAlignmentLeft.TabStop = True
	    Me.RadioButtonAlignmentLeft.Text = "Left"
	    Me.RadioButtonAlignmentLeft.UseVisualStyleBackColor = True
	    '
	    'LabelAlignment
	    '
	    Me.LabelAlignment.AutoSize = True
	    Me.LabelAlignment.Enabled = False
	    Me.LabelAlignment.Location = New System.Drawing.Point(476, 80)
	    Me.LabelAlignment.Name = "LabelAlignment"
	    Me.LabelAlignment.Size = New System.Drawing.Size(56, 13)
	    Me.LabelAlignment.TabIndex = 32
	    Me.LabelAlignment.Text = "Alignment:"
	    '
	    'ButtonCancel
	    '
	    Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
	    Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
	    Me.ButtonCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	    Me.ButtonCancel.Location = New System.Drawing.Point(476, 180)
	    Me.ButtonCancel.Name = "ButtonCancel"
	    Me.ButtonCancel.Size = New System.Drawing.Size(80, 25)
	    Me.ButtonCancel.TabIndex = 34
	    Me.ButtonCancel.TabStop = False
	    Me.ButtonCancel.Text = "Cancel"
	    Me.ButtonCancel.UseVisualStyleBackColor = False
	    '
	    'FormTextInput
	    '
	    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
	    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	    Me.BackColor = System.Drawing.SystemColors.Control
	    Me.ClientSize = New System.Drawing.Size(568, 217)
	    Me.Controls.Add(Me.ButtonCancel)
	    Me.Controls.Add(Me.ButtonPaste)
	    Me.Controls.Add(Me.LabelAlignment)
	    Me.Controls.Add(Me.RadioButtonAlignmentRight)
	    Me.Controls.Add(Me.RadioButtonAlignmentCenter)
	    Me.Controls.Add(Me.RadioButtonAlignmentLeft)
	    Me.Controls.Add(Me.LabelInstructions)
	    Me.Controls.Add(Me.ButtonColor)
	    Me.Controls.Add(Me.ButtonOK)
	    Me.Controls.Add(Me.ButtonFont)
	    Me.Controls.Add(Me.CheckBoxMultiline)
	    Me.Controls.Add(Me.TextBox1)
	    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
	    Me.MaximizeBox = False
	    Me.MinimizeBox = False
	    Me.Name = "FormTextInput"
	    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
	    Me.Text = "Text annotation"
	    Me.ResumeLayout(False)
	    Me.PerformLayout()

    End Sub

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents CheckBoxMultiline As CheckBox
    Friend WithEvents ButtonFont As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonColor As Button
    Friend WithEvents LabelInstructions As Label
    Friend WithEvents RadioButtonAlignmentLeft As RadioButton
    Friend WithEvents RadioButtonAlignmentCenter As RadioButton
    Friend WithEvents RadioButtonAlignmentRight As RadioButton
    Friend WithEvents LabelAlignment As Label
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents ButtonPaste As Button
    Friend WithEvents ButtonCancel As Button
End Class
