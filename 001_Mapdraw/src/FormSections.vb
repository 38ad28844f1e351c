''' <summary>
''' Edits the course labels selected in the map window's list: editlabels fills the controls, and
''' OK writes them to the paths_ arrays of each selected row and redraws the map.
''' </summary>
Public Class FormSections

    Private Sub ListBoxColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxColor.SelectedIndexChanged
        ' The last item opens the colour dialog; the others are colour names.
        If ListBoxColor.SelectedIndex = ListBoxColor.Items.Count - 1 Then
            ColorDialog1.ShowDialog()
        ElseIf ListBoxColor.SelectedIndex > -1 Then
            ColorDialog1.Color = Color.FromName(ListBoxColor.Text)
        End If
        TextBox1.ForeColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' The list index of each selected row is its row in arr_sections and the paths_ arrays. The
    ''' text is taken only when one label is edited, the colour only when one was picked.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim rows() As Integer = frmImage.ListBox1.SelectedIndices.Cast(Of Integer).ToArray()
        For Each i As Integer In rows
            If rows.Length = 1 Then paths_text(i) = TextBox1.Text
            If ListBoxColor.SelectedIndex > -1 Then paths_color(i) = ColorDialog1.Color
            paths_blank(i) = CheckBoxHideLabel.Checked
            paths_font(i) = CheckBoxSmallFont.Checked
            ' A changed entry reads "*n. text", a hidden one "#*n. text".
            frmImage.ListBox1.Items(i) = IIf(paths_blank(i), "#*", "*") & arr_sections(i, 0) & ". " & IIf(paths_text(i) = "", arr_sections(i, 1), paths_text(i))
        Next

        ' Redrawn as FormRedo redraws it, so the markups stay.
        frmMain.drawmap(toprecord, True, True, True)
        ModuleMarkup.bmp.Dispose()
        ModuleMarkup.bmp = CType(bmp2.Clone, Bitmap)
        If removecoursetable = False Then frmMain.drawcoursetable()
        frmImage.drawsections_auto("")
        Me.Close()
    End Sub

End Class
