<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCurvedText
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
        Me.Label5 = New System.Windows.Forms.Label
        Me.LabePlacement = New System.Windows.Forms.Label
        Me.LabelDiameter = New System.Windows.Forms.Label
        Me.ButtonColor = New System.Windows.Forms.Button
        Me.ButtonFont = New System.Windows.Forms.Button
        Me.CheckBoxCounterclock = New System.Windows.Forms.CheckBox
        Me.TextBoxLocation = New System.Windows.Forms.TextBox
        Me.TextBoxDiameter = New System.Windows.Forms.TextBox
        Me.ButtonTextOK = New System.Windows.Forms.Button
        Me.Textbox1 = New System.Windows.Forms.TextBox
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.ButtonDiameterMinus = New System.Windows.Forms.Button
        Me.ButtonDiameterPlus = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.LabelInstructions = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ButtonPaste = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Text"
        '
        'LabePlacement
        '
        Me.LabePlacement.AutoSize = True
        Me.LabePlacement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabePlacement.Location = New System.Drawing.Point(120, 175)
        Me.LabePlacement.Name = "LabePlacement"
        Me.LabePlacement.Size = New System.Drawing.Size(75, 13)
        Me.LabePlacement.TabIndex = 22
        Me.LabePlacement.Text = "Aspect (angle)"
        '
        'LabelDiameter
        '
        Me.LabelDiameter.AutoSize = True
        Me.LabelDiameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDiameter.Location = New System.Drawing.Point(7, 175)
        Me.LabelDiameter.Name = "LabelDiameter"
        Me.LabelDiameter.Size = New System.Drawing.Size(89, 13)
        Me.LabelDiameter.TabIndex = 21
        Me.LabelDiameter.Text = "Diameter (inches)"
        '
        'ButtonColor
        '
        Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonColor.Location = New System.Drawing.Point(91, 121)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(73, 25)
        Me.ButtonColor.TabIndex = 20
        Me.ButtonColor.TabStop = False
        Me.ButtonColor.Text = "Color"
        Me.ButtonColor.UseVisualStyleBackColor = False
        '
        'ButtonFont
        '
        Me.ButtonFont.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFont.Location = New System.Drawing.Point(11, 121)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(74, 25)
        Me.ButtonFont.TabIndex = 19
        Me.ButtonFont.TabStop = False
        Me.ButtonFont.Text = "Font"
        Me.ButtonFont.UseVisualStyleBackColor = False
        '
        'CheckBoxCounterclock
        '
        Me.CheckBoxCounterclock.AutoSize = True
        Me.CheckBoxCounterclock.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxCounterclock.Location = New System.Drawing.Point(245, 192)
        Me.CheckBoxCounterclock.Name = "CheckBoxCounterclock"
        Me.CheckBoxCounterclock.Size = New System.Drawing.Size(113, 17)
        Me.CheckBoxCounterclock.TabIndex = 18
        Me.CheckBoxCounterclock.TabStop = False
        Me.CheckBoxCounterclock.Text = "Counter-clockwise"
        Me.CheckBoxCounterclock.UseVisualStyleBackColor = True
        '
        'TextBoxLocation
        '
        Me.TextBoxLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxLocation.Location = New System.Drawing.Point(145, 192)
        Me.TextBoxLocation.Name = "TextBoxLocation"
        Me.TextBoxLocation.Size = New System.Drawing.Size(61, 22)
        Me.TextBoxLocation.TabIndex = 17
        Me.TextBoxLocation.TabStop = False
        Me.TextBoxLocation.Text = "0.00"
        Me.TextBoxLocation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxDiameter
        '
        Me.TextBoxDiameter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDiameter.Location = New System.Drawing.Point(31, 193)
        Me.TextBoxDiameter.Name = "TextBoxDiameter"
        Me.TextBoxDiameter.Size = New System.Drawing.Size(61, 22)
        Me.TextBoxDiameter.TabIndex = 16
        Me.TextBoxDiameter.TabStop = False
        Me.TextBoxDiameter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButtonTextOK
        '
        Me.ButtonTextOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTextOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTextOK.Location = New System.Drawing.Point(381, 121)
        Me.ButtonTextOK.Name = "ButtonTextOK"
        Me.ButtonTextOK.Size = New System.Drawing.Size(73, 25)
        Me.ButtonTextOK.TabIndex = 15
        Me.ButtonTextOK.TabStop = False
        Me.ButtonTextOK.Text = "OK"
        Me.ButtonTextOK.UseVisualStyleBackColor = False
        Me.ButtonTextOK.Visible = False
        '
        'Textbox1
        '
        Me.Textbox1.AcceptsTab = True
        Me.Textbox1.BackColor = System.Drawing.Color.White
        Me.Textbox1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textbox1.Location = New System.Drawing.Point(10, 46)
        Me.Textbox1.Multiline = True
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.Size = New System.Drawing.Size(534, 27)
        Me.Textbox1.TabIndex = 13
        Me.Textbox1.TabStop = False
        Me.Textbox1.WordWrap = False
        '
        'ButtonHelp
        '
        Me.ButtonHelp.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonHelp.ForeColor = System.Drawing.Color.Green
        Me.ButtonHelp.Location = New System.Drawing.Point(170, 121)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(73, 25)
        Me.ButtonHelp.TabIndex = 26
        Me.ButtonHelp.TabStop = False
        Me.ButtonHelp.Text = "Help"
        Me.ButtonHelp.UseVisualStyleBackColor = False
        '
        'ButtonDiameterMinus
        '
        Me.ButtonDiameterMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDiameterMinus.Location = New System.Drawing.Point(9, 192)
        Me.ButtonDiameterMinus.Name = "ButtonDiameterMinus"
        Me.ButtonDiameterMinus.Size = New System.Drawing.Size(24, 25)
        Me.ButtonDiameterMinus.TabIndex = 27
        Me.ButtonDiameterMinus.TabStop = False
        Me.ButtonDiameterMinus.Text = "-"
        Me.ButtonDiameterMinus.UseVisualStyleBackColor = True
        '
        'ButtonDiameterPlus
        '
        Me.ButtonDiameterPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDiameterPlus.Location = New System.Drawing.Point(87, 192)
        Me.ButtonDiameterPlus.Name = "ButtonDiameterPlus"
        Me.ButtonDiameterPlus.Size = New System.Drawing.Size(24, 25)
        Me.ButtonDiameterPlus.TabIndex = 28
        Me.ButtonDiameterPlus.TabStop = False
        Me.ButtonDiameterPlus.Text = "+"
        Me.ButtonDiameterPlus.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(206, 191)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 25)
        Me.Button2.TabIndex = 30
        Me.Button2.TabStop = False
        Me.Button2.Text = "+"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(121, 191)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 25)
        Me.Button1.TabIndex = 31
        Me.Button1.TabStop = False
        Me.Button1.Text = "-"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LabelInstructions
        '
        Me.LabelInstructions.AutoSize = True
        Me.LabelInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInstructions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LabelInstructions.Location = New System.Drawing.Point(7, 79)
        Me.LabelInstructions.Name = "LabelInstructions"
        Me.LabelInstructions.Size = New System.Drawing.Size(86, 13)
        Me.LabelInstructions.TabIndex = 32
        Me.LabelInstructions.Text = "Labelinstructions"
        '
        'ButtonPaste
        '
        Me.ButtonPaste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonPaste.Location = New System.Drawing.Point(471, 12)
        Me.ButtonPaste.Name = "ButtonPaste"
        Me.ButtonPaste.Size = New System.Drawing.Size(73, 25)
        Me.ButtonPaste.TabIndex = 33
        Me.ButtonPaste.Text = "Paste"
        Me.ButtonPaste.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(471, 121)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(73, 25)
        Me.ButtonCancel.TabIndex = 34
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'FormCurvedText
        '
        Me.AcceptButton = Me.ButtonTextOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(557, 156)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonPaste)
        Me.Controls.Add(Me.LabelInstructions)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ButtonDiameterPlus)
        Me.Controls.Add(Me.ButtonDiameterMinus)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LabePlacement)
        Me.Controls.Add(Me.LabelDiameter)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.ButtonFont)
        Me.Controls.Add(Me.CheckBoxCounterclock)
        Me.Controls.Add(Me.TextBoxLocation)
        Me.Controls.Add(Me.TextBoxDiameter)
        Me.Controls.Add(Me.ButtonTextOK)
        Me.Controls.Add(Me.Textbox1)
        Me.Font = New System.Drawing.Font("Corbel", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormCurvedText"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Curved text"
        Me.ToolTip1.SetToolTip(Me.ButtonPaste, "Copy text from selected course label")
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabePlacement As System.Windows.Forms.Label
    Friend WithEvents LabelDiameter As System.Windows.Forms.Label
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents CheckBoxCounterclock As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxLocation As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDiameter As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTextOK As System.Windows.Forms.Button
    Friend WithEvents Textbox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonDiameterMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonDiameterPlus As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabelInstructions As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ButtonPaste As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
