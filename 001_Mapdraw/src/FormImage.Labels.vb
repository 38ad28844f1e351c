' Manages the course label list: a right-click on an item or the options button opens a
' FormSections dialog for editing labels, prefilled from per-item arrays indexed by list position.
' These arrays (arr_sections, paths_color, paths_blank, paths_font) must stay in the same order as
' ListBox1's items. The form also opens the bundled PDF user guide and keeps the panels and list
' sized to the window.
Partial Public Class FormImage
    Inherits System.Windows.Forms.Form


    Private Sub Help2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'open user guide
        Try
            ' Starts the PDF next to the executable through its file association. Any failure,
            ' such as a missing file or no viewer, shows a warning with the exception text.
            Dim myProcess As New System.Diagnostics.Process()
            myProcess.StartInfo.FileName = Application.StartupPath + "\user_guide_mapdraw.pdf"
            myProcess.Start()
        Catch ex As Exception
            MessageBox.Show("Cannot find the user_guide_mapdraw.pdf, or a PDF viewer is not available.  Please open the user guide from the C:\Program Files\Daldanor Inc\AppendTIFF folder " & vbCrLf & vbCrLf & ex.Message, "Help", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Clearing first makes the clicked item the only selection, so editlabels takes its
            ' single-item branch. A click on empty space returns NoMatches, leaving nothing
            ' selected and opening no dialog.
            ListBox1.ClearSelected()

            Dim h As Int32 = ListBox1.IndexFromPoint(e.X, e.Y)
            If h <> ListBox.NoMatches Then
                ListBox1.SetSelected(h, True)

                editlabels()
            End If

        End If

    End Sub
    Private Sub ButtonOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOptions.Click
        editlabels()
    End Sub


    Sub editlabels()  'user right clicks on course number

        Dim i As Integer
        Dim str_course As String

        If frmresize.Visible Then frmresize.Close()
        If frmConfirmation.Visible Then frmConfirmation.Close()


        Try
            ' The timer is stopped before editing, and this method does not restart it.
            Timer1.Stop()

            If ListBox1.SelectedItems.Count = 1 Then

                frmsections = New FormSections
                i = frmImage.ListBox1.SelectedIndex
                ' The index i is used in every per-item array, so each array must match the list
                ' order.
                coursenumber = CInt(arr_sections(i, 0))
                frmsections.Text = "Edit course label " & coursenumber

                str_course = frmImage.ListBox1.Text
                ' Keeps the text after ". ". For "3. Main St", IndexOf gives 1 and Substring(3)
                ' gives "Main St". With no period, a is -1 and only the first character is
                ' dropped.
                Dim a As Int32 = str_course.IndexOf(".")
                frmsections.TextBox1.Text = str_course.Substring(a + 2)
                frmsections.TextBox1.Font = DefaultFont

                ' get foreground pathcolor of a label to edit
                If paths_color(i) = Color.Empty Then
                    ' An empty color means none was assigned, so the label is shown as black.
                    frmsections.ColorDialog1.Color = Color.Black
                    frmsections.TextBox1.ForeColor = Color.Black

                Else
                    frmsections.ColorDialog1.Color = paths_color(i)
                    frmsections.TextBox1.ForeColor = paths_color(i)

                End If

                ' get label to edit with label invisible setting
                If paths_blank(i) = True Then
                    frmsections.CheckBoxHideLabel.Checked = True
                Else
                    frmsections.CheckBoxHideLabel.Checked = False

                End If
                frmsections.CheckBoxSmallFont.Checked = paths_font(i)


                frmsections.Top = ListBox1.Top + 10
                frmsections.Left = ListBox1.Left - frmsections.Width
                frmsections.ListBoxColor.Enabled = True
                ' Index -1 leaves no color preselected in the list.
                frmsections.ListBoxColor.SelectedIndex = -1
                frmsections.ShowDialog()

            ElseIf ListBox1.SelectedItems.Count > 1 Then

                frmsections = New FormSections
                ' With several labels selected, one text cannot apply to all, so the text box and
                ' its caption are hidden.
                frmsections.TextBox1.Visible = False
                frmsections.Label1.Visible = False
                frmsections.Top = ListBox1.Top + 10
                frmsections.Left = ListBox1.Left - frmsections.Width

                frmsections.Text = "Edit course labels "
                frmsections.ShowDialog()


            End If

        Catch ex As Exception
            ' Any error only beeps, and no dialog is shown.
            Beep()
        End Try

    End Sub


    Private Sub FormImage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'resize panels to diplay document
        Panel1.Width = Me.Width - Panel1.Left - ListBox1.Width - 40
        Panel1.Height = Me.Height - Panel1.Top - 44
        ListBox1.Height = Me.Height - ListBox1.Top - 40
        PanelMenu.Width = Me.Width

    End Sub

End Class
