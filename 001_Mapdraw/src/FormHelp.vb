' Placeholder until the issue "Main window (Form1): join its unhandled menu items ..." writes this form.
Public Class FormHelp
    Inherits System.Windows.Forms.Form
    Friend WithEvents Panel1 As New Panel
    Friend WithEvents RichTextBox1 As New RichTextBox
    Private Sub FormHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Throw New NotImplementedException("FormHelp: issue 'Main window (Form1): join its unhandled menu items ...'")
    End Sub
End Class
