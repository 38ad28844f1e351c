Public Class FormHelp

    ' The callers put the help text into RichTextBox1.Rtf and show the form.
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
