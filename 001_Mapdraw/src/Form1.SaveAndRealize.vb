' Handles the data-entry form's save, unit conversion, license check, help and hand-off to the
' drawing window, plus the bearing, azimuth and bitmap-rotation math used for drawing. The grid is
' held twice: visible text boxes f(column, row) and the backing array arr(absoluteRow, column),
' where the absolute row is the visible row plus VScrollBar1.Value, so routines that edit data
' touch both. Saving validates the current row before writing, and realize copies the option check
' boxes into form fields and prepares points with drawmap_prepare before it opens a new FormImage.
' CalcCoordinates turns two points into a distance and a direction string, and convert_reciprocal
' reverses a bearing angle.
#Region "Imports"

Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Saves the grid to a data file chosen by the user and then records the path as the default
    ''' for the next save and as the base name for image export.
    ''' </summary>
    Sub savefile() Handles SaveMapData.Click, SaveToolStripMenuItem.Click

        TextBoxUtility.Focus()

        Dim fs As String
        Dim fe As String
        Dim e As Exception

        ' The row being edited is checked by its absolute index (visible row plus scroll offset);
        ' any error count above zero stops the save and puts focus on column 5 of that row.
        If validaterow(currentrow + VScrollBar1.Value, "") > 0 Then
            f(5, currentrow).Focus()
            MessageBox.Show("Please correct the data in the current row. The file has not been saved." & vbCrLf & errortext, "Save", _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        SaveFileDialog1.Filter = "Map Files (*.map)|*.map|All Files (*.*)|*.*"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.FilterIndex = 1
        ' A directory that cannot be used as the initial directory is ignored and the dialog keeps
        ' its own default.
        Try
            SaveFileDialog1.InitialDirectory = initdirdata
        Catch e
        End Try

        SaveFileDialog1.FileName = ""
        ' A previous save path wins over initdirdata; if its extension is anything but .map, the
        ' "All Files" filter is preselected so the name is not hidden.
        If defaultfilenamedata <> "" Then
            SaveFileDialog1.FileName = Path.GetFileName(defaultfilenamedata)
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(defaultfilenamedata)

            fs = Path.GetExtension(defaultfilenamedata)
            If fs <> "" Then
                fs = fs.ToLower
                If fs <> ".map" Then
                    SaveFileDialog1.FilterIndex = 2
                End If
            End If
        End If


        ' The dialog reopens until the user cancels or picks an acceptable name. A name with no
        ' extension gets ".map" appended, e.g. "lot12" becomes "lot12.map"; image or PDF
        ' extensions are refused so the data file cannot share a name with an exported map.
        Do

            If SaveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            fs = SaveFileDialog1.FileName
            fe = Path.GetExtension(fs)
            If fe = "" Then
                fs = fs & ".map"
                Exit Do
            End If

            fe = fe.ToLower
            If fe = ".png" Or fe = ".bmp" Or fe = ".tif" _
                Or fe = ".tiff" Or fe = ".gif" Or fe = ".jpg" _
                Or fe = ".jpeg" Or fe = ".pdf" Then

                MessageBox.Show("Graphics extension names are not allowed for the data file.  Use .map as an extension.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Exit Do
            End If

        Loop

        ' Writing happens before the recent-file list and remembered paths are updated.
        writemapfile(fs)

        Application.DoEvents()
        updaterecentfiles(fs)

        initdirdata = Path.GetDirectoryName(fs)
        ' The image default is set only once, as folder plus base name without extension, e.g.
        ' "C:\maps\lot12.map" gives "C:\maps\lot12"; an existing image default is left unchanged.
        If defaultfilenameimage = "" Then
            defaultfilenameimage = Path.GetDirectoryName(fs) & "\" & Path.GetFileNameWithoutExtension(fs)
        End If
        defaultfilenamedata = fs

    End Sub

    ''' <summary>
    ''' Switching to azimuth mode disables column 4 in every visible row, forces the rotation to 0
    ''' and clears the N/S and E/W labels; switching back restores all of them.
    ''' </summary>
    Private Sub CheckBoxAzimuth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAzimuth.CheckedChanged

        If CheckBoxAzimuth.Checked = True Then
            Azimuth = True
            For r As Integer = 0 To nr_rows
                f(4, r).Enabled = False
            Next

            TextBoxRotation.Text = 0
            TextBoxRotation.Enabled = False
            CheckBoxAzimuth.BackColor = Color.FromArgb(96, 255, 0, 0)
            Label1.Text = ""
            Label5.Text = ""

        Else
            Azimuth = False
            For r As Integer = 0 To nr_rows
                f(4, r).Enabled = True
            Next
            CheckBoxAzimuth.BackColor = BackColor
            TextBoxRotation.Enabled = True
            Label1.Text = "N" & vbCrLf & "S"
            Label5.Text = "E" & vbCrLf & "W"
        End If

    End Sub

    ''' <summary>
    ''' Multiplies the measurement columns 5 to 7 of every entered row by a feet-per-unit factor
    ''' chosen by m, e.g. "chains" turns 2.5 into 165.00 and "varas" turns 100 into 277.78.
    ''' </summary>
    Sub convert(ByVal m As String)

        Dim measure_old As Single
        Dim measure As Single
        Dim text_conversion As String
        Dim r, c As Integer
        Dim eX As Exception
        ' The row being typed is not in toprecord until it is validated.
        Dim last As Integer = Math.Max(toprecord, currentrow + VScrollBar1.Value)

        text_conversion = "This option converts the measurement data of ALL the rows. The option must only be run once, after all entries are made.  All measurement values will be converted to feet at a conversion ratio of "
        If m = "varas" Then
            measure_old = 2.77778
            text_conversion = text_conversion & "one Vara to 33 1/3 inches (Texas standard).  "
        ElseIf m = "chains" Then
            measure_old = 66
            text_conversion = text_conversion & "one Chain to 66 feet.  "
        ElseIf m = "perches" Then
            measure_old = 16.5
            text_conversion = text_conversion & "one Perch to 16.5 feet.  "
        ElseIf m = "furlongs" Then
            measure_old = 660
            text_conversion = text_conversion & "one Furlong to 660 feet.  "

        End If

        text_conversion = text_conversion & "The action cannot be undone, so it is recommended that you save the data before you run the conversion.  OK to run the conversion now?"

        If MessageBox.Show(text_conversion, "Conversion from Varas to Feet", _
        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        ' Each pass multiplies whatever the cells hold at that moment, so running it twice
        ' multiplies twice; blank, zero or negative values (Val gives 0 for non-numeric text) are
        ' left as they are.
        Try
            For r = 0 To last ' does not include header rows
                For c = 5 To 7
                    measure = Val(arr(r, c))
                    If measure > 0 Then
                        arr(r, c) = (measure * measure_old).ToString("0.00")
                    End If
                Next
            Next

            ' Visible cells of the same rows are converted separately from arr, so both hold the
            ' same converted values.
            For r = 0 To Math.Min(nr_rows, last - VScrollBar1.Value)
                For c = 5 To 7
                    measure = Val(f(c, r).Text)
                    If measure > 0 Then
                        f(c, r).Text = (measure * measure_old).ToString("0.00")
                    End If
                Next
            Next
            ' Resetting the unit list to its first entry raises
            ' ComboBoxMetrics_SelectedIndexChanged, which stores the new unit and runs
            ' feetconversion.
            ComboBoxMetrics.SelectedIndex = 0
        Catch eX
            MessageBox.Show(eX.Message, "Error25", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Validates licensecode against code1 and code2; any failed check clears licensecode, sets
    ''' demoversion and shows a message whose suffix (none, 2 or 3) identifies which check failed.
    ''' </summary>
    Sub checklicense(code1 As Integer, code2 As Integer)

        Dim lic As String
        Dim i As Integer
        Dim cs As Integer
        Dim codes(9) As Integer '                       calculate with licensing code
        Dim serialnumber As Long
        Dim s As String

        lic = licensecode
        If lic.Length < 12 Then
            demoversion = True
            licensecode = ""
            MessageBox.Show("You have entered an incorrect license code." & vbCrLf & vbCrLf & "Mapdraw will run in Demo mode.", "Demo version", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Text after a hyphen found past the second character is split off, and only the part
        ' before it is checked.
        i = lic.IndexOf("-")
        If i > 1 Then
            s = CType(lic.Substring(i + 1), String).Trim
            lic = lic.Substring(0, i)
        End If

        ' The first eight characters are turned into numbers by their offset from the letter "A",
        ' summed with weight code1, then adjusted by the fourth one and offset by 1500.
        For i = 0 To 7
            codes(i) = Asc(lic.Substring(i, 1)) - 65
            cs = cs + codes(i) * code1
        Next
        cs = cs - codes(3) * 3
        cs = 1500 + cs

        ' Characters 8 to 11 must spell that checksum exactly as decimal text.
        If CType(lic.Substring(8, 4), String) <> cs.ToString Then
            demoversion = True
            licensecode = ""
            MessageBox.Show("You have entered an incorrect license code." & vbCrLf & vbCrLf & "Mapdraw will run in Demo mode (2).", "Demo version", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Characters 15 to 23 form a serial number, and characters 12 to 14 minus 100 must equal
        ' that serial modulo code2.
        serialnumber = lic.Substring(15, 9)
        cs = CType(lic.Substring(12, 3), Double) - 100
        If serialnumber Mod code2 <> cs Then
            demoversion = True
            licensecode = ""
            MessageBox.Show("You have entered an incorrect license code." & vbCrLf & vbCrLf & "Mapdraw will run in Demo mode (3).", "Demo version", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        demoversion = False

    End Sub

    ''' <summary>
    ''' Opens the user guide PDF from the program folder through the system's associated viewer; a
    ''' missing file or absent viewer only produces a message.
    ''' </summary>
    Sub go2Help() Handles HelpToolStripMenu.Click, ButtonHelp.Click

        Dim fs As String = Application.StartupPath & "\Mapdraw_user_guide.pdf"

        Try

            Dim myprocess As New Process
            myprocess.StartInfo.FileName = fs
            myprocess.Start()

        Catch ex As Exception
            MessageBox.Show("Cannot find " & fs & " file, or a PDF viewer is not available.  Please download the file from www.surveyplots.example or www.surveyplots-us.example. ", "Help", MessageBoxButtons.OK)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Moves from data entry to the drawing window: with no rows (toprecord below 0) nothing
    ''' happens, otherwise options are captured, points are prepared and a fresh FormImage is shown
    ''' with the course table.
    ''' </summary>
    Sub realize()

        Dim ev As Exception
        Dim reply As Boolean

        mCount = 0 ' reset variables used for drawing markers

        If toprecord < 0 Then
            Exit Sub
        End If

        ' A backup is offered only once there are more than 11 rows (toprecord above 10).
        If toprecord > 10 Then
            reply = MessageBox.Show("Do you wish to save the data in the backup file?", _
               "Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes
            If reply = True Then
                createbackup()
            End If
        End If

        ' The check box states are copied into fields before checkpagesize and drawmap_prepare
        ' run.
        promptScale = CheckBoxPromptScale.Checked
        corners = CheckBoxCornerCircles.Checked
        largepage = CheckBoxLargePage.Checked
        ShowAcres = CheckBoxShowAcres.Checked
        ShowScale = CheckBoxShowScale.Checked
        ThickLines = CheckBoxThickLines.Checked

        frmMain.checkpagesize()

        Try
            mCount = 0
            ' Path arrays are reallocated with indices 0 to 999 on each run, so nothing from an
            ' earlier drawing carries over.
            ReDim paths_color(999)
            ReDim paths_blank(999)
            ReDim paths_opposite(999)
            ReDim paths_text(999)
            ReDim paths_font(999)


            ' create the dimensions for the storage of shifted points
            reply = drawmap_prepare(True, True, False)
            ' If point preparation reports failure, no image window is created.
            If reply = False Then
                Exit Sub
            End If

            Application.DoEvents()

            ' A new FormImage is built on every call and its navigation and option controls are
            ' enabled before it is shown.
            frmImage = New FormImage

            frmImage.ButtonChangeSettings.Enabled = True
            frmImage.ButtonBack.Enabled = True
            frmImage.ToolStripChangesettings.Enabled = True
            frmImage.ToolStripReturnDataentry.Enabled = True
            frmImage.ButtonOptions.Enabled = True
            frmImage.ButtonHelp.Enabled = True
            frmImage.SaveCourseLabelListToolStripMenuItem.Enabled = True
            frmImage.Show()

            drawcoursetable()

            ' Sections are laid out automatically only when Labels is below 3.
            If Labels < 3 Then
                frmImage.drawsections_auto("")
            End If

            removecoursetable = False

            frmImage.helpmessage2(" Read about the many edit and markup options. Click here.", 1)

        Catch ev
            MessageBox.Show(ev.Message, "Error39", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub FinishmapToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FinishmapToolStripMenuItem.Click
        realize()

    End Sub

    ''' <summary>
    ''' Returns the reverse of a bearing angle as {degrees, minutes, seconds}, i.e. 180° minus the
    ''' input, e.g. 30° 15' 20" gives 149° 44' 40".
    ''' </summary>
    Function convert_reciprocal(deg As Single, min As Single, sec As Single) As Array

        Dim d As Integer

        ' The angle is worked in whole seconds: 30°15'20" is 108920 seconds and 648000 − 108920 =
        ' 539080, which splits into 149, 44 and 40.
        d = deg * 3600 + min * 60 + sec
        d = 180 * 60 * 60 - d

        Dim rev(2) As Integer

        rev(0) = Int(d / 3600)
        d = d - rev(0) * 3600
        rev(1) = Int(d / 60)
        rev(2) = d - rev(1) * 60

        Return rev

    End Function

    ''' <summary>
    ''' Stores the selected unit's index and text, recomputes through feetconversion and clears the
    ''' info text.
    ''' </summary>
    Private Sub ComboBoxMetrics_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxMetrics.SelectedIndexChanged

        metrics = ComboBoxMetrics.SelectedIndex
        metrics_str = ComboBoxMetrics.SelectedItem
        feetconversion()
        TextBoxInfo.Text = ""

    End Sub

    ''' <summary>
    ''' Returns the bitmap turned clockwise by angle degrees. 0 and 360 return Nothing, so callers
    ''' must check; 90, 180 and 270 turn the passed bitmap in place and return the same object.
    ''' </summary>
    Function rotate(bmp As Bitmap, angle As Single) As Bitmap

        Dim angleorig As Single
        Dim bmp_rot As Bitmap
        Dim g As Graphics
        Dim height_i As Integer

        If angle = 0 Or angle = 360 Then
            Return Nothing
        End If

        If angle = 90 Or angle = 180 Or angle = 270 Then
            If angle = 90 Then
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf angle = 180 Then
                bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf angle = 270 Then
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If

        Else

            ' For other angles the bitmap is first drawn turned counter-clockwise by the gap to
            ' the next right angle, then flipped clockwise by the right angle below the input;
            ' e.g. 30 becomes 60 counter-clockwise plus 90 clockwise, a net 30 clockwise.
            angleorig = angle

            If angle > 0 And angle < 90 Then
                angle = 90 - angle
            ElseIf angle > 90 And angle < 180 Then
                angle = 180 - angle
            ElseIf angle > 180 And angle < 270 Then
                angle = 270 - angle
            ElseIf angle > 270 And angle < 360 Then
                angle = 360 - angle
            End If

            Dim rad_angle As Single
            rad_angle = angle / 180 * Math.PI
            ' The three points are the new upper-left, upper-right and lower-left corners, which
            ' tilt the top edge upward to the right by the reduced angle.
            Dim p1 As New PointF(0, Math.Sin(rad_angle) * bmp.Width)
            Dim p2 As New PointF(Math.Cos(rad_angle) * bmp.Width, 0)
            Dim p3 As New PointF(Math.Sin(rad_angle) * bmp.Height,
                Math.Sin(rad_angle) * bmp.Width + Math.Cos(rad_angle) * bmp.Height)

            ' The canvas is the bounding box of the tilted image, e.g. a 100×50 bitmap at reduced
            ' angle 60 needs about 93×112, which becomes 112×93 after the 90° flip.
            Dim width_i As Integer = (Math.Cos(rad_angle) * bmp.Width + Math.Sin(rad_angle) * bmp.Height)
            height_i = Math.Sin(rad_angle) * bmp.Width + Math.Cos(rad_angle) * bmp.Height
            bmp_rot = New Bitmap(width_i, height_i) ' new bitmap expands to accomodate rotation
            g = Graphics.FromImage(bmp_rot)
            g.DrawImage(bmp, New PointF() {p1, p2, p3}) ' draw image on new bitmap
            g.Dispose()

            If angleorig > 0 And angleorig < 90 Then
                bmp_rot.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf angleorig > 90 And angleorig < 180 Then
                bmp_rot.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf angleorig > 180 And angleorig < 270 Then
                bmp_rot.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If

            ' A copy is returned so the working bitmap can be disposed; the passed bitmap is not
            ' changed on this path.
            bmp = bmp_rot.Clone
            bmp_rot.Dispose()

        End If

        Return bmp

    End Function

    ''' <summary>
    ''' Empties every column of the row holding the cursor, both in the visible cells and in arr at
    ''' its absolute row; any error is ignored.
    ''' </summary>
    Sub clearrow()

        Dim c As Integer
        Dim e As Exception

        Try

            For c = 0 To nr_columns
                f(c, currentrow).Text = ""
                arr(currentrow + VScrollBar1.Value, c) = ""
            Next
        Catch e


        End Try

    End Sub

    Private Sub MenuItemInsertRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemInsertRow.Click

        Call insertrow()

    End Sub

    Private Sub MenuItemDeleteRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemDeleteRow.Click

        deleterow()

    End Sub

    Private Sub MenuItemClearrow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemClearrow.Click

        Call clearrow()
    End Sub

    ''' <summary>
    ''' Fills the three tag menus with items P0 to P9, G0 to G9 and N0 to N9, all sharing one click
    ''' handler.
    ''' </summary>
    Sub createcontextmenus()

        Dim i As Integer

        With PGNContextMenu_P.MenuItems
            For i = 0 To 9
                .Add(New MenuItem("P" & CStr(i), New EventHandler(AddressOf PGNContextMenu_Click)))
            Next
        End With

        With PGNContextMenu_G.MenuItems
            For i = 0 To 9
                .Add(New MenuItem("G" & CStr(i), New EventHandler(AddressOf PGNContextMenu_Click)))
            Next
        End With

        With PGNContextMenu_N.MenuItems
            For i = 0 To 9
                .Add(New MenuItem("N" & CStr(i), New EventHandler(AddressOf PGNContextMenu_Click)))
            Next
        End With

    End Sub

    ''' <summary>
    ''' The chosen item's caption, such as "G3", is written into whichever cell is current.
    ''' </summary>
    Private Sub PGNContextMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim d As MenuItem = CType(sender, MenuItem)
        currentcell.Text = d.Text

    End Sub

    Private Sub MenuItemPtag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemPtag.Click

        ' Each tag menu opens 30 pixels below the top of the current cell.
        PGNContextMenu_P.Show(Me, New Point(currentcell.Left, currentcell.Top + 30))

    End Sub

    Private Sub MenuItemGtag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemGtag.Click

        PGNContextMenu_G.Show(Me, New Point(currentcell.Left, currentcell.Top + 30))

    End Sub

    Private Sub MenuItemNtag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemNtag.Click

        PGNContextMenu_N.Show(Me, New Point(currentcell.Left, currentcell.Top + 30))

    End Sub

    ''' <summary>
    ''' Returns {distance, direction} for the segment between two points, with distance to three
    ''' decimals and direction as a quadrant bearing or, in azimuth mode, a clockwise angle from
    ''' north.
    ''' </summary>
    Function CalcCoordinates(from_location As PointF, to_location As PointF) As Array

        Dim Az As Double
        Dim ang_degree As Integer
        Dim ang_minutes As Integer
        Dim ang_seconds As Integer
        Dim firstdirection As String
        Dim seconddirection As String

        Dim coordinates(1) As String

        Dim dist_ft_str1 As String = ""
        Dim dist_ft_str_angle As String = ""

        Try


            ' coordinates of two ends.
            ' distance
            Dim vx As Double
            Dim vy As Double
            Dim distance As Double

            ' Differences are taken from start minus end, so positive vx means the segment runs
            ' toward smaller X (West) and positive vy toward smaller Y (North).
            vx = from_location.X - to_location.X
            vy = from_location.Y - to_location.Y

            distance = Math.Sqrt(vx * vx + vy * vy)

            firstdirection = ""
            seconddirection = ""

            ' Coincident points return "0.000" for both values.
            If distance = 0 Then
                coordinates(0) = "0.000"
                coordinates(1) = "0.000"
                Return coordinates
            End If

            dist_ft_str1 = distance.ToString("0.000")

            Dim ratio As Double

            ' Below 0.02 units the segment is too short for a direction and only the distance is
            ' returned.
            If distance >= 0.02 Then
                If vx < 0.001 And vx > -0.001 Then 'introduced for  azimuth emphasize small numbers
                    vx = 0
                End If
                If vy < 0.001 And vy > -0.001 Then
                    vy = 0
                End If
                ' Acos of vx over distance gives 0 to 180 degrees measured from the West side,
                ' e.g. vx = 3, vy = 4 gives ratio 0.6 and about 53.13 degrees.
                ratio = vx / distance
                ' in radian
                Az = Math.Acos(ratio)
                ' in degrees
                Az = Az * 180 / Math.PI

                If Az < 0.001 And Az > -0.001 Then 'introduced for  azimuth emphasize small numbers
                    Az = 0
                End If

                If Azimuth = False Then

                    ' below: what direction? if each coordinate = 0 direction is N or S or W or E 
                    If (vx > 0 And vy = 0) Then
                        Az = 0
                        firstdirection = "West"
                        seconddirection = ""
                    ElseIf (vx < 0 And vy = 0) Then
                        Az = 0
                        firstdirection = "East"
                        seconddirection = ""
                    ElseIf (vy > 0 And vx = 0) Then
                        Az = 0
                        firstdirection = "North"
                        seconddirection = ""
                    ElseIf (vy < 0 And vx = 0) Then
                        Az = 0
                        firstdirection = "South"
                        seconddirection = ""
                    End If

                    ' Bearings are measured from North or South: in the vx = 3, vy = 4 case, 90 −
                    ' 53.13 = 36.87, about North 36° 52' 12'' West.
                    If (vy > 0) Then
                        Select Case Az
                            Case Is = 0

                            Case Is < 90

                                firstdirection = "North"
                                seconddirection = "West"
                                Az = 90 - Az
                            Case Is < 180
                                firstdirection = "North"
                                seconddirection = "East"
                                Az = Az - 90
                        End Select
                    ElseIf (vy < 0) Then
                        Select Case Az
                            Case Is = 0

                            Case Is < 90
                                firstdirection = "South"
                                seconddirection = "West"
                                Az = 90 - Az
                            Case Is < 180
                                firstdirection = "South"
                                seconddirection = "East"
                                Az = Az - 90
                        End Select
                    End If

                    If Az < 0 Then
                        Az = Az + 360
                    End If

                    If Az >= 360 Then
                        Az = Az - 360
                    End If

                Else ' code for azimuth below
                    ' Azimuth turns the same angle into clockwise from North, e.g. vx = −3, vy = 4
                    ' gives 126.87 − 90 = 36.87, and vx = −3, vy = −4 gives 360 − 216.87 = 143.13.
                    If vy >= 0 Then
                        Az = Az - 90
                    ElseIf vy < 0 Then
                        Az = 360 - (Az + 90)
                    End If
                    If Az < 0 Then
                        Az = Az + 360
                    End If

                    If Az >= 360 Then
                        Az = Az - 360
                    End If
                End If

            Else
                firstdirection = ""
                seconddirection = ""
                Az = 0

            End If

            ' bearing in degrees convert to degrees, minutes, seconds
            If Az > 0 Then

                ' Az is rounded to whole seconds before being split, e.g. 36.8699° becomes 132732
                ' seconds, that is 36°, 52', 12''.
                ang_seconds = Az * 3600
                ang_degree = ang_seconds \ 3600
                ang_seconds = ang_seconds - ang_degree * 3600
                ang_minutes = ang_seconds \ 60
                ang_seconds = ang_seconds - ang_minutes * 60

                ' A bearing of exactly 90 degrees drops the second direction, so in bearing mode
                ' no angle text is shown for it.
                If ang_degree = 90 Then
                    seconddirection = ""
                End If

                If seconddirection <> "" Or Azimuth = True Then
                    ' Zero seconds are left out of the text, showing degrees and minutes only.
                    If ang_seconds > 0 Then
                        dist_ft_str_angle = ang_degree & Chr(176) & "  " & ang_minutes & "'  " & ang_seconds & "''"
                    Else
                        dist_ft_str_angle = ang_degree & Chr(176) & "  " & ang_minutes & "'  "
                    End If
                End If
            End If

            coordinates(0) = dist_ft_str1
            coordinates(1) = firstdirection & " " & dist_ft_str_angle & " " & seconddirection
            Return coordinates

        Catch e As Exception
            MessageBox.Show("Error calculating gap.", "Error23", MessageBoxButtons.OK, MessageBoxIcon.Error)
            coordinates(0) = "unknown"
            coordinates(1) = "unknown"
            Return coordinates

        End Try

    End Function

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        realize()

    End Sub


    ''' <summary>
    ''' Shows start, end, distance and direction for a row number typed by the user, also copying
    ''' the text into TextBoxInfo.
    ''' </summary>
    Private Sub MenuItemCoordinates_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try


            Dim msg As String
            Dim rownumber As Integer
            Dim coor_text As String


            msg = "Enter the row number for which you like to obtain the coordinates."

            ' The suggested answer is r + 1; a blank, cancelled or non-numeric reply gives 0 and
            ' stops here.
            rownumber = Val(InputBox(msg, "Coordinates", r + 1, 100, 100))

            If rownumber = 0 Then
                Exit Sub
            End If

            If rownumber > toprecord + 1 Then
                MessageBox.Show("Incorrect row number.  Row number must be between 1 and " & toprecord + 1 & ".", _
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Points are prepared again before they are read, so the values reflect the current
            ' grid.
            drawmap_prepare(False, True, False)

            Application.DoEvents()

            Dim coordinates(1) As String

            ' Row numbers are 1-based for the user, while points uses 0-based rows with index 1 as
            ' start and 2 as end.
            coordinates = CalcCoordinates(points(rownumber - 1, 1), points(rownumber - 1, 2))

            coor_text = "Coordinates for row: " & rownumber & vbCrLf

            coor_text = coor_text & _
                "Start-Location: " & points(rownumber - 1, 1).X.ToString("0.00") & " x " & _
                points(rownumber - 1, 1).Y.ToString("0.00") & vbCrLf

            coor_text = coor_text & _
                "End-Location: " & points(rownumber - 1, 2).X.ToString("0.00") & " x " & _
                points(rownumber - 1, 2).Y.ToString("0.00") & vbCrLf

            coor_text = coor_text & "Distance: " & coordinates(0) & vbTab
            coor_text = coor_text & "Angle: " & coordinates(1)


            TextBoxInfo.Text = coor_text

            MessageBox.Show(coor_text, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch eg As Exception
            MessageBox.Show(eg.Message, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


End Class
