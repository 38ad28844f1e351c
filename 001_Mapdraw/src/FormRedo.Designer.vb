<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRedo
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxFontsize = New System.Windows.Forms.ComboBox()
        Me.ComboBoxRef = New System.Windows.Forms.ComboBox()
        Me.ComboBoxLabels = New System.Windows.Forms.ComboBox()
        Me.LabelExample = New System.Windows.Forms.Label()
        Me.CheckBoxCornerCircles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShowScale = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShowAcres = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPromptScale = New System.Windows.Forms.CheckBox()
        Me.CheckBoxThickLines = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLargePage = New System.Windows.Forms.CheckBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboBoxFontsize)
        Me.GroupBox1.Controls.Add(Me.ComboBoxRef)
        Me.GroupBox1.Controls.Add(Me.ComboBoxLabels)
        Me.GroupBox1.Controls.Add(Me.LabelExample)
        Me.GroupBox1.Controls.Add(Me.CheckBoxCornerCircles)
        Me.GroupBox1.Controls.Add(Me.CheckBoxShowScale)
        Me.GroupBox1.Controls.Add(Me.CheckBoxShowAcres)
        Me.GroupBox1.Controls.Add(Me.CheckBoxPromptScale)
        Me.GroupBox1.Controls.Add(Me.CheckBoxThickLines)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 156)
        Me.GroupBox1.TabIndex = 57
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Map"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(269, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = "Font size"
        '
        'ComboBoxFontsize
        '
        Me.ComboBoxFontsize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFontsize.FormattingEnabled = True
        Me.ComboBoxFontsize.Location = New System.Drawing.Point(272, 120)
        Me.ComboBoxFontsize.Name = "ComboBoxFontsize"
        Me.ComboBoxFontsize.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxFontsize.TabIndex = 74
        '
        'ComboBoxRef
        '
        Me.ComboBoxRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxRef.FormattingEnabled = True
        Me.ComboBoxRef.Location = New System.Drawing.Point(272, 72)
        Me.ComboBoxRef.Name = "ComboBoxRef"
        Me.ComboBoxRef.Size = New System.Drawing.Size(201, 23)
        Me.ComboBoxRef.TabIndex = 71
        '
        'ComboBoxLabels
        '
        Me.ComboBoxLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxLabels.FormattingEnabled = True
        Me.ComboBoxLabels.Location = New System.Drawing.Point(272, 19)
        Me.ComboBoxLabels.Name = "ComboBoxLabels"
        Me.ComboBoxLabels.Size = New System.Drawing.Size(201, 23)
        Me.ComboBoxLabels.TabIndex = 70
        '
        'LabelExample
        '
        Me.LabelExample.AutoSize = True
        Me.LabelExample.Location = New System.Drawing.Point(269, 46)
        Me.LabelExample.Name = "LabelExample"
        Me.LabelExample.Size = New System.Drawing.Size(93, 13)
        Me.LabelExample.TabIndex = 62
        Me.LabelExample.Text = "Example: xxxxxxxx"
        '
        'CheckBoxCornerCircles
        '
        Me.CheckBoxCornerCircles.AutoSize = True
        Me.CheckBoxCornerCircles.Location = New System.Drawing.Point(12, 124)
        Me.CheckBoxCornerCircles.Name = "CheckBoxCornerCircles"
        Me.CheckBoxCornerCircles.Size = New System.Drawing.Size(119, 17)
        Me.CheckBoxCornerCircles.TabIndex = 61
        Me.CheckBoxCornerCircles.Text = "Show corner circles"
        Me.CheckBoxCornerCircles.UseVisualStyleBackColor = True
        '
        'CheckBoxShowScale
        '
        Me.CheckBoxShowScale.Location = New System.Drawing.Point(12, 72)
        Me.CheckBoxShowScale.Name = "CheckBoxShowScale"
        Me.CheckBoxShowScale.Size = New System.Drawing.Size(112, 16)
        Me.CheckBoxShowScale.TabIndex = 49
        Me.CheckBoxShowScale.TabStop = False
        Me.CheckBoxShowScale.Text = "Show scale"
        '
        'CheckBoxShowAcres
        '
        Me.CheckBoxShowAcres.Location = New System.Drawing.Point(12, 46)
        Me.CheckBoxShowAcres.Name = "CheckBoxShowAcres"
        Me.CheckBoxShowAcres.Size = New System.Drawing.Size(104, 16)
        Me.CheckBoxShowAcres.TabIndex = 48
        Me.CheckBoxShowAcres.TabStop = False
        Me.CheckBoxShowAcres.Text = "Show acres"
        '
        'CheckBoxPromptScale
        '
        Me.CheckBoxPromptScale.Location = New System.Drawing.Point(12, 16)
        Me.CheckBoxPromptScale.Name = "CheckBoxPromptScale"
        Me.CheckBoxPromptScale.Size = New System.Drawing.Size(120, 24)
        Me.CheckBoxPromptScale.TabIndex = 38
        Me.CheckBoxPromptScale.TabStop = False
        Me.CheckBoxPromptScale.Text = "Prompt for scale"
        '
        'CheckBoxThickLines
        '
        Me.CheckBoxThickLines.Location = New System.Drawing.Point(12, 98)
        Me.CheckBoxThickLines.Name = "CheckBoxThickLines"
        Me.CheckBoxThickLines.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxThickLines.TabIndex = 37
        Me.CheckBoxThickLines.TabStop = False
        Me.CheckBoxThickLines.Text = "Thicker lines"
        '
        'CheckBoxLargePage
        '
        Me.CheckBoxLargePage.AutoSize = True
        Me.CheckBoxLargePage.Location = New System.Drawing.Point(117, 187)
        Me.CheckBoxLargePage.Name = "CheckBoxLargePage"
        Me.CheckBoxLargePage.Size = New System.Drawing.Size(104, 17)
        Me.CheckBoxLargePage.TabIndex = 95
        Me.CheckBoxLargePage.Text = "Larger page size"
        Me.CheckBoxLargePage.UseVisualStyleBackColor = True
        Me.CheckBoxLargePage.Visible = False
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(307, 329)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(88, 29)
        Me.ButtonOK.TabIndex = 68
        Me.ButtonOK.TabStop = False
        Me.ButtonOK.Text = "Finalize map"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(410, 329)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(88, 29)
        Me.ButtonCancel.TabIndex = 71
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(10, 211)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(488, 89)
        Me.TextBoxDescription.TabIndex = 72
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 194)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Description"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        '
        'FormRedo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 365)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.CheckBoxLargePage)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormRedo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Change settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxLargePage As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxRef As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLabels As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelExample As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCornerCircles As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowScale As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowAcres As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPromptScale As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxThickLines As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFontsize As System.Windows.Forms.ComboBox
End Class
