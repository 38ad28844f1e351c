' Renders each markup that mvalidate accepts onto the Graphics gt. The drawing code is picked by
' the markup's kind string in mOptions and by numbered settings in its mArray row. savemarkup
' walks indices 1 to mCount and, for each markup, draws that index's entry in mPaths, mColors,
' mText, mFonts or mImage. It uses the shared Paint_Pen2 and Paint_brush, whose properties carry
' over from one markup to the next unless a branch sets them. Pen widths from the settings are
' multiplied by ratiox and font sizes are divided by it. The transform and clip of gt are reset
' after every markup, and PanelResize is hidden only when the whole loop finishes without an
' exception.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Markup arrays are read from index 1 through mCount, so gt, Paint_Pen2, Paint_brush, bmp and
    ''' every per-markup array must already be filled for that range before this is called.
    ''' </summary>
    Sub savemarkup()
        ' An exception on any one markup jumps to the Catch, so later markups are not drawn and
        ' PanelResize is left visible.
        Try

            'have to separate the two parts of the code so the markers
            'don't distort the image after saving

            'draw on temporary image (in memory)
            For i = 1 To mCount

                'validation code supplied by the markup tool
                If mvalidate(i) = True Then

                    '*************************
                    Paint_Pen2.DashStyle = DashStyle.Solid
                    ' High-quality smoothing anti-aliases the edges, and the transform is cleared
                    ' so this markup starts from untransformed coordinates.
                    gt.SmoothingMode = SmoothingMode.HighQuality
                    gt.ResetTransform()
                    mRegions(i) = Nothing

                    ' A redaction is a plain fill in the markup's colour, with no alpha setting,
                    ' outline or rotation applied.
                    If mOptions(i) = "redact" Then
                        Paint_brush.Color = mColors(i)
                        gt.FillPath(Paint_brush, mPaths(i))
                    ElseIf mOptions(i) = "outline" Then

                        ' Setting 3 equal to 4 takes the rotated branch: mPaths holds the shape
                        ' unrotated, and it is drawn turned by setting 2 degrees.
                        If mArray(i, 3) = 4 Then

                            Dim r As RectangleF = mPaths(i).GetBounds()

                            ' The bounds are converted to an integer Rectangle here, so the
                            ' offsets below work in whole pixels.
                            Dim rr As New Rectangle(r.X, r.Y, r.Width, r.Height)

                            ' A copy of the bounds is rotated about the origin only to measure
                            ' where the turned rectangle ends up; PP is discarded once its bounds
                            ' are read.
                            Dim mmm As New Matrix
                            mmm.Rotate(mArray(i, 2), MatrixOrder.Prepend)
                            Dim PP As New GraphicsPath
                            PP.AddRectangle(rr)
                            PP.Transform(mmm)

                            Dim RR2 As RectangleF = PP.GetBounds()

                            ' This offset moves the turned box's top-left back onto rr's top-left.
                            ' For example, rr = (10, 0, 20, 10) turned 90 degrees has bounds
                            ' starting at (-10, 10), so xx = 20 and yy = -10, and the drawn box
                            ' spans X 10 to 20 and Y 0 to 20.
                            Dim xx As Integer = rr.X - RR2.X
                            Dim yy As Integer = rr.Y - RR2.Y
                            PP.Dispose()

                            gt.TranslateTransform(xx, yy)

                            ' Prepend makes each point rotate first and then take the offset,
                            ' matching how the offset was measured; appending instead would rotate
                            ' the offset as well.
                            gt.RotateTransform(mArray(i, 2), MatrixOrder.Prepend)

                            ' Width rule used throughout: a value above zero in setting 5 is the
                            ' width, otherwise 4 is used, and either is multiplied by ratiox.
                            If mArray(i, 5) > 0 Then
                                Paint_Pen2.Width = mArray(i, 5) * ratiox
                            Else
                                Paint_Pen2.Width = 4 * ratiox
                            End If

                            ' For rotated shapes, setting 6 equal to 1 fills only, 2 draws a black
                            ' outline under the fill, and anything else strokes the outline in the
                            ' markup colour.
                            If mArray(i, 6) = 1 Then
                                If mArray(i, 4) > 0 Then
                                    ' Alpha rule used throughout: a value above zero in setting 4
                                    ' replaces the colour's alpha, while zero keeps the colour's
                                    ' own alpha.
                                    Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            ElseIf mArray(i, 6) = 2 Then

                                Dim cc As Color = Color.Black
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), cc)
                                Else
                                    Paint_Pen2.Color = cc
                                End If
                                ' The outline is drawn before the fill, so an opaque fill covers
                                ' the inner half of the centred stroke and only the outer half
                                ' shows.
                                gt.DrawPath(Paint_Pen2, mPaths(i))

                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))
                            Else
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                            End If

                        ElseIf mArray(i, 3) = 10 Then
                            ' Setting 3 equal to 10 is filled using setting 4 directly as alpha,
                            ' with no width, outline or rotation.
                            Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                            gt.FillPath(Paint_brush, mPaths(i))
                        Else
                            ' Unrotated shapes follow, where setting 6 chooses 1 fill only, 2
                            ' darker outline plus fill, 3 to 6 a hatch pattern, and anything else
                            ' an outline only.
                            If mArray(i, 5) > 0 Then
                                Paint_Pen2.Width = mArray(i, 5) * ratiox
                            Else
                                Paint_Pen2.Width = 4 * ratiox
                            End If

                            If mArray(i, 6) = 1 Then
                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                    Paint_Pen2.Width = 4 * ratiox
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))

                            ElseIf mArray(i, 6) = 2 Then
                                ' The outline colour is the fill colour with each channel halved
                                ' at full alpha, so (200, 100, 50) gives (100, 50, 25).
                                Dim cc As Color = Color.FromArgb(255, mColors(i).R / 2, mColors(i).G / 2, mColors(i).B / 2)
                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), cc)
                                    ' This outline is a fixed 2 times ratiox wide, replacing the
                                    ' width chosen from setting 5.
                                    Paint_Pen2.Width = 2 * ratiox
                                Else
                                    Paint_Pen2.Color = cc
                                    Paint_Pen2.Width = 2 * ratiox
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))

                                If mArray(i, 4) > 0 Then
                                    Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else
                                    Paint_brush.Color = mColors(i)
                                End If
                                gt.FillPath(Paint_brush, mPaths(i))

                                'hashmarks
                            ElseIf mArray(i, 6) > 2 Then
                                ' Clipping to the shape lets the loops below draw lines across the
                                ' whole bmp while only the part inside the shape appears.
                                gt.SetClip(mPaths(i))

                                ' A separate pen, ratiox wide, draws the hatch lines so
                                ' Paint_Pen2's width and dash are left as they are.
                                Dim ppp As Pen
                                If mArray(i, 4) > 0 Then
                                    ppp = New Pen(Color.FromArgb(CInt(mArray(i, 4)), mColors(i)), ratiox)
                                Else
                                    ppp = New Pen(mColors(i), ratiox)
                                End If

                                ' Value 3 draws a grid every 8 times ratiox, 4 draws horizontal
                                ' lines every 5 times ratiox, 5 draws vertical lines every 5 times
                                ' ratiox, and 6 draws anti-diagonals.
                                Select Case mArray(i, 6)
                                    Case Is = 3
                                        For x As Integer = 0 To bmp.Width Step 8 * ratiox
                                            gt.DrawLine(ppp, New Point(x, 0), New Point(x, bmp.Height))
                                        Next
                                        For y As Integer = 0 To bmp.Height Step 8 * ratiox
                                            gt.DrawLine(ppp, New Point(0, y), New Point(bmp.Width, y))
                                        Next

                                    Case Is = 4
                                        For y As Integer = 0 To bmp.Height Step 5 * ratiox
                                            gt.DrawLine(ppp, New Point(0, y), New Point(bmp.Width, y))
                                        Next

                                    Case Is = 5
                                        For x As Integer = 0 To bmp.Width Step 5 * ratiox
                                            gt.DrawLine(ppp, New Point(x, 0), New Point(x, bmp.Height))
                                        Next

                                    Case Is = 6
                                        ' Draws anti-diagonals x + y = xy, running up to width
                                        ' plus height so they cross the whole bitmap.
                                        For xy As Integer = 0 To bmp.Height + bmp.Width Step 5 * ratiox
                                            gt.DrawLine(ppp, New Point(0, xy), New Point(xy, 0))
                                        Next
                                End Select

                                If mArray(i, 4) > 0 Then
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                ' The border around hatching is one unit thinner than setting 5
                                ' and is drawn only when setting 5 exceeds 1. A setting of 3 gives
                                ' a 2 times ratiox border, and 1 or less gives hatching with no
                                ' border.
                                Paint_Pen2.Width = (mArray(i, 5) - 1) * ratiox
                                If mArray(i, 5) > 1 Then
                                    gt.DrawPath(Paint_Pen2, mPaths(i))
                                End If

                            Else
                                ' With no fill style the shape is stroked only, and setting 14
                                ' chooses the dash: 1 is dotted, 2 is dashed, and anything else is
                                ' solid.
                                If mArray(i, 4) > 0 Then

                                    If mArray(i, 14) = 1 Then
                                        Paint_Pen2.DashStyle = DashStyle.Dot
                                    ElseIf mArray(i, 14) = 2 Then
                                        Paint_Pen2.DashStyle = DashStyle.Dash
                                    Else
                                        Paint_Pen2.DashStyle = DashStyle.Solid
                                    End If

                                    Paint_Pen2.Color = mColors(i)
                                    Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                                Else

                                    If mArray(i, 14) = 1 Then
                                        Paint_Pen2.DashStyle = DashStyle.Dot
                                    ElseIf mArray(i, 14) = 2 Then
                                        Paint_Pen2.DashStyle = DashStyle.Dash
                                    Else
                                        Paint_Pen2.DashStyle = DashStyle.Solid
                                    End If
                                    Paint_Pen2.Color = mColors(i)
                                End If
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                            End If
                        End If

                    ElseIf mOptions(i) = "path" Then
                        ' Setting 7 places arrowheads: 1 at the end, 2 at the start, 3 at both
                        ' ends, and otherwise round caps. The 4 by 4 arrow cap is sized in
                        ' multiples of the pen width, so it grows with setting 5.
                        Select Case mArray(i, 7)
                            Case Is = 1
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = bigArrow
                                Paint_Pen2.StartCap = LineCap.Round
                            Case Is = 2
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = bigArrow
                                Paint_Pen2.EndCap = LineCap.Round
                            Case Is = 3
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = bigArrow
                                Paint_Pen2.CustomEndCap = bigArrow
                            Case Else
                                Paint_Pen2.StartCap = LineCap.Round
                                Paint_Pen2.EndCap = LineCap.Round
                        End Select

                        If mArray(i, 5) > 0 Then
                            Paint_Pen2.Width = mArray(i, 5) * ratiox
                        Else
                            Paint_Pen2.Width = 4 * ratiox
                        End If

                        If mArray(i, 14) = 1 Then
                            Paint_Pen2.DashStyle = DashStyle.Dot
                        ElseIf mArray(i, 14) = 2 Then
                            Paint_Pen2.DashStyle = DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = DashStyle.Solid
                        End If


                        ' For fill style 1, a pure white fill with no alpha setting is painted as
                        ' light grey (240, 240, 240) instead.
                        If mArray(i, 6) = 1 Then
                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                                If mColors(i) = Color.White Then
                                    Paint_brush.Color = Color.FromArgb(255, 240, 240, 240)
                                End If
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))

                        ElseIf mArray(i, 6) = 2 Then

                            Dim cc As Color
                            ' Colours with brightness below 0.51 get a black outline, and brighter
                            ' ones get their own colour at half strength. For example, (240, 200,
                            ' 160) has brightness 0.78 and becomes (120, 100, 80).
                            If mColors(i).GetBrightness < 0.51 Then
                                cc = Color.Black
                            Else
                                cc = Color.FromArgb(mColors(i).R * 0.5, mColors(i).G * 0.5, mColors(i).B * 0.5)
                            End If

                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), cc)
                            Else
                                Paint_Pen2.Color = cc
                            End If
                            ' As with shapes, the outline goes down before the fill so the fill
                            ' covers its inner half.
                            gt.DrawPath(Paint_Pen2, mPaths(i))

                            If mArray(i, 4) > 0 Then
                                Paint_brush.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                            Else
                                Paint_brush.Color = mColors(i)
                            End If
                            gt.FillPath(Paint_brush, mPaths(i))

                        ElseIf mArray(i, 6) > 2 Then

                            ' These are the same hatch patterns and spacings as for unrotated
                            ' outlined shapes, clipped to the path.
                            gt.SetClip(mPaths(i))

                            Dim ppp As Pen
                            If mArray(i, 4) > 0 Then
                                ppp = New Pen(Color.FromArgb(CInt(mArray(i, 4)), mColors(i)), ratiox)
                            Else
                                ppp = New Pen(mColors(i), ratiox)
                            End If

                            Select Case mArray(i, 6)
                                Case Is = 3
                                    For x As Integer = 0 To bmp.Width Step 8 * ratiox
                                        gt.DrawLine(ppp, New Point(x, 0), New Point(x, bmp.Height))
                                    Next
                                    For y As Integer = 0 To bmp.Height Step 8 * ratiox
                                        gt.DrawLine(ppp, New Point(0, y), New Point(bmp.Width, y))
                                    Next

                                Case Is = 4
                                    For y As Integer = 0 To bmp.Height Step 5 * ratiox
                                        gt.DrawLine(ppp, New Point(0, y), New Point(bmp.Width, y))
                                    Next

                                Case Is = 5
                                    For x As Integer = 0 To bmp.Width Step 5 * ratiox
                                        gt.DrawLine(ppp, New Point(x, 0), New Point(x, bmp.Height))
                                    Next

                                Case Is = 6
                                    For xy As Integer = 0 To bmp.Height + bmp.Width Step 5 * ratiox
                                        gt.DrawLine(ppp, New Point(0, xy), New Point(xy, 0))
                                    Next
                            End Select

                            Paint_Pen2.Width = 1 * ratiox

                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If

                            ' The border is again one unit thinner than setting 5 and is skipped
                            ' unless setting 5 is above 1.
                            Paint_Pen2.Width = (mArray(i, 5) - 1) * ratiox
                            If mArray(i, 5) > 1 Then
                                gt.DrawPath(Paint_Pen2, mPaths(i))
                            End If

                        Else
                            ' Without a fill style the path is stroked only, using the caps, width
                            ' and dash set above.
                            If mArray(i, 4) > 0 Then
                                Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                            Else
                                Paint_Pen2.Color = mColors(i)
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                        End If

                    ElseIf mOptions(i) = "line" Then


                        ' These are the same arrow choices as for paths, but ends without an arrow
                        ' get NoAnchor, so the line stops at its endpoints instead of extending
                        ' into a round cap.
                        Select Case mArray(i, 7)
                            Case Is = 1
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomEndCap = bigArrow
                                Paint_Pen2.StartCap = LineCap.NoAnchor
                            Case Is = 2
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = bigArrow
                                Paint_Pen2.EndCap = LineCap.NoAnchor
                            Case Is = 3
                                Dim bigArrow As New AdjustableArrowCap(4, 4)
                                Paint_Pen2.CustomStartCap = bigArrow
                                Paint_Pen2.CustomEndCap = bigArrow
                            Case Else
                                Paint_Pen2.StartCap = LineCap.NoAnchor
                                Paint_Pen2.EndCap = LineCap.NoAnchor
                        End Select

                        If mArray(i, 5) > 0 Then
                            Paint_Pen2.Width = mArray(i, 5) * ratiox
                        Else
                            Paint_Pen2.Width = 4 * ratiox
                        End If

                        If mArray(i, 4) > 0 Then
                            Paint_Pen2.Color = Color.FromArgb(CInt(mArray(i, 4)), mColors(i))
                        Else
                            Paint_Pen2.Color = mColors(i)
                        End If

                        If mArray(i, 14) = 1 Then
                            Paint_Pen2.DashStyle = DashStyle.Dot
                        ElseIf mArray(i, 14) = 2 Then
                            Paint_Pen2.DashStyle = DashStyle.Dash
                        Else
                            Paint_Pen2.DashStyle = DashStyle.Solid
                        End If


                        ' A nonzero setting 13 draws the line as an arc between its first and last
                        ' points, bowed by that many units times ratiox. A negative value swaps
                        ' the ends so the arc bows to the other side.
                        If mArray(i, 13) <> 0 Then
                            'cord around path
                            Dim corder As Integer = mArray(i, 13)
                            Dim reversed As Boolean = False
                            If corder < 0 Then reversed = True
                            corder = Math.Abs(corder) * ratiox

                            Dim a1 As PointF
                            Dim a2 As PointF
                            If reversed = False Then
                                ' The first path point and the last point are the ends of the
                                ' chord the arc spans.
                                a1 = mPaths(i).PathPoints(0)
                                a2 = mPaths(i).GetLastPoint()
                            Else
                                a2 = mPaths(i).PathPoints(0)
                                a1 = mPaths(i).GetLastPoint()
                            End If


                            ' The chord length is stored as an Integer, so it is rounded to whole
                            ' pixels.
                            Dim le As Integer = (Math.Sqrt((a2.X - a1.X) * (a2.X - a1.X) + (a2.Y - a1.Y) * (a2.Y - a1.Y)))

                            ' Acos gives the chord's direction from 0 to 180 degrees; a negative Y
                            ' step mirrors it into 180 to 360, giving the full direction from a1
                            ' to a2.
                            Dim angg As Single = Math.Acos((a2.X - a1.X) / le) * 180 / Math.PI
                            ' Because the test is Not >= rather than <, a NaN from a zero-length
                            ' chord (0 divided by 0) is also replaced by 0.1.
                            If Not angg >= 0.1 Then
                                angg = 0.1
                            End If
                            If a2.Y - a1.Y < 0 Then
                                angg = 360 - angg
                            End If

                            ' Radius of the circle through both ends with the given bulge h: r =
                            ' ((le/2)² + h²) / (2h). For example, le = 100 and h = 10 give r =
                            ' (2500 + 100) / 20 = 130.
                            Dim r1 As Integer = (((le / 2) * (le / 2)) + (corder * corder)) / (corder * 2)

                            ' dim1 is the circle's diameter, the side of the square AddArc traces
                            ' the arc in.
                            Dim dim1 As Single = (r1 * 2)
                            ' This is the arc's central angle, 2 times acos((r minus h) divided by
                            ' r). With r = 130 and h = 10 it is 2 times 22.6, about 45 degrees
                            ' after rounding to an Integer.
                            Dim ca As Integer = Math.Acos((r1 - corder) / r1) * 180 / Math.PI * 2
                            ' The start angle centres the sweep of ca degrees on angg + 270 (that
                            ' is, angg minus 90), the direction perpendicular to the chord.
                            Dim sta As Single = angg + 270 - ca / 2

                            Dim PP As New GraphicsPath
                            ' The arc's box is first placed at a1 only provisionally; the offset
                            ' below slides the whole arc so its first point lands on a1.
                            PP.AddArc(New Rectangle(a1.X, a1.Y, dim1, dim1), sta, ca)
                            Dim xx As Integer = a1.X - PP.PathPoints(0).X
                            Dim yy As Integer = a1.Y - PP.PathPoints(0).Y
                            gt.TranslateTransform(xx, yy)
                            ' Only the computed arc PP is drawn; the straight path in mPaths is
                            ' not drawn for this markup.
                            gt.DrawPath(Paint_Pen2, PP)

                        Else

                            ' A near-white (245, 245, 245) line colour is drawn as pure white.
                            If mColors(i) = Color.FromArgb(255, 245, 245, 245) Then
                                Paint_Pen2.Color = Color.White
                            End If
                            gt.DrawPath(Paint_Pen2, mPaths(i))
                        End If

                    ElseIf mOptions(i) = "text" Then

                        ' The text's position comes from the top-left of its path's bounds.
                        Dim locrec As RectangleF = mPaths(i).GetBounds()
                        Dim horizontal As Boolean = False

                        ' Angles 90, 180 and 270 turn the text about its top-left corner, because
                        ' each translation maps that corner back onto itself. For 90 with top-left
                        ' (100, 50), translating gives (50, -100), and the 90-degree turn returns
                        ' (100, 50).
                        Select Case mArray(i, 2)
                            Case Is = 90
                                gt.RotateTransform(90)
                                gt.TranslateTransform(locrec.Y - locrec.X, -locrec.X - locrec.Y)
                                Dim temp As New Rectangle
                                temp.X = locrec.X - locrec.Height
                                temp.Y = locrec.Y
                                temp.Width = locrec.Height
                                temp.Height = locrec.Width
                                horizontal = True
                            Case Is = 270
                                gt.RotateTransform(270)
                                gt.TranslateTransform(-locrec.Y - locrec.X, locrec.X - locrec.Y)
                                Dim temp As New Rectangle
                                temp.X = locrec.X
                                temp.Y = locrec.Y - locrec.Width
                                temp.Width = locrec.Height
                                temp.Height = locrec.Width
                                horizontal = True
                            Case Is = 180
                                gt.RotateTransform(180)
                                gt.TranslateTransform(-locrec.X - locrec.X, -locrec.Y - locrec.Y)
                                Dim temp As New Rectangle
                                temp.X = locrec.X - locrec.Width
                                temp.Y = locrec.Y - locrec.Height
                                temp.Width = locrec.Width
                                temp.Height = locrec.Height
                                horizontal = True
                            ' Angles 0 and 360 are drawn unturned. The right-angle cases also set
                            ' horizontal, because their rotation is already in gt, while any other
                            ' angle takes the bounding-box method below.
                            Case Is = 360
                                horizontal = True
                            Case Is = 0
                                horizontal = True
                        End Select

                        ' The font keeps its name and style, but its size is divided by ratiox,
                        ' the reverse of how pen widths are scaled.
                        Dim fon As New Font(mFonts(i).Name, mFonts(i).Size / ratiox, mFonts(i).Style)

                        If horizontal = True Then 'chars in a straight line, not rotated

                            Paint_brush.Color = mColors(i)

                            Dim stringFormat As New StringFormat()
                            ' Setting 16 equal to 2 right-aligns, 1 centres, and anything else
                            ' aligns left. With a point origin, Far ends the text at locrec.X and
                            ' Center centres it on that X.
                            If mArray(i, 16) = 2 Then
                                stringFormat.Alignment = StringAlignment.Far
                            ElseIf mArray(i, 16) = 1 Then
                                stringFormat.Alignment = StringAlignment.Center
                            Else
                                stringFormat.Alignment = StringAlignment.Near
                            End If

                            gt.DrawString(mText(i), fon, Paint_brush, locrec.X, locrec.Y, stringFormat)

                        Else

                            Paint_brush.Color = mColors(i)


                            ' Any other angle rotates the text and shifts it so the turned bounds'
                            ' top-left sits on the unrotated top-left, the same method as for
                            ' rotated outlines. No alignment is applied in this case.
                            Dim z As Rectangle = New Rectangle(locrec.X, locrec.Y, locrec.Width, locrec.Height)


                            Dim m As New Matrix
                            m.Rotate(mArray(i, 2), MatrixOrder.Prepend)
                            Dim P As New GraphicsPath
                            P.AddRectangle(z)
                            P.Transform(m)

                            Dim R2 As RectangleF = P.GetBounds()

                            Dim x As Integer = z.X - R2.X
                            Dim y As Integer = z.Y - R2.Y
                            P.Dispose()

                            gt.TranslateTransform(x, y)
                            gt.RotateTransform(mArray(i, 2), MatrixOrder.Prepend)
                            gt.DrawString(mText(i), fon, Paint_brush, locrec.X, locrec.Y)

                        End If

                    ElseIf mOptions(i) = "image" Or mOptions(i) = "barcode" Or mOptions(i) = "curved text" Then

                        ' Images, barcodes and curved text are all drawn from the bitmap in
                        ' mImage, placed at the top-left of the path bounds.
                        Dim locrec As RectangleF = mPaths(i).GetBounds

                        'draw image

                        If mArray(i, 4) > 0 Then

                            ' The opacity is setting 4 divided by 255, so 128 gives about 0.5. The
                            ' colour matrix multiplies every pixel's alpha by this value and
                            ' leaves the colour channels unchanged.
                            Dim opacity As Single = (mArray(i, 4)) / 255

                            Dim colorMatrixElements As Single()() = New Single(4)() {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, opacity, 0}, New Single() {0, 0, 0, 0, 1}}
                            Dim colormatrix As New ColorMatrix(colorMatrixElements)
                            Dim attrib As New ImageAttributes
                            attrib.SetColorMatrix(colormatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
                            ' Scaling keeps the aspect ratio: an image at least as tall as it is
                            ' wide takes the bounds' width and a proportional height, and a wider
                            ' image takes the bounds' height. A 200 by 400 image in bounds 50 wide
                            ' is drawn 50 by 100.
                            If mImage(i).Height >= mImage(i).Width Then
                                gt.DrawImage(mImage(i), New Rectangle(locrec.X, locrec.Y, locrec.Width, locrec.Width / mImage(i).Width * mImage(i).Height), 0, 0, mImage(i).Width, mImage(i).Height, GraphicsUnit.Pixel, attrib)
                            Else
                                gt.DrawImage(mImage(i), New Rectangle(locrec.X, locrec.Y, locrec.Height / mImage(i).Height * mImage(i).Width, locrec.Height), 0, 0, mImage(i).Width, mImage(i).Height, GraphicsUnit.Pixel, attrib)
                            End If

                        Else

                            ' Without an opacity setting, the image is drawn at its own alpha with
                            ' the same aspect-preserving scaling.
                            If mOptions(i) = "curved text" Then
                                If mImage(i).Height >= mImage(i).Width Then
                                    gt.DrawImage(mImage(i), locrec.X, locrec.Y, locrec.Width, locrec.Width / mImage(i).Width * mImage(i).Height)
                                Else
                                    gt.DrawImage(mImage(i), locrec.X, locrec.Y, locrec.Height / mImage(i).Height * mImage(i).Width, locrec.Height)
                                End If
                            Else
                                If mImage(i).Height >= mImage(i).Width Then
                                    gt.DrawImage(mImage(i), locrec.X, locrec.Y, locrec.Width, locrec.Width / mImage(i).Width * mImage(i).Height)
                                Else
                                    gt.DrawImage(mImage(i), locrec.X, locrec.Y, locrec.Height / mImage(i).Height * mImage(i).Width, locrec.Height)
                                End If
                            End If

                        End If

                    End If

                    '********************************

                End If 'end validation code
                ' This reset runs for every index, including markups that failed validation, so a
                ' rotation or arc offset never reaches the next markup.
                gt.ResetTransform()
                ' A hatch fill clips to its shape; the clip must not carry over to later markups.
                gt.ResetClip()
            Next i


            ' Reached only when every markup has been drawn without an exception.
            PanelResize.Visible = False

        Catch ex As Exception

            ' Any error stops the remaining markups, and the only signal is a beep; the exception
            ' is not shown or logged.
            Beep()

        End Try

    End Sub

End Class
