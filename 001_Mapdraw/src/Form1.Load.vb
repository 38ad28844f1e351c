' Builds the main window at load time and keeps its coordinate-entry grid working. Form1_Load
' creates the two-dimensional array f of text boxes inside Panel1, sets each column's width and
' left edge from a lookup table, gives every box the same event handlers, and places the other
' panels and buttons relative to that grid. It then creates the settings folders, deletes stale
' backups, reads the license code and saved preferences from XML, copies those values into the
' combo boxes and check boxes, and creates the helper forms, pens and font. The other methods
' share form-level state: paintrectangle uses r and last_r, and textboxdata_Leave uses arr and
' VScrollBar1.
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Order matters: f and arr must already be dimensioned, the grid must exist before the layout
    ''' code reads f(0, nr_rows).Top, and settings must be read before the combo boxes and check
    ''' boxes are set from them.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' helpmessage draws through frmMain.PictureBoxHelp, so this global reference must be set
        ' before anything calls it.
        frmMain = Me
        appname = "Daldanor Mapdraw "


        Dim resolution As System.Drawing.Size
        resolution = Screen.PrimaryScreen.WorkingArea.Size
        ' The message is only a notice, and loading continues at any size; WorkingArea excludes
        ' the taskbar, so the limits here sit below the 1024x768 named in the text.
        If (resolution.Width < 950) Or (resolution.Height < 700) Then
            MessageBox.Show("Mapdraw works well only with screen sizes of at least 1024x768.  For smaller screen sizes, see user guide 'Small Screen Size' section.", "Screen Size", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Me.Left = 0
        Me.Top = 0

        Dim clr0 As Color = Color.FromKnownColor(KnownColor.Control)
        ' clr1a is the system Control colour scaled to 85% per channel, so 240 becomes 204; it is
        ' the normal field colour, and clr1b is the lighter one for the curve columns.
        clr1a = Color.FromArgb(clr0.R * 0.85, clr0.G * 0.85, clr0.B * 0.85)
        clr1b = Color.FromKnownColor(KnownColor.Control)

        Panel1.AutoScroll = True
        TextBoxUtility.Top = -100
        TextBoxUtility.TabIndex = 0

        TextBoxData.Visible = False

        VScrollBar1.Maximum = maxscroll

        ' Panel1 ends with AutoScroll off, and the rows are paged with VScrollBar1, whose value
        ' textboxdata_Leave adds to the on-screen row number.
        Panel1.AutoScroll = False


        ' arr is indexed (record, column), as the write in textboxdata_Leave shows.
        maxrecords = arr.GetUpperBound(0)

        ' f is indexed (column, row), and both bounds are inclusive, so the loops below run 0 To
        ' nr_columns and 0 To nr_rows.
        nr_columns = f.GetUpperBound(0)
        nr_rows = f.GetUpperBound(1)

        Panel1.BackColor = clr1a


        ' metric is set from RegionInfo only near the end of this method, so this uses whatever
        ' value it holds when loading starts; checkpagesize repeats the same calculation later.
        If metric Then
            bmpsize.Width = 8.26 * defaultresolution
        Else
            bmpsize.Width = 8.5 * defaultresolution
        End If
        bmpsize.Height = 11 * defaultresolution

        ' The result is in hundredths of an inch: an 8.5 by 11 inch page gives 850 by 1100.
        picturewidth = bmpsize.Width / defaultresolution * 100
        pictureheight = bmpsize.Height / defaultresolution * 100

        ' Column c keeps its width in (c, 0) and its left edge in (c, 1); only rows 0 to 10 and
        ' columns 0 and 1 are used here.
        Dim latlongsize(29, 5) As Integer

        'latitude
        latlongsize(0, 0) = 20
        latlongsize(1, 0) = 40
        latlongsize(2, 0) = 40
        latlongsize(3, 0) = 40
        latlongsize(4, 0) = 20

        'curvelabels
        latlongsize(5, 0) = 52
        latlongsize(6, 0) = 52
        latlongsize(7, 0) = 52

        'curve tag
        latlongsize(8, 0) = 20

        'secondary tag
        latlongsize(9, 0) = 20

        'Corner tags
        latlongsize(10, 0) = 32

        '--

        latlongsize(0, 1) = 5
        ' Each left edge is the previous left plus the previous width minus 1, so neighbouring
        ' boxes share a one-pixel border: 5, 24, 63, 102, 141.
        latlongsize(1, 1) = latlongsize(0, 0) + latlongsize(0, 1) - 1
        latlongsize(2, 1) = latlongsize(1, 0) + latlongsize(1, 1) - 1
        latlongsize(3, 1) = latlongsize(2, 0) + latlongsize(2, 1) - 1
        latlongsize(4, 1) = latlongsize(3, 0) + latlongsize(3, 1) - 1

        'Curve labels
        latlongsize(5, 1) = latlongsize(4, 0) + latlongsize(4, 1) + 8
        latlongsize(6, 1) = latlongsize(5, 0) + latlongsize(5, 1) + 8
        latlongsize(7, 1) = latlongsize(6, 0) + latlongsize(6, 1) - 1
        latlongsize(8, 1) = latlongsize(7, 0) + latlongsize(7, 1) - 1
        latlongsize(9, 1) = latlongsize(8, 0) + latlongsize(8, 1) + 8
        latlongsize(10, 1) = latlongsize(9, 0) + latlongsize(9, 1) + 8

        ' The header labels take the widths and left edges of the columns below them; Label9 sits
        ' over column 8 and Label10 over column 9.
        Label1.Width = latlongsize(0, 0)
        Label2.Width = latlongsize(1, 0)
        Label3.Width = latlongsize(2, 0)
        Label4.Width = latlongsize(3, 0)
        Label5.Width = latlongsize(4, 0)
        Label6.Width = latlongsize(5, 0)
        Label7.Width = latlongsize(6, 0)
        Label8.Width = latlongsize(7, 0)

        Label9.Width = latlongsize(9, 0)

        Label1.Left = latlongsize(0, 1)
        Label2.Left = latlongsize(1, 1)
        Label3.Left = latlongsize(2, 1)
        Label4.Left = latlongsize(3, 1)
        Label5.Left = latlongsize(4, 1)
        Label6.Left = latlongsize(5, 1)
        Label7.Left = latlongsize(6, 1)
        Label8.Left = latlongsize(7, 1)
        Label9.Left = latlongsize(8, 1)
        Label10.Left = latlongsize(9, 1)


        Label7.BackColor = clr1b
        Label8.BackColor = clr1b
        Label9.BackColor = clr1b
        ' The Chord and Radius headers are 3 pixels wider than their columns.
        Label7.Width = latlongsize(6, 0) + 3
        Label8.Width = latlongsize(7, 0) + 3


        ' This replaces the width set just above; both column 8 and column 9 are 20 pixels wide.
        Label9.Width = latlongsize(8, 0)

        Label1.Text = "N" & vbCrLf & "S"
        Label2.Text = "Deg"
        Label3.Text = "Min"
        Label4.Text = "Sec"
        Label5.Text = "E" & vbCrLf & "W"
        Label6.Text = "Distance"

        Label7.Text = "Chord"
        Label8.Text = "Radius"
        Label9.Text = "L" & vbCrLf & "R"
        Label10.Text = "--- Tags ---"

        LabelCurve.Left = Label7.Left
        LabelCurve.Top = 2
        LabelCurve.Width = 96
        LabelCurve.BackColor = clr1b


        For c As Integer = 0 To nr_columns
            For r As Integer = 0 To nr_rows

                f(c, r) = New TextBox
                Dim p As New Point
                p.X = latlongsize(c, 1)
                ' Rows are fieldheight-2 pixels apart, so the borders of neighbouring rows overlap
                ' as the columns do.
                p.Y = headervalue + r * (fieldheight - 2)

                f(c, r).Location = p
                f(c, r).Width = latlongsize(c, 0)
                f(c, r).Height = fieldheight
                ' Columns 6 to 8 use the lighter clr1b, matching the Chord, Radius and L/R
                ' headers.
                If c = 6 Or c = 7 Or c = 8 Then
                    f(c, r).BackColor = clr1b
                Else
                    f(c, r).BackColor = clr1a
                End If
                f(c, r).BorderStyle = BorderStyle.FixedSingle

                f(c, r).Tag = c & "," & r

                ' Columns 0, 4 and 8 (N/S, E/W, L/R) hold one uppercase letter and are read-only,
                ' so the user cannot type into them directly.
                If c = 0 Then
                    f(c, r).CharacterCasing = CharacterCasing.Upper
                    f(c, r).TextAlign = HorizontalAlignment.Center
                    f(c, r).MaxLength = 1
                    f(c, r).ReadOnly = True
                ElseIf c = 4 Then
                    f(c, r).CharacterCasing = CharacterCasing.Upper
                    f(c, r).TextAlign = HorizontalAlignment.Center
                    f(c, r).MaxLength = 1
                    f(c, r).ReadOnly = True
                ElseIf c = 8 Then
                    f(c, r).CharacterCasing = CharacterCasing.Upper
                    f(c, r).TextAlign = HorizontalAlignment.Center
                    f(c, r).MaxLength = 1
                    f(c, r).ReadOnly = True
                ElseIf c = 9 Then

                End If
                ' This replaces the "c,r" tag above, leaving Tag as the column number and Name as
                ' the on-screen row; textboxdata_Leave uses both to find the arr cell.
                f(c, r).Tag = c
                f(c, r).Name = r.ToString
                f(c, r).Visible = True
                ' Every box shares these handlers, which tell the boxes apart only by Tag and
                ' Name.
                AddHandler f(c, r).Enter, AddressOf TextBoxData_Enter
                AddHandler f(c, r).Leave, AddressOf textboxdata_Leave
                AddHandler f(c, r).MouseDown, AddressOf TextBoxData_MouseDown
                AddHandler f(c, r).KeyDown, AddressOf textboxdata_KeyDown
                AddHandler f(c, r).KeyPress, AddressOf TextBoxData_KeyPress
                AddHandler f(c, r).Validating, AddressOf TextBoxData_Validating
                AddHandler f(c, r).TextChanged, AddressOf TextBoxData_TextChanged
                AddHandler f(c, r).MouseMove, AddressOf TextBoxData_MouseMove
                Panel1.Controls.Add(f(c, r))
            Next

            ' After the loop, leftmost is the right edge of the last column plus 3, minus the
            ' 5-pixel left margin; if column 10 is the last, that is 387+32+3-5=417.
            leftmost = latlongsize(c, 1) + latlongsize(c, 0) + 3 - latlongsize(0, 1)
        Next


        Panel1.Location = New Point(16, 74)

        PictureBox1.Top = 74
        PictureBox1.Left = 488
        GroupBox1.Left = 488

        GroupBox1.Top = PictureBox1.Top + PictureBox1.Height + 8 + 16
        GroupBox1.Width = 360
        Panel2.Top = Panel1.Top + Panel1.Height
        Panel3.Top = Panel2.Top + Panel2.Height + 16 + 16

        LabelRecordNr.Top = 46
        LabelRecordNr.Left = 16
        ButtonRedraw.Top = 46
        ButtonRealize.Top = 46
        ButtonValidate.Top = 46

        ButtonRedraw.Left = 488
        ButtonRealize.Left = 875
        ButtonValidate.Left = 344
        ButtonHelp.Left = 280
        ButtonHelp.Top = 46

        ' The extra 28 pixels of width hold VScrollBar1, which sits 22 pixels in from the right
        ' edge; the height reaches 4 pixels below the last row.
        Panel1.Size = New Size(leftmost + 28, f(0, nr_rows).Top + fieldheight + 4)

        VScrollBar1.Location = New Point(Panel1.Size.Width - 22, headervalue)
        VScrollBar1.Size = New Size(16, Panel1.Size.Height - headervalue - 5)
        ' Wide enough for its buttons too, which the form's scaling can move past Panel1's width
        ' and under the sketch's left edge.
        Panel2.Size = New Size(Math.Max(Panel1.Size.Width + 20, ButtonClearAll.Right), 56)
        Panel2.BringToFront()

        Panel2.Location = New Point(Panel1.Location.X, Panel1.Location.Y + Panel1.Size.Height + 6)

        ' The per-user folder holds the backups and setup1 and setup2; setup3 lives in the shared
        ' folder unless a copy sits next to the executable, which then takes precedence.
        Dim init_dir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\DaldanorApps\Mapdraw"
        If Not System.IO.Directory.Exists(init_dir) Then
            System.IO.Directory.CreateDirectory(init_dir)
        End If

        Dim common_dir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\DaldanorApps\Mapdraw"
        If Not System.IO.Directory.Exists(common_dir) Then
            System.IO.Directory.CreateDirectory(common_dir)
        End If

        tempfile1 = init_dir & "\backup1.xml"
        tempfile2 = init_dir & "\backup2.xml"

        setup1 = init_dir & "\setup1.xml"
        setup2 = init_dir & "\setup2.xml"
        setup3 = common_dir & "\setup3.xml"
        If System.IO.File.Exists(Application.StartupPath & "\setup3.xml") Then
            setup3 = Application.StartupPath & "\setup3.xml"
        End If

        Try
            ' Both backups are deleted once backup1 was created more than 24 hours ago; if the
            ' file check itself fails, the Open Backup item is only disabled and nothing is
            ' deleted.
            If System.IO.File.Exists(tempfile1) Then

                Dim creation_date As Date
                Dim fileinfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(tempfile1)
                creation_date = fileinfo.CreationTime()

                Dim elapsed_time As System.TimeSpan

                elapsed_time = Date.Now - creation_date

                If elapsed_time.TotalHours > 24 Then
                    System.IO.File.Delete(tempfile1)
                    If System.IO.File.Exists(tempfile2) Then
                        System.IO.File.Delete(tempfile2)
                    End If
                    OpenBackup.Enabled = False
                End If
            End If
        Catch ex As Exception
            OpenBackup.Enabled = False
        End Try


        ' The license code is read only while in demo state with no preregistered value; each row
        ' overwrites licensecode, so the last row wins, and any read error leaves it unchanged.
        If demoversion And preregistered = "" Then
            Try
                'check license code

                Dim dstest3 As DataSet = New DataSet
                dstest3.ReadXml(setup3)
                Dim dttest3 As DataTable = dstest3.Tables(0)
                Dim drstest3() As DataRow = dttest3.Select("True")
                For Each drtest3 In drstest3

                    licensecode = drtest3("Lic")

                Next
                dstest3.Clear()

            Catch myException As Exception

            End Try

        End If

        Try

            ' Values are copied one column at a time, so if a column is missing, the fields before
            ' it keep their loaded values, the rest keep their defaults, and the error is
            ' swallowed.
            If System.IO.File.Exists(setup1) Then

                Dim ds As DataSet = New DataSet
                ds.ReadXml(setup1)
                Dim dt As DataTable = ds.Tables(0)
                Dim drs() As DataRow = dt.Select("True")
                For Each dr In drs
                    Azimuth = dr("Azimuth")
                    Coursetable = dr("CourseTable")
                    Labels = dr("Labels")
                    ShowAcres = dr("ShowAcres")
                    ShowScale = dr("ShowScale")
                    corners = dr("Corners")
                    ThickLines = dr("ThickLines")
                    DefaultFontname = dr("FontName")
                    DefaultFontsize = dr("FontSize")
                    metrics = dr("Metrics")
                    disclaimer = dr("Disclaimer")
                    disclaimertext = dr("DisclaimerText")
                    promptScale = dr("PromptScale")

                Next
                ds.Clear()
            End If
        Catch myException As Exception

        End Try

        ComboBoxMetrics.Items.Add("Feet")
        ComboBoxMetrics.Items.Add("Meters")
        ComboBoxMetrics.Items.Add("Chains/Links")
        ComboBoxMetrics.Items.Add("Varas")
        ComboBoxMetrics.Items.Add("Rods/Perches")
        ' metrics must be 0 to 4 for these five items; metrics_str becomes the lowercase item
        ' text, for example "chains/links".
        ComboBoxMetrics.SelectedIndex = metrics
        metrics_str = ComboBoxMetrics.SelectedItem.tolower

        Try


            ' setup2 holds the last data and image folders and exactly four recent-file entries.
            If System.IO.File.Exists(setup2) Then

                Dim ds As DataSet = New DataSet
                ds.ReadXml(setup2)
                Dim dt As DataTable = ds.Tables(0)
                Dim drs() As DataRow = dt.Select("True")
                For Each dr In drs

                    initdirdata = dr("InitdirData")
                    initdirimage = dr("InitdirImage")


                    recentfiles(0) = dr("RecentFile0")
                    recentfiles(1) = dr("RecentFile1")
                    recentfiles(2) = dr("RecentFile2")
                    recentfiles(3) = dr("RecentFile3")


                Next
                ds.Clear()
            End If
        Catch myException As Exception

        End Try


        ' The item order is the meaning of Labels: 0 is number and text, up to 3 for none.
        ComboBoxLabels.Items.Add("Course labels: Number & text")
        ComboBoxLabels.Items.Add("Course labels: Text-only")
        ComboBoxLabels.Items.Add("Course labels: Numbers-only")
        ComboBoxLabels.Items.Add("Course lables: None")
        ComboBoxLabels.SelectedIndex = Labels

        ComboBoxRef.Items.Add("Reference list: Bottom")
        ComboBoxRef.Items.Add("Reference list: Right side")
        ComboBoxRef.Items.Add("Reference list: None")

        ' Coursetable must be 0 to 2 for the three reference list items.
        ComboBoxRef.SelectedIndex = Coursetable



        ' A preregistered value gives the full version; no code gives demo mode; otherwise Val
        ' reads the leading digits from the sixteenth character onward, and a number below the
        ' threshold forces demo mode, while any other number goes to checklicense.
        If preregistered = "" Then
            If licensecode <> "" Then
                Dim version As Double = Val(licensecode.Substring(15))
                If version < 350000000 Then  '3.5.0.0

                    MessageBox.Show("The license code is not valid for this version of Mapdraw. Please contact Daldanor Inc for upgrade information." & vbCrLf & vbCrLf & "The program will run in trial mode.", "Daldanor Mapdraw", MessageBoxButtons.OK)
                    demoversion = True

                Else

                    checklicense(17, 53)

                End If

            Else
                demoversion = True
            End If

        Else
            demoversion = False
        End If

        ' The window title and the Registration menu both follow the final value of demoversion.
        If demoversion = False Then
            RegistrationToolStrip.Enabled = False
            Me.Text = appname
        Else
            RegistrationToolStrip.Enabled = True
            Me.Text = appname & " DEMO VERSION"

        End If

        ' The controls are set from the settings loaded above, including the two combo boxes
        ' again.
        CheckBoxThickLines.Checked = ThickLines
        CheckBoxAzimuth.Checked = Azimuth

        CheckBoxPromptScale.Checked = promptScale
        ComboBoxRef.SelectedIndex = Coursetable
        ComboBoxLabels.SelectedIndex = Labels
        CheckBoxShowAcres.Checked = ShowAcres

        CheckBoxShowScale.Checked = ShowScale
        CheckBoxCornerCircles.Checked = corners

        ' TextBoxError is shrunk to 1x1 and given the Control colour, so it is hardly visible.
        TextBoxError.Width = 1
        TextBoxError.Height = 1

        TextBoxError.BackColor = Color.FromKnownColor(KnownColor.Control)
        TextBoxError.Left = 0

        createcontextmenus()

        newload = True

        ' Columns 6 to 8 of the first row are raised in z-order above any controls that overlap
        ' them.
        f(6, 0).BringToFront()
        f(7, 0).BringToFront()
        f(8, 0).BringToFront()

        ' The form is sized to fit its content, and MaximumSize then stops the user from making it
        ' larger than that.
        Me.Height = Panel3.Top + Panel3.Height + 50 + 25

        Me.Width = PictureBox1.Left + PictureBox1.Width + 30


        Dim size As New Size
        size.Width = Me.Width
        size.Height = Me.Height

        Me.MaximumSize = size


        ' The helper forms are created once here and are not created again in this code.
        frmImage = New FormImage

        frmcurved = New FormCurvedText
        frmtextinput = New FormTextInput
        frmRotation = New FormRotation
        frmConfirmation = New FormConfirmation
        frmresize = New FormResize

        Paint_Pen2 = New Pen(Color.Black, 1)
        Paint_brush = New SolidBrush(Color.Black)

        drawingpen = New Pen(Color.Red, 2)
        drawingpen.DashStyle = Drawing2D.DashStyle.Dot

        ' MainFont uses the font name and size from setup1 when they loaded, or the defaults
        ' otherwise.
        MainFont = New System.Drawing.Font(DefaultFontname, DefaultFontsize, DefaultFontstyle)

        ' metric follows the current region from here on; checkpagesize uses it, but the page size
        ' computed earlier in this method does not.
        Dim ri As RegionInfo = RegionInfo.CurrentRegion

        If ri.IsMetric Then
            metric = True
        Else
            metric = False
        End If


        ' This replaces the width of 360 set earlier.
        GroupBox1.Width = PictureBox1.Width
    End Sub


    Private Sub textboxdata_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DirectCast(sender, TextBox).BackColor = clr3
    End Sub

    ''' <summary>
    ''' A large page is 11 by 17 inches, so with defaultresolution 100 it is 1100x1700 pixels and
    ''' picturewidth is 1100; otherwise the letter or metric sizes from load are used again.
    ''' </summary>
    Public Sub checkpagesize()
        If largepage = True Then
            bmpsize.Width = 11 * defaultresolution
            bmpsize.Height = 17 * defaultresolution
        Else
            If metric Then
                bmpsize.Width = 8.26 * defaultresolution
            Else
                bmpsize.Width = 8.5 * defaultresolution
            End If

            bmpsize.Height = 11 * defaultresolution

        End If
        picturewidth = bmpsize.Width / defaultresolution * 100
        pictureheight = bmpsize.Height / defaultresolution * 100
    End Sub


    Public Sub helpmessage(ByVal txt As String, ByVal clr As Integer)
        Try
            ' Refresh clears the old message first; anything drawn through CreateGraphics is lost
            ' at the next repaint of the picture box.
            PictureBoxHelp.Refresh()
            Dim fontsize As Single = 9
            Dim myGraphics As Graphics = frmMain.PictureBoxHelp.CreateGraphics

            myGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' Text on one line uses 10 pt, and text with a line break uses 9 pt.
            If txt.IndexOf(vbCrLf) = -1 Then
                fontsize = 10
            Else
                fontsize = 9
            End If

            Dim myFont As New Font("Segoe UI", fontsize)

            Dim MySizeF As SizeF = myGraphics.MeasureString(txt, myFont)
            ' The text is anchored to the bottom edge: top is the box height minus the measured
            ' text height.
            Dim top As Integer = frmMain.PictureBoxHelp.Height - MySizeF.Height
            Dim br As SolidBrush = New SolidBrush(Color.FromArgb(255, 12, 95, 161))
            ' clr 0 gives a blue background and 1 a red one; any other value draws only the white
            ' text, with no background.
            Select Case clr
                Case 0
                    myGraphics.FillRectangle(br, New Rectangle(4, top, MySizeF.Width, MySizeF.Height))
                Case 1
                    myGraphics.FillRectangle(Brushes.Red, New Rectangle(4, top, MySizeF.Width, MySizeF.Height))

            End Select
            myGraphics.DrawString(txt, myFont, Brushes.White, New Point(4, top))
            myGraphics.Dispose()
            myFont.Dispose()
            br.Dispose()

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' paintrectangle first restores the colours of the last highlighted row (last_r = -1 means
    ''' none), then fills row r with clr3; if r is out of range, last_r keeps its old value.
    ''' </summary>
    Public Sub paintrectangle()
        Try
            Dim c As Integer
            If last_r <> -1 Then
                For c = 0 To nr_columns
                    If (c = 6) Or (c = 7) Or (c = 8) Then
                        f(c, last_r).BackColor = clr1b
                    Else
                        f(c, last_r).BackColor = clr1a
                    End If
                Next
            End If
            If r >= 0 And r <= nr_rows Then

                For c = 0 To nr_columns
                    f(c, r).BackColor = clr3
                Next

                last_r = r
            End If

            ' In azimuth mode the N/S and E/W boxes of row r get ControlLight instead of the
            ' highlight; any error here, such as an index out of range, is swallowed.
            If Azimuth Then
                If r >= 0 Then
                    f(0, r).BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                    f(4, r).BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                End If
            End If
        Catch ex1 As Exception

        End Try

    End Sub

    Private Sub textboxdata_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            DirectCast(sender, TextBox).BackColor = clr3

            If prev_value <> DirectCast(sender, TextBox).Text Then
                ' Name is text and VScrollBar1.Value is a number, so + adds them as numbers: Name
                ' "3" with scroll value 10 writes arr(13, column). Nothing is written when the
                ' text still equals prev_value.
                arr(DirectCast(sender, TextBox).Name + VScrollBar1.Value, DirectCast(sender, TextBox).Tag) = DirectCast(sender, TextBox).Text

            End If
        Catch ex As Exception
            MessageBox.Show("Error Leave", "Error30", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub ButtonInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInsertRow.Click
        insertrow()
    End Sub



End Class
