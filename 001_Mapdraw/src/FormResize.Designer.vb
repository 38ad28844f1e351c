<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormResize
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormResize))
        Me.ButtonBringtofront = New System.Windows.Forms.Button()
        Me.LabelBend = New System.Windows.Forms.Label()
        Me.LabelThickness = New System.Windows.Forms.Label()
        Me.LabelOpacity = New System.Windows.Forms.Label()
        Me.ButtonBendPlus = New System.Windows.Forms.Button()
        Me.ButtonBendMinus = New System.Windows.Forms.Button()
        Me.ButtonBend = New System.Windows.Forms.Button()
        Me.ButtonTransparencyPlus = New System.Windows.Forms.Button()
        Me.ButtonTransparencyMinus = New System.Windows.Forms.Button()
        Me.ButtonFlip = New System.Windows.Forms.Button()
        Me.ButtonAdjustments = New System.Windows.Forms.Button()
        Me.ButtonThicknessPlus = New System.Windows.Forms.Button()
        Me.ButtonThicknessMinus = New System.Windows.Forms.Button()
        Me.ButtonArrows = New System.Windows.Forms.Button()
        Me.ButtonUtility = New System.Windows.Forms.Button()
        Me.ButtonDelete = New System.Windows.Forms.Button()
        Me.ButtonWhite = New System.Windows.Forms.Button()
        Me.ButtonRotate = New System.Windows.Forms.Button()
        Me.ButtonThickness = New System.Windows.Forms.Button()
        Me.ButtonColor = New System.Windows.Forms.Button()
        Me.ButtonTransparency = New System.Windows.Forms.Button()
        Me.ButtonText = New System.Windows.Forms.Button()
        Me.ButtonFill = New System.Windows.Forms.Button()
        Me.ButtonDashStyles = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonBringtofront
        '
        Me.ButtonBringtofront.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonBringtofront.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBringtofront.ForeColor = System.Drawing.Color.Black
        Me.ButtonBringtofront.Location = New System.Drawing.Point(4, 452)
        Me.ButtonBringtofront.Name = "ButtonBringtofront"
        Me.ButtonBringtofront.Size = New System.Drawing.Size(80, 30)
        Me.ButtonBringtofront.TabIndex = 79
        Me.ButtonBringtofront.TabStop = False
        Me.ButtonBringtofront.Text = "Bring to front"
        Me.ButtonBringtofront.UseVisualStyleBackColor = False
        '
        'LabelBend
        '
        Me.LabelBend.AutoSize = True
        Me.LabelBend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBend.Location = New System.Drawing.Point(4, 69)
        Me.LabelBend.MinimumSize = New System.Drawing.Size(68, 0)
        Me.LabelBend.Name = "LabelBend"
        Me.LabelBend.Size = New System.Drawing.Size(68, 13)
        Me.LabelBend.TabIndex = 78
        Me.LabelBend.Text = "Bend"
        Me.LabelBend.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelThickness
        '
        Me.LabelThickness.AutoSize = True
        Me.LabelThickness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelThickness.Location = New System.Drawing.Point(4, 48)
        Me.LabelThickness.MinimumSize = New System.Drawing.Size(68, 0)
        Me.LabelThickness.Name = "LabelThickness"
        Me.LabelThickness.Size = New System.Drawing.Size(68, 13)
        Me.LabelThickness.TabIndex = 77
        Me.LabelThickness.Text = "Line width"
        Me.LabelThickness.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOpacity
        '
        Me.LabelOpacity.AutoSize = True
        Me.LabelOpacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOpacity.Location = New System.Drawing.Point(4, 14)
        Me.LabelOpacity.MinimumSize = New System.Drawing.Size(68, 0)
        Me.LabelOpacity.Name = "LabelOpacity"
        Me.LabelOpacity.Size = New System.Drawing.Size(68, 13)
        Me.LabelOpacity.TabIndex = 76
        Me.LabelOpacity.Text = "Transparent"
        Me.LabelOpacity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonBendPlus
        '
        Me.ButtonBendPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBendPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBendPlus.Image = CType(resources.GetObject("ButtonBendPlus.Image"), System.Drawing.Image)
        Me.ButtonBendPlus.Location = New System.Drawing.Point(75, 67)
        Me.ButtonBendPlus.Name = "ButtonBendPlus"
        Me.ButtonBendPlus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonBendPlus.TabIndex = 75
        Me.ButtonBendPlus.TabStop = False
        Me.ButtonBendPlus.UseVisualStyleBackColor = False
        '
        'ButtonBendMinus
        '
        Me.ButtonBendMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBendMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBendMinus.Image = CType(resources.GetObject("ButtonBendMinus.Image"), System.Drawing.Image)
        Me.ButtonBendMinus.Location = New System.Drawing.Point(107, 67)
        Me.ButtonBendMinus.Name = "ButtonBendMinus"
        Me.ButtonBendMinus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonBendMinus.TabIndex = 74
        Me.ButtonBendMinus.TabStop = False
        Me.ButtonBendMinus.UseVisualStyleBackColor = False
        '
        'ButtonBend
        '
        Me.ButtonBend.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBend.Image = CType(resources.GetObject("ButtonBend.Image"), System.Drawing.Image)
        Me.ButtonBend.Location = New System.Drawing.Point(140, 67)
        Me.ButtonBend.Name = "ButtonBend"
        Me.ButtonBend.Size = New System.Drawing.Size(30, 30)
        Me.ButtonBend.TabIndex = 73
        Me.ButtonBend.TabStop = False
        Me.ButtonBend.UseVisualStyleBackColor = False
        '
        'ButtonTransparencyPlus
        '
        Me.ButtonTransparencyPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparencyPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparencyPlus.Image = CType(resources.GetObject("ButtonTransparencyPlus.Image"), System.Drawing.Image)
        Me.ButtonTransparencyPlus.Location = New System.Drawing.Point(75, 12)
        Me.ButtonTransparencyPlus.Name = "ButtonTransparencyPlus"
        Me.ButtonTransparencyPlus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonTransparencyPlus.TabIndex = 70
        Me.ButtonTransparencyPlus.TabStop = False
        Me.ButtonTransparencyPlus.UseVisualStyleBackColor = False
        '
        'ButtonTransparencyMinus
        '
        Me.ButtonTransparencyMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparencyMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparencyMinus.Image = CType(resources.GetObject("ButtonTransparencyMinus.Image"), System.Drawing.Image)
        Me.ButtonTransparencyMinus.Location = New System.Drawing.Point(107, 12)
        Me.ButtonTransparencyMinus.Name = "ButtonTransparencyMinus"
        Me.ButtonTransparencyMinus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonTransparencyMinus.TabIndex = 69
        Me.ButtonTransparencyMinus.TabStop = False
        Me.ButtonTransparencyMinus.UseVisualStyleBackColor = False
        '
        'ButtonFlip
        '
        Me.ButtonFlip.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFlip.Location = New System.Drawing.Point(4, 139)
        Me.ButtonFlip.Name = "ButtonFlip"
        Me.ButtonFlip.Size = New System.Drawing.Size(165, 30)
        Me.ButtonFlip.TabIndex = 68
        Me.ButtonFlip.TabStop = False
        Me.ButtonFlip.Text = "Flip"
        Me.ButtonFlip.UseVisualStyleBackColor = False
        '
        'ButtonAdjustments
        '
        Me.ButtonAdjustments.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAdjustments.Location = New System.Drawing.Point(4, 175)
        Me.ButtonAdjustments.Name = "ButtonAdjustments"
        Me.ButtonAdjustments.Size = New System.Drawing.Size(165, 30)
        Me.ButtonAdjustments.TabIndex = 67
        Me.ButtonAdjustments.TabStop = False
        Me.ButtonAdjustments.Text = "Adjust points"
        Me.ButtonAdjustments.UseVisualStyleBackColor = False
        '
        'ButtonThicknessPlus
        '
        Me.ButtonThicknessPlus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThicknessPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThicknessPlus.Image = CType(resources.GetObject("ButtonThicknessPlus.Image"), System.Drawing.Image)
        Me.ButtonThicknessPlus.Location = New System.Drawing.Point(75, 48)
        Me.ButtonThicknessPlus.Name = "ButtonThicknessPlus"
        Me.ButtonThicknessPlus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonThicknessPlus.TabIndex = 65
        Me.ButtonThicknessPlus.TabStop = False
        Me.ButtonThicknessPlus.UseVisualStyleBackColor = False
        '
        'ButtonThicknessMinus
        '
        Me.ButtonThicknessMinus.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThicknessMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThicknessMinus.Image = CType(resources.GetObject("ButtonThicknessMinus.Image"), System.Drawing.Image)
        Me.ButtonThicknessMinus.Location = New System.Drawing.Point(107, 48)
        Me.ButtonThicknessMinus.Name = "ButtonThicknessMinus"
        Me.ButtonThicknessMinus.Size = New System.Drawing.Size(30, 30)
        Me.ButtonThicknessMinus.TabIndex = 64
        Me.ButtonThicknessMinus.TabStop = False
        Me.ButtonThicknessMinus.UseVisualStyleBackColor = False
        '
        'ButtonArrows
        '
        Me.ButtonArrows.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonArrows.Location = New System.Drawing.Point(4, 355)
        Me.ButtonArrows.Name = "ButtonArrows"
        Me.ButtonArrows.Size = New System.Drawing.Size(165, 30)
        Me.ButtonArrows.TabIndex = 63
        Me.ButtonArrows.TabStop = False
        Me.ButtonArrows.Text = "Add arrow head(s)"
        Me.ButtonArrows.UseVisualStyleBackColor = False
        '
        'ButtonUtility
        '
        Me.ButtonUtility.Location = New System.Drawing.Point(131, 459)
        Me.ButtonUtility.Name = "ButtonUtility"
        Me.ButtonUtility.Size = New System.Drawing.Size(43, 23)
        Me.ButtonUtility.TabIndex = 59
        Me.ButtonUtility.TabStop = False
        Me.ButtonUtility.Text = "Utility"
        Me.ButtonUtility.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonDelete.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDelete.ForeColor = System.Drawing.Color.Maroon
        Me.ButtonDelete.Location = New System.Drawing.Point(89, 452)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(80, 30)
        Me.ButtonDelete.TabIndex = 62
        Me.ButtonDelete.TabStop = False
        Me.ButtonDelete.Text = "Delete"
        Me.ButtonDelete.UseVisualStyleBackColor = False
        '
        'ButtonWhite
        '
        Me.ButtonWhite.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonWhite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonWhite.Location = New System.Drawing.Point(4, 103)
        Me.ButtonWhite.Name = "ButtonWhite"
        Me.ButtonWhite.Size = New System.Drawing.Size(165, 30)
        Me.ButtonWhite.TabIndex = 61
        Me.ButtonWhite.TabStop = False
        Me.ButtonWhite.Text = "Transparent white (on/off)"
        Me.ButtonWhite.UseVisualStyleBackColor = False
        '
        'ButtonRotate
        '
        Me.ButtonRotate.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonRotate.Location = New System.Drawing.Point(4, 319)
        Me.ButtonRotate.Name = "ButtonRotate"
        Me.ButtonRotate.Size = New System.Drawing.Size(164, 30)
        Me.ButtonRotate.TabIndex = 60
        Me.ButtonRotate.TabStop = False
        Me.ButtonRotate.Text = "Rotate"
        Me.ButtonRotate.UseVisualStyleBackColor = False
        '
        'ButtonThickness
        '
        Me.ButtonThickness.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonThickness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonThickness.Image = CType(resources.GetObject("ButtonThickness.Image"), System.Drawing.Image)
        Me.ButtonThickness.Location = New System.Drawing.Point(140, 48)
        Me.ButtonThickness.Name = "ButtonThickness"
        Me.ButtonThickness.Size = New System.Drawing.Size(30, 30)
        Me.ButtonThickness.TabIndex = 58
        Me.ButtonThickness.TabStop = False
        Me.ButtonThickness.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonThickness.UseVisualStyleBackColor = False
        '
        'ButtonColor
        '
        Me.ButtonColor.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonColor.Location = New System.Drawing.Point(4, 391)
        Me.ButtonColor.Name = "ButtonColor"
        Me.ButtonColor.Size = New System.Drawing.Size(165, 30)
        Me.ButtonColor.TabIndex = 57
        Me.ButtonColor.TabStop = False
        Me.ButtonColor.Text = "Color"
        Me.ButtonColor.UseVisualStyleBackColor = False
        '
        'ButtonTransparency
        '
        Me.ButtonTransparency.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTransparency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTransparency.Image = CType(resources.GetObject("ButtonTransparency.Image"), System.Drawing.Image)
        Me.ButtonTransparency.Location = New System.Drawing.Point(140, 12)
        Me.ButtonTransparency.Name = "ButtonTransparency"
        Me.ButtonTransparency.Size = New System.Drawing.Size(30, 30)
        Me.ButtonTransparency.TabIndex = 56
        Me.ButtonTransparency.TabStop = False
        Me.ButtonTransparency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonTransparency.UseVisualStyleBackColor = False
        '
        'ButtonText
        '
        Me.ButtonText.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonText.Location = New System.Drawing.Point(4, 211)
        Me.ButtonText.Name = "ButtonText"
        Me.ButtonText.Size = New System.Drawing.Size(165, 30)
        Me.ButtonText.TabIndex = 55
        Me.ButtonText.TabStop = False
        Me.ButtonText.Text = "Text edit"
        Me.ButtonText.UseVisualStyleBackColor = False
        '
        'ButtonFill
        '
        Me.ButtonFill.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFill.Location = New System.Drawing.Point(4, 283)
        Me.ButtonFill.Name = "ButtonFill"
        Me.ButtonFill.Size = New System.Drawing.Size(165, 30)
        Me.ButtonFill.TabIndex = 81
        Me.ButtonFill.TabStop = False
        Me.ButtonFill.Text = "Fill options"
        Me.ButtonFill.UseVisualStyleBackColor = False
        '
        'ButtonDashStyles
        '
        Me.ButtonDashStyles.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDashStyles.Location = New System.Drawing.Point(4, 247)
        Me.ButtonDashStyles.Name = "ButtonDashStyles"
        Me.ButtonDashStyles.Size = New System.Drawing.Size(165, 30)
        Me.ButtonDashStyles.TabIndex = 82
        Me.ButtonDashStyles.TabStop = False
        Me.ButtonDashStyles.Text = "Line type"
        Me.ButtonDashStyles.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 100
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(4, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "Instr"
        '
        'FormResize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(173, 492)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonDashStyles)
        Me.Controls.Add(Me.ButtonFill)
        Me.Controls.Add(Me.ButtonBringtofront)
        Me.Controls.Add(Me.LabelBend)
        Me.Controls.Add(Me.LabelThickness)
        Me.Controls.Add(Me.LabelOpacity)
        Me.Controls.Add(Me.ButtonBendPlus)
        Me.Controls.Add(Me.ButtonBendMinus)
        Me.Controls.Add(Me.ButtonBend)
        Me.Controls.Add(Me.ButtonTransparencyPlus)
        Me.Controls.Add(Me.ButtonTransparencyMinus)
        Me.Controls.Add(Me.ButtonFlip)
        Me.Controls.Add(Me.ButtonAdjustments)
        Me.Controls.Add(Me.ButtonThicknessPlus)
        Me.Controls.Add(Me.ButtonThicknessMinus)
        Me.Controls.Add(Me.ButtonArrows)
        Me.Controls.Add(Me.ButtonUtility)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonWhite)
        Me.Controls.Add(Me.ButtonRotate)
        Me.Controls.Add(Me.ButtonThickness)
        Me.Controls.Add(Me.ButtonColor)
        Me.Controls.Add(Me.ButtonTransparency)
        Me.Controls.Add(Me.ButtonText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormResize"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Edit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonBringtofront As System.Windows.Forms.Button
    Friend WithEvents LabelBend As System.Windows.Forms.Label
    Friend WithEvents LabelThickness As System.Windows.Forms.Label
    Friend WithEvents LabelOpacity As System.Windows.Forms.Label
    Friend WithEvents ButtonBendPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonBendMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonBend As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparencyPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparencyMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonFlip As System.Windows.Forms.Button
    Friend WithEvents ButtonAdjustments As System.Windows.Forms.Button
    Friend WithEvents ButtonThicknessPlus As System.Windows.Forms.Button
    Friend WithEvents ButtonThicknessMinus As System.Windows.Forms.Button
    Friend WithEvents ButtonArrows As System.Windows.Forms.Button
    Friend WithEvents ButtonUtility As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonWhite As System.Windows.Forms.Button
    Friend WithEvents ButtonRotate As System.Windows.Forms.Button
    Friend WithEvents ButtonThickness As System.Windows.Forms.Button
    Friend WithEvents ButtonColor As System.Windows.Forms.Button
    Friend WithEvents ButtonTransparency As System.Windows.Forms.Button
    Friend WithEvents ButtonText As System.Windows.Forms.Button
    Friend WithEvents ButtonFill As System.Windows.Forms.Button
    Friend WithEvents ButtonDashStyles As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
