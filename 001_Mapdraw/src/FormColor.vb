' Placeholder until the issue "Map window: the missing dialogs FormSections, FormNumbering and FormColor" writes this form.
Public Class FormColor
    Inherits System.Windows.Forms.Form
    Friend WithEvents PictureBox6 As New PictureBox
    Private Sub FormColor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Throw New NotImplementedException("FormColor: issue 'Map window: the missing dialogs FormSections, FormNumbering and FormColor'")
    End Sub
End Class
