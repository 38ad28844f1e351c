''' <summary>
''' Floating toolbox that edits the selected markup item, the one at index ModuleMarkup.currentitem.
''' It works by changing that item's entries in ModuleMarkup's parallel per-item arrays (mArray
''' columns, mPaths, mFonts, mColors, mImage, mImagebackup and others) and then repainting
''' ModuleMain.frmImage.PictureBox1. Size handlers either change the font, rebuild a plain rectangle
''' scaled by imagesize's aspect ratio, or go through resizemarkup, which rebuilds the item's
''' GraphicsPath from its bounds. Curved-text edits are written into ModuleMarkup.frmcurved's
''' controls and applied by calling ModuleMarkup.completecurvedtext. Many handlers enable or disable
''' sibling buttons to track how far a stepped value can still move. Closing the form only hides it,
''' so one instance and its fields persist between uses.
''' </summary>
Public Class FormResize

    ''' <summary>
    ''' Step in bitmap pixels for one size click. Every size handler overwrites it from the bitmap's
    ''' horizontal resolution before using it, so the initial 8 only matters to code that reads it
    ''' before any size click.
    ''' </summary>
    Public stp As Integer = 8 'grid size of move
    ''' <summary>
    ''' Its Height/Width ratio sets the height of image, barcode and curved-text rectangles in
    ''' Button12_Click and Button6_Click. Width must be nonzero for that ratio to give a finite
    ''' height.
    ''' </summary>
    Public imagesize As Size
    Public iteration As Integer = 0
    Dim clr As Color = Color.FromArgb(255, 128, 128, 128)
    Dim pn As New Pen(clr, 5)
    Dim br As New SolidBrush(clr)
    Dim br2 As New SolidBrush(Color.White)
    Dim fnt As New Font("Arial", 9)
    Dim help As String = ""
    ''' <summary>
    ''' Tag for the last action taken here ("text", "color", "fill", "arrow", "opacity", "width",
    ''' "white"). It is set to empty for size, delete, bend and curved-text position changes.
    ''' </summary>
    Public op As String = ""
    Dim bdr As Boolean = False
    Dim pn2 As New Pen(Color.FromArgb(255, 144, 144, 144), 3)
    Dim pn1 As New Pen(Color.FromArgb(255, 51, 153, 255), 3)
    Dim prevdashstyle As Integer = 0


    ''' <summary>
    ''' Grows the current item by one step. Text gets a font one point larger. Image, barcode and
    ''' curved text get a wider rectangle whose height follows imagesize. Outline items with column
    ''' 3 equal to 3 get two steps of height through resizemarkup, and any other item gets one step
    ''' of height.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As EventArgs)
        op = ""
        ' Holding Ctrl gives a fine step. At 96 dpi the normal step is CInt(96 / 25) = CInt(3.84)
        ' = 4 pixels and the Ctrl step is CInt(0.96) = 1 pixel, since stp is an Integer.
        If Control.ModifierKeys = Keys.Control Then stp = ModuleMarkup.bmp.HorizontalResolution / 100 Else stp = ModuleMarkup.bmp.HorizontalResolution / 25
        Try
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "text" Then
                Dim n As String = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Name
                Dim s As Single = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Size + 1
                Dim t As String = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Style
                ' Name and style carry over and only the size rises by one, so a 12-point font
                ' becomes 13-point. The new Font replaces the entry, and drawing picks it up on
                ' the next repaint.
                ModuleMarkup.mFonts(ModuleMarkup.currentitem) = New Font(n, s, CInt(t), GraphicsUnit.Point)
            ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "image" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "barcode" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                ' The resize handle panel is hidden because the item's bounds are about to change
                ' under it.
                ModuleMain.frmImage.PanelResize.Visible = False
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ' The step is scaled again by resolution / 100. At 96 dpi with stp 4 the width
                ' grows by 3.84, so 200 becomes 203.84. With imagesize 400 x 300 the height is
                ' then 203.84 x 0.75 = 152.88.
                rectf.Width = rectf.Width + stp * ModuleMarkup.bmp.HorizontalResolution / 100
                rectf.Height = rectf.Width * (imagesize.Height / imagesize.Width)
                ' The path is rebuilt as a single rectangle that keeps the old top-left corner, so
                ' the item grows right and down.
                ModuleMarkup.mPaths(ModuleMarkup.currentitem) = Nothing
                ModuleMarkup.mPaths(ModuleMarkup.currentitem) = New Drawing2D.GraphicsPath
                ModuleMarkup.mPaths(ModuleMarkup.currentitem).AddRectangle(rectf)
            ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" And ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 3 Then
                resizemarkup(ModuleMarkup.currentitem, 0, stp * 2)
            Else
                resizemarkup(ModuleMarkup.currentitem, 0, stp)
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            ' Any exception in the branches above ends here with a beep and no repaint.
            Beep()
        End Try

    End Sub

    ''' <summary>
    ''' Narrows the current item by one step (two for outline items whose column 3 is 3) through
    ''' resizemarkup. For image items that call keeps the aspect ratio, so the height shrinks too.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs)
        op = ""
        ' Same step rule as Button12_Click: about 4 pixels at 96 dpi, or 1 pixel with Ctrl.
        If Control.ModifierKeys = Keys.Control Then stp = ModuleMarkup.bmp.HorizontalResolution / 100 Else stp = ModuleMarkup.bmp.HorizontalResolution / 25
        If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" And ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 3 Then
            resizemarkup(ModuleMarkup.currentitem, -stp * 2, 0)
        Else
            resizemarkup(ModuleMarkup.currentitem, -stp, 0)
            ModuleMain.frmImage.PictureBox1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of Button12_Click that shrinks instead. Text loses one point of size, rectangles lose
    ''' stp x resolution / 100 of width, and other items lose height through resizemarkup.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs)
        op = ""
        If Control.ModifierKeys = Keys.Control Then stp = ModuleMarkup.bmp.HorizontalResolution / 100 Else stp = ModuleMarkup.bmp.HorizontalResolution / 25
        If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "text" Then
            Dim n As String = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Name
            Dim s As Single = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Size - 1
            Dim t As String = ModuleMarkup.mFonts(ModuleMarkup.currentitem).Style
            ' The size is one point smaller with the same name and style, so 13 becomes 12.
            ModuleMarkup.mFonts(ModuleMarkup.currentitem) = New Font(n, s, CInt(t), GraphicsUnit.Point)
            ModuleMain.frmImage.PictureBox1.Refresh()
        ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "image" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "barcode" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
            ModuleMain.frmImage.PanelResize.Visible = False

            Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds

            ' At 96 dpi with stp 4 a 200-wide rectangle becomes 196.16 wide, and its height
            ' follows imagesize's ratio exactly as in Button12_Click.
            rectf.Width = rectf.Width - stp * ModuleMarkup.bmp.HorizontalResolution / 100
            rectf.Height = rectf.Width * (imagesize.Height / imagesize.Width)
            ModuleMarkup.mPaths(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mPaths(ModuleMarkup.currentitem) = New Drawing2D.GraphicsPath
            ModuleMarkup.mPaths(ModuleMarkup.currentitem).AddRectangle(rectf)
            ModuleMain.frmImage.PictureBox1.Refresh()
        ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" And ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 3 Then
            resizemarkup(ModuleMarkup.currentitem, 0, -stp * 2)
            ModuleMain.frmImage.PictureBox1.Refresh()
        Else
            resizemarkup(ModuleMarkup.currentitem, 0, -stp)
            ModuleMain.frmImage.PictureBox1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Widens the current item by one step (two for outline items whose column 3 is 3) through
    ''' resizemarkup. Image items keep their aspect ratio there.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs)
        op = ""
        If Control.ModifierKeys = Keys.Control Then stp = ModuleMarkup.bmp.HorizontalResolution / 100 Else stp = ModuleMarkup.bmp.HorizontalResolution / 25
        If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" And ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 3 Then
            resizemarkup(ModuleMarkup.currentitem, stp * 2, 0)
        Else
            resizemarkup(ModuleMarkup.currentitem, stp, 0)
            ModuleMain.frmImage.PictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Cancels the close so the form instance survives and can be shown again with its fields
    ''' intact. It also restores the picture box cursor and hides the resize handle.
    ''' </summary>
    Private Sub FormResize_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ModuleMain.frmImage.PictureBox1.Cursor = Cursors.Default
        ModuleMain.frmImage.PanelResize.Visible = False
        Me.Hide()
        ModuleMain.frmImage.PictureBox1.Refresh()
        ' Without this the form would be disposed, and later references through
        ' ModuleMarkup.frmresize would point at a dead form.
        e.Cancel = True
    End Sub

    Private Sub FormResize_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' TopMost keeps the toolbox above the image form while the user works on the picture.
        TopMost = True
        ' Places ButtonUtility left of the client area, so it is out of sight while still
        ' belonging to the form.
        ButtonUtility.Left = -100
    End Sub

    ''' <summary>
    ''' Opens an edit dialog for the item's text. Plain text uses a new FormTextInput filled from
    ''' the item's text, color, font and alignment. Curved text uses a new FormCurvedText stored in
    ''' ModuleMarkup.frmcurved. Other item types only get the repaint.
    ''' </summary>
    Private Sub ButtonText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonText.Click
        Try
            op = "text"
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "text" Then
                ' A new dialog is created each time, so no state from an earlier edit carries
                ' over.
                ModuleMarkup.frmtextinput = New FormTextInput

                ModuleMarkup.frmtextinput.TextBox1.Text = ModuleMarkup.mText(ModuleMarkup.currentitem)
                ' A CR LF pair in the stored text marks it as multiline. In that case the dialog
                ' opens in multiline mode without an accept button, so Enter adds a line instead
                ' of closing the dialog.
                If ModuleMarkup.mText(ModuleMarkup.currentitem).IndexOf(ChrW(13).ToString + ChrW(10).ToString) > -1 Then
                    ModuleMarkup.frmtextinput.CheckBoxMultiline.Checked = True
                    ModuleMarkup.frmtextinput.TextBox1.Multiline = True
                    ModuleMarkup.frmtextinput.TextBox1.WordWrap = False
                    ModuleMarkup.frmtextinput.AcceptButton = Nothing

                    ModuleMarkup.frmtextinput.TextBox1.Height = 80
                    ' Column 16 picks the alignment radio button: 0 left, 1 center, 2 right. Any
                    ' other value leaves the dialog's default choice.
                    If ModuleMarkup.mArray(ModuleMarkup.currentitem, 16) = 0 Then
                        ModuleMarkup.frmtextinput.RadioButtonAlignmentLeft.Checked = True
                    ElseIf ModuleMarkup.mArray(ModuleMarkup.currentitem, 16) = 1 Then
                        ModuleMarkup.frmtextinput.RadioButtonAlignmentCenter.Checked = True
                    ElseIf ModuleMarkup.mArray(ModuleMarkup.currentitem, 16) = 2 Then
                        ModuleMarkup.frmtextinput.RadioButtonAlignmentRight.Checked = True
                    End If
                Else
                    ModuleMarkup.frmtextinput.CheckBoxMultiline.Checked = False
                    ModuleMarkup.frmtextinput.TextBox1.Multiline = False
                    ModuleMarkup.frmtextinput.TextBox1.WordWrap = True
                    ' Single-line text gets a one-line box 30 pixels high with word wrap on.
                    ModuleMarkup.frmtextinput.TextBox1.Height = 30
                End If
                ModuleMarkup.frmtextinput.Text = "Text Annotation (EDIT)"
                ModuleMarkup.frmtextinput.ButtonOK.Text = "OK"
                ModuleMarkup.frmtextinput.ButtonOK.Visible = True
                ModuleMarkup.frmtextinput.LabelInstructions.Visible = False
                ModuleMarkup.frmtextinput.TextBox1.ForeColor = ModuleMarkup.mColors(ModuleMarkup.currentitem)
                ' The font size is scaled by 100 / horizontal resolution, so the text box shows
                ' the text at screen size. For example, 24 points at 192 dpi shows as 12.5 points.
                ModuleMarkup.frmtextinput.TextBox1.Font = New System.Drawing.Font(ModuleMarkup.mFonts(ModuleMarkup.currentitem).Name, ModuleMarkup.mFonts(ModuleMarkup.currentitem).Size / ModuleMarkup.bmp.HorizontalResolution * 100, ModuleMarkup.mFonts(ModuleMarkup.currentitem).Style)
                Dim X = 100
                Dim Y = 200
                ModuleMarkup.frmtextinput.Location = New Point(X, Y)
                ModuleMarkup.frmtextinput.TopMost = True
                ' ShowDialog blocks until the dialog closes, so the repaint below runs after any
                ' edit the dialog made.
                ModuleMarkup.frmtextinput.ShowDialog()
            ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                ' Curved text takes its diameter, angle and direction from columns 10, 11 and 12.
                ' The bend, flip and position buttons read and write ModuleMarkup.frmcurved, so it
                ' must exist before they are used on curved text.
                ModuleMarkup.frmcurved = New FormCurvedText
                ModuleMarkup.frmcurved.Textbox1.ForeColor = ModuleMarkup.mColors(ModuleMarkup.currentitem)
                ModuleMarkup.frmcurved.Textbox1.Text = ModuleMarkup.mText(ModuleMarkup.currentitem)
                ModuleMarkup.frmcurved.Textbox1.Font = ModuleMarkup.mFonts(ModuleMarkup.currentitem)
                ModuleMarkup.frmcurved.TextBoxDiameter.Text = ModuleMarkup.mArray(ModuleMarkup.currentitem, 10)
                ModuleMarkup.frmcurved.TextBoxLocation.Text = ModuleMarkup.mArray(ModuleMarkup.currentitem, 11)
                ModuleMarkup.frmcurved.CheckBoxCounterclock.Checked = CBool(ModuleMarkup.mArray(ModuleMarkup.currentitem, 12))
                ModuleMarkup.frmcurved.Text = "Curved Text (EDIT)"
                ModuleMarkup.frmcurved.LabelInstructions.Visible = False
                ModuleMarkup.frmcurved.ButtonTextOK.Visible = True
                Dim X = 100
                Dim Y = 200
                ModuleMarkup.frmcurved.Location = New Point(X, Y)
                ModuleMarkup.frmcurved.TopMost = True
                ModuleMarkup.frmcurved.TopMost = True
                ModuleMarkup.frmcurved.ShowDialog()
            End If
            ' Repaints both this toolbox and the picture box so controls and markup reflect the
            ' edit.
            Refresh()
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a color for the current item from FormColor. The choice comes back as a
    ''' string in the dialog's Tag.
    ''' </summary>
    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        Try
            op = "color"
            Dim frmcolor As New FormColor
            ' The color picker goes 4 pixels right of this toolbox, but never past the image
            ' form's right edge. With toolbox Left 900 and Width 200, image form Left 0 and Width
            ' 1200, and picker Width 150, Left is Min(1104, 1050) = 1050.
            frmcolor.Left = Math.Min(ModuleMarkup.frmresize.Left + ModuleMarkup.frmresize.Width + 4, ModuleMain.frmImage.Left + ModuleMain.frmImage.Width - frmcolor.Width)
            frmcolor.Top = ModuleMarkup.frmresize.Top - 20
            frmcolor.TopMost = True
            ' For items whose column 3 is 10, PictureBox6 is hidden, removing that choice from the
            ' picker.
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 10 Then frmcolor.PictureBox6.Visible = False
            frmcolor.ShowDialog()
            ' The Tag is read only after the modal picker has closed, and it names the chosen
            ' swatch.
            Dim st As String = CStr(frmcolor.Tag)
            Select Case st
                Case "red" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.Red
                Case "blue" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.Blue
                Case "green" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.Green
                Case "black" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.Black
                Case "white" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.White
                Case "yellow" : ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.FromArgb(224, 224, 0)
                ' "other" opens the shared ColorDialog, and a cancel there keeps the current
                ' color.
                Case "other" : If ModuleMain.frmImage.ColorDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then ModuleMarkup.mColors(ModuleMarkup.currentitem) = ModuleMain.frmImage.ColorDialog1.Color
                ' Any unrecognised Tag leaves the color as it was and returns without repainting.
                Case Else : Exit Sub
            End Select
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            ' Unlike most handlers here, failures in this one show the exception message instead
            ' of beeping.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Steps the fill setting in column 6 for outline, path and freehand items. It then enables or
    ''' disables the dash, arrow, transparency and thickness controls to match the new value.
    ''' </summary>
    Private Sub ButtonFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFill.Click
        Try
            op = "fill"
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "path" Or ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "freehand" Then
                ' Any fill change resets column 14 (the dash setting stepped by
                ' ButtonDashStyles_Click) to 0.
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 0
                Dim maxval As Integer = 6
                If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" Then maxval = 2
                ' Column 6 counts up to maxval and then wraps to 0. Outline runs 0, 1, 2, 0, while
                ' path and freehand run 0 through 6 and back to 0.
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) < maxval Then
                    ' At value 1 a black item skips ahead. An outline goes straight back to 0, so
                    ' it cycles 0, 1, 0. A path or freehand item jumps to 3, so it cycles 0, 1, 3,
                    ' 4, 5, 6, 0.
                    If ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 1 And ModuleMarkup.mColors(ModuleMarkup.currentitem) = Color.Black Then
                        If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "outline" Then
                            ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 0 '96 white
                        Else
                            ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) + 2 '48 gray
                        End If
                    Else
                        ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) + 1
                    End If
                Else
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 0
                End If
                ' Dash styles and arrows are offered only while column 6 is 0. Any other fill
                ' value disables them and clears the arrow setting in column 7.
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 0 Then
                    ModuleMarkup.frmresize.ButtonDashStyles.Enabled = True
                    ModuleMarkup.frmresize.ButtonArrows.Enabled = True
                Else
                    ModuleMarkup.frmresize.ButtonDashStyles.Enabled = False
                    ModuleMarkup.frmresize.ButtonArrows.Enabled = False
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 7) = 0
                End If
            End If
            ' For path items, fill values 3 to 6 disable all three transparency buttons, and
            ' values 0 to 2 enable them.
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "path" Then
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) > 2 And ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) < 7 Then
                    ModuleMarkup.frmresize.ButtonTransparencyMinus.Enabled = False
                    ModuleMarkup.frmresize.ButtonTransparencyPlus.Enabled = False
                    ModuleMarkup.frmresize.ButtonTransparency.Enabled = False
                Else
                    ModuleMarkup.frmresize.ButtonTransparencyMinus.Enabled = True
                    ModuleMarkup.frmresize.ButtonTransparencyPlus.Enabled = True
                    ModuleMarkup.frmresize.ButtonTransparency.Enabled = True
                End If
            End If
            ' This check runs for every item type. Fill values 1 and 2 disable the thickness label
            ' and buttons, and all other values enable them.
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 1 Or ModuleMarkup.mArray(ModuleMarkup.currentitem, 6) = 2 Then
                ModuleMarkup.frmresize.LabelThickness.Enabled = False
                ModuleMarkup.frmresize.ButtonThickness.Enabled = False
                ModuleMarkup.frmresize.ButtonThicknessPlus.Enabled = False
                ModuleMarkup.frmresize.ButtonThicknessMinus.Enabled = False
            Else
                ModuleMarkup.frmresize.LabelThickness.Enabled = True
                ModuleMarkup.frmresize.ButtonThickness.Enabled = True
                ModuleMarkup.frmresize.ButtonThicknessPlus.Enabled = True
                ModuleMarkup.frmresize.ButtonThicknessMinus.Enabled = True
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Rotates image items 90 degrees in place and redraws their handle. Every other item type
    ''' opens FormRotation instead.
    ''' </summary>
    Private Sub ButtonRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRotate.Click
        Try
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "image" Then

                ' The image's bitmap, and its backup for the white button, is rotated 90 degrees
                ' clockwise in place. Its bounds swap width and height around the same top-left
                ' corner, and the Integer xx rounds the new width to a whole pixel.
                ModuleMarkup.mImage(ModuleMarkup.currentitem).RotateFlip(RotateFlipType.Rotate90FlipNone)
                If ModuleMarkup.mImagebackup(ModuleMarkup.currentitem) IsNot Nothing Then ModuleMarkup.mImagebackup(ModuleMarkup.currentitem).RotateFlip(RotateFlipType.Rotate90FlipNone)
                ' Pending window messages are processed before the new bounds are read and the
                ' path rebuilt.
                Application.DoEvents()
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ' Width and height swap around the same top-left corner. For example, 200 x 150.6
                ' becomes 151 x 200.
                Dim xx As Integer = rectf.Height()
                rectf.Height = rectf.Width()
                rectf.Width = xx
                ModuleMarkup.mPaths(ModuleMarkup.currentitem) = Nothing
                ModuleMarkup.mPaths(ModuleMarkup.currentitem) = New Drawing2D.GraphicsPath
                ModuleMarkup.mPaths(ModuleMarkup.currentitem).AddRectangle(rectf)
                ' The handle panel is placed 2 pixels past the bottom-right corner of the new
                ' bounds. Bitmap coordinates are divided by ratiox and ratioy, so a right edge at
                ' 800 with ratiox 2 gives Left 402.
                ModuleMain.frmImage.PanelResize.Left = CInt((rectf.X + rectf.Width) / ModuleMarkup.ratiox + 2)
                ModuleMain.frmImage.PanelResize.Top = CInt((rectf.Y + rectf.Height) / ModuleMarkup.ratioy + 2)
                ModuleMain.frmImage.PictureBox1.Refresh()
                ModuleMain.frmImage.PanelResize.BringToFront()
                ModuleMain.frmImage.PanelResize.Visible = True
            Else
                ' A new FormRotation opens modally at the toolbox's own screen position.
                ModuleMarkup.frmRotation = New FormRotation
                ModuleMarkup.frmRotation.Location = ModuleMarkup.frmresize.Location
                ModuleMarkup.frmRotation.TopMost = True
                ModuleMarkup.frmRotation.ShowDialog()
                ModuleMarkup.frmRotation.TextBox1.Text = ModuleMarkup.mArray(ModuleMarkup.currentitem, 2)
                ModuleMarkup.frmRotation.TextBox1.Focus()
            End If
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub ButtonWhite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWhite.Click
        Try
            op = "white"
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 8) = 0 Then
                ' The untouched image is cloned once, on first use, and kept. MakeTransparent
                ' alters the bitmap itself, so switching the effect off assigns a new clone of
                ' that backup, and the backup stays intact for later toggles. Column 8 holds the
                ' state, and values other than 0 and 1 do nothing. Marks without a bitmap fail
                ' here and only beep. Rotate and flip turn the backup along with the image.
                If ModuleMarkup.mImagebackup(ModuleMarkup.currentitem) Is Nothing Then ModuleMarkup.mImagebackup(ModuleMarkup.currentitem) = CType(ModuleMarkup.mImage(ModuleMarkup.currentitem).Clone, Bitmap)
                ModuleMarkup.mImage(ModuleMarkup.currentitem).MakeTransparent(Color.White)
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 8) = 1
            ElseIf ModuleMarkup.mArray(ModuleMarkup.currentitem, 8) = 1 Then
                ModuleMarkup.mImage(ModuleMarkup.currentitem) = CType(ModuleMarkup.mImagebackup(ModuleMarkup.currentitem).Clone, Bitmap)
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 8) = 0
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Deletion is handed to ModuleMarkup.deletecurrentitem for the current index, the same call
    ''' the Delete key makes in FormResize_KeyDown.
    ''' </summary>
    Private Sub ButtonDelete_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        op = ""
        ModuleMarkup.deletecurrentitem(ModuleMarkup.currentitem, False)
    End Sub

    ''' <summary>
    ''' Column 7 steps 1, 2, 3, 4 and back to 1. A cleared value of 0 goes to 1 on the first click.
    ''' </summary>
    Private Sub ButtonArrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArrows.Click
        op = "arrow"
        ModuleMarkup.mArray(ModuleMarkup.currentitem, 7) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 7) + 1
        If ModuleMarkup.mArray(ModuleMarkup.currentitem, 7) > 4 Then ModuleMarkup.mArray(ModuleMarkup.currentitem, 7) = 1
        ModuleMain.frmImage.PictureBox1.Refresh()
        ' The handle panel is hidden after the arrow change.
        ModuleMain.frmImage.PanelResize.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the image form's shared tooltip label beside this button. The label goes left of the
    ''' toolbox when the toolbox's Left is more than image form Left + Width - 310, and right of it
    ''' otherwise.
    ''' </summary>
    Private Sub ButtonArrows_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArrows.MouseEnter
        If ModuleMarkup.frmresize.Left > ModuleMain.frmImage.Left + (ModuleMain.frmImage.Width - 310) Then
            ' Positions are relative to the image form. With image form Left 0 and Width 1000 the
            ' cutoff is 690, so a toolbox at Left 700 with a 150-wide label puts the label at 700
            ' - 0 - 150 - 5 = 545.
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left - ModuleMain.frmImage.LabelToolTip.Width - 5
        Else
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left + ModuleMarkup.frmresize.Width - 5
        End If
        ' Top lines up with this button: toolbox Top plus the button's Top, less the image form's
        ' Top, plus 10.
        ModuleMain.frmImage.LabelToolTip.Top = ModuleMarkup.frmresize.Top + ButtonArrows.Top - ModuleMain.frmImage.Top + 10
        ModuleMain.frmImage.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonArrows_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArrows.MouseLeave
        ModuleMain.frmImage.LabelToolTip.Visible = False
    End Sub

    ''' <summary>
    ''' Resets column 4 to a starting value. Items whose column 3 is 10 get 128 with both step
    ''' buttons enabled, and all others get 0 with the minus button disabled.
    ''' </summary>
    Private Sub ButtonTransparency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparency.Click
        op = "opacity"
        Try
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 3) = 10 Then
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 128
                ButtonTransparencyPlus.Enabled = True
                ButtonTransparencyMinus.Enabled = True
                ModuleMain.frmImage.PictureBox1.Refresh()
            Else
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 0
                ButtonTransparencyMinus.Enabled = False
                ButtonTransparencyPlus.Enabled = True
                ModuleMain.frmImage.PictureBox1.Refresh()
            End If
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Sets column 5 back to ModuleMarkup.LineThickness, or to 18 when it is 12 or more. When it
    ''' already equals LineThickness there is nothing to reset, so it beeps and returns.
    ''' </summary>
    Private Sub ButtonThickness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThickness.Click
        Try
            op = "width"
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = ModuleMarkup.LineThickness Then Beep() : Exit Sub
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) < 12 Then
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = ModuleMarkup.LineThickness
            Else
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = 18
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Raises column 4 by 32 per click, clamps it at 255, and on the click after reaching 255 wraps
    ''' it to 0.
    ''' </summary>
    Private Sub ButtonTransparencyMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparencyMinus.Click
        Try
            op = "opacity"
            ' Trace from 0: 32, 64, 96, 128, 160, 192, 224, then 256 is clamped to 255, and the
            ' next click gives 0 and disables this button.
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) < 255 Then
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) + 32
            Else
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 0
                ButtonTransparencyMinus.Enabled = False

            End If
            ' The clamp keeps column 4 within 0 to 255 after the +32 step.
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) > 255 Then ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 255
            ButtonTransparencyPlus.Enabled = True
            ButtonTransparency.Enabled = True
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lowers column 4 by 32 per click. A value of 0 jumps to 223, and values of 39 or less wrap to
    ''' 255.
    ''' </summary>
    Private Sub ButtonTransparencyPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTransparencyPlus.Click
        Try
            op = "opacity"
            ' Trace from 0: 223, 191, 159, 127, 95, 63, 31, then 31 is not above 39, so the next
            ' click sets 255.
            If ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 0 Then
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 223
                ModuleMain.frmImage.PictureBox1.Refresh()
                ButtonTransparencyMinus.Enabled = True
                Exit Sub
            Else
                ButtonTransparencyMinus.Enabled = True
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) > 39 Then
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) - 32
                    ModuleMain.frmImage.PictureBox1.Refresh()
                Else
                    ' At the wrap the status help shows "0 %", and the minus button is disabled
                    ' because it would only wrap 255 to 0.
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 4) = 255
                    ModuleMain.frmMain.helpmessage("0 %", 0)
                    ModuleMain.frmImage.PictureBox1.Refresh()
                    ButtonTransparencyMinus.Enabled = False
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For curved text this moves the text's position angle backwards. For any other item it lowers
    ''' column 5, the line thickness, by one but never below 1.
    ''' </summary>
    Private Sub ButtonThicknessMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThicknessMinus.Click
        Try
            Dim degrees As Single
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                op = ""
                ' The angle comes from frmcurved's location text box, so ButtonText_Click must
                ' have filled frmcurved first. Non-numeric text throws, and the empty Catch below
                ' swallows it.
                degrees = ModuleMarkup.frmcurved.TextBoxLocation.Text
                ' A negative angle is first lifted into 0 to 360 so the subtraction and the later
                ' wrap work on one range.
                If degrees < 0 Then
                    degrees = 360 + degrees
                End If
                If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                    degrees = degrees - 15
                Else
                    degrees = degrees - 3
                End If

                ' Angles above 180 wrap to negative, keeping the stored value in -180 to 180. For
                ' example, -10 becomes 350, then 347 after a plain click, then -13.
                If degrees > 180 Then degrees = degrees - 360

                ModuleMarkup.frmcurved.TextBoxLocation.Text = Format(degrees, "0.00")
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ' completecurvedtext rebuilds the curved text at the top-left of its current
                ' bounds, passing column 4 as the third argument.
                ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
            Else
                op = "width"
                ButtonThicknessPlus.Enabled = True
                ' Column 5 stops at 1, and reaching 1 disables this button. The plus button is
                ' re-enabled because there is room to grow again.
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) > 1 Then ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) - 1
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = 1 Then ButtonThicknessMinus.Enabled = False
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFlip.Click
        Try
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                ' For curved text the direction checkbox on frmcurved is reversed and the text
                ' rebuilt. Types other than image and curved text are left unchanged.
                If ModuleMarkup.frmcurved.CheckBoxCounterclock.Checked Then
                    ModuleMarkup.frmcurved.CheckBoxCounterclock.Checked = False
                Else
                    ModuleMarkup.frmcurved.CheckBoxCounterclock.Checked = True
                End If
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
                ModuleMain.frmImage.PictureBox1.Refresh()
            ElseIf ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "image" Then
                ' Column 18 flips with every horizontal mirror of the bitmap (and of its backup
                ' for the white button), so it tracks whether an odd number of flips has been
                ' applied since it was last 0.
                If ModuleMarkup.mArray(ModuleMarkup.currentitem, 18) = 0 Then
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 18) = 1
                Else
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 18) = 0
                End If
                ModuleMarkup.mImage(ModuleMarkup.currentitem).RotateFlip(RotateFlipType.RotateNoneFlipX)
                If ModuleMarkup.mImagebackup(ModuleMarkup.currentitem) IsNot Nothing Then ModuleMarkup.mImagebackup(ModuleMarkup.currentitem).RotateFlip(RotateFlipType.RotateNoneFlipX)
                ModuleMain.frmImage.PictureBox1.Refresh()
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Resets the bend. Curved text gets a diameter of five times ModuleMarkup.cm and is rebuilt,
    ''' while other items get column 13 set back to 0 with both bend buttons enabled.
    ''' </summary>
    Private Sub ButtonBend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBend.Click
        Try
            op = ""
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                ModuleMarkup.frmcurved.TextBoxDiameter.Text = ModuleMarkup.cm * 5
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
            Else
                ButtonBendMinus.Enabled = True
                ButtonBendPlus.Enabled = True
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) = 0
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Increases the curvature. Curved text gets a smaller diameter, and other items get 4 more in
    ''' column 13, up to a limit tied to the distance between the path's first and last points.
    ''' </summary>
    Private Sub ButtonBendPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBendPlus.Click
        Try
            op = ""
            Try
                If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                    ' The diameter is never reduced once it is at or below ModuleMarkup.cm, and
                    ' such a click returns without a repaint.
                    If CDbl(ModuleMarkup.frmcurved.TextBoxDiameter.Text) <= ModuleMarkup.cm Then Exit Sub
                    If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                        ' Each click divides the diameter by 1.05, or by 1.2 with Ctrl. For
                        ' example, 500 becomes about 476.19, or about 416.67 with Ctrl.
                        ModuleMarkup.frmcurved.TextBoxDiameter.Text = CDbl(ModuleMarkup.frmcurved.TextBoxDiameter.Text) / 1.2
                    Else
                        ModuleMarkup.frmcurved.TextBoxDiameter.Text = CDbl(ModuleMarkup.frmcurved.TextBoxDiameter.Text) / 1.05
                    End If
                    Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                    ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
                    ButtonBendPlus.Enabled = True
                    ButtonBendMinus.Enabled = True
                Else
                    ' The limit uses the straight distance between the path's first and last
                    ' points, truncated to an Integer.
                    Dim pt As PointF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).PathPoints(0)
                    Dim pt2 As PointF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetLastPoint
                    Dim dist As Integer = Math.Sqrt((pt2.X - pt.X) * (pt2.X - pt.X) + (pt2.Y - pt.Y) * (pt2.Y - pt.Y))
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) + 4
                    ' The button is disabled once column 13 reaches a tenth of that distance. With
                    ' points (0,0) and (300,400) the distance is 500 and the limit is 50, so the
                    ' 13th click from 0 gives 52 and disables it. The check runs after adding, so
                    ' the value can pass the limit by up to 4.
                    If ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) >= dist / 10 Then
                        ButtonBendPlus.Enabled = False
                        ButtonBendMinus.Enabled = True
                    Else
                        ButtonBendPlus.Enabled = True
                        ButtonBendMinus.Enabled = True
                    End If
                End If
            Catch ex As Exception
                ' The inner catch beeps and disables this button, but the picture is still
                ' repainted below.
                Beep()
                ButtonBendPlus.Enabled = False
            End Try
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of ButtonBendPlus_Click. Curved text gets a diameter 1.05 times larger (1.2 with
    ''' Ctrl) with no upper limit, and other items get 4 less in column 13.
    ''' </summary>
    Private Sub ButtonBendMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBendMinus.Click
        Try
            op = ""
            Try
                If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                    If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                        ModuleMarkup.frmcurved.TextBoxDiameter.Text = CDbl(ModuleMarkup.frmcurved.TextBoxDiameter.Text) * 1.2
                    Else
                        ModuleMarkup.frmcurved.TextBoxDiameter.Text = CDbl(ModuleMarkup.frmcurved.TextBoxDiameter.Text) * 1.05
                    End If
                    Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                    ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
                Else
                    Dim pt As PointF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).PathPoints(0)
                    Dim pt2 As PointF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetLastPoint
                    Dim dist As Integer = Math.Sqrt((pt2.X - pt.X) * (pt2.X - pt.X) + (pt2.Y - pt.Y) * (pt2.Y - pt.Y))
                    ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) - 4
                    ' The minus button is disabled once -column 13 is strictly above a tenth of
                    ' the end-to-end distance. With distance 500, -48 keeps it enabled and -52
                    ' disables it.
                    If 0 - ModuleMarkup.mArray(ModuleMarkup.currentitem, 13) > dist / 10 Then
                        ButtonBendMinus.Enabled = False
                        ButtonBendPlus.Enabled = True
                    Else
                        ButtonBendPlus.Enabled = True
                        ButtonBendMinus.Enabled = True
                    End If
                End If
            Catch ex As Exception
                Beep()
            End Try
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current item to index mCount by copying each of its per-item entries there and
    ''' clearing the old slot. The item then stays current at its new index.
    ''' </summary>
    Private Sub ButtonBringtofront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBringtofront.Click
        Try
            ' ModuleMarkup.mCount_increase runs first, so the item lands at the index mCount holds
            ' after that call.
            ModuleMarkup.mCount_increase()
            Dim i As Integer = 0
            ' The loop copies every column of mArray, up to its second-dimension upper bound, so
            ' no per-item setting is lost in the move.
            For i = 0 To ModuleMarkup.mArray.GetUpperBound(1)
                ModuleMarkup.mArray(ModuleMarkup.mCount, i) = ModuleMarkup.mArray(ModuleMarkup.currentitem, i)
                ModuleMarkup.mArray(ModuleMarkup.currentitem, i) = Nothing
            Next i
            ' Object entries such as paths, images, fonts and regions are moved by reference and
            ' cleared in the old slot. The item keeps the same objects at its new index.
            ModuleMarkup.mPaths(ModuleMarkup.mCount) = ModuleMarkup.mPaths(ModuleMarkup.currentitem)
            ModuleMarkup.mPaths(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mImage(ModuleMarkup.mCount) = ModuleMarkup.mImage(ModuleMarkup.currentitem)
            ModuleMarkup.mImage(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mRects(ModuleMarkup.mCount) = ModuleMarkup.mRects(ModuleMarkup.currentitem)
            ModuleMarkup.mRects(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mColors(ModuleMarkup.mCount) = ModuleMarkup.mColors(ModuleMarkup.currentitem)
            ModuleMarkup.mColors(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mOptions(ModuleMarkup.mCount) = ModuleMarkup.mOptions(ModuleMarkup.currentitem)
            ModuleMarkup.mOptions(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mText(ModuleMarkup.mCount) = ModuleMarkup.mText(ModuleMarkup.currentitem)
            ModuleMarkup.mText(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mRegions(ModuleMarkup.mCount) = ModuleMarkup.mRegions(ModuleMarkup.currentitem)
            ModuleMarkup.mRegions(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mFonts(ModuleMarkup.mCount) = ModuleMarkup.mFonts(ModuleMarkup.currentitem)
            ModuleMarkup.mFonts(ModuleMarkup.currentitem) = Nothing
            ModuleMarkup.mImagebackup(ModuleMarkup.mCount) = ModuleMarkup.mImagebackup(ModuleMarkup.currentitem)
            ModuleMarkup.mImagebackup(ModuleMarkup.currentitem) = Nothing
            ' mvalidate marks the old slot empty and the new one live.
            ModuleMarkup.mvalidate(ModuleMarkup.currentitem) = False
            ModuleMarkup.mvalidate(ModuleMarkup.mCount) = True
            ' currentitem follows the moved item, so later toolbox actions keep working on it.
            ModuleMarkup.currentitem = ModuleMarkup.mCount
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resizes markup item it: it keeps the top-left corner of the current bounds,
    ''' adds w to the width and h to the height, and rebuilds the path from scratch. Images ignore h
    ''' and keep their own aspect ratio, so 200 x 100 with w = 4 becomes 204 x 102.
    ''' </summary>
    Sub resizemarkup(ByVal it As Integer, ByVal w As Integer, ByVal h As Integer)
        Try
            ' The handle is hidden even when the size check below exits early without changing
            ' anything.
            ModuleMain.frmImage.PanelResize.Visible = False
            Dim rectf As RectangleF = ModuleMarkup.mPaths(it).GetBounds
            If ModuleMarkup.mOptions(it) = "image" Then
                ' Image items keep the height-to-width ratio of their current bounds, so h is not
                ' used for them.
                Dim ratio As Single = rectf.Height / rectf.Width
                rectf.Width = rectf.Width + w
                rectf.Height = rectf.Width * ratio
            Else
                rectf.Width = rectf.Width + w
                rectf.Height = rectf.Height + h
            End If
            ' A result under 11 high or 21 wide returns before the path is replaced, so the item
            ' keeps its old size. For example, width 24 with w = -4 gives 20 and nothing changes.
            If rectf.Height < 11 Then Exit Sub
            If rectf.Width < 21 Then Exit Sub
            ModuleMarkup.mPaths(it) = Nothing
            ModuleMarkup.mPaths(it) = New Drawing2D.GraphicsPath
            ' Column 3 picks the outline: 0 rectangle, 1 ellipse, 2 rectangle with rounded
            ' corners.
            If ModuleMarkup.mArray(it, 3) = 0 Then
                ModuleMarkup.mPaths(it).AddRectangle(rectf)
            ElseIf ModuleMarkup.mArray(it, 3) = 1 Then
                ModuleMarkup.mPaths(it).AddEllipse(rectf)
            ElseIf ModuleMarkup.mArray(it, 3) = 2 Then
                ' The corner size is 20 pixels scaled by resolution / 100. At 96 dpi it is
                ' CInt(19.2) = 19.
                Dim roundwid As Integer = CInt(20 * ModuleMarkup.bmp.HorizontalResolution / 100)
                ' The four quarter arcs run clockwise from top-left to top-right, bottom-right and
                ' bottom-left. AddArc joins each arc to the previous one with a straight edge.
                ModuleMarkup.mPaths(it).AddArc(New Rectangle(CInt(rectf.X), CInt(rectf.Y), roundwid, roundwid), 180, 90)
                ModuleMarkup.mPaths(it).AddArc(New Rectangle(CInt(rectf.X + rectf.Width - roundwid), CInt(rectf.Y), roundwid, roundwid), 270, 90)
                ModuleMarkup.mPaths(it).AddArc(New Rectangle(CInt(rectf.X + rectf.Width - roundwid), CInt(rectf.Y + rectf.Height - roundwid), roundwid, roundwid), 0, 90)
                ModuleMarkup.mPaths(it).AddArc(New Rectangle(CInt(rectf.X), CInt(rectf.Y + rectf.Height - roundwid), roundwid, roundwid), 90, 90)
                ' CloseFigure adds the last edge from the bottom-left arc back to the first arc.
                ModuleMarkup.mPaths(it).CloseFigure()
                Application.DoEvents()
            End If
            Application.DoEvents()
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub
    ''' <summary>
    ''' Delete on the toolbox removes the current item through the same call as the delete button.
    ''' </summary>
    Private Sub FormResize_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                op = ""
                ModuleMarkup.deletecurrentitem(ModuleMarkup.currentitem, False)
            End If
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub ButtonFill_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFill.MouseEnter
        If ModuleMarkup.frmresize.Left > ModuleMain.frmImage.Left + (ModuleMain.frmImage.Width - 310) Then
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left - ModuleMain.frmImage.LabelToolTip.Width - 5
        Else
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left + ModuleMarkup.frmresize.Width - 5
        End If
        ModuleMain.frmImage.LabelToolTip.Top = ModuleMarkup.frmresize.Top + ButtonFill.Top - ModuleMain.frmImage.Top + 10
        ModuleMain.frmImage.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonFill_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFill.MouseLeave
        ModuleMain.frmImage.LabelToolTip.Visible = False
    End Sub

    Private Sub ButtonColor_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.MouseLeave

    End Sub

    Private Sub Buttoncolor_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.MouseEnter

    End Sub

    ''' <summary>
    ''' Column 14 cycles 0, 1, 2, 0, and any other value returns to 0.
    ''' </summary>
    Private Sub ButtonDashStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDashStyles.Click
        If ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 0 Then
            ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 1
        ElseIf ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 1 Then
            ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 2
        Else
            ModuleMarkup.mArray(ModuleMarkup.currentitem, 14) = 0
        End If
        ModuleMain.frmImage.PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Same tooltip placement as ButtonArrows_MouseEnter, aligned with this button's Top instead.
    ''' </summary>
    Private Sub ButtonDashStyles_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDashStyles.MouseEnter
        If ModuleMarkup.frmresize.Left > ModuleMain.frmImage.Left + (ModuleMain.frmImage.Width - 310) Then
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left - ModuleMain.frmImage.LabelToolTip.Width - 5
        Else
            ModuleMain.frmImage.LabelToolTip.Left = ModuleMarkup.frmresize.Left - ModuleMain.frmImage.Left + ModuleMarkup.frmresize.Width - 5
        End If
        ModuleMain.frmImage.LabelToolTip.Top = ModuleMarkup.frmresize.Top + ButtonDashStyles.Top - ModuleMain.frmImage.Top + 10
        ModuleMain.frmImage.LabelToolTip.Visible = True
    End Sub

    Private Sub ButtonDashStyles_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDashStyles.MouseLeave
        ModuleMain.frmImage.LabelToolTip.Visible = False
    End Sub

    Private Sub ButtonRotatePlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' For curved text this moves the position angle forwards. For other items it raises column 5
    ''' by one, capped at 10 except for line items.
    ''' </summary>
    Private Sub ButtonThicknessPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThicknessPlus.Click
        Try
            Dim degrees As Single
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "curved text" Then
                op = ""
                ' The text is parsed and normalised exactly as in ButtonThicknessMinus_Click, so
                ' frmcurved must already hold the item's values.
                degrees = ModuleMarkup.frmcurved.TextBoxLocation.Text
                If degrees < 0 Then
                    degrees = 360 + degrees
                End If
                If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                    degrees = degrees + 15
                Else
                    degrees = degrees + 3
                End If
                ' Angles past 180 wrap to negative. For example, 179 plus 3 is 182, which becomes
                ' -178.
                If degrees > 180 Then degrees = degrees - 360
                ModuleMarkup.frmcurved.TextBoxLocation.Text = Format(degrees, "0.00")
                Dim rectf As RectangleF = ModuleMarkup.mPaths(ModuleMarkup.currentitem).GetBounds
                ModuleMarkup.completecurvedtext(CInt(rectf.X), CInt(rectf.Y), CInt(ModuleMarkup.mArray(ModuleMarkup.currentitem, 4)), New Point(0, 0))
            Else
                op = "width"
                ' Line items take no cap and can grow without limit. Other items stop at 10, and
                ' reaching the cap disables this button with no repaint.
                If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "line" Then
                ElseIf ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) >= 10 Then
                    ButtonThicknessPlus.Enabled = False
                    Exit Sub
                End If
                ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) = ModuleMarkup.mArray(ModuleMarkup.currentitem, 5) + 1
                ' After growing, the minus button is enabled again because column 5 is now above
                ' its floor.
                ButtonThicknessMinus.Enabled = True
            End If
            ModuleMain.frmImage.PictureBox1.Refresh()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub ButtonThicknessPlus_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonThicknessPlus.MouseDown
    End Sub

    ''' <summary>
    ''' When the toolbox is shown for a line item, the resize handle is placed on the line's second
    ''' path point. When the toolbox is hidden, the handle is hidden and the picture repainted.
    ''' </summary>
    Private Sub FormResize_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If ModuleMarkup.frmresize.Visible Then
            If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "line" Then
                ModuleMain.frmImage.findpoint()
                ModuleMain.selectedpathpoint = 0
                ' For a line item this always sets index 1, so the handle goes on the line's
                ' second point.
                If ModuleMarkup.mOptions(ModuleMarkup.currentitem) = "line" Then ModuleMain.selectedpathpoint = 1
                ModuleMain.frmImage.PanelResize.Cursor = Cursors.SizeAll

                ' The path point is converted to picture box coordinates by dividing by ratiox and
                ' ratioy, then offset by the picture box's Left and Top.
                ModuleMain.frmImage.PanelResize.Left = CInt(ModuleMarkup.mPaths(ModuleMarkup.currentitem).PathPoints(ModuleMain.selectedpathpoint).X / ModuleMarkup.ratiox + ModuleMain.frmImage.PictureBox1.Left)
                ModuleMain.frmImage.PanelResize.Top = CInt(ModuleMarkup.mPaths(ModuleMarkup.currentitem).PathPoints(ModuleMain.selectedpathpoint).Y / ModuleMarkup.ratioy + ModuleMain.frmImage.PictureBox1.Top)

                ModuleMain.frmImage.PanelResize.Visible = True
            End If
        Else
            ' Hiding the toolbox also hides its handle, so no stale handle is left on the image.
            ModuleMain.frmImage.PanelResize.Visible = False
            ModuleMain.frmImage.PictureBox1.Refresh()
        End If

    End Sub

End Class
