' Paints every annotation item onto PictureBox1 and rebuilds each item's hit region as it goes.
' The paint handler walks items 1 to mCount and skips those whose mvalidate flag is off. For each
' remaining item it picks a drawing routine from the item's mOptions string and reads its style
' settings from columns of mArray, together with mPaths, mColors, mFonts, mText and mImage. Item
' geometry is held in unscaled coordinates (the pixel space of Mapdraw.bmp, which the highlight
' routine samples directly) and is scaled down by ratiox and ratioy for display, while the regions
' stored in mRegions stay unscaled. After all items, a red frame may be drawn around the region of
' currentitem, and the newinsert and activeframe request flags are cleared.
Imports System.Math
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports GARSALIX.Image2PDF
Imports System.Environment

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every repaint and both draws and recomputes mRegions, so the regions always describe
    ''' what was last painted. Any exception escaping the item loop stops drawing of the remaining
    ''' items for this repaint.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' pathadjustmentframedrawn is cleared at the start of every repaint.
        pathadjustmentframedrawn = False
        Try
            If mCount > 0 Then
                Dim pnt As New Point(0, 0)
                Dim dd As Point = PictureBox1.PointToScreen(pnt)
            End If
        Catch ex As Exception
        End Try

        Try
            ' Items are 1-based, and index 0 is never drawn. Items whose mvalidate entry is False
            ' are skipped entirely, so their mRegions entry keeps whatever an earlier paint left
            ' in it.
            For index = 1 To mCount
                If mvalidate(index) = True Then
                    ' Paint_Pen2 and Paint_brush are shared by all items, and each branch sets the
                    ' properties it uses. Only the dash style is put back to solid here before
                    ' every item, so caps and widths set by one item remain on the pen for the
                    ' next.
                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                    e.Graphics.SmoothingMode = SmoothingMode.HighQuality

                    e.Graphics.ResetTransform()
                    ' Clearing the region first means an item whose branch assigns none ends this
                    ' paint with no hit region. That happens to a redaction with column 17 nonzero
                    ' and to an unrecognised option string.
                    mRegions(index) = Nothing
                    '---------------------------
                    If mOptions(index) = "redact" Then
                        ' Item coordinates are unscaled, and the 1/ratio scale shrinks them to the
                        ' PictureBox. Pen widths below are multiplied by ratiox to cancel that
                        ' scale: a width of 3 with ratiox = 2 becomes a 6-unit pen that shows 3
                        ' pixels wide.
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        Paint_brush.Color = mColors(index)
                        ' Redaction is an opaque fill in the item colour, and the alpha in column
                        ' 4 is not applied.
                        e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ' A redaction gets a hit region only when column 17 is zero; otherwise it
                        ' stays Nothing from the reset above.
                        If mArray(index, 17) = 0 Then
                            mRegions(index) = New Region(mPaths(index))
                        End If
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "highlight" Or mArray(index, 6) = 7 Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        ' This colour is replaced in both outcomes below before any fill happens.
                        Paint_brush.Color = Color.FromArgb(128, mColors(index)) '.Yellow
                        Dim bound As RectangleF
                        bound = mPaths(index).GetBounds
                        ' Width and height are rounded from the path bounds. A highlight under
                        ' half a pixel in either direction gives size zero. Bitmap rejects that
                        ' with an exception, and the outer handler then stops the paint for all
                        ' remaining items.
                        ' 32 bpp, because under Mono MakeTransparent below leaves a 24 bpp copy opaque.
                        Dim bmp As Bitmap = New Bitmap(bound.Width, bound.Height, PixelFormat.Format32bppArgb)
                        Dim g1 As Graphics = Graphics.FromImage(bmp)
                        g1.Clear(Color.White)
                        ' The copy takes the part of Mapdraw.bmp under the highlight's bounds at
                        ' 1:1 pixels, on a white background. bound is used directly as Mapdraw.bmp
                        ' pixel coordinates, the same space as the item paths.
                        g1.DrawImage(Mapdraw.bmp, New Rectangle(0, 0, bound.Width, bound.Height), bound, GraphicsUnit.Pixel)
                        bmp.SetResolution(Mapdraw.bmp.HorizontalResolution, Mapdraw.bmp.VerticalResolution)

                        ' The scan below reads one row of Mapdraw.bmp at the vertical middle of
                        ' the bounds and looks for a run of more than 10 consecutive pure white
                        ' pixels, meaning counter reaches 11. Any non-white pixel restarts the
                        ' count. The scan stops 10 pixels short of the right edge, so a 40 pixel
                        ' wide highlight at X is scanned from X to X + 30.
                        Dim multiply As Boolean = False
                        Dim counter As Integer = 0
                        Dim x As Integer = 0
                        Dim height As Integer = (bound.Y + (bound.Height / 2))
                        Dim pixel As Color
                        For x = bound.X To bound.X + bound.Width - 10
                            ' Pixels outside Mapdraw.bmp throw from GetPixel; the empty handler
                            ' skips them, so they neither add to the run nor reset it.
                            Try
                                pixel = Mapdraw.bmp.GetPixel(x, height)
                                If pixel.R = 255 And pixel.G = 255 And pixel.B = 255 Then
                                    counter += 1
                                    If counter > 10 Then
                                        multiply = True
                                        Exit For
                                    End If
                                Else
                                    counter = 0
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                        ' When a white run is found, the path is filled with the solid item
                        ' colour, using gray instead of black. The copy, with white made
                        ' transparent, is then laid back on top, so the dark marks of the
                        ' underlying bitmap stay visible over the colour. Without a run, a wash of
                        ' the colour at alpha 128 is used instead.
                        If multiply Then
                            Paint_brush.Color = mColors(index)
                            If mColors(index) = Color.Black Then
                                Paint_brush.Color = Color.Gray
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                            bmp.MakeTransparent(Color.White)
                            ' Source and destination rectangles have the same size, so the copy
                            ' lands exactly where it was taken from.
                            e.Graphics.DrawImage(bmp, New Rectangle(bound.X, bound.Y, bound.Width, bound.Height), New Rectangle(0, 0, bound.Width, bound.Height), GraphicsUnit.Pixel)
                        Else
                            Paint_brush.Color = Color.FromArgb(128, mColors(index))
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        End If


                        bmp.Dispose()
                        g1.Dispose()
                        ' Highlights always hit-test on their exact path.
                        mRegions(index) = New Region(mPaths(index))
                        e.Graphics.ResetTransform()
                    ElseIf mOptions(index) = "outline" Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        ' Column 5 holds the stroke width in display pixels, and zero falls back
                        ' to 4.
                        If mArray(index, 5) > 0 Then
                            Paint_Pen2.Width = (mArray(index, 5) * ratiox)
                        Else
                            Paint_Pen2.Width = (4 * ratiox)
                        End If

                        ' Column 6 is the fill mode: 1 is a solid fill, 2 a black border plus
                        ' fill, 3 to 6 a hatch pattern, and anything else a plain stroke. When
                        ' column 4 is positive, it is the alpha used for the colours; zero means
                        ' fully opaque.
                        If mArray(index, 6) = 1 Then
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                                Paint_Pen2.Width = (4 * ratiox)
                            Else
                                Paint_brush.Color = mColors(index)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) = 2 Then
                            ' The border is drawn before the fill, so the fill covers the inner
                            ' half of the 2 pixel stroke and about 1 pixel of black stays visible
                            ' outside the shape. With an alpha set, the translucent fill lets that
                            ' inner half show through.
                            Dim myc As Color = Color.Black
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), myc)
                                Paint_Pen2.Width = (2 * ratiox)
                            Else
                                Paint_Pen2.Color = myc
                                Paint_Pen2.Width = (2 * ratiox)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) > 2 Then
                            Dim style As HatchStyle
                            ' Values of 8 or more match no case and leave style at its default
                            ' enum value 0, HatchStyle.Horizontal. The value 7 never gets here,
                            ' because the highlight branch takes it.
                            Select Case mArray(index, 6)
                                Case 3
                                    style = HatchStyle.Cross
                                Case 4
                                    style = HatchStyle.LightHorizontal
                                Case 5
                                    style = HatchStyle.LightVertical
                                Case 6
                                    style = HatchStyle.LightUpwardDiagonal
                            End Select
                            Dim brush As HatchBrush
                            If mArray(index, 4) > 0 Then
                                ' Color.Transparent is white with zero alpha, so when column 4 is
                                ' set the hatch background becomes white at that alpha rather than
                                ' clear.
                                brush = New HatchBrush(style, Color.FromArgb(mArray(index, 4), mColors(index)), Color.FromArgb(mArray(index, 4), Color.Transparent))
                            Else
                                brush = New HatchBrush(style, mColors(index), Color.Transparent)
                            End If
                            e.Graphics.FillPath(brush, mPaths(index))
                            brush.Dispose()
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            ' The hatch border is one pixel narrower than column 5 and is drawn
                            ' only when column 5 exceeds 1, so widths 0 and 1 give a hatch with no
                            ' outline.
                            Paint_Pen2.Width = ((mArray(index, 5) - 1) * ratiox)
                            If mArray(index, 5) > 1 Then
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                        Else
                            ' Column 14 picks the dash style: 1 is dotted, 2 is dashed and
                            ' anything else is solid. In the outline branch only this unfilled
                            ' case applies it.
                            If mArray(index, 4) > 0 Then
                                If mArray(index, 14) = 1 Then
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                                ElseIf mArray(index, 14) = 2 Then
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                                Else
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                                End If
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                If mArray(index, 14) = 1 Then
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                                ElseIf mArray(index, 14) = 2 Then
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                                Else
                                    Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                                End If
                                Paint_Pen2.Color = mColors(index)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                        End If

                        ' An unfilled outline hit-tests on its full bounding rectangle, so a click
                        ' inside an empty outline still selects it. The filled modes use the exact
                        ' path.
                        If mArray(index, 6) = 0 Then
                            Dim path As New System.Drawing.Drawing2D.GraphicsPath
                            Dim path_bounds As RectangleF = mPaths(index).GetBounds
                            Dim p1, p2, p3, p4 As Point
                            p1.X = path_bounds.X : p1.Y = path_bounds.Y
                            p2.X = (path_bounds.X + path_bounds.Width) : p2.Y = path_bounds.Y
                            p3.X = (path_bounds.X + path_bounds.Width) : p3.Y = (path_bounds.Y + path_bounds.Height)
                            p4.X = path_bounds.X : p4.Y = (path_bounds.Y + path_bounds.Height)
                            path.AddLine(p1, p2)
                            path.AddLine(p2, p3)
                            path.AddLine(p3, p4)
                            path.CloseFigure()
                            path.Widen(New Pen(Color.Black, (10 * ratiox)))
                            Dim bounds As RectangleF = mPaths(index).GetBounds
                            mRegions(index) = New Region(bounds)

                        Else
                            mRegions(index) = New Region(mPaths(index))
                        End If
                        e.Graphics.ResetTransform()
                        '---------------------------
                    ElseIf mOptions(index) = "path" Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        ' Column 7 chooses arrowheads: 1 puts one at the path end, 2 at the start,
                        ' 3 at both, and any other value gives round caps at both ends. In cases 1
                        ' and 2 the end without an arrow gets a round cap.
                        Select Case mArray(index, 7)
                            Case 1
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = startArrowCap
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                            Case 2
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                            Case 3
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.CustomEndCap = startArrowCap
                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                        End Select
                        If mArray(index, 5) > 0 Then
                            Paint_Pen2.Width = (mArray(index, 5) * ratiox)
                        Else
                            Paint_Pen2.Width = (4 * ratiox)
                        End If
                        ' Path items apply the column 14 dash style in every fill mode, borders
                        ' included.
                        If mArray(index, 14) = 1 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                        ElseIf mArray(index, 14) = 2 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                        End If
                        If mArray(index, 6) = 1 Then
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                                ' Only an opaque white solid fill is replaced by light gray
                                ' 240,240,240; a white fill with an alpha in column 4 stays white.
                                If mColors(index) = Color.White Then
                                    Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                                End If
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) = 2 Then
                            Dim rmColor As Color
                            ' GetBrightness is the HSL lightness, (max + min) / 2 of the channels.
                            ' Below 0.51 the border is black; otherwise each channel is halved. A
                            ' fill of 240,200,160 (lightness 0.78) gets a 120,100,80 border, while
                            ' pure yellow has lightness 0.5 and so gets black.
                            If mColors(index).GetBrightness < 0.51 Then
                                rmColor = Color.Black
                            Else
                                rmColor = Color.FromArgb(mColors(index).R * 0.5, mColors(index).G * 0.5, mColors(index).B * 0.5)

                            End If
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), rmColor)
                            Else
                                Paint_Pen2.Color = rmColor
                            End If
                            ' As in the outline branch, the border is drawn first and the fill
                            ' covers its inner half.
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) > 2 Then
                            Dim style As HatchStyle
                            Select Case mArray(index, 6)
                                Case 3
                                    style = HatchStyle.Cross
                                Case 4
                                    style = HatchStyle.LightHorizontal
                                Case 5
                                    style = HatchStyle.LightVertical
                                Case 6
                                    style = HatchStyle.LightUpwardDiagonal
                            End Select
                            Dim brush As HatchBrush
                            If mArray(index, 4) > 0 Then
                                brush = New HatchBrush(style, Color.FromArgb(mArray(index, 4), mColors(index)), Color.FromArgb(mArray(index, 4), Color.Transparent))
                            Else
                                brush = New HatchBrush(style, mColors(index), Color.Transparent)
                            End If
                            e.Graphics.FillPath(brush, mPaths(index))
                            brush.Dispose()
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            ' This uses the same hatch border rule as the outline branch: column 5
                            ' minus 1, drawn only when column 5 is above 1.
                            Paint_Pen2.Width = ((mArray(index, 5) - 1) * ratiox)
                            If mArray(index, 5) > 1 Then
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                        Else
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                        End If
                        ' Filled paths hit-test on the exact shape. Unfilled ones use the bounding
                        ' rectangle of the path, which for a diagonal stroke also takes in the
                        ' empty corners.
                        If mArray(index, 6) > 0 Then
                            mRegions(index) = New Region(mPaths(index))
                        Else
                            Dim Path3 As New System.Drawing.Drawing2D.GraphicsPath
                            Path3 = mPaths(index).Clone
                            Path3.Widen(New Pen(Color.Black, (10 * ratiox)))
                            Dim bounds As RectangleF = mPaths(index).GetBounds
                            mRegions(index) = New Region(bounds)
                        End If
                        e.Graphics.ResetTransform()
                        '---------------------------
                    ElseIf mOptions(index) = "line" Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))

                        ' Lines use NoAnchor caps rather than round caps on any end without an
                        ' arrow.
                        Select Case mArray(index, 7)
                            Case 1
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = startArrowCap
                                Paint_Pen2.StartCap = Drawing2D.LineCap.NoAnchor
                            Case 2
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.EndCap = Drawing2D.LineCap.NoAnchor
                            Case 3
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.CustomEndCap = startArrowCap
                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.NoAnchor
                                Paint_Pen2.EndCap = Drawing2D.LineCap.NoAnchor
                        End Select
                        ' As elsewhere, a zero width in column 5 falls back to 4 display pixels.
                        If mArray(index, 5) > 0 Then
                            Paint_Pen2.Width = (mArray(index, 5) * ratiox)
                        Else
                            Paint_Pen2.Width = (4 * ratiox)
                        End If
                        If mArray(index, 4) > 0 Then
                            Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                        Else
                            Paint_Pen2.Color = mColors(index)
                        End If
                        If mArray(index, 14) = 1 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dot
                        ElseIf mArray(index, 14) = 2 Then
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = Drawing2D.DashStyle.Solid
                        End If
                        ' Column 13 is the bow of the line. Zero draws the straight path; any
                        ' other value replaces it with a circular arc between the first and last
                        ' path points that bulges by that many units times ratiox. A negative
                        ' value swaps the endpoints, which flips the arc to the other side of the
                        ' chord.
                        If mArray(index, 13) <> 0 Then
                            Try
                                Dim weight As Integer = mArray(index, 13)
                                Dim reversed As Boolean = False
                                If weight < 0 Then reversed = True

                                ' The scaled bow is stored back into an Integer, so it is rounded.
                                ' With a small ratiox it can round to 0; the radius division then
                                ' becomes infinite and its Integer conversion throws, which sends
                                ' control to the handler below.
                                weight = Abs(weight) * ratiox

                                Dim size As Integer
                                Dim startPoint As PointF
                                Dim endPoint As PointF
                                If reversed = False Then
                                    ' Only the first and last path points are used, so any
                                    ' intermediate points of the line's path have no effect on the
                                    ' arc.
                                    startPoint = mPaths(index).PathPoints(0)
                                    endPoint = mPaths(index).GetLastPoint
                                Else
                                    endPoint = mPaths(index).PathPoints(0)
                                    startPoint = mPaths(index).GetLastPoint
                                End If
                                'bow inward or outward

                                Dim distance As Integer
                                Dim chordangle As Single
                                distance = Sqrt((endPoint.X - startPoint.X) * (endPoint.X - startPoint.X) + (endPoint.Y - startPoint.Y) * (endPoint.Y - startPoint.Y))
                                ' Acos gives the chord direction as 0 to 180 degrees from the x
                                ' axis. The sign test below on the y difference extends this to 0
                                ' to 360, measured clockwise because y grows downward. A chord
                                ' from (0,0) to (0,-50) gives 90, which then becomes 270.
                                chordangle = Acos((endPoint.X - startPoint.X) / distance) * 180 / Math.PI
                                ' The test is written as Not (chordangle >= 0.1) so that NaN also lands
                                ' here. When the endpoints coincide, distance rounds to 0, the
                                ' Acos argument is NaN, and the angle is forced to 0.1 degrees
                                ' instead of carrying NaN into the arc.
                                If Not (chordangle >= 0.1) Then
                                    chordangle = 0.1
                                End If
                                If (endPoint.Y - startPoint.Y) < 0 Then
                                    chordangle = 360 - chordangle
                                End If

                                ' size is the radius of the circle that passes through both
                                ' endpoints, r = ((d/2)^2 + h^2) / (2h) with h the scaled bow. For
                                ' example, d = 100 and h = 10 give (2500 + 100) / 20 = 130.
                                size = ((((distance / 2) * (distance / 2) + weight * weight)) / (weight * 2))

                                ' radius holds the circle's diameter, which is the side of the
                                ' square AddArc needs. degree is the angle the chord subtends at
                                ' the centre, 2·acos((r − h)/r): for d = 100, h = 10 and r = 130
                                ' it is 2·acos(120/130), about 45 degrees. When the endpoints
                                ' coincide and h is even, r = h/2, the cosine is −1, and the sweep
                                ' becomes a full 360 degree circle of diameter h.
                                Dim radius As Single = (size * 2)
                                Dim degree As Integer = Acos(((size - weight) / size)) * 180 / Math.PI * 2
                                ' The sweep is centred on the chord direction plus 270 degrees, so
                                ' for a left-to-right horizontal chord the arc runs over the top
                                ' of its circle and bulges upward.
                                Dim InitAngle As Single = chordangle + 270 - (degree / 2)

                                Dim gPath_arc As New GraphicsPath
                                ' The square anchored at the start point fixes only the arc's size
                                ' and orientation. The translation below moves the arc's first
                                ' point onto startPoint, and the far end then falls on endPoint
                                ' because the chord's length and direction already match.
                                gPath_arc.AddArc(New Rectangle(startPoint.X, startPoint.Y, radius, radius), InitAngle, degree)
                                Dim X_translation As Integer = startPoint.X - gPath_arc.PathPoints(0).X
                                Dim Y_translation As Integer = startPoint.Y - gPath_arc.PathPoints(0).Y
                                ' TranslateTransform prepends, so the shift is in unscaled item
                                ' units, the same space as the region bounds adjusted below.
                                e.Graphics.TranslateTransform(X_translation, Y_translation)
                                e.Graphics.DrawPath(Paint_Pen2, gPath_arc)

                                ' The hit region is the bounding rectangle of the arc widened by a
                                ' pen that shows 10 pixels wide, shifted by the same translation
                                ' used to draw it.
                                gPath_arc.Widen(New Pen(Color.Black, (10 * ratiox)))

                                Dim bounds As RectangleF = gPath_arc.GetBounds
                                bounds.X += X_translation
                                bounds.Y += Y_translation
                                mRegions(index) = New Region(bounds)
                            Catch ex As Exception
                                Beep()
                                mArray(index, 13) = 0
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                                Dim Path3 As New System.Drawing.Drawing2D.GraphicsPath
                                Path3 = mPaths(index).Clone
                                Path3.Widen(New Pen(Color.Black, (10 * ratiox)))
                                mRegions(index) = New Region(Path3)
                            End Try
                        Else
                            ' Straight lines hit-test on the path widened by a pen of 10·ratiox
                            ' units. After the display scale this is a 10 pixel band, about 5
                            ' pixels either side of the line.
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            Dim Path3 As New System.Drawing.Drawing2D.GraphicsPath
                            Path3 = mPaths(index).Clone
                            Path3.Widen(New Pen(Color.Black, (10 * ratiox)))
                            mRegions(index) = New Region(Path3)
                        End If
                        e.Graphics.ResetTransform()
                        '------------------------
                    ElseIf mOptions(index) = "freehand" Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        Select Case mArray(index, 7)
                            Case 1
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = startArrowCap
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                            Case 2
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                            Case 3
                                Dim startArrowCap As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = startArrowCap
                                Paint_Pen2.CustomEndCap = startArrowCap
                            Case Else
                                Paint_Pen2.StartCap = Drawing2D.LineCap.Round
                                Paint_Pen2.EndCap = Drawing2D.LineCap.Round
                        End Select
                        ' Freehand never reads column 14, so its strokes stay solid from the
                        ' per-item reset.
                        If mArray(index, 5) > 0 Then
                            Paint_Pen2.Width = (mArray(index, 5) * ratiox)
                        Else
                            Paint_Pen2.Width = (4 * ratiox)
                        End If
                        If mArray(index, 6) = 1 Then
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                                If mColors(index) = Color.White Then
                                    Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                                End If
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) = 2 Then
                            ' Unlike the path branch, freehand always halves the channels for its
                            ' border with no brightness test, so a black fill also gets a black
                            ' border.
                            Dim myc As Color = Color.FromArgb(mColors(index).R * 0.5, mColors(index).G * 0.5, mColors(index).B * 0.5)

                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), myc)
                            Else
                                Paint_Pen2.Color = myc
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            If mArray(index, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_brush.Color = mColors(index)
                            End If
                            e.Graphics.FillPath(Paint_brush, mPaths(index))
                        ElseIf mArray(index, 6) > 2 Then
                            Dim style As HatchStyle
                            Select Case mArray(index, 6)
                                Case 3
                                    style = HatchStyle.Cross
                                Case 4
                                    style = HatchStyle.LightHorizontal
                                Case 5
                                    style = HatchStyle.LightVertical
                                Case 6
                                    style = HatchStyle.LightUpwardDiagonal
                            End Select
                            Dim brush As HatchBrush
                            If mArray(index, 4) > 0 Then
                                brush = New HatchBrush(style, Color.FromArgb(mArray(index, 4), mColors(index)), Color.FromArgb(mArray(index, 4), Color.Transparent))
                            Else
                                brush = New HatchBrush(style, mColors(index), Color.Transparent)
                            End If
                            e.Graphics.FillPath(brush, mPaths(index))
                            brush.Dispose()
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            Paint_Pen2.Width = ((mArray(index, 5) - 1) * ratiox)
                            If mArray(index, 5) > 1 Then
                                e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                            End If
                        Else
                            If mArray(index, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(mArray(index, 4), mColors(index))
                            Else
                                Paint_Pen2.Color = mColors(index)
                            End If
                            e.Graphics.DrawPath(Paint_Pen2, mPaths(index))
                        End If
                        ' Every freehand item, filled or not, hit-tests on a band about 5 display
                        ' pixels either side of its stroke.
                        Dim Path4 As New System.Drawing.Drawing2D.GraphicsPath
                        Path4 = mPaths(index).Clone
                        Path4.Widen(New Pen(Color.Black, (10 * ratiox)))
                        mRegions(index) = New Region(Path4)
                        e.Graphics.ResetTransform()
                        '------------------------
                    ElseIf mOptions(index) = "text" Then
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        ' For text, mPaths only supplies the bounds. Their top-left is the anchor
                        ' passed to DrawString, and their size is the text box used for the hit
                        ' region.
                        Dim path_bounds As RectangleF = mPaths(index).GetBounds

                        Dim altrect As New System.Drawing.Rectangle
                        Dim swap As Boolean = False
                        ' Column 2 is the rotation angle, and column 16 is the alignment: 0 near,
                        ' 1 centre, 2 far. For 90, 180 and 270 the rotation is prepended, then a
                        ' translation is chosen so the anchor (X, Y) maps back onto itself. At 90,
                        ' (X, Y) + (Y − X, −X − Y) = (Y, −X), which the 90 degree turn takes back
                        ' to (X, Y), so the text pivots about its anchor.
                        Select Case mArray(index, 2)
                            Case 90
                                e.Graphics.RotateTransform(90)
                                e.Graphics.TranslateTransform((path_bounds.Y - path_bounds.X), (-path_bounds.X - path_bounds.Y))
                                ' Turned 90 degrees, the text reads downward and its line height
                                ' runs toward negative x. The hit box therefore starts Height to
                                ' the left of the anchor, with width and height swapped.
                                altrect.X = path_bounds.X - path_bounds.Height
                                If mArray(index, 16) = 0 Then
                                    altrect.Y = path_bounds.Y
                                ElseIf mArray(index, 16) = 1 Then
                                    altrect.Y = path_bounds.Y - (path_bounds.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    altrect.Y = path_bounds.Y - path_bounds.Width
                                End If
                                altrect.Width = path_bounds.Height
                                altrect.Height = path_bounds.Width
                                swap = True
                            Case 270
                                e.Graphics.RotateTransform(270)
                                e.Graphics.TranslateTransform((-path_bounds.Y - path_bounds.X), (path_bounds.X - path_bounds.Y))
                                ' At 270 the text reads upward and its height extends toward
                                ' positive x. The box starts at the anchor's X and, for near
                                ' alignment, reaches a full text width above the anchor.
                                altrect.X = path_bounds.X
                                If mArray(index, 16) = 0 Then
                                    altrect.Y = path_bounds.Y - path_bounds.Width
                                ElseIf mArray(index, 16) = 1 Then
                                    altrect.Y = path_bounds.Y - (path_bounds.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    altrect.Y = path_bounds.Y
                                End If
                                altrect.Width = path_bounds.Height
                                altrect.Height = path_bounds.Width
                                swap = True
                            Case 180
                                e.Graphics.RotateTransform(180)
                                ' At 180 the text reads leftward and hangs above the anchor. The
                                ' box's Y is therefore one height up, and near alignment reaches a
                                ' full width to the left.
                                e.Graphics.TranslateTransform((-path_bounds.X - path_bounds.X), (-path_bounds.Y - path_bounds.Y))
                                If mArray(index, 16) = 0 Then
                                    altrect.X = path_bounds.X - path_bounds.Width
                                ElseIf mArray(index, 16) = 1 Then
                                    altrect.X = path_bounds.X - (path_bounds.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    altrect.X = path_bounds.X
                                End If
                                altrect.Y = path_bounds.Y - path_bounds.Height
                                altrect.Width = path_bounds.Width
                                altrect.Height = path_bounds.Height
                                swap = True
                            Case 360
                                ' At 360 the text is drawn unrotated. The box is placed the way
                                ' DrawString places a point-anchored string: near starts at X,
                                ' centre straddles it, and far ends at it.
                                If mArray(index, 16) = 0 Then
                                    altrect.X = path_bounds.X
                                ElseIf mArray(index, 16) = 1 Then
                                    altrect.X = path_bounds.X - (path_bounds.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    altrect.X = path_bounds.X - path_bounds.Width
                                End If
                                altrect.Y = path_bounds.Y
                                altrect.Width = path_bounds.Width
                                altrect.Height = path_bounds.Height
                                swap = True

                            Case 0
                                ' Near and far both compute X minus Width here. For near alignment
                                ' this box goes unused, because the region step below takes
                                ' path_bounds when the angle is 0.
                                If mArray(index, 16) = 0 Then
                                    altrect.X = path_bounds.X - path_bounds.Width
                                ElseIf mArray(index, 16) = 1 Then
                                    altrect.X = path_bounds.X - (path_bounds.Width / 2)
                                ElseIf mArray(index, 16) = 2 Then
                                    altrect.X = path_bounds.X - path_bounds.Width
                                End If
                                altrect.Y = path_bounds.Y
                                altrect.Width = path_bounds.Width
                                altrect.Height = path_bounds.Height
                                swap = True
                        End Select
                        ' Any other angle leaves swap False and takes the general rotation route
                        ' in the Else part.
                        If swap Then
                            Paint_brush.Color = mColors(index)
                            Dim alignformat As New StringFormat
                            If mArray(index, 16) = 2 Then
                                alignformat.Alignment = StringAlignment.Far
                            ElseIf mArray(index, 16) = 1 Then
                                alignformat.Alignment = StringAlignment.Center
                            Else
                                alignformat.Alignment = StringAlignment.Near
                            End If
                            ' With a StringFormat alignment and a single point, DrawString starts,
                            ' centres or ends each line at X. That is why the boxes above are
                            ' shifted by 0, Width/2 or Width.
                            e.Graphics.DrawString(mText(index), mFonts(index), Paint_brush, path_bounds.X, path_bounds.Y, alignformat)
                            ' Near-aligned text at 90, 180, 270 or 360, and all centre or far
                            ' text, use the computed box. Near-aligned text at angle 0 hit-tests
                            ' on its raw bounds.
                            If mArray(index, 16) = 0 Then
                                If mArray(index, 2) > 0 Then
                                    mRegions(index) = New Region(altrect)
                                Else
                                    mRegions(index) = New Region(path_bounds)
                                End If
                            Else
                                mRegions(index) = New Region(altrect)
                            End If
                        Else
                            Paint_brush.Color = mColors(index)
                            Dim rect As New Rectangle(path_bounds.X, path_bounds.Y, path_bounds.Width, path_bounds.Height)

                            ' For any other angle, the text box is rotated about the item-space
                            ' origin rather than its own corner. The translation then brings the
                            ' top-left of the rotated box's bounding rectangle back onto the
                            ' unrotated box's top-left. At 45 degrees, a 100×20 box at (100, 0)
                            ' rotates to bounds starting near (56.6, 70.7), giving a shift of
                            ' about (43, −71).
                            Dim mx As New Matrix
                            mx.Rotate(mArray(index, 2), Drawing2D.MatrixOrder.Prepend)
                            Dim gp As New GraphicsPath
                            gp.AddRectangle(rect)
                            gp.Transform(mx)
                            Dim ffbounds As RectangleF = gp.GetBounds
                            Dim xtranslation As Integer = (rect.X - ffbounds.X)
                            Dim ytranslation As Integer = (rect.Y - ffbounds.Y)
                            gp.Dispose()

                            ' Translate and then rotate, both prepended, apply to a point in the
                            ' order rotate, translate, display scale. The region path below uses
                            ' the same order (mx2, then mx3), so the hit region lines up with the
                            ' drawn text.
                            e.Graphics.TranslateTransform(xtranslation, ytranslation)
                            e.Graphics.RotateTransform(mArray(index, 2), Drawing2D.MatrixOrder.Prepend)

                            'Draw text to screen.
                            Dim strFormat As New StringFormat
                            strFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(mText(index), mFonts(index), Paint_brush, path_bounds.X, path_bounds.Y, strFormat)
                            e.Graphics.ResetTransform()

                            ' The transform was reset just above, and the region is built in
                            ' unscaled coordinates like every other item's.
                            Dim gPath As New GraphicsPath
                            gPath.AddRectangle(rect)
                            Dim mx2 As New Matrix
                            mx2.Rotate(mArray(index, 2), Drawing2D.MatrixOrder.Prepend)
                            gPath.Transform(mx2)
                            Dim mx3 As New Matrix
                            mx3.Translate(xtranslation, ytranslation)
                            gPath.Transform(mx3)
                            mRegions(index) = New Region(gPath)
                        End If
                        e.Graphics.ResetTransform()
                        '--------------------------
                    ElseIf mOptions(index) = "image" Or mOptions(index) = "barcode" Or mOptions(index) = "curved text" Then
                        ' Images, barcodes and curved text are all drawn from mImage at the
                        ' top-left of the path's bounds, scaled so the image keeps its aspect
                        ' ratio.
                        Dim area As RectangleF = mPaths(index).GetBounds
                        e.Graphics.ScaleTransform((1 / ratiox), (1 / ratioy))
                        If mArray(index, 4) > 0 Then
                            Dim level As Single
                            ' A positive column 4 becomes an alpha multiplier on the colour
                            ' matrix's alpha diagonal. A value of 128 gives 128/255, about 0.5, so
                            ' the image is drawn at about half opacity.
                            level = (mArray(index, 4) / 255)
                            Dim myMatrixArrays As Single()() = { _
                            New Single() {1, 0, 0, 0, 0}, _
                            New Single() {0, 1, 0, 0, 0}, _
                            New Single() {0, 0, 1, 0, 0}, _
                            New Single() {0, 0, 0, level, 0}, _
                            New Single() {0, 0, 0, 0, 1}}

                            Dim myImageAttributes As ImageAttributes
                            Dim myColorMatrix As ColorMatrix
                            myColorMatrix = New ColorMatrix(myMatrixArrays)
                            myImageAttributes = New ImageAttributes()
                            myImageAttributes.SetColorMatrix(myColorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
                            ' Images at least as tall as they are wide are fitted to the area's
                            ' width, and wider ones to its height, with the other side following
                            ' from the aspect ratio. A 200×100 image in an area 50 high is drawn
                            ' 100×50, which can reach past the area if the area is narrower than
                            ' that.
                            If mImage(index).Height >= mImage(index).Width Then
                                e.Graphics.DrawImage(mImage(index), New Rectangle(area.X, area.Y, area.Width, (area.Width / mImage(index).Width) * mImage(index).Height), 0, 0, mImage(index).Width, mImage(index).Height, GraphicsUnit.Pixel, myImageAttributes)
                            Else
                                e.Graphics.DrawImage(mImage(index), New Rectangle(area.X, area.Y, (area.Height / mImage(index).Height) * mImage(index).Width, area.Height), 0, 0, mImage(index).Width, mImage(index).Height, GraphicsUnit.Pixel, myImageAttributes)
                            End If
                        Else
                            If mOptions(index) = "curved text" Then
                                If mImage(index).Height >= mImage(index).Width Then
                                    e.Graphics.DrawImage(mImage(index), (area.X), area.Y, area.Width, (area.Width / mImage(index).Width) * mImage(index).Height)
                                Else
                                    e.Graphics.DrawImage(mImage(index), area.X, area.Y, (area.Height / mImage(index).Height) * mImage(index).Width, area.Height)
                                End If
                            Else
                                If mImage(index).Height >= mImage(index).Width Then
                                    e.Graphics.DrawImage(mImage(index), area.X, area.Y, area.Width, (area.Width / mImage(index).Width) * mImage(index).Height)
                                Else
                                    e.Graphics.DrawImage(mImage(index), area.X, area.Y, (area.Height / mImage(index).Height) * mImage(index).Width, area.Height)
                                End If
                            End If
                        End If
                        ' The hit region is the item's path, not the rectangle the image was drawn
                        ' into.
                        mRegions(index) = New Region(mPaths(index))
                        e.Graphics.ResetTransform()
                    End If
                End If
                ' The frame step after the loop works on an untransformed Graphics, which this
                ' reset ensures whichever branch ran last.
                e.Graphics.ResetTransform()
            Next
            Try
                ' A selection frame is drawn when an item was just inserted, when the resize form
                ' is showing, or when activeframe was requested. The region bounds are unscaled,
                ' so they are divided by the ratios and padded 4 pixels on each side: bounds (200,
                ' 100, 400, 200) with ratios of 2 give a rectangle at (96, 46) sized 208×108.
                If newinsert > 0 Or frmresize.Visible = True Or activeframe = True Then
                    Dim outlinebound As RectangleF
                    outlinebound = mRegions(currentitem).GetBounds(e.Graphics)
                    Dim rect As New Rectangle((outlinebound.X / ratiox - 4), (outlinebound.Y / ratioy - 4), ((outlinebound.Width / ratiox) + 8), (outlinebound.Height / ratioy + 8))
                    e.Graphics.DrawRectangle(Pens.Red, rect)
                    activeframe = False
                End If
            Catch ex As Exception
                ' If currentitem has no region (Nothing or an index outside the arrays), no frame
                ' is drawn and the activeframe request is still cleared.
                activeframe = False
            End Try
            ' newinsert is cleared after every paint, and again in the outer handler when drawing
            ' fails, so the frame for a new insert appears on one repaint only unless another
            ' trigger holds.
            newinsert = 0
        Catch ex As Exception
            ' Any exception from the item loop ends this repaint with a beep. Items after the
            ' failing one are not drawn and keep their regions from the previous paint.
            newinsert = 0
            Beep()
        End Try
    End Sub
End Class
