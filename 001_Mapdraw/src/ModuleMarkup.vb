' Keeps every markup item of the drawing in parallel module-level arrays indexed by slot number,
' and supplies the routines that create, hit-test, reshape, delete and configure those items.
' Slots run from 1 to mCount: mCount_increase opens the next slot, and each insert routine fills
' its path, option string and image. mvalidate marks which slots are live, and currentitem names
' the one being worked on. Curved text is built in steps: create_curvedtext draws and crops the
' letters into bmpcurvedtext, rotate_curvedtext turns that bitmap when needed, and
' completecurvedtext copies the result into a slot. mHit picks the item under a point, cycling
' through stacked items on repeated calls through lasthit, and openResizeForm shows the frmresize
' controls that suit that item's kind.
Imports System.Math
Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Module ModuleMarkup
    ''' <summary>
    ''' Parallel per-item arrays: index n in each array describes the same markup item. New items
    ''' never land in index 0, because mCount_increase raises the count before writing, and with 200
    ''' elements the last usable slot is 199.
    ''' </summary>
    Public mPaths(199) As System.Drawing.Drawing2D.GraphicsPath
    Public mColors(199) As Color
    Public mRects(199) As Rectangle
    Public mOptions(199) As String
    Public mText(199) As String
    Public mRegions(199) As Region
    ''' <summary>
    ''' Twenty numeric values per item. In this file, column 3 is a shape code read by rendershapes
    ''' and openResizeForm. Column 4 receives completecurvedtext's tr argument, and a value of 0 or
    ''' 255 there disables the opacity-minus button. A column 6 value above 0 disables the thickness
    ''' controls. Columns 10 to 12 keep the curved-text diameter, location and direction, and a
    ''' column 15 value of 1 disables the arrows button.
    ''' </summary>
    Public mArray(199, 19) As Single
    Public mImage(199) As Bitmap
    Public mImagebackup(199) As Bitmap
    Public mFonts(199) As Font
    ''' <summary>
    ''' True for live items. mHit skips slots where it is False, and deletecurrentitem clears it
    ''' instead of compacting the arrays.
    ''' </summary>
    Public mvalidate(199) As Boolean
    ''' <summary>
    ''' Slot of the item being edited. rendershapes, openResizeForm and an editing call of
    ''' completecurvedtext work on this slot, and it becomes 0 after a delete.
    ''' </summary>
    Public currentitem As Integer = 0
    Public activeframe As Boolean = False
    ''' <summary>
    ''' Slot numbers of the items under the last point tested by mHit, filled from index 1. Index 0
    ''' stays 0, and the first 0 entry ends the list.
    ''' </summary>
    Public markuphits(9) As Integer
    Public bmp As Bitmap
    Public tmp As Bitmap
    Public operationtype As String = ""
    Public subtype As String = ""
    Public ratiox As Single
    Public ratioy As Single
    Public srcrect As Rectangle
    Public cm As Single = 1
    Public mMove As Boolean = False
    Public mDragOffset As Point
    Public dragrect As RectangleF
    Public linepath As GraphicsPath
    Public freehandpath As GraphicsPath
    Public freehandpath2 As GraphicsPath
    Public imagefilename As String = ""
    Public multilinetext As Boolean = False
    Public lastMousex As Integer
    Public lastMouseY As Integer
    Public gpb As Graphics
    Public Paint_Pen2 As Pen
    Public Paint_brush As SolidBrush
    Public cursor_path As Cursor
    ''' <summary>
    ''' Highest slot in use. Inserts raise it through mCount_increase and lower it again when
    ''' loading fails, and a delete lowers it only when the last slot is removed.
    ''' </summary>
    Public mCount As Integer = 0
    Public frmtextinput As FormTextInput
    Public frmresize As FormResize
    Public frmcurved As FormCurvedText
    Public currentfile As String = ""
    Public pathadjustmentframedrawn As Boolean = False
    Public frmConfirmation As FormConfirmation
    Public frmRotation As FormRotation


    Public wincolor As Color = Color.FromArgb(255, 237, 237, 237)
    Public MainFont As Font
    Public chordlength As Integer
   
    Public startpoint As Point
    Public endpoint As Point
    Public startpoint2 As Point
    Public endpoint2 As Point
    Public rect As Rectangle
    Public arrowdirection As Point
    Public drawingpen As Pen
    Public screenwidth As Integer
    Public screenheight As Integer
    Public cursor_eraser As Cursor
    Public showredmessage As Boolean
    Public bmp_move As Bitmap
    Public shapetype As Integer
    Public gt As Graphics
    Private last As Integer
    ''' <summary>
    ''' Work bitmap for curved text. create_curvedtext and rotate_curvedtext replace it, and
    ''' completecurvedtext copies it into mImage and then disposes it.
    ''' </summary>
    Public bmpcurvedtext As Bitmap = Nothing
    Public filesaved As Boolean = False
    Public LineThickness As Integer = 2
    ''' <summary>
    ''' Slot of the item most recently inserted or rebuilt by the insert and curved-text routines in
    ''' this module.
    ''' </summary>
    Public newinsert As Integer = 0
    Public op As String = ""

    'Markup functions------------------------------------

    Public Function create_curvedtext() As Boolean
        ' Draws the frmcurved text letter by letter along an arc into bmpcurvedtext, crops it,
        ' centres the arc on the chosen location angle, and leaves the result with a transparent
        ' background and doubled resolution. It returns False when anything throws, for example
        ' when no drawn pixel is found and the cropped bitmap would have zero size.
        Try
            Dim st As String
            Dim s As String
            Dim letter_spacing_ratio As Single
            Dim textcolor As Color
            Dim backcolor As Color
            Dim counterclockwise As Boolean
            Dim avglettersize As Single
            Dim degreesperletter As Single
            Dim diameter As Single
            Dim angle As Single
            Dim fnt As Font
            Dim stl As FontStyle
            Dim ftfam As String
            Dim gpt As Graphics
            Dim fontsize As Single
            Dim letter_distance As Single
            Dim totall As Single
            Dim sns As SizeF
            Dim charwidth As Single
            Dim stletter As SizeF
            Dim curvaturepoint As Single
            Dim maxheight As Integer
            Dim minwidth As Integer
            Dim maxwidth As Integer
            Dim minheight As Integer
            Dim clr As Color
            Dim rectsrc As Rectangle
            Dim destRect As Rectangle
            Dim dpi As Integer
            Dim angl As Single
            Dim bmpt As Bitmap
            Dim i As Integer
            Dim j As Integer
            Dim resolution_increment As Integer

            ' Val reads a leading number and gives 0 for text that does not start with one, so a
            ' blank or non-numeric diameter falls to the default of 3 below. The value is divided
            ' by cm here and turned into pixels once the DPI is read.
            diameter = Val(frmcurved.TextBoxDiameter.Text)
            diameter /= CM
            counterclockwise = frmcurved.CheckBoxCounterclock.Checked
            textcolor = frmcurved.Textbox1.ForeColor
            ' Sentinel background colour. The crop scans below treat exactly this RGB as empty,
            ' and MakeTransparent removes it at the end. Text drawn in this exact colour would
            ' therefore be cropped and become invisible. rotate_curvedtext fills with the same
            ' value.
            backcolor = Color.FromArgb(255, 128, 128, 127)

            If diameter <= 0 Then
                diameter = 3
            End If

            ' A negative location is moved up by 360, so -90 becomes 270. A value that is still
            ' not above 0, such as 0 or -400 (which becomes -40), is set to 180 for
            ' counterclockwise text and to 0 for clockwise text. A value of 360 or more becomes 0.
            angle = Val(frmcurved.TextBoxLocation.Text)

            If angle < 0 Then angle = 360 + angle

            If angle <= 0 Then
                If counterclockwise Then angle = 180 Else angle = 0
            End If

            If angle >= 360 Then angle = 0
            If angle < 0 Then angle = 0

            s = frmcurved.Textbox1.Text

            ' The document's horizontal DPI converts the diameter to pixels. Example: a diameter
            ' of 3 at 200 dpi gives a 600-pixel arc and a 720-pixel square work bitmap, 1.2 times
            ' the diameter.
            dpi = CInt(bmp.HorizontalResolution)
            diameter *= dpi
            ftfam = frmcurved.Textbox1.Font.Name

            ' Only a style of exactly Bold stays bold. Any other style, including bold italic, is
            ' drawn regular.
            If frmcurved.Textbox1.Font.Style = FontStyle.Bold Then stl = FontStyle.Bold Else stl = FontStyle.Regular
            fontsize = frmcurved.Textbox1.Font.Size

            ' The font size is scaled by dpi/100 and then doubled, and the final SetResolution(dpi
            ' * 2) halves the placed size again, so the letters are drawn at twice the pixel
            ' density at which they are shown. Example: 12 pt at 200 dpi becomes 48.
            fontsize = fontsize * dpi / 100 * 2

            fnt = New Font(ftfam, fontsize, stl)
            ' Step in pixels for the crop scans below: 200 dpi gives 10, and 96 dpi gives 5
            ' because CInt rounds 4.8.
            resolution_increment = CInt(5 * dpi / 100)
            ''Create bitmap with current textbox parameters
            bmpcurvedtext = New Bitmap(CInt(diameter * 1.2), CInt(diameter * 1.2), PixelFormat.Format24bppRgb)

                ' The 24-bit format has no alpha, so the sentinel fill is an opaque colour that
                ' the scans can compare exactly, and transparency is applied only at the end.
                gpt = Graphics.FromImage(bmpcurvedtext)
                gpt.Clear(backcolor)

                gpt.SmoothingMode = SmoothingMode.AntiAlias

                Dim p As New Point With {.X = 0, .Y = 0}

                'Count real letters size (Monotypes cannot measure real letters, so they are built on a max size not fitting the shape of the letters
                sns = gpt.MeasureString(s, fnt)
                Dim auxstringLength As Integer = s.Length
                Dim textwidth As Single = 0
                ' The width of the digit 5 is the reference letter width for letter_distance.
                stletter = gpt.MeasureString("5", fnt)
                charwidth = stletter.Width
                '-------

                For k As Integer = 0 To auxstringLength - 1
                    st = s.Substring(k, 1)
                    stletter = gpt.MeasureString(st, fnt)
                    textwidth += stletter.Width
                Next
                ' letter_distance is the mean measured letter width divided by the reference
                ' width. Example: letters measuring 10, 20 and 30 against a reference of 25 give
                ' 60 / 75 = 0.8, which shrinks the degrees given to each letter.
                letter_distance = textwidth / (auxstringLength * charwidth)

                degreesperletter = 0

                If Not counterclockwise Then 'CLOCKWISE
                    ' The two directions use different spacing divisors and arc factors.
                    ' letter_spacing_ratio divides each letter's width to get the step along the
                    ' baseline, so a larger ratio packs the letters closer together.
                    letter_spacing_ratio = 1.4F
                    ' Degrees of arc taken by a letter of average width, shrinking as the diameter
                    ' grows. Example: fontsize 72, diameter 900 and ratio 1 give 72 / (900 / 168) *
                    ' 0.65, about 8.7 degrees.
                    degreesperletter = CSng(fontsize / (diameter / 168) * letter_distance * 0.65)
                Else                  'COUNTERCLOCKWISE
                    letter_spacing_ratio = 1.55F
                    degreesperletter = CSng(fontsize / (diameter / 168) * letter_distance * 0.71)
                End If

                ' Mean measured width per letter. Each letter's turn below is scaled by its own
                ' width against this mean, so wide letters take more arc.
                avglettersize = textwidth / auxstringLength

                totall = 0
                i = 0
                j = 0
                curvaturepoint = 0

                ' Moves the drawing origin to where the first letter goes: 0.6 diameters across at
                ' the top edge for clockwise text, or also 1.05 diameters down for
                ' counterclockwise text, whose rotations below have the opposite sign so the
                ' baseline turns upward instead of downward.
                If Not counterclockwise Then gpt.TranslateTransform(CSng(diameter * 0.6), 0) Else gpt.TranslateTransform(CSng(diameter * 0.6), CSng(diameter * 1.05))

                Dim br As New SolidBrush(textcolor)

                For k As Integer = 0 To auxstringLength - 1
                    st = s.Substring(k, 1)
                    stletter = gpt.MeasureString(st, fnt)

                    ' Each letter is drawn at the current origin. The origin then moves along the
                    ' baseline by the scaled width, and the axes turn by that letter's share of
                    ' arc, so the next letter sits further round the circle.
                    gpt.DrawString(st, fnt, br, CType(p, PointF))
                    gpt.TranslateTransform(stletter.Width / letter_spacing_ratio, 0)

                    ' The turn for this letter is degreesperletter times its width over the mean
                    ' width. Example: at 8.7 degrees per letter and a mean width of 30, a 45-pixel
                    ' letter turns the axes by 13.05 degrees.
                    curvaturepoint = (degreesperletter * stletter.Width) / avglettersize
                    totall += curvaturepoint   'Degrees of arc

                    ' The loop stops before the arc would close on itself, so a long text is cut
                    ' off after almost one full turn. The letter just drawn is kept, but no turn
                    ' follows it.
                    If Math.Abs(totall) >= 360 - curvaturepoint Then Exit For
                    If Not counterclockwise Then gpt.RotateTransform(curvaturepoint) Else gpt.RotateTransform(-curvaturepoint)

                Next
                gpt.ResetTransform()
                gpt.Dispose()
                br.Dispose()
                fnt.Dispose()

                ' The crop bounds are found by sampling a grid every resolution_increment pixels
                ' and treating any colour other than the sentinel as ink. Each found edge is
                ' widened by two steps to cover ink that falls between samples.
                maxwidth = 0
                maxheight = 0
                minwidth = 0
                minheight = 0

                'Adjust bitmap to minimum dimensions by moving the writing to the origin point (0,0)
                For j = bmpcurvedtext.Width - 1 To resolution_increment + 1 Step -resolution_increment
                    For i = bmpcurvedtext.Height - 1 To resolution_increment + 1 Step -resolution_increment
                        clr = bmpcurvedtext.GetPixel(j, i)
                        If clr.R = 128 And clr.G = 128 And clr.B = 127 Then
                        Else 'color not blank
                            ' Right edge: columns are scanned from the right, so the first ink
                            ' sample gives the rightmost column, plus two steps of margin. Setting
                            ' j and i to 0 makes both Next steps go below their lower limits,
                            ' which ends both loops.
                            maxwidth = j + resolution_increment + resolution_increment
                            j = 0
                            i = 0
                        End If
                    Next
                Next

                For i = bmpcurvedtext.Height - 1 To resolution_increment + 1 Step -resolution_increment
                    For j = bmpcurvedtext.Width - 1 To resolution_increment + 1 Step -resolution_increment
                        clr = bmpcurvedtext.GetPixel(j, i)
                        If clr.R = 128 And clr.G = 128 And clr.B = 127 Then
                        Else 'color not blank
                            ' Bottom edge, found the same way, row by row from the bottom.
                            maxheight = i + resolution_increment * 2
                            j = 0
                            i = 0
                        End If
                    Next
                Next

                For j = 0 To bmpcurvedtext.Width - resolution_increment - 1 Step resolution_increment
                    For i = 0 To bmpcurvedtext.Height - resolution_increment - 1 Step resolution_increment
                    clr = bmpcurvedtext.GetPixel(j, i)
                    If clr.R = 128 And clr.G = 128 And clr.B = 127 Then
                    Else 'color not blank
                        ' Left edge, scanned from column 0 rightward and widened by two steps to
                        ' the left. Setting the counters to 99999 pushes both past their upper
                        ' limits and ends the scans.
                        minwidth = j - resolution_increment - resolution_increment
                        j = 99999
                        i = 99999
                    End If
                    Next
                Next

                ' The top edge is searched only for counterclockwise text. Clockwise text starts
                ' at row 0, so minheight stays 0 and the crop keeps the top rows.
                If counterclockwise = True Then

                    For i = 0 To bmpcurvedtext.Height - resolution_increment - 1 Step resolution_increment
                    For j = 0 To bmpcurvedtext.Width - resolution_increment - 1 Step resolution_increment
                    clr = bmpcurvedtext.GetPixel(j, i)
                    If clr.R = 128 And clr.G = 128 And clr.B = 127 Then
                    Else 'color not blank
                        minheight = i - resolution_increment * 2
                        j = 9999
                        i = 9999
                    End If
                    Next
                    Next

                End If

                'Copy actual text bitmap within min-max limits
                bmpt = New Bitmap(maxwidth - minwidth, maxheight - minheight, PixelFormat.Format24bppRgb)
                ' The found region is copied into a bitmap of exactly maxwidth - minwidth by
                ' maxheight - minheight, cleared to the sentinel first. Example: bounds from 40 to
                ' 520 across give a width of 480.
                gpt = Graphics.FromImage(bmpt)
                gpt.Clear(backcolor)

                rectsrc = New Rectangle(minwidth, minheight, bmpt.Width, bmpt.Height)
                destRect = New Rectangle(0, 0, bmpt.Width, bmpt.Height)
                gpt.DrawImage(bmpcurvedtext, destRect, rectsrc, GraphicsUnit.Pixel)
                gpt.Dispose()

                'Center the arc of letters on the selected angle
                If Not counterclockwise Then angle = angle - totall / 2 Else angle = angle + totall / 2
                ' The letters covered totall degrees starting from the chosen angle, so shifting
                ' by half of that puts the chosen angle at the arc's middle. Example: clockwise, a
                ' location of 90 and a 60-degree arc give 60, and then a rotation of 300.
                If Not angle = 0 Then
                    ' rotate_curvedtext turns counterclockwise for positive values, so 360 - angle
                    ' turns the text clockwise by angle.
                    angl = 360 - angle
                    ''Rotate the text to the selected angle for curving, using the center of lettering arc as center of rotation
                    If Not rotate_curvedtext(angl, bmpt) Then Return False
                Else
                    ' When no turn is needed, the uncropped work bitmap is swapped for a copy of
                    ' the cropped one. rotate_curvedtext makes the same swap itself in the other
                    ' branch.
                    bmpcurvedtext.Dispose()
                    bmpcurvedtext = CType(bmpt.Clone(), Bitmap)
                    bmpt.Dispose()
                End If

                ' Only pixels of exactly the sentinel colour become transparent. Anti-aliased edge
                ' pixels differ from it and stay opaque.
                bmpcurvedtext.MakeTransparent(backcolor)

                ' Doubling the DPI halves the size at which completecurvedtext places the bitmap,
                ' which matches the doubled font size. Example: a 400-pixel-wide result at 200 dpi
                ' is placed 200 document pixels wide.
                bmpcurvedtext.SetResolution(dpi * 2, dpi * 2)

                Return True

        Catch ex As Exception
            ' Any exception returns False, and completecurvedtext then stops before opening a
            ' slot.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rotates bm_in about its centre into a new bitmap just large enough for the turned corners,
    ''' and stores it in bmpcurvedtext. It disposes the current bmpcurvedtext first and disposes
    ''' bm_in at the end, so the caller must not use either afterwards. Returns False on any
    ''' exception.
    ''' </summary>
    Public Function rotate_curvedtext(ByVal rotation As Single, ByVal bm_in As Bitmap) As Boolean
        Dim origpointsPoints(3) As Point
        Dim bm As Bitmap
        Dim grp As Graphics
        Dim rotationradians As Single
        Dim cornerindex As Long
        Dim sinAlpha_D As Single
        Dim cosAlpha_D As Single
        Dim x0 As Single
        Dim y0 As Single
        Dim x, y, w, h As Single
        Try

            ' From here until the assignment below, bmpcurvedtext refers to a disposed bitmap,
            ' including when an exception returns False.
            bmpcurvedtext.Dispose()

            ' The four corners are shifted so that the bitmap centre is the origin, and then each
            ' is rotated about it.
            w = bm_in.Width
            h = bm_in.Height
            origpointsPoints(0) = New Point(0, 0)
            origpointsPoints(1) = New Point(w, 0)
            origpointsPoints(2) = New Point(0, h)
            origpointsPoints(3) = New Point(w, h)

            'go to a coordinate system that has the axis origin in the center of the shape
            'and axis orientation will be dispaced to make all point x,y points into 0 or positive
            For cornerindex = 0 To 3
                origpointsPoints(cornerindex).X = CInt(origpointsPoints(cornerindex).X - w / 2)
                origpointsPoints(cornerindex).Y = CInt(origpointsPoints(cornerindex).Y - h / 2)
            Next

            rotationradians = (rotation * Math.PI / 180)

            'Rotation
            sinAlpha_D = CSng(Math.Sin(rotationradians))
            cosAlpha_D = CSng(Math.Cos(rotationradians))

            'rotate original points
            For cornerindex = 0 To 3
                x0 = origpointsPoints(cornerindex).X
                y0 = origpointsPoints(cornerindex).Y
                ' Each corner is rotated about the centre. Example: w 200, h 100 and a rotation of
                ' 90 turn the corners (-100,-50), (100,-50), (-100,50) and (100,50) into
                ' (-50,100), (-50,-100), (50,100) and (50,-100).
                origpointsPoints(cornerindex).X = CInt(x0 * cosAlpha_D + y0 * sinAlpha_D)
                origpointsPoints(cornerindex).Y = CInt(-x0 * sinAlpha_D + y0 * cosAlpha_D)
            Next

            ' Make all vertices have positive coordinates
            x = origpointsPoints(0).X
            y = origpointsPoints(0).Y

            For cornerindex = 1 To 3
                If x > origpointsPoints(cornerindex).X Then x = origpointsPoints(cornerindex).X
                If y > origpointsPoints(cornerindex).Y Then y = origpointsPoints(cornerindex).Y
            Next
            For cornerindex = 0 To 3
                origpointsPoints(cornerindex).X = CInt(origpointsPoints(cornerindex).X - x)
                origpointsPoints(cornerindex).Y = CInt(origpointsPoints(cornerindex).Y - y)
            Next

            ' The corners are symmetric about the centre, so -2 times the smallest coordinate is
            ' the full width and height of the turned shape: 100 by 200 in the example.
            bm = New Bitmap(CInt(-2 * x), CInt(-2 * y))
            grp = Graphics.FromImage(bm)
            grp.Clear(Color.FromArgb(255, 128, 128, 127))
            ' DrawImage with three points maps the source's upper-left, upper-right and lower-left
            ' corners onto them and infers the fourth. The array is cut to those three, which are
            ' already in that order.
            ReDim Preserve origpointsPoints(2)
            grp.DrawImage(bm_in, origpointsPoints)

            bmpcurvedtext = CType(bm.Clone(), Bitmap)
            bm_in.Dispose()
            bm.Dispose()
            grp.Dispose()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds curved text from the frmcurved panel and stores it as an item. With locx and locy both
    ''' 0 a new slot is taken; otherwise slot currentitem, the item being edited, is overwritten.
    ''' The item is placed at locx, locy only when both are positive, and at pt otherwise. tr goes
    ''' into mArray slot 4.
    ''' </summary>
    Public Sub completecurvedtext(ByVal locx As Integer, ByVal locy As Integer, ByVal tr As Integer, ByVal pt As Point)
        Dim tcbd As Color
        Dim rectcb As Rectangle
        Dim wid, heigh As Integer
            ' create_curvedtext divides by the text length, so blank text is refused before it
            ' runs.
            If frmcurved.Textbox1.Text.Trim = "" Then
                MessageBox.Show("Text cannot be blank.", "Missing text", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                frmcurved.Textbox1.Focus()
                Exit Sub
            End If
            chordlength = 0
            frmImage.PictureBox1.Cursor = Cursors.Default

            If Not create_curvedtext() Then
                Exit Sub
            End If

            ' A new slot is opened only when both location arguments are 0; any other call
            ' overwrites currentitem. When exactly one of them is 0, the item is still placed at
            ' pt.
            If locx = 0 And locy = 0 Then mcount_increase() : currentitem = mCount

            Try

                mImage(currentitem) = CType(bmpcurvedtext.Clone, Bitmap)
                bmpcurvedtext.Dispose()

                mOptions(currentitem) = "curved text"
                mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                ' The placed size in document pixels goes through both resolutions.
                ' create_curvedtext set the bitmap's DPI to twice the document's, so the box is
                ' half the bitmap's pixel size: 500 by 300 pixels become 250 by 150.
                wid = CInt(mImage(currentitem).Width / mImage(currentitem).HorizontalResolution * bmp.HorizontalResolution)
                heigh = CInt(mImage(currentitem).Height / mImage(currentitem).VerticalResolution * bmp.VerticalResolution)
                rectcb = New Rectangle With {.X = pt.X, .Y = pt.Y, .Width = wid, .Height = heigh}

                If locx > 0 And locy > 0 Then
                    rectcb.X = locx
                    rectcb.Y = locy
                End If
                mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath
                mPaths(currentitem).AddRectangle(rectcb)

                mColors(currentitem) = frmcurved.Textbox1.ForeColor
                mText(currentitem) = frmcurved.Textbox1.Text
                mFonts(currentitem) = frmcurved.Textbox1.Font
                ' Column 10 keeps the diameter as typed, before the cm and DPI conversions. If
                ' CSng cannot read the text, the Catch below runs.
                mArray(currentitem, 10) = CSng(frmcurved.TextBoxDiameter.Text)

                ' Column 11 keeps the location with negative entries moved up by 360, so -30 is
                ' stored as 330. No other normalisation happens here, so 400 stays 400.
                If CDbl(frmcurved.TextBoxLocation.Text) < 0 Then mArray(currentitem, 11) = CSng(360 + CDbl(frmcurved.TextBoxLocation.Text)) Else mArray(currentitem, 11) = CSng(frmcurved.TextBoxLocation.Text)

                ' VB converts True to -1, so column 12 is -1 for counterclockwise text and 0 for
                ' clockwise text.
                mArray(currentitem, 12) = CSng(CInt(frmcurved.CheckBoxCounterclock.Checked))
                mArray(currentitem, 4) = tr
                mArray(currentitem, 8) = 1
                mvalidate(currentitem) = True
                newinsert = currentitem
                Application.DoEvents()

                tcbd = Color.FromArgb(255, 128, 128, 127)
                mImage(currentitem).MakeTransparent(tcbd)
                frmcurved.Hide()

            Catch ex As Exception
                ' On failure, a slot opened by this call is given back by lowering mCount. An
                ' edited slot keeps whatever was already written to it.
                Beep()
                If locx = 0 And locy = 0 Then mCount -= 1
                frmcurved.Hide()
            End Try
    End Sub
    ''' <summary>
    ''' Opens the next slot. It raises mCount, marks the drawing unsaved, and clears the new slot's
    ''' option, text and all twenty mArray values, so values left by an earlier item in a reused
    ''' slot do not carry over. Paths, images, regions and mvalidate are left for the caller to set.
    ''' </summary>
    Public Sub mCount_increase()
        mCount += 1
        filesaved = False
        mOptions(mCount) = ""
        mText(mCount) = ""
        For n As Integer = 0 To mArray.GetUpperBound(1)
            mArray(mCount, n) = 0
        Next
    End Sub
    ''' <summary>
    ''' Returns the slot of the live item whose region contains (ex, ey), or 0, and sets currentitem
    ''' to it. Every hit is collected in slot order into markuphits. When two or three items
    ''' overlap, lasthit makes repeated calls cycle through them; with four or more, a warning is
    ''' shown and 0 is returned. With no hit, frmresize is hidden.
    ''' </summary>
    Public Function mHit(ByVal ex As Integer, ByVal ey As Integer) As Integer
        Dim hitslot As Integer
        Dim mItemcount As Integer
        Try
            mItemcount = 1
            hitslot = 1
            ReDim markuphits(9)

            For mItemcount = 1 To mCount
                Try
                    If mvalidate(mItemcount) = True Then
                        ' A slot whose region is Nothing raises NullReferenceException here, and
                        ' the inner Catch absorbs it, so the item is just skipped. The same Catch
                        ' drops any hit past the ninth, since markuphits has indexes 0 to 9.
                        If mRegions(mItemcount).IsVisible(ex, ey) Then
                            markuphits(hitslot) = mItemcount
                            hitslot += 1

                        End If

                    End If

                Catch ex1 As Exception

                End Try

            Next
            If markuphits(1) = 0 Then
                frmresize.Hide()
            ElseIf markuphits(1) > 0 And markuphits(2) = 0 Then
                currentitem = markuphits(1)
                Application.DoEvents()
                Return markuphits(1)
            ElseIf markuphits(2) > 0 And markuphits(3) = 0 Then
                ' Two hits alternate: if the first was returned last time, the second comes now,
                ' and otherwise the first. Example: items 4 and 7 under the point with lasthit 0
                ' give 4, then 7, then 4.
                If lasthit = 1 Then
                    currentitem = markuphits(2)
                    lasthit = 2
                    Application.DoEvents()
                    Return markuphits(2)
                Else
                    currentitem = markuphits(1)
                    lasthit = 1
                    Application.DoEvents()
                    Return markuphits(1)
                End If
            ElseIf markuphits(3) > 0 And markuphits(4) = 0 Then
                ' Three hits cycle through the first, second and third and back to the first. A
                ' lasthit of 0 or 3 restarts at the first.
                If lasthit = 1 Then
                    currentitem = markuphits(2)
                    lasthit = 2
                    Application.DoEvents()
                    Return markuphits(2)
                ElseIf lasthit = 2 Then
                    currentitem = markuphits(3)
                    lasthit = 3
                    Application.DoEvents()
                    Return markuphits(3)
                Else
                    currentitem = markuphits(1)
                    lasthit = 1
                    Application.DoEvents()
                    Return markuphits(1)

                End If
            Else
                ' Four or more overlapping items are not cycled: currentitem stays unchanged, and
                ' the function falls through to return 0.
                MessageBox.Show("There are too many layers of objects.  Please unpack the items.", "Items", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex2 As Exception
            Beep()
            Return 0
        End Try

        Return 0
    End Function

    '////////////////////////

    Public lasthit As Integer = 0

    ''' <summary>
    ''' Rebuilds the path of currentitem from its rectangle in mRects, according to the shape code
    ''' in mArray column 3. A code of 1 gives an ellipse, 2 a rectangle with rounded corners, and
    ''' any other value a plain rectangle, with the code reset to 0. It then clears op, hides the
    ''' resize panel and repaints. A slot with no path makes the first Dispose throw, and the Catch
    ''' only beeps.
    ''' </summary>
    Public Sub rendershapes()

        Dim R As Rectangle
        Dim width As Integer
        Dim radius As Integer

        Try

            mPaths(currentitem).Dispose()
            mPaths(currentitem) = Nothing
            mPaths(currentitem) = New System.Drawing.Drawing2D.GraphicsPath

            R = mRects(currentitem)

            ' Each corner arc uses a square 1/48 of the rectangle's width, so a 480-pixel-wide
            ' rectangle gets 10-pixel arc boxes, a corner radius of 5.
            width = CInt(R.Width / 48)
            radius = CInt(R.Width / 5)

            Select Case mArray(currentitem, 3)

                Case 1

                    'ellipse
                    mPaths(currentitem).AddEllipse(R)

                Case 2

                    'rectangle
                    Dim DeviceRadius As Integer
                    DeviceRadius = CInt(20 * bmp.HorizontalResolution / 100)

                    ' The four arcs run clockwise from the top-left corner. AddArc joins each new
                    ' arc to the previous one's end with a straight edge, and CloseFigure adds the
                    ' left edge.
                    mPaths(currentitem).AddArc(New Rectangle(R.X, R.Y, width, width), 180, 90)
                    mPaths(currentitem).AddArc(New Rectangle(R.X + R.Width - width, R.Y, width, width), 270, 90)
                    mPaths(currentitem).AddArc(New Rectangle(R.X + R.Width - width, R.Y + R.Height - width, width, width), 0, 90)
                    mPaths(currentitem).AddArc(New Rectangle(R.X, R.Y + R.Height - width, width, width), 90, 90)
                    mPaths(currentitem).CloseFigure()

                    Application.DoEvents()

                Case Else

                    mPaths(currentitem).AddRectangle(R)

                    'regular rectangle
                    mArray(currentitem, 3) = 0

            End Select

            op = ""

            frmImage.PanelResize.Visible = False
            frmImage.PictureBox1.Refresh()

        Catch ex As Exception
            Beep()
        End Try

        Exit Sub

    End Sub
    ''' <summary>
    ''' Removes item it, after a Yes/No prompt when warning is True, and does nothing when there are
    ''' no items. The slot is only marked invalid and its path and region dropped. The arrays are
    ''' not compacted, so only removing the last slot lowers mCount, and then by one. currentitem
    ''' becomes 0, and the resize form and panel are hidden.
    ''' </summary>
    Public Sub deletecurrentitem(ByVal it As Integer, ByVal warning As Boolean)
        Dim msg As String
        Dim userselection As DialogResult
        Try

            If mCount < 1 Then Exit Sub

            If warning = True Then
                If it = mCount Then
                    msg = "OK to permanently remove the last inserted object?"
                Else
                    msg = "OK to permanently remove the current object?"
                End If
                userselection = MessageBox.Show(msg, "Delete current item", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If userselection = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            mvalidate(it) = False
            mPaths(it) = Nothing
            mRegions(it) = Nothing
            currentitem = 0

            frmImage.PictureBox1.Cursor = Cursors.Default

            ' Deleting a middle slot leaves a gap that mHit skips through mvalidate. Deleting the
            ' last slot lets the next mCount_increase reuse it.
            If it = mCount Then
                mCount -= 1
            End If

            frmresize.Hide()
            frmImage.PanelResize.Hide()
            frmImage.PictureBox1.Refresh()

        Catch ex As Exception
            Beep()
        End Try

        Exit Sub

    End Sub
    ''' <summary>
    ''' Returns the direction from startpoint to (ex, ey) in degrees, clockwise from straight up in
    ''' screen coordinates where y grows downward: right is 90, down 180, left 270 and straight up
    ''' 360. It returns 0 when both offsets are within 10 pixels, and also on any exception.
    ''' </summary>
    Public Function calculateangle(ByVal ex As Integer, ByVal ey As Integer) As Single
        Dim hypotenuse As Single
        Dim dbDegrees As Single
        Dim px As Single
        Dim py As Single

        Try

            If Abs(ex - startpoint.X) > 10 Or Abs(ey - startpoint.Y) > 10 Then

                px = CInt(ex - startpoint.X)
                py = CInt(ey - startpoint.Y)

                dbDegrees = 0

                ' Each quadrant takes the arc cosine of one offset over the distance and then
                ' shifts it. Examples with offsets (dx, dy): (20, 20) gives 90 + 45 = 135, (20,
                ' -20) gives 90 - 45 = 45, (-20, 20) gives 180 + 45 = 225, and (-20, -20) gives
                ' 450 - 135 = 315.
                If (ex - startpoint.X) > 0 Then
                    If (ey - startpoint.Y) > 0 Then
                        hypotenuse = CSng(Sqrt(px * px + py * py))
                        dbDegrees = CSng(Acos(px / hypotenuse) * 180 / PI)
                        dbDegrees = 90 + dbDegrees
                    Else
                        hypotenuse = CSng(Sqrt(px * px + py * py))
                        dbDegrees = CSng(Acos(px / hypotenuse) * 180 / PI)
                        dbDegrees = 90 - dbDegrees
                    End If
                Else
                    If (ey - startpoint.Y) > 0 Then
                        hypotenuse = CSng(Sqrt(px * px + py * py))
                        dbDegrees = CSng(Acos(py / hypotenuse) * 180 / PI)
                        dbDegrees = 180 + dbDegrees
                    Else
                        hypotenuse = CSng(Sqrt(px * px + py * py))
                        dbDegrees = CSng(Acos(px / hypotenuse) * 180 / PI)
                        dbDegrees = 450 - dbDegrees
                    End If
                End If

                Return dbDegrees

            Else
                Return 0
            End If

        Catch ex1 As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Sets up frmresize for the item in currentitem and shows it. Every optional control is first
    ''' hidden, enabled and stripped of its tooltip, so nothing carries over from the previous item.
    ''' The item's kind in mOptions then decides which controls appear and where, and mArray columns
    ''' 3, 4, 6 and 15 disable some of them.
    ''' </summary>
    Public Sub openResizeForm()

        Dim r As RectangleF
        Dim p As Point
        Dim y As Integer
        Dim q As Point

        frmresize.op = ""

        frmresize.ButtonThicknessPlus.Visible = False
        frmresize.ButtonThicknessMinus.Visible = False
        frmresize.ButtonThickness.Visible = False
        frmresize.ButtonBendPlus.Visible = False
        frmresize.ButtonBendMinus.Visible = False
        frmresize.ButtonBend.Visible = False
        frmresize.ButtonTransparencyPlus.Visible = False
        frmresize.ButtonTransparencyMinus.Visible = False
        frmresize.ButtonTransparency.Visible = False
        frmresize.ButtonColor.Visible = False
        frmresize.ButtonRotate.Visible = False
        frmresize.ButtonText.Visible = False
        frmresize.ButtonAdjustments.Visible = False
        frmresize.ButtonArrows.Visible = False
        frmresize.ButtonFill.Visible = False
        frmresize.ButtonFlip.Visible = False
        frmresize.ButtonWhite.Visible = False
        frmresize.ButtonDashStyles.Visible = False
        frmresize.LabelThickness.Visible = False
        frmresize.LabelOpacity.Visible = False
        frmresize.LabelBend.Visible = False
        frmresize.Label1.Text = ""

        frmresize.LabelOpacity.Enabled = True
        frmresize.ButtonTransparencyPlus.Enabled = True
        frmresize.ButtonTransparencyMinus.Enabled = True
        frmresize.ButtonTransparency.Enabled = True
        frmresize.ButtonArrows.Enabled = True
        frmresize.LabelThickness.Enabled = True
        frmresize.ButtonThickness.Enabled = True
        frmresize.ButtonThicknessPlus.Enabled = True
        frmresize.ButtonThicknessMinus.Enabled = True
        frmresize.ButtonDashStyles.Enabled = True
        frmresize.ButtonArrows.Enabled = True
        frmresize.ButtonFill.Enabled = True
        frmresize.ButtonWhite.Enabled = True
        frmresize.ButtonRotate.Enabled = True

        frmresize.ToolTip1.SetToolTip(frmresize.ButtonBendPlus, "")
        frmresize.ToolTip1.SetToolTip(frmresize.ButtonBendMinus, "")
        frmresize.ToolTip1.SetToolTip(frmresize.ButtonThicknessPlus, "")
        frmresize.ToolTip1.SetToolTip(frmresize.ButtonThicknessMinus, "")

        ' Controls are stacked 35 pixels apart from a Top of 10 (10, 45, 80, 115 and so on). Each
        ' label sits 8 pixels below its buttons' Top, and the form height follows the last row
        ' used.
        Select Case mOptions(currentitem)

            Case "text"

                frmresize.ButtonText.Visible = True
                frmresize.ButtonText.Text = "Text, font, color"
                frmresize.ButtonText.Top = 10
                frmresize.ButtonColor.Visible = True
                frmresize.ButtonColor.Text = "Color"
                frmresize.ButtonColor.Top = 45
                frmresize.ButtonRotate.Visible = True
                frmresize.ButtonRotate.Text = "Rotate"
                frmresize.ButtonRotate.Top = 80

                frmresize.Height = 230

            Case "outline"

                frmresize.LabelThickness.Visible = True
                frmresize.LabelThickness.Text = "Line width"
                frmresize.ButtonThicknessPlus.Visible = True
                frmresize.ButtonThicknessMinus.Visible = True
                frmresize.ButtonThickness.Visible = True
                frmresize.LabelOpacity.Visible = True
                frmresize.ButtonTransparencyPlus.Visible = True
                frmresize.ButtonTransparencyMinus.Visible = True
                frmresize.ButtonTransparency.Visible = True

                ' An outline with shape code 10 has fill and dash styles turned off.
                If mArray(currentitem, 3) = 10 Then
                    frmresize.ButtonFill.Enabled = False
                    frmresize.ButtonDashStyles.Enabled = False
                End If

                frmresize.ButtonColor.Visible = True
                frmresize.ButtonFill.Visible = True
                frmresize.ButtonDashStyles.Visible = True
                frmresize.LabelThickness.Top = 18
                frmresize.ButtonThicknessPlus.Top = 10
                frmresize.ButtonThicknessMinus.Top = 10
                frmresize.ButtonThickness.Top = 10
                frmresize.LabelOpacity.Top = 53
                frmresize.ButtonTransparencyPlus.Top = 45
                frmresize.ButtonTransparencyMinus.Top = 45
                frmresize.ButtonTransparency.Top = 45
                frmresize.ButtonColor.Top = 80
                frmresize.ButtonFill.Top = 115
                frmresize.ButtonDashStyles.Top = 150
                frmresize.Label1.Text = "Use drag handle to resize"
                frmresize.Label1.Top = 185
                frmresize.Height = 300

            Case "path"

                frmresize.LabelThickness.Visible = True
                frmresize.LabelThickness.Text = "Line width"
                frmresize.ButtonThicknessPlus.Visible = True
                frmresize.ButtonThicknessMinus.Visible = True
                frmresize.ButtonThickness.Visible = True
                frmresize.LabelOpacity.Visible = True
                frmresize.ButtonTransparencyPlus.Visible = True
                frmresize.ButtonTransparencyMinus.Visible = True
                frmresize.ButtonTransparency.Visible = True
                frmresize.ButtonColor.Visible = True
                frmresize.ButtonFill.Visible = True
                frmresize.ButtonDashStyles.Visible = True
                frmresize.ButtonArrows.Visible = True
                If mArray(currentitem, 15) = 1 Then frmresize.ButtonArrows.Enabled = False
                frmresize.LabelThickness.Top = 18
                frmresize.ButtonThicknessPlus.Top = 10
                frmresize.ButtonThicknessMinus.Top = 10
                frmresize.ButtonThickness.Top = 10
                frmresize.LabelOpacity.Top = 53
                frmresize.ButtonTransparencyPlus.Top = 45
                frmresize.ButtonTransparencyMinus.Top = 45
                frmresize.ButtonTransparency.Top = 45
                frmresize.ButtonColor.Top = 80
                frmresize.ButtonFill.Top = 115
                frmresize.ButtonDashStyles.Top = 150
                frmresize.ButtonArrows.Top = 185
                frmresize.Label1.Text = "The paths's corner points can be" & vbCrLf & "adjusted with the drag handles"
                frmresize.Label1.Top = 220
                frmresize.Height = 335

            Case "line"

                frmresize.LabelThickness.Visible = True
                frmresize.LabelThickness.Text = "Line width"
                frmresize.ButtonThicknessPlus.Visible = True
                frmresize.ButtonThicknessMinus.Visible = True
                frmresize.ButtonThickness.Visible = True
                frmresize.LabelOpacity.Visible = True
                frmresize.ButtonTransparencyPlus.Visible = True
                frmresize.ButtonTransparencyMinus.Visible = True
                frmresize.ButtonTransparency.Visible = True
                frmresize.LabelBend.Visible = True
                frmresize.LabelBend.Text = "Bend"
                frmresize.ButtonBendPlus.Visible = True
                frmresize.ButtonBendMinus.Visible = True
                frmresize.ButtonBend.Visible = True
                frmresize.ButtonColor.Visible = True

                ' For lines, codes 11 and 10 both hide dash styles and arrows and end with Label1
                ' at a Top of 150, and 11 also disables the thickness button. Other lines keep
                ' dash styles and arrows in two more rows.
                If mArray(currentitem, 3) = 11 Then
                    frmresize.LabelThickness.Top = 18
                    frmresize.ButtonThicknessPlus.Top = 10
                    frmresize.ButtonThicknessMinus.Top = 10
                    frmresize.ButtonThickness.Top = 10
                    frmresize.LabelOpacity.Top = 53
                    frmresize.ButtonTransparencyPlus.Top = 45
                    frmresize.ButtonTransparencyMinus.Top = 45
                    frmresize.ButtonTransparency.Top = 45
                    frmresize.LabelBend.Top = 88
                    frmresize.ButtonBendPlus.Top = 80
                    frmresize.ButtonBendMinus.Top = 80
                    frmresize.ButtonBend.Top = 80
                    frmresize.ButtonColor.Top = 115
                    frmresize.ButtonDashStyles.Visible = False
                    frmresize.ButtonArrows.Visible = False
                    frmresize.ButtonThickness.Enabled = False
                    frmresize.Label1.Top = 150
                    frmresize.Height = 265
                ElseIf mArray(currentitem, 3) = 10 Then
                    frmresize.LabelThickness.Top = 18
                    frmresize.ButtonThicknessPlus.Top = 10
                    frmresize.ButtonThicknessMinus.Top = 10
                    frmresize.ButtonThickness.Top = 10
                    frmresize.LabelOpacity.Top = 53
                    frmresize.ButtonTransparencyPlus.Top = 45
                    frmresize.ButtonTransparencyMinus.Top = 45
                    frmresize.ButtonTransparency.Top = 45
                    frmresize.LabelBend.Top = 88
                    frmresize.ButtonBendPlus.Top = 80
                    frmresize.ButtonBendMinus.Top = 80
                    frmresize.ButtonBend.Top = 80
                    frmresize.ButtonColor.Top = 115
                    frmresize.ButtonDashStyles.Visible = False
                    frmresize.ButtonArrows.Visible = False
                    frmresize.Label1.Top = 150
                    frmresize.Height = 265
                Else
                    frmresize.LabelThickness.Top = 18
                    frmresize.ButtonThicknessPlus.Top = 10
                    frmresize.ButtonThicknessMinus.Top = 10
                    frmresize.ButtonThickness.Top = 10
                    frmresize.LabelOpacity.Top = 53
                    frmresize.ButtonTransparencyPlus.Top = 45
                    frmresize.ButtonTransparencyMinus.Top = 45
                    frmresize.ButtonTransparency.Top = 45
                    frmresize.LabelBend.Top = 88
                    frmresize.ButtonBendPlus.Top = 80
                    frmresize.ButtonBendMinus.Top = 80
                    frmresize.ButtonBend.Top = 80
                    frmresize.ButtonColor.Top = 115
                    frmresize.ButtonDashStyles.Visible = True
                    frmresize.ButtonArrows.Visible = True
                    frmresize.ButtonDashStyles.Top = 150
                    frmresize.ButtonArrows.Top = 185
                    frmresize.Label1.Top = 220
                    frmresize.Height = 335
                End If

                frmresize.Label1.Text = "Use drag handle to resize" & vbCrLf & "and rotate"

            Case "image"

                frmresize.LabelOpacity.Visible = True
                frmresize.ButtonTransparencyPlus.Visible = True
                frmresize.ButtonTransparencyMinus.Visible = True
                frmresize.ButtonTransparency.Visible = True
                frmresize.ButtonWhite.Visible = True
                frmresize.ButtonRotate.Visible = True
                frmresize.LabelOpacity.Top = 18
                frmresize.ButtonTransparencyPlus.Top = 10
                frmresize.ButtonTransparencyMinus.Top = 10
                frmresize.ButtonTransparency.Top = 10
                frmresize.ButtonWhite.Top = 45
                frmresize.ButtonRotate.Top = 80

                If mArray(currentitem, 3) = 7 Then
                    frmresize.ButtonWhite.Enabled = False
                    frmresize.ButtonRotate.Enabled = False
                End If

                frmresize.Label1.Text = "Use drag handle to resize"
                frmresize.Label1.Top = 115
                frmresize.Height = 230

            ' Curved text reuses the thickness row, relabelled Angle, together with the bend row.
            ' Only this kind gets the tooltips about CTRL for larger steps.
            Case "curved text"

                frmresize.LabelBend.Visible = True
                frmresize.LabelBend.Text = "Bend"
                frmresize.ButtonBendPlus.Visible = True
                frmresize.ButtonBendMinus.Visible = True
                frmresize.ButtonBend.Visible = True
                frmresize.LabelThickness.Visible = True
                frmresize.LabelThickness.Text = "Angle"
                frmresize.ButtonThicknessPlus.Visible = True
                frmresize.ButtonThicknessMinus.Visible = True
                frmresize.ButtonThickness.Visible = True
                frmresize.LabelOpacity.Visible = True
                frmresize.ButtonTransparencyPlus.Visible = True
                frmresize.ButtonTransparencyMinus.Visible = True
                frmresize.ButtonTransparency.Visible = True
                frmresize.ButtonText.Visible = True
                frmresize.ButtonText.Text = "Text, font, color"
                frmresize.ButtonFlip.Visible = True
                frmresize.LabelThickness.Top = 18
                frmresize.ButtonThicknessPlus.Top = 10
                frmresize.ButtonThicknessMinus.Top = 10
                frmresize.ButtonThickness.Top = 10
                frmresize.LabelBend.Top = 53
                frmresize.ButtonBendPlus.Top = 45
                frmresize.ButtonBendMinus.Top = 45
                frmresize.ButtonBend.Top = 45
                frmresize.LabelOpacity.Top = 88
                frmresize.ButtonTransparencyPlus.Top = 80
                frmresize.ButtonTransparencyMinus.Top = 80
                frmresize.ButtonTransparency.Top = 80
                frmresize.ButtonText.Top = 135
                frmresize.ButtonFlip.Top = 170
                frmresize.Height = 310
                frmresize.ToolTip1.SetToolTip(frmresize.ButtonBendPlus, "Press CTRL for larger steps")
                frmresize.ToolTip1.SetToolTip(frmresize.ButtonBendMinus, "Press CTRL for larger steps")
                frmresize.ToolTip1.SetToolTip(frmresize.ButtonThicknessPlus, "Press CTRL for larger steps")
                frmresize.ToolTip1.SetToolTip(frmresize.ButtonThicknessMinus, "Press CTRL for larger steps")

        End Select

        ' These checks run after the layout for every kind. A column 6 value above 0 disables the
        ' thickness or angle row, and a column 4 value of 0 or 255 disables the opacity-minus
        ' button.
        If mArray(currentitem, 6) > 0 Then

            frmresize.LabelThickness.Enabled = False
            frmresize.ButtonThickness.Enabled = False
            frmresize.ButtonThicknessPlus.Enabled = False
            frmresize.ButtonThicknessMinus.Enabled = False

        End If

        If mArray(currentitem, 4) = 255 Or mArray(currentitem, 4) = 0 Then

            frmresize.ButtonTransparencyMinus.Enabled = False

        End If


        ' The screen position of PictureBox1's corner plus the item's right edge, scaled by
        ' ratiox, gives a Left that the lines below replace.
        q = New Point(0, 0)
        p = frmMain.PictureBox1.PointToScreen(q)
        r = mPaths(currentitem).GetBounds()
        frmresize.Left = CInt(p.X + (r.X + r.Width) / ratiox + 50)
        y = CInt(r.Y / ratioy - 100)


        If y + frmresize.Height > screenheight Then
            y = screenheight - frmresize.Height
        End If


        ' The form is finally anchored beside frmImage.Panel1, to its right and 80 pixels below
        ' its top, whatever the item's position.
        frmresize.Left = CInt(frmImage.Panel1.Left + frmImage.Panel1.Width)
        frmresize.Top = frmImage.Panel1.Top + 80


        frmresize.Show()
        frmImage.PictureBox1.Refresh()

        frmresize.op = ""
        frmresize.ButtonUtility.Focus()

    End Sub
    ''' <summary>
    ''' Builds cursor_path and cursor_eraser from images 3 and 5 of frmImage.ImageListCursors, with
    ''' white made transparent. Each cursor is created from an icon handle taken from its bitmap,
    ''' and the bitmaps are disposed afterwards. Any failure beeps and leaves the cursors as they
    ''' were.
    ''' </summary>
    Public Sub createcursors()

        Try

            Dim b As Bitmap
            b = New Bitmap(frmImage.ImageListCursors.Images(3))
            b.MakeTransparent(Color.White)
            cursor_path = New Cursor(b.GetHicon)


            Dim b2 As Bitmap
            b2 = New Bitmap(frmImage.ImageListCursors.Images(5))
            b2.MakeTransparent(Color.White)
            cursor_eraser = New Cursor(b2.GetHicon)

            Application.DoEvents()

            b.Dispose()
            b2.Dispose()

        Catch ex As Exception
            Beep()
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick a file and adds it as a new image item, which becomes the current item.
    ''' Large images are placed at half size, and when the file cannot be read as a bitmap the Catch
    ''' shows a message and gives the slot back.
    ''' </summary>
    Public Sub insert_image()
        Dim j As Integer
        Dim width, height, left, top As Integer

        operationtype = ""

        frmImage.PictureBox1.Cursor = Cursors.Default
        ' The first filter, All files, is preselected, so any file can be chosen, and a file that
        ' is not an image fails in the Bitmap constructor.
        frmMain.OpenFileDialog1.Filter = "All files (*.*)|*.*|Graphics Files (*.*)|*.tif;*.bmp;*.gif;*.png;*.jpg"
        frmMain.OpenFileDialog1.FilterIndex = 1
        If frmMain.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            imagefilename = frmMain.OpenFileDialog1.FileName
            frmMain.OpenFileDialog1.FileName = ""
            If imagefilename <> "" Then
                Try
                    mCount_increase()
                    mImage(mCount) = New Bitmap(imagefilename)
                    Application.DoEvents()
                    ' If the image's physical width is more than three quarters of the document's,
                    ' doubling its DPI halves its placed size. Example: a document 2000 pixels
                    ' wide at 200 dpi and an image 1600 pixels wide at 200 dpi give 400 dpi and a
                    ' placed width of 1600 / 400 * 200 = 800.
                    If mImage(mCount).Width / mImage(mCount).HorizontalResolution > bmp.Width / bmp.HorizontalResolution * 0.75 Then
                        mImage(mCount).SetResolution(mImage(mCount).HorizontalResolution * 2, mImage(mCount).VerticalResolution * 2)
                    End If
                    width = CInt(mImage(mCount).Width / mImage(mCount).HorizontalResolution * bmp.HorizontalResolution)
                    height = CInt(mImage(mCount).Height / mImage(mCount).VerticalResolution * bmp.VerticalResolution)
                    ' Each position starts at 200 and subtracts the picture box offset converted
                    ' with ratiox or ratioy. Example: a Left of -100 with ratiox 2 gives a left of
                    ' 400.
                    left = CInt(200 - (frmImage.PictureBox1.Left * ratiox))
                    top = CInt(200 - (frmImage.PictureBox1.Top * ratioy))
                    Dim rect As Rectangle
                    rect = New Rectangle(left, top, width, height)
                    mPaths(mCount) = New System.Drawing.Drawing2D.GraphicsPath
                    mPaths(mCount).AddRectangle(rect)
                    mOptions(mCount) = "image"
                    mImagebackup(mCount) = Nothing
                    mvalidate(mCount) = True
                    ' GetPixelFormatSize gives bits per pixel, so any image above 1 bit per pixel
                    ' gets red as its item colour.
                    j = Image.GetPixelFormatSize(mImage(mCount).PixelFormat)
                    If j > 1 Then mColors(mCount) = Color.Red
                    ' When the document's horizontal and vertical DPI differ by more than 10, the
                    ' image's vertical DPI is set so that its two resolutions keep the document's
                    ' ratio. Example: a 200 by 100 dpi document and an image at 300 dpi give 150
                    ' vertically.
                    If Abs(bmp.HorizontalResolution - bmp.VerticalResolution) > 10 Then
                        mImage(mCount).SetResolution(mImage(mCount).HorizontalResolution, mImage(mCount).HorizontalResolution * bmp.VerticalResolution / bmp.HorizontalResolution)
                    End If
                    imagefilename = ""
                    mvalidate(mCount) = True
                    mRegions(mCount) = Nothing

                    currentitem = mCount
                    newinsert = mCount
                    frmImage.PictureBox1.Refresh()

                Catch ex As Exception
                    ' mCount was raised before the failure, so lowering it gives the slot back.
                    imagefilename = ""
                    MessageBox.Show("Cannot open the image file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    mCount -= 1
                    Exit Sub
                End Try
            Else
                mCount -= 1
            End If

        End If
    End Sub
    ''' <summary>
    ''' Adds the clipboard bitmap, if there is one, as a new image item at document position (360,
    ''' 300), and makes it current. Its DPI is set to the document's, so it is placed at its own
    ''' pixel size unless it is wider than three quarters of the document. Then the doubled DPI
    ''' halves it: with a 1000-pixel-wide document, an 800-pixel image is placed 400 pixels wide.
    ''' </summary>
    Public Sub insert_clipboardimage()
        Dim j As Integer
        Dim width As Integer
        Dim height As Integer
        Dim left As Integer
        Dim top As Integer
        Dim rect As Rectangle

        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Bitmap) Then
            Try

                Dim dataObj As IDataObject
                dataObj = Clipboard.GetDataObject()
                mcount_increase()
                mImage(mCount) = CType(dataObj.GetData(DataFormats.Bitmap), Bitmap)
                mImage(mCount).SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
                Application.DoEvents()

                If mImage(mCount).Width / mImage(mCount).HorizontalResolution > bmp.Width / bmp.HorizontalResolution * 0.75 Then
                    mImage(mCount).SetResolution(mImage(mCount).HorizontalResolution * 2, mImage(mCount).VerticalResolution * 2)
                End If

                width = CInt(mImage(mCount).Width / mImage(mCount).HorizontalResolution * bmp.HorizontalResolution)
                height = CInt(mImage(mCount).Height / mImage(mCount).VerticalResolution * bmp.VerticalResolution)
                left = 360
                top = 300
                rect = New Rectangle(left, top, width, height)
                mPaths(mCount) = New System.Drawing.Drawing2D.GraphicsPath
                mPaths(mCount).AddRectangle(rect)
                mOptions(mCount) = "image"
                mImagebackup(mCount) = Nothing
                mvalidate(mCount) = True
                j = Image.GetPixelFormatSize(mImage(mCount).PixelFormat)
                If j > 1 Then mColors(mCount) = Color.Red
                currentitem = mCount
                newinsert = mCount
                mvalidate(mCount) = True
                mRegions(mCount) = Nothing
                frmImage.PictureBox1.Refresh()

            Catch ex As Exception
                MessageBox.Show("Problem opening the image.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' The slot opened above is given back when reading or placing the bitmap fails.
                mCount -= 1
                Exit Sub
            End Try
        Else
            MessageBox.Show("There is no image in the Clipboard.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
End Module
