Partial Class Form1
    ''' <summary>
    ''' Runs the courses in temp(), which drawmap_prepare fills, each from where the last one ended,
    ''' in the units typed (y grows downward). Tags act where their row begins: B marks the point of
    ''' beginning and P0-P9 store a point; C, G0-G9 and N0-N9 draw a line in the row's pen back to
    ''' the point of beginning or to the stored point, and N starts a new lot there. Sketches into
    ''' PictureBox1 (final False) or draws the page into bmp (final True); calc sets acreage_text,
    ''' whose acres and perimeter count the courses from the B row on, C and G lines but no N jump;
    ''' balance shifts each course from the point of beginning on by diff_xx/diff_yy. Returns the
    ''' number of lines drawn.
    ''' </summary>
    Public Function drawmap(ByVal toprecord As Integer, ByVal final As Boolean, ByVal calc As Boolean, ByVal balance As Boolean) As Integer
        Dim legs(toprecord) As Drawing2D.GraphicsPath, box As RectangleF, n As Integer, beginning As Boolean, pob As PointF
        Dim unit As String = metrics_str.ToLower, mark As String = If(metrics = 0, "'", " " & unit), arealine As String = ""
        currentlocation = New PointF(0, 0) : pointofbeginning = currentlocation
        cum_x = 0 : cum_y = 0 : cum_area_line = 0 : cum_area_curve_right = 0 : cum_area_curve_left = 0 : cum_perimeter = 0
        nr_lines = 0 : nr_paths = 0 : multi_lot = False
        ' Only a balanced pass keeps the shift, so FormRedo's redraw matches the map it redraws.
        If Not balance Then diff_xx = 0 : diff_yy = 0
        For i = 0 To toprecord
            If temp(i, 9) = "B" Then beginning = True
        Next
        ' Without a B tag every course counts for balancing; with one, the courses from it on.
        Dim counting As Boolean = Not beginning
        For i = 0 To toprecord
            Dim tag As String = temp(i, 9), p1 As PointF = currentlocation, p2 As PointF = currentlocation
            Dim d As Single = Val(temp(i, 5)), chord As Single = Val(temp(i, 6)), radius As Single = Val(temp(i, 7))
            getpenspec(temp(i, 10), i)
            arr_sections(i, 0) = CStr(i + 1)
            If tag = "B" Then pointofbeginning = p1 : pob = p1 : counting = True
            If tag Like "P#" Then pointoforigin(CInt(Mid(tag, 2))) = p1
            If tag = "C" Then p2 = pointofbeginning
            If tag Like "[GN]#" Then p2 = pointoforigin(CInt(Mid(tag, 2)))
            If tag Like "N#" Then
                multi_lot = multi_lot Or n > 0
                pointofbeginning = p2
            End If
            Dim counted As Boolean = counting And Not tag Like "N#"
            If d > 0 Or chord > 0 Then
                Dim angle As Single = Val(temp(i, 1)) * Math.PI / 180
                If radius > 0 Then
                    ' An arc and a chord are the same curve: the one not typed is worked out.
                    If chord > 0 Then d = CType(chord2distance(chord, radius, 0, temp(i, 8)), Single())(0) Else chord = 2 * radius * Math.Sin(d / 2 / radius)
                    curves(i, 0) = CInt(chord) : curves(i, 1) = If(temp(i, 8) = "R", 1, 2)
                    If calc And temp(i, 8) = "R" Then cum_area_curve_right += CalculateArcArea(d, chord, radius)
                    If calc And temp(i, 8) = "L" Then cum_area_curve_left += CalculateArcArea(d, chord, radius)
                Else
                    chord = d
                End If
                p2 = New PointF(p1.X + chord * Math.Cos(angle), p1.Y + chord * Math.Sin(angle))
                If balance And counting Then p2 = New PointF(p2.X - diff_xx, p2.Y - diff_yy)
                If counting Then nr_lines += 1
                If counted Then cum_perimeter += d
                Dim parts() As String = {temp(i, 0), If(arr(i, 1) <> "", arr(i, 1) & ChrW(176), ""), If(arr(i, 2) <> "", arr(i, 2) & "'", ""),
                    If(arr(i, 3) <> "", arr(i, 3) & """", ""), temp(i, 4), If(radius > 0, "curve " & temp(i, 8) & " radius " & arr(i, 7) & mark & " arc", ""),
                    If(arr(i, 5) <> "", arr(i, 5), d.ToString("0.00")) & mark}
                arr_sections(i, 1) = String.Join(" ", parts.Where(Function(x) x <> ""))
            End If
            Dim span As Single = Math.Sqrt((p2.X - p1.X) ^ 2 + (p2.Y - p1.Y) ^ 2)
            If span > 0 Then
                legs(i) = New Drawing2D.GraphicsPath
                If radius > 0 Then
                    ' The centre lies off the chord's middle, right of it (clockwise on screen) for an R curve.
                    Dim half As Single = Math.Asin(Math.Min(1, span / 2 / radius)), sgn As Integer = If(temp(i, 8) = "R", 1, -1)
                    Dim h As Single = sgn * radius * Math.Cos(half) / span
                    Dim ctr As New PointF((p1.X + p2.X) / 2 - h * (p2.Y - p1.Y), (p1.Y + p2.Y) / 2 + h * (p2.X - p1.X))
                    legs(i).AddArc(ctr.X - radius, ctr.Y - radius, 2 * radius, 2 * radius, CSng(Math.Atan2(p1.Y - ctr.Y, p1.X - ctr.X) * 180 / Math.PI), CSng(sgn * half * 360 / Math.PI))
                Else
                    legs(i).AddLine(p1, p2)
                End If
                If counted And (tag = "C" Or tag Like "G#") Then cum_perimeter += span
                If tag = "C" Then
                    Dim cd() As String = CalcCoordinates(p1, p2)
                    arr_sections(i, 1) = cd(1).Trim & " " & cd(0) & mark
                End If
                If calc And counted Then calculateacreage(span, Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI)
                points(i, 1) = p1 : points(i, 2) = p2 : points(i, 0) = New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
                If arr_sections(i, 1) <> "" Then nr_paths = i
                box = If(n = 0, legs(i).GetBounds, RectangleF.Union(box, legs(i).GetBounds))
                n += 1
            End If
            currentlocation = p2
        Next
        If calc Then
            ' The shoelace sum is positive for a clockwise run on screen, which an R curve bulges out of.
            Dim area As Single = Math.Abs(cum_area_line + cum_area_curve_right - cum_area_curve_left)
            acreage_raw = area * conversionfactor * conversionfactor / 43560
            arealine = "Area: " & acreage_raw.ToString("0.0000") & " acres (" & area.ToString("0.00") & " sq " & unit & ")"
            acreage_text = arealine & vbNewLine & "Perimeter: " & cum_perimeter.ToString("0.00") & " " & unit & vbNewLine & calc_gap()
        End If
        If n = 0 Then Return 0

        Dim page As Bitmap, res As Single = defaultresolution, m As Single = res / 2, mapbottom As Single
        If final Then
            page = New Bitmap(bmpsize.Width, bmpsize.Height)
            page.SetResolution(res, res)
        Else
            page = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        End If
        Dim g As Graphics = Graphics.FromImage(page), fnt As New Font(DefaultFontname, If(final, DefaultFontsize * res / 72, 9), DefaultFontstyle, GraphicsUnit.Pixel)
        g.Clear(Color.White)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The sketch leaves its top strip to LabelSketch.
        Dim frame As New RectangleF(8, 20, page.Width - 16, page.Height - 28)
        If final Then
            ' The description goes on top; the bottom keeps room for the scale and acres, the course
            ' table as drawcoursetable lays it out, and the disclaimer; a right-side table takes 1.8 in.
            Dim mapright As Single = page.Width - m - If(Coursetable = 1, res * 1.8, 0)
            Dim maptop As Single = m + g.MeasureString(TextBoxDescription.Text, fnt, CInt(mapright - m)).Height
            g.DrawString(TextBoxDescription.Text, fnt, Brushes.Black, New RectangleF(m, m, mapright - m, maptop - m))
            mapbottom = page.Height - If(disclaimer, res / 1.5, m) - If(Coursetable = 0, Math.Max(4, CInt((nr_paths + 1) / 4)) * CInt(res * 0.15), 0) - res * 0.7
            frame = New RectangleF(m, maptop + m / 2, mapright - m, mapbottom - maptop - m / 2)
        End If
        Dim sc As Single = Math.Min(frame.Width / box.Width, frame.Height / box.Height)
        If final And promptScale Then
            frmXYadj = New FormXYAdjustment
            frmXYadj.LabelInstr.Text = "Fitted scale: 1 inch = " & (res / sc).ToString("0.00") & " " & unit & "." & vbNewLine & "Blank boxes keep the fitted values."
            ' The prompt shows the values chosen last, which later final redraws keep until new data.
            If lastselectedscale > 0 Then frmXYadj.TextBox1.Text = lastselectedscale
            If lastleftadjustment <> 0 Then frmXYadj.TextBox2.Text = lastleftadjustment
            If lasttopadjustment <> 0 Then frmXYadj.TextBox3.Text = lasttopadjustment
            frmXYadj.ShowDialog()
            If frmXYadj.Tag = "ok" Then lastselectedscale = Val(frmXYadj.TextBox1.Text) : lastleftadjustment = Val(frmXYadj.TextBox2.Text) : lasttopadjustment = Val(frmXYadj.TextBox3.Text)
        End If
        If final And lastselectedscale > 0 Then sc = res / lastselectedscale
        Dim ox As Single = frame.X + frame.Width / 2 - (box.X + box.Width / 2) * sc
        Dim oy As Single = frame.Y + frame.Height / 2 - (box.Y + box.Height / 2) * sc
        If final Then ox += lastleftadjustment * res : oy += lasttopadjustment * res
        Dim w As Single = If(final, res / 100, 1) * If(ThickLines, 2, 1)
        For i = 0 To toprecord
            If legs(i) IsNot Nothing Then
                legs(i).Transform(New Drawing2D.Matrix(sc, 0, 0, sc, ox, oy))
                g.DrawPath(New Pen(pens_color(i), w) With {.DashStyle = dashstyle(i)}, legs(i))
                If final And corners And pens_color(i).A > 0 Then
                    For Each p In {points(i, 1), points(i, 2)}
                        g.DrawEllipse(New Pen(Color.Black, w / 2), p.X * sc + ox - res / 25, p.Y * sc + oy - res / 25, res / 12.5F, res / 12.5F)
                    Next
                End If
            End If
        Next
        If beginning Then g.DrawString("POB", fnt, Brushes.Black, pob.X * sc + ox, pob.Y * sc + oy)
        If final Then
            If ShowScale Then
                Dim y As Single = mapbottom + res / 4
                g.DrawLines(New Pen(Color.Black, w), {New PointF(m, y - res / 20), New PointF(m, y), New PointF(m + res, y), New PointF(m + res, y - res / 20)})
                g.DrawString("1 inch = " & (res / sc).ToString("0.00") & " " & unit, fnt, Brushes.Black, m, y + res / 20)
            End If
            If ShowAcres Then g.DrawString(arealine, fnt, Brushes.Black, page.Width / 2, mapbottom + res / 4)
            If disclaimer Then g.DrawString(disclaimertext, fnt, Brushes.Black, m, page.Height - m)
            bmp = page
            bmp2 = CType(page.Clone, Bitmap)
            scaleratio = sc : translateoffsetx = ox : translateoffsety = oy
            ratiox = bmp.Width / picturewidth : ratioy = bmp.Height / pictureheight
        Else
            PictureBox1.Image = page
        End If
        g.Dispose()
        ButtonRealize.Enabled = True : ButtonRealize2.Enabled = True
        SaveMapData.Enabled = True : ToolStripMenuCreatebackup.Enabled = True
        Return n
    End Function
End Class
