Imports Mapdraw

Public Class StartTests
    <Fact>
    Public Sub MainWindowLoadsInDemoMode()
        Dim f As New Form1
        f.Show()
        ' Showing the form must make it the shared frmMain instance, which other code reaches
        ' instead of this local.
        Assert.Same(f, frmMain)
        Assert.Equal("Daldanor Mapdraw  DEMO VERSION", f.Text)
        Assert.True(f.RegistrationToolStrip.Enabled)
        ' After Show, frmImage must also exist.
        Assert.NotNull(frmImage)
        f.Dispose()
    End Sub
End Class
