Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

#Region "Mouse on the map: markup tools, select, move and edit"

    ''' <summary>
    ''' e is in PictureBox1 pixels; items are kept in bitmap pixels (e.X * ratiox, e.Y * ratioy).
    ''' Numbering and path act on each click; the drag tools keep the down state for MouseUp. With
    ''' no tool armed, a click on a selected path's corner puts the drag handle there, a click on an
    ''' item selects it for moving and opens its edit panel, and a click on a course's leading
    ''' corner point opens that course's label editing.
    ''' </summary>
    Friend Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Try
            hit_spot = e.Location
            bdr1 = True
            Dim bx As Integer = CInt(e.X * ratiox)
            Dim by As Integer = CInt(e.Y * ratioy)
            Select Case operationtype
                Case "numbering"
                    frmNumbering.placebullet(New Point(bx, by))
                Case "path"
                    ' The first click starts the path and shows its confirmation window; each
                    ' later click adds a corner, in picture-box pixels until confirmpath scales it.
                    If Not frmConfirmation.Visible Then
                        linepath = New Drawing2D.GraphicsPath
                        startpoint = e.Location
                        frmConfirmation.StartPosition = FormStartPosition.Manual
                        frmConfirmation.Location = Panel1.PointToScreen(New Point(Panel1.Width, 80))
                        frmConfirmation.Show()
                    ElseIf linepath.PointCount = 0 Then
                        linepath.AddLine(startpoint, e.Location)
                    Else
                        linepath.AddLine(linepath.GetLastPoint, e.Location)
                    End If
                    gpb.DrawRectangle(Pens.DarkRed, e.X - 2, e.Y - 2, 4, 4)
                    gpb.DrawPath(New Pen(Color.DarkRed, 3), linepath)
                Case ""
                    If currentitem > 0 AndAlso frmresize.Visible AndAlso mOptions(currentitem) = "path" Then
                        Dim n As Integer = cornerat(e)
                        If n >= 0 Then
                            ' The handle is centred on the corner; adjustpathpoint moves the
                            ' corner by the handle's drag.
                            selectedpathpoint = n
                            PanelResize.Location = New Point(CInt(cornerpoints(n).X / ratiox + PictureBox1.Left - PanelResize.Width / 2), CInt(cornerpoints(n).Y / ratioy + PictureBox1.Top - PanelResize.Height / 2))
                            PanelResize.Visible = True
                            PanelResize.BringToFront()
                            Exit Sub
                        End If
                    End If
                    Dim it As Integer = mHit(bx, by)
                    ' Paint widens a line into its hit band, which libgdiplus (Mono) leaves undone.
                    For k As Integer = 1 To mCount
                        If it = 0 AndAlso mvalidate(k) AndAlso mOptions(k) = "line" AndAlso mPaths(k).IsOutlineVisible(bx, by, New Pen(Color.Black, 10 * ratiox)) Then it = k : currentitem = k
                    Next
                    If it > 0 Then
                        ' mHit's DoEvents may already have run a quick click's MouseUp: then no move starts.
                        mMove = bdr1
                        lastMousex = e.X
                        lastMouseY = e.Y
                        openResizeForm()
                        placehandle()
                    Else
                        For i As Integer = 0 To toprecord
                            If arr_sections(i, 0) <> "" AndAlso Math.Abs(points(i, 1).X * scaleratio + translateoffsetx - bx) <= 8 * ratiox AndAlso Math.Abs(points(i, 1).Y * scaleratio + translateoffsety - by) <= 8 * ratioy Then
                                ListBox1.ClearSelected()
                                ListBox1.SetSelected(i, True)
                                editlabels()
                                Exit For
                            End If
                        Next
                    End If
                Case Else
                    startpoint = e.Location
            End Select
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' While the button is down: drags the selected item, or shows the rubber band of the armed
    ''' tool. With the button up over a selected path's corner, shows the point cursor and frames
    ''' the corner once per repaint.
    ''' </summary>
    Friend Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Try
            If bdr1 Then
                Select Case operationtype
                    Case ""
                        If mMove Then
                            Dim mx As New Drawing2D.Matrix
                            mx.Translate((e.X - lastMousex) * ratiox, (e.Y - lastMouseY) * ratioy)
                            mPaths(currentitem).Transform(mx)
                            lastMousex = e.X
                            lastMouseY = e.Y
                            PanelResize.Visible = False
                            PictureBox1.Refresh()
                        End If
                    Case "rect"
                        PictureBox1.Refresh()
                        gpb.DrawRectangle(drawingpen, Math.Min(hit_spot.X, e.X), Math.Min(hit_spot.Y, e.Y), Math.Abs(e.X - hit_spot.X), Math.Abs(e.Y - hit_spot.Y))
                    Case "line", "text", "ctext"
                        PictureBox1.Refresh()
                        gpb.DrawLine(drawingpen, hit_spot, e.Location)
                End Select
            ElseIf operationtype = "" AndAlso currentitem > 0 AndAlso frmresize.Visible AndAlso mOptions(currentitem) = "path" Then
                Dim n As Integer = cornerat(e)
                If n >= 0 Then
                    PictureBox1.Cursor = cursor_point
                    If Not pathadjustmentframedrawn Then
                        gpb.DrawRectangle(Pens.Red, CInt(cornerpoints(n).X / ratiox - 8), CInt(cornerpoints(n).Y / ratioy - 8), 16, 16)
                        pathadjustmentframedrawn = True
                    End If
                Else
                    PictureBox1.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends a move, or makes the item of the armed drag tool from hit_spot to e: line (arrow with
    ''' shapetype 11, highlight with highlightcolor), rectangle, rounded rectangle or ellipse
    ''' outline (highlight with highlightcolor), cut and move, text and curved text.
    ''' </summary>
    Friend Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Try
            If Not bdr1 Then Exit Sub
            bdr1 = False
            Select Case operationtype
                Case ""
                    If mMove Then
                        mMove = False
                        placehandle()
                    End If
                Case "line"
                    ' A click without a drag leaves the tool armed.
                    If Math.Abs(e.X - hit_spot.X) + Math.Abs(e.Y - hit_spot.Y) < 3 Then Exit Sub
                    mCount_increase()
                    mPaths(mCount) = New Drawing2D.GraphicsPath
                    mPaths(mCount).AddLine(CInt(hit_spot.X * ratiox), CInt(hit_spot.Y * ratioy), CInt(e.X * ratiox), CInt(e.Y * ratioy))
                    mOptions(mCount) = "line"
                    mColors(mCount) = Color.Black
                    mArray(mCount, 5) = LineThickness
                    If shapetype = 11 Then mArray(mCount, 3) = 11 : mArray(mCount, 7) = 1
                    ' A highlight line is wide and half transparent (type 10, alpha in column 4).
                    If highlightcolor <> Color.Empty Then mArray(mCount, 3) = 10 : mArray(mCount, 4) = 128 : mArray(mCount, 5) = 18 : mColors(mCount) = highlightcolor
                    finishitem()
                Case "rect"
                    Dim r As Rectangle = Rectangle.FromLTRB(CInt(Math.Min(hit_spot.X, e.X) * ratiox), CInt(Math.Min(hit_spot.Y, e.Y) * ratioy), CInt(Math.Max(hit_spot.X, e.X) * ratiox), CInt(Math.Max(hit_spot.Y, e.Y) * ratioy))
                    If subtype = "move" Then r.Intersect(New Rectangle(0, 0, bmp.Width, bmp.Height))
                    If r.Width < 3 Or r.Height < 3 Then Exit Sub
                    mCount_increase()
                    mPaths(mCount) = New Drawing2D.GraphicsPath
                    If subtype = "move" Then
                        ' The cut part of the map becomes a movable image over a white cover of
                        ' the place it came from; column 17 marks both for "Undo cut(s)".
                        mPaths(mCount).AddRectangle(r)
                        mOptions(mCount) = "redact"
                        mColors(mCount) = Color.White
                        mArray(mCount, 17) = 1
                        mvalidate(mCount) = True
                        mCount_increase()
                        mImage(mCount) = bmp.Clone(r, bmp.PixelFormat)
                        mImagebackup(mCount) = Nothing
                        mPaths(mCount) = New Drawing2D.GraphicsPath
                        mPaths(mCount).AddRectangle(r)
                        mOptions(mCount) = "image"
                        mArray(mCount, 17) = 1
                    Else
                        mRects(mCount) = r
                        mOptions(mCount) = "outline"
                        mColors(mCount) = Color.Black
                        mArray(mCount, 5) = LineThickness
                        mArray(mCount, 3) = shapetype
                        currentitem = mCount
                        rendershapes()
                        ' A highlight rectangle is filled half transparent: Paint draws column 6
                        ' value 7 as a highlight, savemarkup fills type 10 with the column 4 alpha.
                        If highlightcolor <> Color.Empty Then mArray(mCount, 3) = 10 : mArray(mCount, 4) = 128 : mArray(mCount, 6) = 7 : mColors(mCount) = highlightcolor
                    End If
                    finishitem()
                Case "text"
                    ' FormTextInput's OK builds the text item in the slot taken here, keeping the
                    ' clicked top-left corner, and refuses blank text.
                    frmtextinput.textrotation = dragangle(e)
                    mCount_increase()
                    currentitem = mCount
                    mPaths(mCount) = New Drawing2D.GraphicsPath
                    mPaths(mCount).AddRectangle(New Rectangle(CInt(hit_spot.X * ratiox), CInt(hit_spot.Y * ratioy), 1, 1))
                    frmtextinput.ButtonOK_Click(Nothing, Nothing)
                    If mText(mCount) = "" Then
                        mCount -= 1
                        Exit Sub
                    End If
                    mOptions(mCount) = "text"
                    mArray(mCount, 2) = frmtextinput.textrotation
                    finishitem()
                Case "ctext"
                    ' The drag is the chord of the curve: its direction is the angle of the text.
                    Dim last As Integer = mCount
                    chordlength = CInt(Math.Sqrt((e.X - hit_spot.X) ^ 2 + (e.Y - hit_spot.Y) ^ 2) * ratiox)
                    frmcurved.TextBoxLocation.Text = Format(dragangle(e), "0.00")
                    completecurvedtext(0, 0, 0, New Point(CInt(Math.Min(hit_spot.X, e.X) * ratiox), CInt(Math.Min(hit_spot.Y, e.Y) * ratioy)))
                    If mCount > last Then finishitem()
            End Select
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Direction of the drag from startpoint to e in degrees clockwise from horizontal (0 east, 90
    ''' south), as Paint reads a text angle; a click without a drag gives 0.
    ''' </summary>
    Function dragangle(ByVal e As System.Windows.Forms.MouseEventArgs) As Single
        Dim a As Single = calculateangle(e.X, e.Y)
        If a = 0 Then Return 0
        a -= 90
        If a < 0 Then a += 360
        Return a
    End Function

    ''' <summary>
    ''' Makes slot mCount a valid, current, newly inserted item, ends the tool (the Line, Line
    ''' method and Rectangle method menus leave shapetype and highlightcolor as they were) and
    ''' repaints.
    ''' </summary>
    Sub finishitem()
        mvalidate(mCount) = True
        currentitem = mCount
        newinsert = mCount
        operationtype = ""
        shapetype = 0
        highlightcolor = Color.Empty
        PictureBox1.Cursor = Cursors.Default
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Index of the selected path's corner under e, or -1. findpoint rebuilds the corner regions
    ''' and resets selectedpathpoint, which is kept here.
    ''' </summary>
    Function cornerat(ByVal e As System.Windows.Forms.MouseEventArgs) As Integer
        Dim sp As Integer = selectedpathpoint
        findpoint()
        selectedpathpoint = sp
        For n As Integer = 0 To nrcorners
            If cornerregions(n).IsVisible(CInt(e.X * ratiox), CInt(e.Y * ratioy)) Then Return n
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Sets what the drag handle reads for the current item: dragrect (its bounds in Panel1 client
    ''' pixels), frmresize.imagesize for images and curved text, and the handle at the image's or
    ''' outline's bottom-right corner or at the line's end point. Other items get no handle.
    ''' </summary>
    Sub placehandle()
        Dim r As RectangleF = mPaths(currentitem).GetBounds
        dragrect = New RectangleF(r.X / ratiox + PictureBox1.Left, r.Y / ratioy + PictureBox1.Top, r.Width / ratiox, r.Height / ratioy)
        PanelResize.Visible = False
        Select Case mOptions(currentitem)
            Case "image"
                frmresize.imagesize = mImage(currentitem).Size
                PanelResize.Location = New Point(CInt(dragrect.Right + 2), CInt(dragrect.Bottom))
                PanelResize.Visible = True
            Case "curved text"
                frmresize.imagesize = mImage(currentitem).Size
            Case "outline"
                PanelResize.Location = New Point(CInt(dragrect.Right), CInt(dragrect.Bottom))
                PanelResize.Visible = True
            Case "line"
                Dim p As PointF = mPaths(currentitem).GetLastPoint
                PanelResize.Location = New Point(CInt(p.X / ratiox + PictureBox1.Left), CInt(p.Y / ratioy + PictureBox1.Top))
                PanelResize.Visible = True
        End Select
        PanelResize.BringToFront()
    End Sub

#End Region

End Class
