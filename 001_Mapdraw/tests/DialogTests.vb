Imports Mapdraw

''' <summary>
''' The map window's dialogs FormSections, FormNumbering, FormColor, FormRedo and FormRotation, each
''' opened by its caller and driven from a timer that ticks inside the dialog's loop.
''' </summary>
Public Class DialogTests

    ' Runs act on the first shown dialog of type T.
    Private Shared Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        ' The timer is started before the call that opens the dialog, because that call blocks
        ' inside ShowDialog. The WinForms timer then ticks from the dialog's own message loop
        ' every 100 ms. It is stopped before act runs, so a tick during act never runs act twice.
        ' The Visible test skips a form that is already listed in OpenForms but not yet on screen.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms
                                    If TypeOf d Is T AndAlso d.Visible Then
                                        tm.Stop()
                                        act(DirectCast(d, T))
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ' Raises a control's Click: a PictureBox has no PerformClick, and PerformClick does nothing on
    ' a form that is not shown (the edit panel).
    Private Shared Sub ClickOn(ByVal c As Control)
        ' OnClick is protected on Control, so it is found with NonPublic and Instance. Invoking it
        ' still reaches any override, as a virtual call would, and raises the Click handlers
        ' whether or not the form is shown.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ' Opens the main window on an empty table (so no "cleared" question), loads sample 1 and
    ' finalizes its map.
    Private Shared Function Finalized() As Form1
        ' Fill sets toprecord to the row count minus one, so -1 marks an empty table. Realize then
        ' builds frmImage and the final map that the tests read.
        toprecord = -1
        Dim f As New Form1
        f.Show()
        f.Sample1ToolStripMenu.PerformClick()
        f.ButtonRealize.PerformClick()
        Return f
    End Function

    ' Pixels of the final map within 80 px of course i's label anchor that match test.
    Private Shared Function Ink(ByVal i As Integer, ByVal test As Func(Of Color, Boolean)) As Integer
        ' The anchor is scaled and offset the same way the map is drawn. The box is 161 by 161
        ' pixels, and GetPixel throws outside the bitmap, so the anchor must lie at least 80 px
        ' inside it.
        Dim cx As Integer = CInt(points(i, 0).X * scaleratio + translateoffsetx)
        Dim cy As Integer = CInt(points(i, 0).Y * scaleratio + translateoffsety)
        For x As Integer = cx - 80 To cx + 80
            For y As Integer = cy - 80 To cy + 80
                If test(bmp.GetPixel(x, y)) Then Ink += 1
            Next
        Next
    End Function

    <Fact>
    Public Sub SectionsEditsOneLabelAndRedraws()
        Dim f As Form1 = Finalized()
        ' Before the edit, no red pixels lie near row 1's label, which is listed as course 2.
        Dim red As Func(Of Color, Boolean) = Function(c) c.R > 200 And c.G < 80 And c.B < 80
        Assert.Equal(0, Ink(1, red))
        ' Only one row is selected, so ButtonOK also takes the text box.
        frmImage.ListBox1.SetSelected(1, True)
        ' The handler is registered before ButtonOptions opens FormSections modally, and that
        ' click returns only after OK closes it.
        WhenShown(Of FormSections)(Sub(d)
                                       d.TextBox1.Text = "Fence line"
                                       ' Index 1 is not the last item, so no colour dialog opens.
                                       ' The change handler sets ColorDialog1.Color from the name,
                                       ' which the asserts expect to be Red.
                                       d.ListBoxColor.SelectedIndex = 1
                                       d.CheckBoxSmallFont.Checked = True
                                       d.ButtonOK.PerformClick()
                                   End Sub)
        frmImage.ButtonOptions.PerformClick()
        Assert.Equal("Fence line", paths_text(1))
        Assert.Equal(Color.Red, paths_color(1))
        Assert.True(paths_font(1) And Not paths_blank(1))
        ' The label is built as "*" plus arr_sections(1, 0) "2" plus ". " plus the new text.
        Assert.Equal("*2. Fence line", frmImage.ListBox1.Items(1))
        Assert.True(Ink(1, red) > 0)
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SectionsHidesSeveralLabelsAndRedraws()
        Dim f As Form1 = Finalized()
        Dim dark As Func(Of Color, Boolean) = Function(c) c.R < 128
        Dim before0 As Integer = Ink(0, dark), before2 As Integer = Ink(2, dark)
        frmImage.ListBox1.SetSelected(0, True)
        frmImage.ListBox1.SetSelected(2, True)
        WhenShown(Of FormSections)(Sub(d)
                                       d.CheckBoxHideLabel.Checked = True
                                       d.ButtonOK.PerformClick()
                                   End Sub)
        frmImage.ButtonOptions.PerformClick()
        ' Two rows are selected, so the text box is ignored and row 1 is left untouched.
        Assert.True(paths_blank(0) And paths_blank(2) And Not paths_blank(1))
        ' No colour entry was picked (SelectedIndex is -1), so the colour is not written.
        Assert.Equal(Color.Empty, paths_color(0))
        Assert.StartsWith("#*1. ", frmImage.ListBox1.Items(0))
        Assert.StartsWith("#*3. ", frmImage.ListBox1.Items(2))
        Assert.True(Ink(0, dark) < before0 And Ink(2, dark) < before2)
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SettingsCancelKeepsTheCourseLabels()
        Dim f As Form1 = Finalized()
        Dim kept As Integer = f.ComboBoxLabels.SelectedIndex
        WhenShown(Of FormRedo)(Sub(d)
                                   ' Adding one modulo four always picks a different entry among
                                   ' four, for example 3 gives 0.
                                   d.ComboBoxLabels.SelectedIndex = (kept + 1) Mod 4
                                   d.ButtonCancel.PerformClick()
                               End Sub)
        frmImage.ButtonChangeSettings.PerformClick()
        Assert.Equal(kept, Labels)
        frmImage.Dispose()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub NumberingPlacesBulletsInOrder()
        Dim f As New Form1
        f.Show()
        ' At 100 dpi, res in placebullet is 1, so h is simply MainFont.Height.
        bmp = New Bitmap(850, 1100)
        bmp.SetResolution(100, 100)
        mCount = 0
        ' OK copies the spinner into nextnumber, and the asserts below need it to start at 1.
        WhenShown(Of FormNumbering)(Sub(d) d.ButtonOK.PerformClick())
        frmImage.ToolStripMenuItemNumberedBalls.PerformClick()
        Assert.Equal("numbering", operationtype)
        For n As Integer = 1 To 3
            frmNumbering.placebullet(New Point(100 * n, 200))
        Next
        ' Each bullet takes two slots, an ellipse at 2n-1 and its number at 2n, so three bullets
        ' give 6.
        Assert.Equal(6, mCount)
        For n As Integer = 1 To 3
            Dim r As RectangleF = mPaths(2 * n - 1).GetBounds()
            Assert.Equal("outline", mOptions(2 * n - 1))
            ' The ellipse spans p-h to p+h, so its bounds centre is p, for example (200, 200) when
            ' n is 2.
            Assert.Equal(New PointF(100 * n, 200), New PointF(r.X + r.Width / 2, r.Y + r.Height / 2))
            Assert.Equal("text", mOptions(2 * n))
            Assert.Equal(CStr(n), mText(2 * n))
        Next
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ColorSwatchSetsTagAndItemColor()
        Dim f As New Form1
        f.Show()
        mCount = 1
        currentitem = 1
        mColors(1) = Color.Black
        Dim tag As Object = Nothing
        WhenShown(Of FormColor)(Sub(d)
                                    ' The asserts show that PictureBox3 sets the tag "green" and
                                    ' the current item's colour.
                                    ClickOn(d.PictureBox3)
                                    tag = d.Tag
                                End Sub)
        ' The edit panel is not shown, so its button is clicked through ClickOn.
        ClickOn(frmresize.ButtonColor)
        Assert.Equal("green", tag)
        Assert.Equal(Color.Green, mColors(1))
        f.Dispose()
    End Sub

    ' An image of 40 x 20 with one red pixel at (1, 0), as item 1 of the edit panel.
    Private Shared Sub OneImage()
        mCount = 0
        mCount_increase()
        currentitem = 1
        mOptions(1) = "image"
        mImage(1) = New Bitmap(40, 20)
        mImage(1).SetPixel(1, 0, Color.Red)
        mImagebackup(1) = Nothing
        mPaths(1) = New Drawing2D.GraphicsPath
        mPaths(1).AddRectangle(New Rectangle(0, 0, 40, 20))
    End Sub

    <Fact>
    Public Sub WhiteOffKeepsTheImagesTurnAndFlip()
        Dim f As New Form1
        f.Show()
        OneImage()
        ' White is switched on, then the image is turned and flipped, then white is switched off.
        ' The 40 x 20 size becoming 20 x 40 shows the turn was kept, and the red pixel moving from
        ' (1, 0) to (0, 1) shows the flip was kept.
        ClickOn(frmresize.ButtonWhite)
        ClickOn(frmresize.ButtonRotate)
        ClickOn(frmresize.ButtonFlip)
        ClickOn(frmresize.ButtonWhite)
        Assert.Equal(0.0F, mArray(1, 8))
        Assert.Equal(New Size(20, 40), mImage(1).Size)
        Assert.Equal(Color.Red.ToArgb, mImage(1).GetPixel(0, 1).ToArgb)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub BringToFrontKeepsTheFlip()
        Dim f As New Form1
        f.Show()
        OneImage()
        ClickOn(frmresize.ButtonFlip)
        ClickOn(frmresize.ButtonBringtofront)
        ' The item is moved to the new last slot, 2, and the flip value 1 in column 18 moves with
        ' it.
        Assert.Equal(2, currentitem)
        Assert.Equal(1.0F, mArray(2, 18))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub RotationDialTurnsAboutItsCentre()
        Dim f As New Form1
        f.Show()
        mCount = 1
        currentitem = 1
        mOptions(1) = "line"
        Dim shown As String = ""
        WhenShown(Of FormRotation)(Sub(d)
                                       ' getangle is called directly with a dial point instead of
                                       ' a mouse event, and the label must then read 90°.
                                       d.getangle(80, 150)
                                       shown = d.Label1.Text
                                       d.ButtonClose.PerformClick()
                                   End Sub)
        ' The current item is a line, so Rotate opens the dial. In the earlier test an image was
        ' turned directly.
        ClickOn(frmresize.ButtonRotate)
        Assert.StartsWith("90°", shown)
        f.Dispose()
    End Sub

End Class
