''' <summary>
''' Colour choice of the edit panel. A click on a swatch or on Other passes that control's Tag
''' ("red", "blue", "green", "black", "white", "yellow" or "other") on as this form's Tag and
''' closes; Cancel leaves Tag empty.
''' </summary>
Public Class FormColor

    Private Sub PictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, PictureBox2.Click, PictureBox3.Click, PictureBox4.Click, PictureBox5.Click, PictureBox6.Click, ButtonOther.Click
        Me.Tag = CType(sender, Control).Tag
        Me.Close()
    End Sub

End Class
