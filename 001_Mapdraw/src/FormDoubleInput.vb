' Placeholder until the issue "Main window (Form1): join its unhandled menu items ..." writes this form.
Public Class FormDoubleInput
    Inherits System.Windows.Forms.Form
    Friend WithEvents Label1 As New Label
    Friend WithEvents Label2 As New Label
    Friend WithEvents Label3 As New Label
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents TextBox2 As New TextBox
    Private Sub FormDoubleInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Throw New NotImplementedException("FormDoubleInput: issue 'Main window (Form1): join its unhandled menu items ...'")
    End Sub
End Class
