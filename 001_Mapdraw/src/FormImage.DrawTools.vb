' Tool selection and resize-handle dragging for the image form. Each draw_* routine picks the
' active tool by setting the shared operationtype string (plus subtype for move) and the
' PictureBox1 cursor, and the text tools also open their input windows; the menu handlers just
' call these routines. PanelResize is a small drag handle for the selected item: MouseDown stores
' the grab point, and MouseMove moves the handle and rebuilds mPaths(currentitem) from the handle
' position, converting screen pixels to image units with ratiox and ratioy. MouseUp then records
' the direction of a dragged line in mArray, and Paint draws the handle's red border.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the custom cursors lazily, using cursor_path as the sign that createcursors has not
    ''' run yet, so cursor_eraser is assumed to be built in the same call; any failure beeps.
    ''' </summary>
    Public Sub draw_erase()
        Try
            If cursor_path Is Nothing Then
                createcursors()
            End If
            frmImage.PictureBox1.Cursor = cursor_eraser
            operationtype = "erase"

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    ''' <summary>
    ''' Same lazy cursor creation as draw_erase, but a failure here is ignored without a beep.
    ''' </summary>
    Public Sub draw_path()
        Try
            If cursor_path Is Nothing Then
                createcursors()
            End If
            frmImage.PictureBox1.Cursor = cursor_path
            operationtype = "path"

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A new FormTextInput is created on every call and kept in frmtextinput, which draw_curvedtext
    ''' later closes.
    ''' </summary>
    Public Sub draw_text()
        Try
            frmtextinput = New FormTextInput
            ' Multiline mode turns off wrapping and clears AcceptButton so Enter adds a new line;
            ' single-line mode makes Enter press ButtonOK.
            If multilinetext Then
                frmtextinput.TextBox1.Multiline = True
                frmtextinput.TextBox1.WordWrap = False
                frmtextinput.CheckBoxMultiline.Checked = True
                frmtextinput.TextBox1.Height = 80
                frmtextinput.AcceptButton = Nothing
            Else
                frmtextinput.TextBox1.Multiline = False
                frmtextinput.TextBox1.WordWrap = True
                frmtextinput.CheckBoxMultiline.Checked = False
                frmtextinput.TextBox1.Height = 30
                frmtextinput.AcceptButton = frmtextinput.ButtonOK
            End If

            operationtype = "text"
            frmImage.PictureBox1.Cursor = Cursors.Cross
            frmtextinput.ButtonOK.Visible = False
            frmtextinput.LabelInstructions.Visible = True
            ' The window is shown modeless and topmost, so the user can keep clicking in
            ' PictureBox1 while it stays in view.
            frmtextinput.TopMost = True
            frmtextinput.Show()
            ' Focus is set after Show because a control cannot take focus while its form is not
            ' yet visible.
            frmtextinput.TextBox1.Focus()

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    Public Sub draw_curvedtext()
        Try
            ' Closes any open text or curved-text window first; the text window may not have been
            ' opened yet, and any other failure here is ignored so the new window still opens.
            Try
                If frmtextinput IsNot Nothing Then frmtextinput.Close()
                frmcurved.Close()
            Catch ex As Exception

            End Try

            ' A fresh curved-text window replaces the one closed above; the Focus call before Show
            ' has no effect, and the call after Show is the one that applies.
            frmcurved = New FormCurvedText
            frmcurved.Textbox1.Focus()
            operationtype = "ctext"
            frmImage.PictureBox1.Cursor = Cursors.Cross
            frmcurved.TopMost = True
            frmcurved.Show()
            frmcurved.Textbox1.Focus()

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    ''' <summary>
    ''' Moving shares operationtype "rect" with rectangle drawing and is told apart only by subtype
    ''' "move".
    ''' </summary>
    Public Sub draw_move()
        Try
            frmImage.PictureBox1.Cursor = Cursors.Cross
            operationtype = "rect"
            subtype = "move"

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    ''' <summary>
    ''' Counts down from mCount to 1 so that, if deletecurrentitem shifts later items down, no item
    ''' is skipped; only items whose column 17 is nonzero are removed, and index 0 is never visited.
    ''' </summary>
    Private Sub draw_undocuts()
        'removes all cut-out papers

        For k = mCount To 1 Step -1


            If mArray(k, 17) = 0 Then

            Else
                deletecurrentitem(k, False)

            End If
        Next

    End Sub




    ''' <summary>
    ''' The line tool sets no custom cursor and no subtype, only the cross cursor and operationtype
    ''' "line".
    ''' </summary>
    Private Sub LineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineToolStripMenuItem.Click
        Try
            frmImage.PictureBox1.Cursor = Cursors.Cross
            operationtype = "line"

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    Private Sub PathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PathToolStripMenuItem.Click
        draw_path()
    End Sub
    Private Sub TextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripMenuItem.Click
        draw_text()
    End Sub

    Private Sub CurvedTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurvedTextToolStripMenuItem.Click
        draw_curvedtext()
    End Sub
    Private Sub MoveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveToolStripMenuItem.Click
        draw_move()
    End Sub

    ''' <summary>
    ''' Shows a help dialog instead of starting a tool; draw_erase is not called from this menu
    ''' item.
    ''' </summary>
    Private Sub EraseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseToolStripMenuItem.Click
        Dim hrtf As String

        ' The colour table gives cf1 for the heading and cf2 for the body; RTF \fs counts
        ' half-points, so the heading is 13 pt and the body 10 pt.
        hrtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
        hrtf = hrtf & "\fs26\cf1 Erase \cf2 \fs20 \par \par "
        hrtf = hrtf & "Mapdraw does not have a dedicated option for erasing. Instead, use one of the following options:"
        hrtf = hrtf & "\par \par "

        hrtf = hrtf & "To remove a course label, select the label in the course labels listing and click Edit. The Edit window opens. Check 'Hide the label'. Click OK."
        hrtf = hrtf & "\par \par "
        hrtf = hrtf & "To erase other sections of the image, draw a rectangle, color it white and fill it solid. Alternatively, draw a line, adjust and widen it, color it in white."


        hrtf = hrtf & "\par \par "
        ' This brace closes the group opened by {\rtf1 in the header, which the Rtf property needs
        ' for a complete document.
        hrtf = hrtf & "}"

        Dim ftmp As FormHelp
        ftmp = New Mapdraw.FormHelp
        ftmp.Text = "Help"
        ftmp.RichTextBox1.Rtf = hrtf
        ' The form, its panel and the text box are all narrowed by the same 200 pixels, so the
        ' text box keeps its place inside the panel.
        Dim reducewidth As Integer
        reducewidth = 200
        ftmp.Width = ftmp.Width - reducewidth
        ftmp.Panel1.Width = ftmp.Panel1.Width - reducewidth
        ftmp.RichTextBox1.Width = ftmp.RichTextBox1.Width - reducewidth
        ftmp.ShowDialog()
    End Sub


    ''' <summary>
    ''' startpoint is the grab point in the handle's own client coordinates; because the handle
    ''' follows the mouse, e.X - startpoint.X in MouseMove is the offset since the last move, e.g.
    ''' grab at 5, mouse at 12 gives a 7-pixel shift.
    ''' </summary>
    Private Sub PanelResize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelResize.MouseDown

        startpoint.X = e.X
        startpoint.Y = e.Y

    End Sub

    Private Sub PanelResize_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelResize.MouseEnter

    End Sub

    ''' <summary>
    ''' Only left-button drags resize, and the kind of rebuild depends on mOptions(currentitem).
    ''' </summary>
    Private Sub PanelResize_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelResize.MouseMove

        If e.Button = MouseButtons.Left Then
            Try

                If mOptions(currentitem) = "image" Then
                    PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                    Dim tmprect As RectangleF
                    tmprect = mPaths(currentitem).GetBounds
                    ' Width comes from the handle's left edge less dragrect.Left and 2 pixels,
                    ' scaled to image units, and height keeps the picture's aspect ratio: handle
                    ' at 302, dragrect.Left 100, ratiox 2 gives 400, and an 800x600 image gives
                    ' height 300.
                    tmprect.Width = (PanelResize.Left - dragrect.Left - 2) * ratiox
                    tmprect.Height = tmprect.Width * (mImage(currentitem).Height / mImage(currentitem).Width)

                    ' Stops before the path is rebuilt when the result would show smaller than 20
                    ' screen pixels on either side.
                    If tmprect.Width / ratiox < 20 Or tmprect.Height / ratioy < 20 Then
                        Exit Sub
                    End If

                    ' The handle's top snaps to the image's bottom edge, so vertical mouse
                    ' movement has no effect on an image.
                    PanelResize.Top = CInt(((tmprect.Top + tmprect.Height) / ratioy) + PictureBox1.Top)

                    ' The new rectangle keeps the old bounds' top-left corner; only its size
                    ' changes.
                    mPaths(currentitem).Dispose()
                    mPaths(currentitem) = New GraphicsPath
                    mPaths(currentitem).AddRectangle(tmprect)

                    PictureBox1.Refresh()


                ElseIf mOptions(currentitem) = "line" Then 'resizing a line

                    PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                    PanelResize.Top = PanelResize.Top + (PanelResize.Height) + (e.Y - startpoint.Y) - 20



                    Dim newpnts(mPaths(currentitem).PointCount - 1) As PointF
                    Dim origpnt1, origpnt2 As PointF


                    ' The first point stays fixed and the second becomes the handle position in
                    ' image units, so the rebuilt path is always a two-point line.
                    origpnt1 = mPaths(currentitem).PathPoints(0)
                    origpnt2 = New PointF((PanelResize.Left - PictureBox1.Left) * ratiox, (PanelResize.Top - PictureBox1.Top) * ratioy)


                    mPaths(currentitem).Dispose()
                    mPaths(currentitem) = New GraphicsPath
                    mPaths(currentitem).AddLine(origpnt1, origpnt2)




                    frmImage.PictureBox1.Refresh()

                ElseIf mOptions(currentitem) = "path" Then
                    PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                    PanelResize.Top = PanelResize.Top + (e.Y - startpoint.Y)
                    PanelResize.Visible = True
                    ' adjustpathpoint receives the raw pixel offset of the mouse and
                    ' selectedpathpoint, the index of the point being dragged.
                    frmImage.adjustpathpoint(New Point(e.X - startpoint.X, e.Y - startpoint.Y), selectedpathpoint)
                    frmImage.PictureBox1.Refresh()

                ElseIf mOptions(currentitem) = "outline" Then

                    ' The top-left corner comes from dragrect and stays fixed; the bottom-right
                    ' follows the handle.
                    If mArray(currentitem, 3) = 0 Or mArray(currentitem, 3) = 10 Then 'rectangle
                        PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpoint.Y)
                        Dim origpnt1, origpnt2 As PointF

                        origpnt1 = New PointF((dragrect.X - PictureBox1.Left) * ratiox, (dragrect.Y - PictureBox1.Top) * ratioy)
                        origpnt2 = New PointF((PanelResize.Left - PictureBox1.Left) * ratiox, (PanelResize.Top - PictureBox1.Top) * ratioy)
                        ' Two size limits: either side under 8 image units rejects the drag, and
                        ' so does both sides under 8 screen pixels scaled up; with ratiox = ratioy
                        ' = 2, 12x12 fails the second test while 10x30 passes both.
                        If origpnt2.X - origpnt1.X < 8 Or origpnt2.Y - origpnt1.Y < 8 Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        If origpnt2.X - origpnt1.X < 8 * ratiox And origpnt2.Y - origpnt1.Y < 8 * ratioy Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        mPaths(currentitem).Dispose()
                        mPaths(currentitem) = New GraphicsPath
                        ' CInt rounds each coordinate to the nearest whole number, since the
                        ' rectangle uses integer values.
                        mPaths(currentitem).AddRectangle(New Rectangle(CInt((origpnt1.X)), CInt((origpnt1.Y)), CInt((origpnt2.X - origpnt1.X)), CInt((origpnt2.Y - origpnt1.Y))))
                        frmImage.PictureBox1.Refresh()
                    ElseIf mArray(currentitem, 3) = 2 Then 'rounded rectangle
                        PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpoint.Y)
                        Dim origpnt1, origpnt2, topright, bottomleft As PointF

                        origpnt1 = New PointF((dragrect.X - PictureBox1.Left) * ratiox, (dragrect.Y - PictureBox1.Top) * ratioy)
                        topright = New PointF((PanelResize.Left - PictureBox1.Left) * ratiox, origpnt1.Y)

                        origpnt2 = New PointF((PanelResize.Left - PictureBox1.Left) * ratiox, (PanelResize.Top - PictureBox1.Top) * ratioy)
                        bottomleft = New PointF(origpnt1.X, (PanelResize.Top - PictureBox1.Top) * ratioy)

                        Dim radius As Integer
                        ' The radius is 20 screen pixels converted with ratiox alone, e.g. ratiox
                        ' 1.5 gives 30; each arc's bounding square is radius wide, so the visible
                        ' corner radius is half of it.
                        radius = CInt(20 * ratiox)

                        ' Rejects a side shorter than one radius, or both sides shorter than two
                        ' radii, so the corner arcs do not overlap.
                        If topright.X - origpnt1.X < radius * 1 Or bottomleft.Y - topright.Y < radius * 1 Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        If topright.X - origpnt1.X < radius * 2 And bottomleft.Y - topright.Y < radius * 2 Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        mPaths(currentitem).Dispose()
                        mPaths(currentitem) = New GraphicsPath

                        ' Arcs run clockwise from the top-left corner (180, 270, 0, 90 degrees);
                        ' GraphicsPath joins consecutive arcs with straight edges and CloseFigure
                        ' adds the last, left edge.
                        mPaths(currentitem).AddArc(New Rectangle(CInt(origpnt1.X), CInt(origpnt1.Y), radius, radius), 180, 90)
                        mPaths(currentitem).AddArc(New Rectangle(CInt(topright.X - radius), CInt(topright.Y), radius, radius), 270, 90)
                        mPaths(currentitem).AddArc(New Rectangle(CInt(origpnt2.X - radius), CInt(origpnt2.Y - radius), radius, radius), 0, 90)
                        mPaths(currentitem).AddArc(New Rectangle(CInt(bottomleft.X), CInt(bottomleft.Y - radius), radius, radius), 90, 90)
                        mPaths(currentitem).CloseFigure()

                        Application.DoEvents()

                        ' Invalidate only queues a repaint, unlike the Refresh used by the other
                        ' shapes, which paints at once.
                        frmImage.PictureBox1.Invalidate()

                    ElseIf mArray(currentitem, 3) = 1 Then 'ellipse
                        ' The ellipse uses the same fixed corner, handle corner and size limits as
                        ' the rectangle case, and fills that bounding box.
                        PanelResize.Left = PanelResize.Left + (e.X - startpoint.X)
                        PanelResize.Top = PanelResize.Top + (e.Y - startpoint.Y)
                        Dim origpnt1, origpnt2 As PointF

                        origpnt1 = New PointF((dragrect.X - PictureBox1.Left) * ratiox, (dragrect.Y - PictureBox1.Top) * ratioy)
                        origpnt2 = New PointF((PanelResize.Left - PictureBox1.Left) * ratiox, (PanelResize.Top - PictureBox1.Top) * ratioy)
                        If origpnt2.X - origpnt1.X < 8 Or origpnt2.Y - origpnt1.Y < 8 Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        If origpnt2.X - origpnt1.X < 8 * ratiox And origpnt2.Y - origpnt1.Y < 8 * ratioy Then
                            frmImage.PanelResize.Visible = False
                            Exit Sub
                        End If

                        mPaths(currentitem).Dispose()
                        mPaths(currentitem) = New GraphicsPath
                        mPaths(currentitem).AddEllipse(New Rectangle(CInt((origpnt1.X)), CInt((origpnt1.Y)), CInt((origpnt2.X - origpnt1.X)), CInt((origpnt2.Y - origpnt1.Y))))
                        frmImage.PictureBox1.Refresh()
                    End If

                End If


            Catch ex As Exception
                ' Any failure while dragging is shown to the user and leaves the current path as
                ' it was before the failing step.
                MessageBox.Show(ex.Message)

            End Try

        End If

    End Sub

    Private Sub PanelResize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelResize.MouseUp

        ' The fixed first point is divided by ratiox and ratioy to bring it back to screen pixels
        ' before it is compared with the handle.
        If mOptions(currentitem) = "line" Then
            ' Records where the handle ended relative to the first point: 1 left and above, 4 left
            ' and below, 2 right and above, 0 right and below. Equal positions fall to the right
            ' or below cases. The handle is measured from PictureBox1, as the drag places it.
            If PanelResize.Left - PictureBox1.Left < mPaths(currentitem).PathPoints(0).X / ratiox Then
                If PanelResize.Top - PictureBox1.Top < mPaths(currentitem).PathPoints(0).Y / ratioy Then
                    mArray(currentitem, 19) = 1
                Else
                    mArray(currentitem, 19) = 4
                End If
            Else
                If PanelResize.Top - PictureBox1.Top < mPaths(currentitem).PathPoints(0).Y / ratioy Then
                    mArray(currentitem, 19) = 2
                Else
                    mArray(currentitem, 19) = 0
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' The rectangle is inset so the 3-pixel pen, centred on its edges, stays inside the panel;
    ''' drawing errors are ignored.
    ''' </summary>
    Private Sub PanelResize_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelResize.Paint

        Try

            Dim p As Pen = New Pen(Color.Red, 3)
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.DrawRectangle(p, New Rectangle(1, 1, PanelResize.Width - 3, PanelResize.Height - 3))

        Catch ex As Exception

        End Try
    End Sub


End Class
