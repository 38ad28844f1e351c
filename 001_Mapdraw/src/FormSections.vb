' Placeholder until the issue "Map window: the missing dialogs FormSections, FormNumbering and FormColor" writes this form.
Public Class FormSections
    Inherits System.Windows.Forms.Form
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents Label1 As New Label
    Friend WithEvents ColorDialog1 As New ColorDialog
    Friend WithEvents CheckBoxHideLabel As New CheckBox
    Friend WithEvents CheckBoxSmallFont As New CheckBox
    Friend WithEvents ListBoxColor As New ListBox
End Class
