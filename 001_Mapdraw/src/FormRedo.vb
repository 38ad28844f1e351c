''' <summary>
''' A settings dialog for map drawing options. On load it fills its controls from the main window's
''' controls and from shared variables. OK writes the choices back to both, then rebuilds the
''' output: it checks the page size, redraws the map, replaces the markup bitmap, optionally draws
''' the course table and redraws sections on the image window. Cancel only closes the dialog.
''' </summary>
Public Class FormRedo

    Private Sub FormRedo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBoxLabels.Items.Add("Course labels: Number & text")
        ComboBoxLabels.Items.Add("Course labels: Text-only")
        ComboBoxLabels.Items.Add("Course labels: Numbers-only")
        ComboBoxLabels.Items.Add("Course lables: None")
        ' Setting SelectedIndex raises SelectedIndexChanged, which writes the example text, so the
        ' item order must match Case 0 to 3 there.
        ComboBoxLabels.SelectedIndex = Labels

        ComboBoxRef.Items.Add("Reference list: Bottom")
        ComboBoxRef.Items.Add("Reference list: Right side")
        ComboBoxRef.Items.Add("Reference list: None or custom")
        ' The reference-list index is copied from the main window here and copied back on OK, so
        ' the two lists are matched by position.
        ComboBoxRef.SelectedIndex = frmMain.ComboBoxRef.SelectedIndex


        ' This replaces the index set above with the main window's, so the dialog starts from the
        ' main window's choice.
        ComboBoxLabels.SelectedIndex = frmMain.ComboBoxLabels.SelectedIndex
        CheckBoxThickLines.Checked = ThickLines
        CheckBoxPromptScale.Checked = promptScale
        CheckBoxShowAcres.Checked = ShowAcres
        CheckBoxShowScale.Checked = ShowScale
        CheckBoxCornerCircles.Checked = corners
        CheckBoxLargePage.Checked = largepage
        TextBoxDescription.Text = frmMain.TextBoxDescription.Text

        ' The first font size entry is the current DefaultFontsize, and it starts selected.
        ComboBoxFontsize.Items.Add(DefaultFontsize)
        ComboBoxFontsize.Items.Add("8")
        ComboBoxFontsize.Items.Add("9")
        ComboBoxFontsize.Items.Add("10")
        ComboBoxFontsize.Items.Add("11")
        ComboBoxFontsize.Items.Add("12")
        ComboBoxFontsize.SelectedIndex = 0

    End Sub

  

    ''' <summary>
    ''' All settings are written to the main window and shared variables before the page check and
    ''' redraw calls below run.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        frmMain.ComboBoxRef.SelectedIndex = ComboBoxRef.SelectedIndex
        frmMain.ComboBoxLabels.SelectedIndex = ComboBoxLabels.SelectedIndex
        frmMain.CheckBoxThickLines.Checked = CheckBoxThickLines.Checked
        frmMain.CheckBoxPromptScale.Checked = CheckBoxPromptScale.Checked
        frmMain.CheckBoxShowAcres.Checked = CheckBoxShowAcres.Checked
        frmMain.CheckBoxShowScale.Checked = CheckBoxShowScale.Checked
        ShowScale = CheckBoxShowScale.Checked
        frmMain.CheckBoxCornerCircles.Checked = CheckBoxCornerCircles.Checked
        frmMain.CheckBoxLargePage.Checked = CheckBoxLargePage.Checked
        frmMain.TextBoxDescription.Text = TextBoxDescription.Text

        'global variables
        promptScale = CheckBoxPromptScale.Checked
        corners = CheckBoxCornerCircles.Checked
        largepage = CheckBoxLargePage.Checked
        ShowAcres = CheckBoxShowAcres.Checked
        ShowScale = CheckBoxShowScale.Checked
        ThickLines = CheckBoxThickLines.Checked
        ' Index 0 keeps the current size. A later index parses the chosen text with CInt. For
        ' example, picking "10" at index 3 sets DefaultFontsize to 10.
        If ComboBoxFontsize.SelectedIndex > 0 Then DefaultFontsize = CInt(ComboBoxFontsize.SelectedItem)


        frmMain.checkpagesize()
        frmMain.drawmap(toprecord, True, True, True)
        ' The old markup bitmap is disposed before its reference is dropped. It is then replaced
        ' by a clone of bmp2, so the two bitmaps are separate objects.
        ModuleMarkup.bmp.Dispose()
        ModuleMarkup.bmp = Nothing
        ModuleMarkup.bmp = CType(bmp2.Clone, Bitmap)
        ' The course table is redrawn only when removecoursetable is False.
        If removecoursetable = False Then frmMain.drawcoursetable()
        frmImage.drawsections_auto("")
        ' Pending window messages, such as repaints from the redraw, are processed before the
        ' dialog closes.
        Application.DoEvents()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is copied back, so the main window and shared variables keep their earlier values.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ComboBoxLabels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxLabels.SelectedIndexChanged
        ' Labels changes only on OK, through the main window's combo.
        Select Case ComboBoxLabels.SelectedIndex
            Case 0
                LabelExample.Text = "Example: 1. S 45° E 1000'"
            Case 1
                LabelExample.Text = "Example: S 45° E 1000'"
            Case 2
                LabelExample.Text = "Example: 1"
            Case 3
                LabelExample.Text = ""
        End Select
    End Sub


End Class
