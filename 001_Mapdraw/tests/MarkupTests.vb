Imports Mapdraw

''' <summary>
''' The map window's mouse handlers: each Draw tool is armed from its menu item, then the mouse is
''' pressed, moved and released on PictureBox1 as the window raises those events. The window is
''' opened on a blank page bitmap as "Open map image file" opens one, so ratiox = ratioy = 4.
''' </summary>
Public Class MarkupTests
    Implements IDisposable

    Private ReadOnly main As New Form1

    Public Sub New()
        main.Show()
        bmp = New Bitmap(bmpsize.Width, bmpsize.Height)
        bmp.SetResolution(defaultresolution, defaultresolution)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
        End Using
        ratiox = bmp.Width / picturewidth
        ratioy = bmp.Height / pictureheight
        frmImage = New FormImage
        frmImage.PictureBox1.Image = bmp
        mCount = 0
        currentitem = 0
        operationtype = ""
        frmImage.Show()
    End Sub

    ' The panels and tool windows the tests open stay shown (TopMost) unless they go too.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In New Form() {frmresize, frmConfirmation, frmcurved, frmtextinput, frmImage, main}
            f.Dispose()
        Next
    End Sub

    Private Shared Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    Private Shared Sub Drag(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        frmImage.PictureBox1_MouseDown(frmImage.PictureBox1, Mouse(x1, y1))
        frmImage.PictureBox1_MouseMove(frmImage.PictureBox1, Mouse(x2, y2))
        frmImage.PictureBox1_MouseUp(frmImage.PictureBox1, Mouse(x2, y2))
    End Sub

    Private Shared Sub Click(ByVal x As Integer, ByVal y As Integer)
        frmImage.PictureBox1_MouseDown(frmImage.PictureBox1, Mouse(x, y))
        frmImage.PictureBox1_MouseUp(frmImage.PictureBox1, Mouse(x, y))
    End Sub

    ' Runs act on each tick of a timer, which also ticks inside a dialog's loop, until it returns True.
    Private Shared Sub UntilDone(ByVal act As Func(Of Boolean))
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                If act() Then tm.Stop()
                            End Sub
        tm.Start()
    End Sub

    ' Clicks the visible button with this text on a shown form, if there is one.
    Private Shared Function ClickButton(ByVal text As String) As Boolean
        For Each f As Form In Application.OpenForms
            Dim b As Button = If(f.Visible, FindButton(f, text), Nothing)
            If b IsNot Nothing Then
                b.PerformClick()
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Function FindButton(ByVal c As Control, ByVal text As String) As Button
        For Each ch As Control In c.Controls
            If TypeOf ch Is Button AndAlso ch.Text = text AndAlso ch.Visible Then Return DirectCast(ch, Button)
            Dim b As Button = FindButton(ch, text)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ' Saves the marked-up map through File > Save map as image, answering its save dialog and message.
    ' The folder holds no other image: Mono's file dialog can deadlock with its thumbnail thread.
    Private Shared Function SavePng() As Bitmap
        Using saved As New Bitmap(SaveMap("map.png"))
            Return New Bitmap(saved)
        End Using
    End Function

    Private Shared Function SaveMap(ByVal name As String) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "markuptests")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        IO.Directory.CreateDirectory(folder)
        Dim file As String = IO.Path.Combine(folder, name)
        defaultfilenameimage = file
        Dim stage As Integer = 0
        UntilDone(Function()
                      If ClickButton(If(stage = 0, "Save", "OK")) Then stage += 1
                      Return stage = 2
                  End Function)
        frmImage.SaveMapimageToolStripMenuItem.PerformClick()
        Return file
    End Function

    ' Draws the final map of these rows, given as the grid keeps them (NS|deg|min|sec|EW|distance),
    ' in a new map window. The rows are then dropped, so no later click finds a course corner.
    Private Sub Realize(ParamArray rows() As String)
        DrawmapTests.Fill(rows)
        frmImage.Dispose()
        main.realize()
        toprecord = -1
    End Sub

    <Fact>
    Public Sub LineIsDrawnInBitmapPixelsAndEndsTheTool()
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 70)
        Assert.Equal(1, mCount)
        Assert.Equal("line", mOptions(1))
        Assert.Equal(New PointF() {New PointF(40, 80), New PointF(440, 280)}, mPaths(1).PathPoints)
        Assert.Equal(CSng(LineThickness), mArray(1, 5))
        Assert.Equal(1, currentitem)
        Assert.Equal("", operationtype)
    End Sub

    <Fact>
    Public Sub ArrowGetsItsHeadAndTheToolForgetsTheShape()
        frmImage.ToolStripMenuItemArrow.PerformClick()
        Drag(10, 20, 110, 70)
        Assert.Equal("line", mOptions(1))
        Assert.Equal(11.0F, mArray(1, 3))
        Assert.Equal(1.0F, mArray(1, 7))
        Assert.Equal(0, shapetype)
    End Sub

    <Fact>
    Public Sub HighlightLineIsWideAndHalfTransparent()
        frmImage.LineMethodToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 20)
        Assert.Equal("line", mOptions(1))
        Assert.Equal(10.0F, mArray(1, 3))
        Assert.Equal(128.0F, mArray(1, 4))
        Assert.Equal(18.0F, mArray(1, 5))
        Assert.Equal(Color.FromArgb(224, 224, 0), mColors(1))
        Assert.Equal(Color.Empty, highlightcolor)
    End Sub

    <Fact>
    Public Sub EllipseFillsTheDraggedRectangleWhicheverWayItIsDragged()
        frmImage.EllipseToolStripMenuItem.PerformClick()
        Drag(110, 70, 10, 20)
        Assert.Equal("outline", mOptions(1))
        Assert.Equal(1.0F, mArray(1, 3))
        Assert.Equal(New RectangleF(40, 80, 400, 200), mPaths(1).GetBounds())
    End Sub

    <Fact>
    Public Sub HighlightRectangleIsSavedHalfTransparentInThePng()
        frmImage.RectangleMethodToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 70)
        Assert.Equal("outline", mOptions(1))
        Assert.Equal(10.0F, mArray(1, 3))
        Assert.Equal(7.0F, mArray(1, 6))
        ' Yellow (224, 224, 0) at alpha 128 over the white page, and white beside it.
        Dim saved As Bitmap = SavePng()
        Dim c As Color = saved.GetPixel(240, 180)
        Assert.InRange(c.R, 236, 242)
        Assert.InRange(c.B, 124, 130)
        Assert.Equal(Color.White.ToArgb, saved.GetPixel(480, 180).ToArgb)
    End Sub

    <Fact>
    Public Sub MarkedUpMapIsSavedAsAPdfPageOfTheMapsSize()
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 210, 20)
        Dim pdf As String = SaveMap("map.pdf")
        ' At 100 dpi a page pixel is a picture-box pixel (the 400 dpi bitmap is 4 times as large).
        Process.Start("pdftoppm", "-r 100 -png -singlefile """ & pdf & """ """ & pdf & """").WaitForExit()
        Using page As New Bitmap(pdf & ".png")
            Assert.InRange(page.Width, bmp.Width \ 4 - 1, bmp.Width \ 4 + 1)
            Assert.True(page.GetPixel(110, 20).GetBrightness() < 0.9F)
            Assert.Equal(Color.White.ToArgb, page.GetPixel(110, 60).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub TextIsPlacedAtTheClickAndTurnedByTheDrag()
        frmImage.TextToolStripMenuItem.PerformClick()
        frmtextinput.TextBox1.Text = "Oak tree"
        Drag(100, 100, 100, 200)
        Assert.Equal(1, mCount)
        Assert.Equal("text", mOptions(1))
        Assert.Equal("Oak tree", mText(1))
        Assert.Equal(90.0F, mArray(1, 2))
        Assert.Equal(New PointF(400, 400), mPaths(1).GetBounds.Location)
        Assert.Equal(MainFont.Size * 4, mFonts(1).Size, 3)
        Assert.True(frmtextinput.IsDisposed)
        Assert.Equal("", operationtype)
    End Sub

    <Fact>
    Public Sub CurvedTextTakesTheChordAsItsAngle()
        frmImage.CurvedTextToolStripMenuItem.PerformClick()
        frmcurved.Textbox1.Text = "Hilltop road"
        Drag(200, 300, 200, 400)
        Assert.Equal(1, mCount)
        Assert.Equal("curved text", mOptions(1))
        Assert.Equal(90.0F, mArray(1, 11))
        Assert.Equal(New PointF(800, 1200), mPaths(1).GetBounds.Location)
        Assert.False(frmcurved.Visible)
        Assert.Equal("", operationtype)
    End Sub

    <Fact>
    Public Sub PathIsClickedAndClosedThroughItsConfirmationWindow()
        frmImage.PathToolStripMenuItem.PerformClick()
        Click(50, 50)
        Assert.True(frmConfirmation.Visible)
        Click(150, 50)
        Click(150, 120)
        frmConfirmation.ButtonConfirmClose.PerformClick()
        Assert.Equal(1, mCount)
        Assert.Equal("path", mOptions(1))
        Assert.Equal(1.0F, mArray(1, 15))
        Assert.Equal(New PointF() {New PointF(200, 200), New PointF(600, 200), New PointF(600, 480)}, mPaths(1).PathPoints)
        ' Once selected, a click on a corner centres the drag handle there.
        Click(100, 60)
        Assert.True(frmresize.Visible)
        Click(151, 49)
        Assert.Equal(1, selectedpathpoint)
        Assert.True(frmImage.PanelResize.Visible)
        Assert.Equal(New Point(150, 50), New Point(frmImage.PanelResize.Left + frmImage.PanelResize.Width \ 2, frmImage.PanelResize.Top + frmImage.PanelResize.Height \ 2))
    End Sub

    <Fact>
    Public Sub PathOfMoreThanAHundredCornersHasItsLaterCornersClickable()
        frmImage.PathToolStripMenuItem.PerformClick()
        For n As Integer = 0 To 109
            Click(20 + n, 50)
        Next
        Click(300, 200)
        Click(300, 300)
        frmConfirmation.ButtonConfirmClose.PerformClick()
        Assert.Equal(112, mPaths(1).PointCount)
        Click(250, 200)
        Assert.True(frmresize.Visible)
        Click(301, 199)
        Assert.Equal(110, selectedpathpoint)
        Assert.True(frmImage.PanelResize.Visible)
    End Sub

    <Fact>
    Public Sub QuickTapSelectsAPathAndLeavesNothingMoving()
        frmImage.PathToolStripMenuItem.PerformClick()
        Click(50, 50)
        Click(150, 50)
        Click(150, 120)
        frmConfirmation.ButtonConfirmClose.PerformClick()
        ' A quick tap's MouseUp is already queued, so it runs inside MouseDown, in mHit's DoEvents.
        Dim up As New Timer With {.Interval = 1}
        AddHandler up.Tick, Sub()
                                up.Stop()
                                frmImage.PictureBox1_MouseUp(frmImage.PictureBox1, Mouse(100, 60))
                            End Sub
        up.Start()
        Threading.Thread.Sleep(50)
        frmImage.PictureBox1_MouseDown(frmImage.PictureBox1, Mouse(100, 60))
        Assert.True(frmresize.Visible)
        Assert.False(mMove)
        ' A click on a corner then shows its handle, and a drag from an empty spot moves nothing.
        Click(151, 49)
        Assert.True(frmImage.PanelResize.Visible)
        Drag(300, 300, 350, 380)
        Assert.Equal(New PointF() {New PointF(200, 200), New PointF(600, 200), New PointF(600, 480)}, mPaths(1).PathPoints)
    End Sub

    <Fact>
    Public Sub SelectedLineIsDraggedAndCarriesItsHandle()
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 70)
        Drag(60, 45, 80, 55)
        Assert.True(frmresize.Visible)
        Assert.False(mMove)
        Assert.Equal(New PointF() {New PointF(120, 120), New PointF(520, 320)}, mPaths(1).PathPoints)
        Assert.True(frmImage.PanelResize.Visible)
        Assert.Equal(New Point(130, 80), frmImage.PanelResize.Location - New Size(frmImage.PictureBox1.Location))
    End Sub

    <Fact>
    Public Sub CutPartBecomesAMovableImageThatUndoCutsRemoves()
        Using g As Graphics = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.Black, 400, 400, 400, 400)
        End Using
        frmImage.MoveToolStripMenuItem.PerformClick()
        Drag(100, 100, 200, 200)
        Assert.Equal(2, mCount)
        Assert.Equal("redact", mOptions(1))
        Assert.Equal(Color.White, mColors(1))
        Assert.Equal("image", mOptions(2))
        Assert.Equal(New Size(400, 400), mImage(2).Size)
        Assert.Equal(Color.Black.ToArgb, mImage(2).GetPixel(200, 200).ToArgb)
        Assert.Equal(1.0F, mArray(1, 17))
        Assert.Equal(1.0F, mArray(2, 17))
        ' The cut-out piece is selected and dragged aside; its handle sits at its bottom-right.
        Drag(150, 150, 250, 150)
        Assert.Equal(2, currentitem)
        Assert.Equal(New RectangleF(800, 400, 400, 400), mPaths(2).GetBounds)
        Assert.Equal(New Size(400, 400), frmresize.imagesize)
        Assert.Equal(New Point(302, 200), frmImage.PanelResize.Location - New Size(frmImage.PictureBox1.Location))
        frmImage.UndoCutToolStripMenuItem.PerformClick()
        Assert.Equal(0, mCount)
        Assert.False(mvalidate(1))
        Assert.False(mvalidate(2))
    End Sub

    <Fact>
    Public Sub NumberedBulletsArePlacedWhereClicked()
        UntilDone(Function() ClickButton("OK"))
        frmImage.ToolStripMenuItemNumberedBalls.PerformClick()
        Click(100, 100)
        Click(200, 100)
        Assert.Equal(4, mCount)
        Dim r As RectangleF = mPaths(3).GetBounds()
        Assert.Equal(New PointF(800, 400), New PointF(r.X + r.Width / 2, r.Y + r.Height / 2))
        Assert.Equal("2", mText(4))
    End Sub

    <Fact>
    Public Sub ClickOnACourseCornerOpensItsLabelEditing()
        frmImage.ListBox1.Items.Add("1. N 10° E 100'")
        toprecord = 0
        arr_sections(0, 0) = "1"
        points(0, 1) = New PointF(10, 10)
        scaleratio = 10
        translateoffsetx = 0
        translateoffsety = 0
        Dim title As String = ""
        UntilDone(Function()
                      If frmsections Is Nothing OrElse Not frmsections.Visible Then Return False
                      title = frmsections.Text
                      frmsections.Close()
                      Return True
                  End Function)
        Click(26, 24)
        toprecord = -1
        arr_sections(0, 0) = ""
        Assert.Equal(0, frmImage.ListBox1.SelectedIndex)
        Assert.Equal("Edit course label 1", title)
    End Sub

    <Fact>
    Public Sub CurvedTextEditRewritesTheEditedItemNotTheNewest()
        frmImage.CurvedTextToolStripMenuItem.PerformClick()
        frmcurved.Textbox1.Text = "Hilltop road"
        Drag(200, 300, 300, 300)
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 70)
        currentitem = 1
        frmcurved.Textbox1.Text = "Mill road"
        completecurvedtext(800, 1200, 0, Point.Empty)
        Assert.Equal(2, mCount)
        Assert.Equal("Mill road", mText(1))
        Assert.Equal("line", mOptions(2))
        Assert.Equal(2, mPaths(2).PointCount)
    End Sub

    <Fact>
    Public Sub TextEditStartsFromTheItemAndRewritesOnlyIt()
        frmImage.TextToolStripMenuItem.PerformClick()
        frmtextinput.TextBox1.Text = "Oak tree"
        Click(100, 100)
        mColors(1) = Color.Blue
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 70)
        Click(105, 103)
        Assert.Equal(1, currentitem)
        Dim shown As Color
        UntilDone(Function()
                      If frmtextinput.IsDisposed OrElse Not frmtextinput.Visible Then Return False
                      shown = frmtextinput.TextBox1.ForeColor
                      frmtextinput.TextBox1.Text = "Oak stump"
                      frmtextinput.ButtonOK.PerformClick()
                      Return True
                  End Function)
        frmresize.ButtonText.PerformClick()
        Assert.Equal(Color.Blue, shown)
        Assert.Equal("Oak stump", mText(1))
        Assert.Equal(2, mPaths(2).PointCount)
    End Sub

    <Fact>
    Public Sub TextTurnedTo360CanBeClickedWhereItIsDrawn()
        frmImage.TextToolStripMenuItem.PerformClick()
        frmtextinput.TextBox1.Text = "Oak tree"
        Click(100, 100)
        mArray(1, 2) = 360
        frmImage.PictureBox1.Refresh()
        frmresize.Hide()
        Click(104, 103)
        Assert.True(frmresize.Visible)
    End Sub

    ' Gives item 1 the diagonal hatch, adds a line after it and saves: the hatch reaches the
    ' page's lower right, and the line is not clipped to the hatched shape.
    Private Sub HatchAndLineAreSaved()
        mArray(1, 6) = 6
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 20)
        Dim saved As Bitmap = SavePng()
        Dim inked As Integer = 0
        For x As Integer = 3000 To 3200
            If saved.GetPixel(x, 4100).R < 128 Then inked += 1
        Next
        Assert.True(inked > 10)
        Assert.True(saved.GetPixel(240, 80).R < 128)
    End Sub

    <Fact>
    Public Sub SavedHatchCoversItsWholeShapeAndClipsNothingElse()
        frmImage.PathToolStripMenuItem.PerformClick()
        Click(400, 600)
        Click(820, 600)
        Click(820, 1090)
        Click(400, 1090)
        frmConfirmation.ButtonConfirmClose.PerformClick()
        HatchAndLineAreSaved()
    End Sub

    ' Dark pixels in the 25 x 100 box right of x, around y.
    Private Shared Function Ink(ByVal x As Integer, ByVal y As Integer) As Integer
        Return Enumerable.Range(x, 25).Sum(Function(px) Enumerable.Range(y - 50, 100).Count(Function(py) bmp.GetPixel(px, py).R < 128))
    End Function

    <Fact>
    Public Sub LabelsOfAClockwiseRunAreDrawnOutsideIt()
        ' North, east, then south-west back to the start runs clockwise: the north course's
        ' label goes on its west side, outside the triangle.
        Realize("N|||||100", "E|||||100", "S|45|||W|141.421")
        Dim x As Integer = CInt(translateoffsetx), y As Integer = CInt(-50 * scaleratio + translateoffsety)
        Assert.True(Ink(x - 30, y) > 0)
        Assert.Equal(0, Ink(x + 6, y))
    End Sub

    <Fact>
    Public Sub ShortLabelTooWideForItsCourseLeavesTheOthersDrawn()
        ' "E 1'" is wider than its 1 ft course and has no space to wrap at; the south course
        ' after it still gets its label, east of it.
        Dim drawn As Boolean = False
        UntilDone(Function() drawn OrElse ClickButton("OK"))
        Realize("N|||||1000", "E|||||1", "S|||||1000", "W|||||1")
        drawn = True
        Assert.True(Ink(CInt(scaleratio + translateoffsetx) + 6, CInt(-500 * scaleratio + translateoffsety)) > 0)
    End Sub

    <Fact>
    Public Sub BowedLineCanBeClickedAtItsEnd()
        ' Eight presses of Bend plus bow the 100-pixel line by 32 pixels; the arc still ends at
        ' the line's end, so it is hit near there, above the straight line's own hit band.
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 20)
        mArray(1, 13) = 32
        frmImage.PictureBox1.Refresh()
        frmresize.Hide()
        Click(106, 12)
        Assert.True(frmresize.Visible)
    End Sub

    <Fact>
    Public Sub SavedBowedLineEndsOnBothItsEnds()
        ' Bowed the other way by eight presses of Bend minus.
        frmImage.LineToolStripMenuItem.PerformClick()
        Drag(10, 20, 110, 20)
        mArray(1, 13) = -32
        Dim saved As Bitmap = SavePng()
        For Each p As Point In {New Point(40, 80), New Point(440, 80)}
            Dim inked As Integer = 0
            For x As Integer = p.X - 4 To p.X + 4
                For y As Integer = p.Y - 4 To p.Y + 4
                    If saved.GetPixel(x, y).R < 128 Then inked += 1
                Next
            Next
            Assert.True(inked > 0, p.ToString)
        Next
    End Sub

    <Fact>
    Public Sub FarAlignedTextAt360IsClickedLeftOfItsAnchor()
        ' Far alignment ends the text at its anchor, so the text lies left of the click that
        ' placed it.
        frmImage.TextToolStripMenuItem.PerformClick()
        frmtextinput.TextBox1.Text = "Oak tree"
        Click(150, 100)
        mArray(1, 2) = 360
        mArray(1, 16) = 2
        frmImage.PictureBox1.Refresh()
        frmresize.Hide()
        Click(145, 103)
        Assert.True(frmresize.Visible)
    End Sub

    <Fact>
    Public Sub SavedHatchedRectangleCoversItsShapeAndClipsNothingElse()
        ' A diagonal hatch in a rectangle at the page's lower right, then a line.
        frmImage.RectangleToolStripMenuItem.PerformClick()
        Drag(700, 900, 820, 1090)
        HatchAndLineAreSaved()
    End Sub

End Class
