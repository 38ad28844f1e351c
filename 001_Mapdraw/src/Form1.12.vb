Partial Class Form1
    Private Sub register()
        Throw New NotImplementedException("register: issue 'Main window (Form1): join its unhandled menu items ...'")
    End Sub
End Class
