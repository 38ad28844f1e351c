Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports GARSALIX.Image2PDF.ImageConversionOptions
Imports GARSALIX.Image2PDF
Imports System.Math

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    Private Sub FormImage_FormClosing(ByVal sender As Object, _
   ByVal e As System.Windows.Forms.FormClosingEventArgs) _
   Handles Me.FormClosing
        returntodatawindow()
        e.Cancel = True 'All saving routines are done backing out before closing; 
        'use Save control command instead of closing the window.
    End Sub
    Private Sub FormImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim desktopheight, desktopwidth As Integer
        Dim s As String = "A"
        Try
            System.Windows.Forms.Application.DoEvents()
            Left = 8
            Top = 8

            s = "B"
            PictureBox1.Width = picturewidth
            PictureBox1.Height = pictureheight
            desktopwidth = Screen.PrimaryScreen.WorkingArea.Width - 8  'working area excludes task bar size
            desktopheight = Screen.PrimaryScreen.WorkingArea.Height - 8
            s = "C"
            If desktopwidth < 880 Then
                Panel1.Width = desktopwidth - 30  'smaller screens
                ListBox1.Visible = False
            Else
                Panel1.Width = 830 'more real estate
                ListBox1.Visible = True
            End If

            s = "D"
            Panel1.Height = desktopheight - 112
            Panel1.Top = PanelMenu.Height
            s = "E"
            ListBox1.Height = Panel1.Height - 72
            ListBox1.Top = Panel1.Top + 72
            ButtonOptions.Enabled = False
            ButtonCopy.Enabled = False
            LabelInstr.Text = "Right-click item to edit. For multi-select, " & vbCrLf & _
            "slide over items or select with CTRL. "
            s = "F"
            'set dimensions for form as large as screen size with thumbnail picture and control location
            If imagewindowwidth < 500 Then  'if the last size is too small, give it more generous size
                Me.Width = Panel1.Left + Panel1.Width + ListBox1.Width + 80
            Else
                Me.Width = imagewindowwidth
            End If

            If imagewindowheight < 400 Then
                Me.Height = Screen.PrimaryScreen.Bounds.Height - 60
            Else
                Me.Height = imagewindowheight
            End If

            Dim formsize As Size
            formsize.Width = desktopwidth - 10
            formsize.Height = desktopheight - 10 'drag limits.  On widescreen monitor, set limit to screen size
            Me.MaximumSize = formsize 'allow drag to resize window
            PictureBox1.Image = bmp.GetThumbnailImage(picturewidth, pictureheight, Nothing, IntPtr.Zero)
            s = "G"
            For r As Integer = 0 To toprecord
                If arr_sections(r, 0) <> "" Then
                    ListBox1.Items.Add(arr_sections(r, 0) & ". " & arr_sections(r, 1))
                End If
            Next
            s = "H"
            Application.DoEvents()
            frmImage.PanelResize.BackColor = Color.White 'transparency of background color of picture box only works on black
            pts = PanelMenu.PointToScreen(New Point(0, 0))
            ListBox1.Top = Panel1.Top + Panel1.Height - ListBox1.Height
            gpb = PictureBox1.CreateGraphics
            gpb.SmoothingMode = SmoothingMode.AntiAlias
            Try
                Dim cursor_bmp As Bitmap = Nothing
                cursor_bmp = New Bitmap(PictureBoxCursorPoint.Image)
                cursor_bmp.MakeTransparent(Color.White)
                cursor_point = New Cursor(cursor_bmp.GetHicon)
                cursor_bmp.Dispose()
            Catch ex As Exception
                cursor_point = Cursors.Cross
            End Try

        Catch ex As Exception
            MessageBox.Show("Error.  Try again. " & s & ex.Message, "Error55", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub PictureBox1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.LocationChanged
        PanelResize.Visible = False
    End Sub

    Public Sub helpmessage2(ByVal txt As String, ByVal clr As Integer) 'display messageon screen
        'clr=0=blue,1=grey
        Try
            frmImage.PictureBoxHelp.Refresh()
            Dim fontsize As Single = 9
            Dim objGraphics As Graphics = frmImage.PictureBoxHelp.CreateGraphics
            objGraphics.SmoothingMode = SmoothingMode.AntiAlias
            If txt.IndexOf(vbCrLf) <> -1 Then
                fontsize = 8
            Else
                fontsize = 9
            End If
            Dim objFont As New Font("Segoe UI", fontsize)
            Dim bounds As SizeF = objGraphics.MeasureString(txt, objFont)
            Dim liney As Integer = frmImage.PictureBoxHelp.Height - bounds.Height
            Dim bluebrush As New SolidBrush(Color.FromArgb(255, 12, 95, 161))
            Dim graybrush As New SolidBrush(Color.FromArgb(255, 128, 128, 128))
            Select Case clr
                Case 0
                    objGraphics.FillRectangle(bluebrush, New Rectangle(4, liney, bounds.Width, bounds.Height))
                Case 1
                    objGraphics.FillRectangle(graybrush, New Rectangle(4, liney, bounds.Width, bounds.Height))
            End Select
            objGraphics.DrawString(txt, objFont, Brushes.White, New Point(4, liney))
            objGraphics.Dispose()
            objFont.Dispose()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub printimage()
        Try
            PrintDialog1.Document = PrintDocument1
            PrintDialog1.AllowPrintToFile = False
            PrintDialog1.AllowSelection = False
            PrintDialog1.AllowSomePages = False
            PrintDocument1.PrinterSettings.Copies = 1
            If PrintDialog1.ShowDialog = DialogResult.OK Then
                PrintDocument1.Print()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Try
            If bmp3 IsNot Nothing Then
                bmp3.Dispose()
                bmp3 = Nothing
            End If
            If gt IsNot Nothing Then
                gt.Dispose()
                gt = Nothing
            End If
            bmp3 = New Bitmap(bmp)
            bmp3.SetResolution(defaultresolution, defaultresolution)
            gt = Graphics.FromImage(bmp3)
            savemarkup()
            Dim pageMarginBounds As Rectangle
            Dim pageWidth As Integer
            Dim pageHeight As Integer
            pageMarginBounds = PrintDocument1.DefaultPageSettings.Bounds
            pageWidth = pageMarginBounds.Width
            pageHeight = pageMarginBounds.Height
            Dim imageToPrint As String = "Mapdraw"
            PrintDocument1.DocumentName = imageToPrint
            Dim Imageheight, Imagewidth As Integer
            Imageheight = bmp3.Height
            Imagewidth = bmp3.Width
            Dim scaleratio As Single
            If (Imagewidth > pageWidth) Or (Imageheight > pageHeight) Then
                Dim scaleratiow As Single = pageWidth / Imagewidth
                Dim scaleratioh As Single = pageHeight / Imageheight
                If scaleratiow > scaleratioh Then
                    scaleratio = scaleratioh
                Else
                    scaleratio = scaleratiow
                End If
            Else
                scaleratio = 1
            End If
            Dim bounds As New Rectangle(0, 0, Imagewidth * scaleratio, Imageheight * scaleratio)
            e.Graphics.DrawImage(bmp3, bounds)

            e.HasMorePages = False
        Catch ex As Exception
            MessageBox.Show("Error encountered when printing.", "Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub savefile()
        Try
            SaveFileDialog1.Filter = "PNG File (*.png)|*.png|TIFF File (*.tif)|*.tif|BMP File (*.bmp)|*.bmp|PDF File (*.pdf)|*.pdf"
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.OverwritePrompt = False
            If defaultfilenameimage <> "" Then 'initialize folder to the last map file opened
                SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(defaultfilenameimage)
                Dim ext As String = Path.GetExtension(defaultfilenameimage)
                If ext = "" Then
                    SaveFileDialog1.FileName = Path.GetFileNameWithoutExtension(defaultfilenameimage) & ".png"
                Else
                    SaveFileDialog1.FileName = Path.GetFileName(defaultfilenameimage)
                End If
            Else
                SaveFileDialog1.InitialDirectory = initdirimage
            End If
            Dim filename1 As String = ""
            Do
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    filename1 = SaveFileDialog1.FileName()
                    Dim ext1 As String = Path.GetExtension(filename1)
                    If ext1 <> "" Then
                        ext1 = ext1.ToLower
                    End If
                    If ext1 = ".map" Or ext1 = ".txt" Then
                        MessageBox.Show("Invalid extension name. Use a graphics extension name, for example .png", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Exit Do
                    End If
                Else
                    Exit Sub
                End If
            Loop
            If File.Exists(filename1) Then
                Dim msg As String = filename1 & " file already exists.  OK to overwrite the file?  Action cannot be undone."
                If MessageBox.Show(msg, "Overwrite file?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            If defaultfilenamedata = "" Then
                defaultfilenamedata = Path.GetDirectoryName(filename1) & "\" & Path.GetFileNameWithoutExtension(filename1)
            End If
            defaultfilenameimage = filename1
            If bmp3 IsNot Nothing Then
                bmp3.Dispose()
                bmp3 = Nothing
            End If
            If gt IsNot Nothing Then
                gt.Dispose()
                gt = Nothing
            End If
            'use bmp3 for graphics save and bmp for screen
            bmp3 = New Bitmap(bmp)
            bmp3.SetResolution(defaultresolution, defaultresolution)
            gt = Graphics.FromImage(bmp3)
            savemarkup() 'save points and coordinates to arrays and write to bmp
            System.Windows.Forms.Application.DoEvents()
            Dim ext11 As String = Path.GetExtension(filename1).ToLower
            Select Case ext11
                Case ".bmp"
                    bmp3.Save(filename1, ImageFormat.Bmp)
                Case ".png"
                    bmp3.Save(filename1, ImageFormat.Png)
                Case ".tif"
                    bmp3.Save(filename1, ImageFormat.Tiff)
                Case ".pdf" 'save image to temp PDF and PNG file, then read into PDF. Otherwise letter size only.
                    Try
                        Application.DoEvents()
                        Dim conversionOptions As New ImageConversionOptions

                        ' set page dimensions based on image dimensions (e.g. landscape or portait layout)
                        conversionOptions.PageWidth = bmp3.Width / bmp3.HorizontalResolution * 72
                        conversionOptions.PageHeight = bmp3.Height / bmp3.VerticalResolution * 72
                        Dim pdf As PDFDocument = PDFDocument.CreateFromImage(bmp3, conversionOptions)
                        pdf.DocumentInformation.Creator = "Image2PDF O2sol"
                        pdf.Save(filename1)
                        pdf.Dispose()
                        bmp3.Save(filename1 & ".png", ImageFormat.Png) 'for returntodatawindow from markup (no other save option)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Error encountered creating PDF file.  " & vbCrLf & ex.Message, "Error3", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Case Else
                    bmp3.Save(filename1, ImageFormat.Png)
            End Select

            initdirimage = Path.GetDirectoryName(filename1)
            MessageBox.Show("Map image has been saved as " & filename1, "Save", MessageBoxButtons.OK)
        Catch ex As Exception
            MessageBox.Show("Error saving file. The file may be in use.  Try again and save under a different file name. " & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        If bmp3 IsNot Nothing Then
            bmp3.Dispose()
            bmp3 = Nothing
        End If
        If gt IsNot Nothing Then
            gt.Dispose()
            gt = Nothing
        End If
    End Sub

    Private Sub MenuItemHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        helpoption()
    End Sub

    Public Sub helpoption()
        Try
            Dim pro As New Process
            pro.StartInfo.FileName = Application.StartupPath & "\Mapdraw_user_guide.pdf"
            pro.Start()
        Catch ex As Exception
            MessageBox.Show("Cannot find the user guide file, or a PDF viewer is not available. Please download file from www.mapvendor.example or www.mapvendor-us.example", "Help", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Public Sub drawsections_auto(ByVal meth As String)
        Dim g As Graphics = Nothing
        Try
            g = Graphics.FromImage(bmp)
            
            Dim scalefont As Single
            scalefont = DefaultFontsize 'initialized in module
            Dim CustomFont As New Font(DefaultFontname, scalefont, DefaultFontstyle)
            Dim drawFormat As New StringFormat()
            drawFormat.Alignment = StringAlignment.Center
            'initialize to first bearing in list; all other points are relative to this first one
            Dim initialrotation As Single
            For i = 1 To toprecord
                Dim dif As Single = temp(i, 1) - temp(i - 1, 1)
                If Abs(dif) < 180 Then
                    initialrotation += dif
                End If
            Next
            Dim scalefont3 As Single = scalefont / 5 * 4
            Dim CustomFont3 As Font
            CustomFont3 = Nothing
            For i = 0 To toprecord 'for each line segment; can compile list of unique from points array
                Try
                    If paths_blank(i) = False Then
                        CustomFont3 = CustomFont
                        If paths_font(i) = True Then
                            scalefont = scalefont3
                            CustomFont3 = New Font(CustomFont3.Name, scalefont, CustomFont3.Style)
                        End If
                        Dim thiscolor As Color = Color.Black
                        If paths_color(i) <> Nothing Then
                            thiscolor = paths_color(i)
                        End If
                        Dim lbltext As String = ""
                        If paths_text(i) = "" Then
                            lbltext = arr_sections(i, 1)
                        Else
                            lbltext = paths_text(i)
                        End If
                        If lbltext <> "" Then
                            If Labels = 1 Then
                                'do not edit text
                            ElseIf Labels = 2 Then
                                lbltext = arr_sections(i, 0)
                            ElseIf Labels = 3 Then
                                lbltext = ""
                            Else
                                lbltext = arr_sections(i, 0) & ". " & lbltext
                            End If
                        End If
                        If lbltext <> "" Then
                            lbltext = lbltext.Trim

                            If temp(i, 10) = "Blank" Then
                                lbltext = ""
                            End If
                            lbltext = lbltext.Trim
                            If lbltext.Length < 5 And lbltext <> "" Then
                                If lbltext.IndexOf("P") > -1 Or lbltext.IndexOf("G") > -1 Or lbltext.IndexOf("N") > -1 Then
                                    lbltext = ""
                                End If
                            End If
                            Dim arcoffset As Single
                            If (curves(i, 1) = 1 And initialrotation >= 0) Or (curves(i, 1) = 2 And initialrotation < 0) Then
                                Dim rad As Single = temp(i, 7) * scaleratio
                                Dim halfchord As Single = curves(i, 0) * scaleratio / 2 'height/2 
                                arcoffset = rad - Sqrt(rad * rad - halfchord * halfchord)
                                If temp(i, 6) > 0 Then  'use arc radius instead of diameter
                                    halfchord = temp(i, 6) * scaleratio / 2
                                    arcoffset = rad - Sqrt(rad * rad - halfchord * halfchord)
                                End If
                            Else
                                arcoffset = 0
                            End If


                            If lbltext <> "" Then
                                Dim linex As Integer = CInt((points(i, 1).X - points(i, 2).X) * scaleratio)
                                Dim liney As Integer = CInt((points(i, 1).Y - points(i, 2).Y) * scaleratio)
                                Dim bounds As SizeF = g.MeasureString(lbltext, CustomFont3)
                                If bounds.Width > Math.Max(Abs(linex) * 1.1, Abs(liney) * 1.1) Then
                                    If Not IsNumeric(lbltext) Then
                                        Dim x As Integer = lbltext.IndexOf(" ", Math.Min(5, lbltext.Length))
                                        If x > 0 Then
                                            lbltext = lbltext.Substring(0, x) & vbCrLf & lbltext.Substring(x + 1)
                                            bounds = g.MeasureString(lbltext, CustomFont3)
                                            If bounds.Width > Math.Max(Abs(linex) * 1.1, Abs(liney) * 1.1) Then
                                                Dim t As Integer = arr_sections(i, 0) - 1 'list number starts at 1 for i=0
                                                Dim s As String = frmImage.ListBox1.Items(t) 'line 1
                                                If Not s.StartsWith("*") Then
                                                    frmImage.ListBox1.Items(t) = "*" & s.Trim 'mark line so user knows
                                                End If
                                                lbltext = "" 'too long for line, too short for block...must be removed manually
                                            End If
                                        Else
                                            lbltext = ""
                                        End If
                                    Else
                                        lbltext = "" 'don't draw number text if too long
                                    End If
                                End If

                                If lbltext <> "" Then
                                    Try
                                        Dim distance As Single = Math.Sqrt(CDbl(linex * linex + liney * liney))
                                        Dim s As Single = liney / distance
                                        Dim rotateby1 As Single
                                        rotateby1 = Math.Asin(s)  'roatateby is radians only, not degrees
                                        rotateby1 = rotateby1 * 180 / Math.PI
                                        If linex < 0 Then
                                            rotateby1 = 360 - rotateby1
                                        End If
                                        '-------final draw of text label here-----
                                        '-------start again from scratch with centerpoint and rotation and draw tilted graphic for text -----
                                        g.TranslateTransform(points(i, 0).X * scaleratio + translateoffsetx, points(i, 0).Y * scaleratio + translateoffsety) ' rotate around center point
                                        g.RotateTransform(rotateby1) 'set degrees
                                        Dim textheight As Single = bounds.Height
                                        If paths_opposite(i) = False Then
                                            If initialrotation > 0 Or initialrotation < -360 Then 'normally text label in drawn on right (clockwise outside) of line.
                                                If linex < 0 Then
                                                    g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, -textheight - arcoffset, drawFormat)
                                                Else
                                                    g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, 5 + arcoffset, drawFormat)
                                                End If
                                            Else 'counterclockwise circle
                                                If linex < 0 Then
                                                    g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, 5 + arcoffset, drawFormat)
                                                Else
                                                    g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, -textheight - arcoffset, drawFormat)
                                                End If
                                            End If
                                        Else 'label is drawn on opposite (counterclockwise inside) of line
                                            If paths_opposite(i) = True Then
                                                If initialrotation > 0 Or initialrotation < -360 Then
                                                    If linex < 0 Then
                                                        g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, 5 + arcoffset, drawFormat)
                                                    Else
                                                        g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, -textheight - arcoffset, drawFormat)
                                                    End If
                                                Else  'counterclock
                                                    If linex < 0 Then
                                                        g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, -textheight - arcoffset, drawFormat)
                                                    Else
                                                        g.DrawString(lbltext, CustomFont3, New SolidBrush(thiscolor), 0, 5 + arcoffset, drawFormat)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        g.ResetTransform()
                                    Catch ex As Exception
                                    End Try

                                End If 'skip drawing the text label in some cases
                            End If
                        End If
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error57", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    PictureBox1.Image = bmp.GetThumbnailImage(picturewidth, pictureheight, Nothing, IntPtr.Zero)
                    PictureBox1.Refresh()
                    CustomFont3.Dispose()
                    g.Dispose()
                    Exit Sub
                End Try
            Next
            PictureBox1.Image = bmp.GetThumbnailImage(picturewidth, pictureheight, Nothing, IntPtr.Zero)
            PictureBox1.Refresh()
            CustomFont3.Dispose()
            g.Dispose()
        Catch ex As Exception
            g.Dispose()
        End Try
    End Sub

    Public Sub savereferencelist() 'write and save SectionList reference list:single section 1 line only        
        SaveFileDialog1.Filter = "Text File (*.txt)|*.txt|All Files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.AddExtension = True

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Dim thisnumber As Integer = -1
                Dim mystr As String = ""
                Dim line As String = ""
                For i = 0 To ListBox1.Items.Count - 1
                    line = ListBox1.Items(i).trim
                    If line <> "" Then
                        If line.StartsWith("#") Then
                            line = line.Substring(1)
                        End If
                        If line.StartsWith("*") Then
                            line = line.Substring(1)
                        End If
                        mystr &= line & vbCrLf
                    End If
                Next
                Dim fstream As New FileStream(SaveFileDialog1.FileName, FileMode.Create)
                Dim m_Streamwriter As New StreamWriter(fstream)
                m_Streamwriter.Write(mystr)
                m_Streamwriter.Close()
                fstream.Close()
                MessageBox.Show("Course reference list has been saved as " & SaveFileDialog1.FileName, "Save", MessageBoxButtons.OK)
            Catch ex As Exception
                MessageBox.Show("Error encountered saving file.  File was not saved  " & vbCrLf & ex.Message, "Error1", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

End Class
