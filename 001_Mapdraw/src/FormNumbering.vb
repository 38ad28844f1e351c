''' <summary>
''' Asks for the first number; OK arms the map window, whose clicks then call placebullet until
''' another tool is chosen.
''' </summary>
Public Class FormNumbering

    ''' <summary>
    ''' The number the next bullet shows.
    ''' </summary>
    Public nextnumber As Integer

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        nextnumber = CInt(NumericUpDown1.Value)
        frmImage.PictureBox1.Cursor = Cursors.Cross
        operationtype = "numbering"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds bullet nextnumber centred on p (bitmap pixels): an ellipse outline twice the markup
    ''' font's line height across, then the number as centred text on it, both scaled to the
    ''' bitmap's dpi as FormTextInput scales text.
    ''' </summary>
    Public Sub placebullet(ByVal p As Point)
        Dim res As Single = bmp.HorizontalResolution / 100
        Dim h As Integer = CInt(MainFont.Height * res)
        mCount_increase()
        mRects(mCount) = New Rectangle(p.X - h, p.Y - h, h * 2, h * 2)
        mPaths(mCount) = New Drawing2D.GraphicsPath
        mPaths(mCount).AddEllipse(mRects(mCount))
        mOptions(mCount) = "outline"
        mArray(mCount, 3) = 1
        mArray(mCount, 5) = LineThickness
        mColors(mCount) = Color.Black
        mvalidate(mCount) = True

        ' A centred text item is drawn from the middle of its rectangle's top edge.
        mCount_increase()
        mOptions(mCount) = "text"
        mText(mCount) = CStr(nextnumber)
        mArray(mCount, 16) = 1
        mFonts(mCount) = New Font(MainFont.Name, MainFont.Size * res, FontStyle.Bold)
        mPaths(mCount) = New Drawing2D.GraphicsPath
        mPaths(mCount).AddRectangle(New Rectangle(p.X, p.Y - h \ 2, h * 2, h))
        mColors(mCount) = Color.Black
        mvalidate(mCount) = True
        currentitem = mCount
        newinsert = mCount
        nextnumber += 1
        frmImage.PictureBox1.Refresh()
    End Sub

End Class
