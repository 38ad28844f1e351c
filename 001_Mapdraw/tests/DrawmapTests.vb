Imports Mapdraw

Public Class DrawmapTests
    ' A 100 ft square, run north, east, south and west (clockwise on the map).
    Private Shared ReadOnly Square() As String = {"N|||||100", "E|||||100", "S|||||100", "W|||||100"}

    ' Opens the main window as the program does and puts the rows into arr as the grid keeps them:
    ' NS|deg|min|sec|EW|distance|chord|radius|L/R|tag|line style.
    Private Shared Function Enter(ParamArray rows() As String) As Form1
        Dim f As New Form1
        f.Show()
        Fill(rows)
        Return f
    End Function

    Friend Shared Sub Fill(ByVal rows() As String)
        Array.Clear(arr, 0, arr.Length)
        For i = 0 To rows.Length - 1
            Dim cells() As String = rows(i).Split("|"c)
            For j = 0 To cells.Length - 1
                arr(i, j) = cells(j)
            Next
        Next
        toprecord = rows.Length - 1
    End Sub

    ' Runs act from a timer once the modal dialog that the next call opens is up.
    Private Shared Sub WhenDialogOpens(ByVal act As Action)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               act()
                           End Sub
        t.Start()
    End Sub

    ' Closes the modal dialog (here the calculation's message box) as its OK button would.
    Private Shared Sub CloseDialog()
        For Each dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
            dlg.Close()
        Next
    End Sub

    Private Shared Function Near(ByVal p As PointF, ByVal x As Single, ByVal y As Single) As Boolean
        Return Math.Abs(p.X - x) < 0.01 And Math.Abs(p.Y - y) < 0.01
    End Function

    <Fact>
    Public Sub SketchDrawsEachCourseInItsPen()
        Dim f = Enter("N|||||100", "E|||||100|||||Red", "S|||||100", "W|||||100")
        Assert.False(f.ButtonRealize2.Enabled)
        points(900, 1) = New PointF(1, 1)
        f.drawmap_prepare(False, False, False)
        Assert.True(points(900, 1).IsEmpty)
        Assert.True(Near(points(1, 1), 0, -100) And Near(points(1, 2), 100, -100))
        Assert.Equal("2", arr_sections(1, 0))
        Assert.Equal("E 100'", arr_sections(1, 1))
        Dim sketch As Bitmap = f.PictureBox1.Image
        Assert.Equal(f.PictureBox1.Size, sketch.Size)
        Dim red, black As Integer
        For x = 0 To sketch.Width - 1
            For y = 0 To sketch.Height - 1
                Dim c As Color = sketch.GetPixel(x, y)
                If c.R > c.G + 60 Then red += 1
                If c.R < 200 And c.R < c.G + 10 Then black += 1
            Next
        Next
        ' One side of the fitted square is red, the other three black.
        Assert.True(red > 300 And black > 2 * red, red & " red, " & black & " black")
        Assert.True(f.ButtonRealize2.Enabled And f.ButtonRealize.Enabled And f.SaveMapData.Enabled)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CalculateGivesAcresPerimeterAndGap()
        Dim f = Enter(Square)
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("Area: 0.2296 acres (10000.00 sq feet)", f.TextBoxInfo.Text)
        Assert.Contains("Perimeter: 400.00 feet", f.TextBoxInfo.Text)
        Assert.Contains("Gap: 0.000", f.TextBoxInfo.Text)
        ' Without the west course the run ends 100 ft east of where it began.
        toprecord = 2
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("Gap: 100.000 (West", f.TextBoxInfo.Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CurveChangesAreaByItsSegment()
        ' The north side as a chord of 100 on a radius of 100: the segment is 906 sq ft, the arc 104.72 ft.
        Dim f = Enter("N|||||100", "E||||||100|100|R", "S|||||100", "W|||||100")
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("Area: 0.2504 acres (10905.", f.TextBoxInfo.Text)
        Assert.Contains("Perimeter: 404.72 feet", f.TextBoxInfo.Text)
        Assert.Equal(1, curves(1, 1))
        ' Curving left, the arc bows into the square instead.
        arr(1, 8) = "L"
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("Area: 0.2088 acres (9094.", f.TextBoxInfo.Text)
        Assert.Contains("Perimeter: 404.72 feet", f.TextBoxInfo.Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub TagsMoveAndCloseTheRun()
        ' A "-" row without an angle keeps the previous direction: a 50 ft tie north to the B point.
        Dim f = Enter("N|||||25", "-|||||25", "N|||||100||||B", "E|||||100||||P1", "S|||||100", "|||||||||C", "|||||||||N1", "N|||||100")
        f.drawmap_prepare(False, False, False)
        Assert.True(Near(points(1, 2), 0, -50))
        ' P1 is where its row begins; C runs back to B, N1 jumps unseen to P1 and starts a new lot.
        Assert.True(Near(points(5, 1), 100, -50) And Near(points(5, 2), 0, -50))
        Assert.Equal("West 100.000'", arr_sections(5, 1))
        Assert.True(Near(points(6, 2), 0, -150) And Near(points(7, 2), 0, -250))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub TieLinesAndTheLotJumpAddNoAcresOrPerimeter()
        ' A two-leg tie to B and a square closed by C; N1 then jumps unseen to the square's P1
        ' corner, and a second square on its north side closes with G1.
        Dim f = Enter("N|||||50", "E|||||30", "N|||||100||||B", "E|||||100||||P1", "S|||||100", "W|||||100", "|||||||||C",
                      "|||||||||N1", "N|||||100", "E|||||100", "S|||||100", "|||||||||G1")
        toprecord = 6
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("(10000.00 sq feet)" & vbNewLine & "Perimeter: 400.00 feet", f.TextBoxInfo.Text)
        toprecord = 11
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("(20000.00 sq feet)" & vbNewLine & "Perimeter: 800.00 feet", f.TextBoxInfo.Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PobLabelStaysAtTheBRowsPoint()
        ' B is the square's south-west corner; N1 starts a second lot at P1, its south-east corner.
        Dim f = Enter("N|||||50", "E|||||100||||B", "N|||||100||||P1", "W|||||100", "S|||||100", "|||||||||N1", "E|||||100")
        f.drawmap_prepare(True, False, False)
        ' Dark pixels right of and below a corner, clear of its lines and circle.
        Dim ink As Func(Of Single, Integer) = Function(x) Enumerable.Range(20, 80).Sum(Function(dx) Enumerable.Range(20, 30).Count(Function(dy) bmp.GetPixel(CInt(x * scaleratio + translateoffsetx) + dx, CInt(-50 * scaleratio + translateoffsety) + dy).R < 128))
        Assert.True(ink(0) > 0)
        Assert.Equal(0, ink(100))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub BalancedMapCloses()
        ' The west course falls 10 ft short of the point of beginning.
        Dim f = Enter("N|||||100", "E|||||100", "S|||||100", "W|||||90")
        f.CreateBalancedMapToolStripMenuItem.Enabled = True
        f.CreateBalancedMapToolStripMenuItem.PerformClick()
        Assert.True(Near(points(3, 2), 0, 0))
        Assert.True(Near(points(1, 2), 95, -100))
        Assert.True(frmImage.Visible)
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub FinalMapFillsThePageAtThePromptedScale()
        Dim f = Enter(Square)
        f.CheckBoxPromptScale.Checked = True
        WhenDialogOpens(Sub()
                            frmXYadj.TextBox1.Text = "50"
                            frmXYadj.ButtonOK.PerformClick()
                        End Sub)
        f.realize()
        ' The prompt stays on for later windows unless it is turned off again.
        promptScale = False
        Assert.Equal(bmpsize, bmp.Size)
        Assert.Equal(defaultresolution, CInt(bmp.HorizontalResolution))
        Assert.Equal(bmp.Size, bmp2.Size)
        ' 50 ft to the inch at 400 dpi: 8 pixels a foot; the page is 4 times the picture box.
        Assert.Equal(8.0F, scaleratio)
        Assert.Equal(4.0F, ratiox)
        Dim corner As Color = bmp.GetPixel(CInt(points(1, 1).X * scaleratio + translateoffsetx), CInt(points(1, 1).Y * scaleratio + translateoffsety))
        Assert.True(corner.R < 100, corner.ToString)
        Assert.Equal(4, frmImage.ListBox1.Items.Count)
        Assert.Equal("1. N 100'", frmImage.ListBox1.Items(0))
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PromptedScaleAndOffsetsLastUntilNewData()
        Dim f = Enter(Square)
        f.CheckBoxPromptScale.Checked = True
        WhenDialogOpens(Sub()
                            frmXYadj.TextBox1.Text = "20" : frmXYadj.TextBox2.Text = "1" : frmXYadj.TextBox3.Text = "1"
                            frmXYadj.ButtonOK.PerformClick()
                        End Sub)
        f.realize()
        Dim ox As Single = translateoffsetx, boxes As String = ""
        ' Change settings redraws the map; its prompt shows the chosen values, and Cancel keeps them.
        WhenDialogOpens(Sub()
                            WhenDialogOpens(Sub()
                                                boxes = frmXYadj.TextBox1.Text & " " & frmXYadj.TextBox2.Text & " " & frmXYadj.TextBox3.Text
                                                frmXYadj.ButtonCancel.PerformClick()
                                            End Sub)
                            Application.OpenForms.OfType(Of FormRedo).First.ButtonOK.PerformClick()
                        End Sub)
        frmImage.ButtonChangeSettings.PerformClick()
        Assert.Equal("20 1 1", boxes)
        Assert.Equal(20.0F, scaleratio)
        Assert.Equal(ox, translateoffsetx)
        frmImage.Dispose()
        ' New data starts again from blank boxes.
        toprecord = -1
        f.clearall()
        Fill(Square)
        WhenDialogOpens(Sub()
                            boxes = frmXYadj.TextBox1.Text & frmXYadj.TextBox2.Text & frmXYadj.TextBox3.Text
                            frmXYadj.ButtonCancel.PerformClick()
                        End Sub)
        f.realize()
        promptScale = False
        Assert.Equal("", boxes)
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AcresFollowTheChosenUnit()
        ' 160 square rods make an acre; Setup lists the same five units.
        Dim f = Enter("N|||||4", "E|||||40", "S|||||4", "W|||||40")
        f.ComboBoxMetrics.SelectedIndex = 4
        WhenDialogOpens(AddressOf CloseDialog)
        f.CalcToolStripMenuItem.PerformClick()
        Assert.Contains("Area: 1.0000 acres (160.00 sq rods/perches)", f.TextBoxInfo.Text)
        frmSetup = New FormSetup
        frmSetup.Show()
        Assert.Equal("Rods/Perches", frmSetup.ComboBoxMetrics.SelectedItem)
        frmSetup.Dispose()
        f.ComboBoxMetrics.SelectedIndex = 0
        f.Dispose()
    End Sub
End Class
