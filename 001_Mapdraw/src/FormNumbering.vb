' Placeholder until the issue "Map window: the missing dialogs FormSections, FormNumbering and FormColor" writes this form.
Public Class FormNumbering
    Inherits System.Windows.Forms.Form
    Private Sub FormNumbering_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Throw New NotImplementedException("FormNumbering: issue 'Map window: the missing dialogs FormSections, FormNumbering and FormColor'")
    End Sub
End Class
