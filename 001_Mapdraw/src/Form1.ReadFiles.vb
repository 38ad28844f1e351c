' Reads map data into the form's grid and arrays, clears them, and handles opening and closing the
' form. openfile clears the table, asks for a file and passes it to openfile2, which calls
' readmapfile to fill both the visible cells f and the backing array arr and then redraws;
' readlegacyfile fills the same two stores from another line layout. The shared field toprecord
' holds the index of the last data row, -1 when empty, and several methods ask for confirmation
' only while it is above 2. Geometry helpers turn a curve's chord and radius into arc length,
' bearing and segment area, and accumulate the area enclosed by distance-and-bearing legs. On
' closing, the current row is validated and the recent files and folders are saved as XML.
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns a two-element array: element 0 is the arc length, element 1 the bearing. alfa is
    ''' half the central angle, from the right triangle formed by half the chord and h, the distance
    ''' from the centre to the chord. Example: chord 10, radius 10 gives h 8.660, half-angle 30°,
    ''' and half-arc 62.83 / 360 * 30 = 5.236, so the arc is 10.47. With "R" and angle 20 the
    ''' bearing becomes -10, then 350. If the radius is less than half the chord, Sqrt yields NaN
    ''' and both results are NaN.
    ''' </summary>
    Function chord2distance(ByVal chord As Single, ByVal radius As Single, ByVal angle As Single, ByVal direction As String) As System.Array 'Converts arch chord to arclength and angle (degree)
        Dim h As Single
        Dim alfa, angle1, arclength, segarclength As Single
        h = System.Math.Sqrt(radius * radius - (chord / 2) * (chord / 2))
        alfa = System.Math.Atan((chord / 2) / h)
        angle1 = alfa * 180 / 3.14159265
        arclength = radius * 3.14159265 * 2
        segarclength = arclength / 360 * angle1
        Dim c(1) As Single
        ' The half-angle arc is doubled to the full arc. For "R" the bearing is turned back by
        ' half the central angle, wrapping below 0.
        segarclength = segarclength * 2
        ' Any direction other than "R" or "L" leaves element 1 as the half-angle itself. "L"
        ' subtracts 360 only above 360, so a sum of exactly 360 is kept.
        If direction = "R" Then
            angle1 = angle - angle1
            If angle1 < 0 Then angle1 = angle1 + 360
        ElseIf direction = "L" Then
            angle1 = angle + angle1
            If angle1 > 360 Then angle1 = angle1 - 360
        End If
        c(0) = segarclength
        c(1) = angle1
        chord2distance = c
    End Function

    Sub clearall()
        Dim str As String
        Dim r, c, column As Integer
        Dim ua As Color
        Try
            ' The confirmation appears only for tables whose last row index is above 2. Smaller
            ' tables are cleared without asking.
            If toprecord > 2 Then
                str = "The data table will be cleared. OK to continue?"
                If MessageBox.Show(str, "Close", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            End If
            lastbackup = 0
            lastundo = 0
            errortext = ""
            lastselectedscale = 0 : lastleftadjustment = 0 : lasttopadjustment = 0
            currentfilename = ""
            ErrorProvider1.SetError(TextBoxError, "")
            PictureBoxHelp.Refresh()
            TextBoxRotation.Text = CStr(0)
            LabelRecordNr.Text = "Map data"
            Array.Clear(arr, 0, arr.Length)
            Array.Clear(arr_sections, 0, arr_sections.Length)
            Array.Clear(curves, 0, curves.Length)
            Array.Clear(points, 0, points.Length)
            Array.Clear(temp, 0, temp.Length)
            VScrollBar1.Value = 0
            ' Both loops are inclusive, so f must be sized at least (nr_columns, nr_rows).
            For r = 0 To nr_columns
                For c = 0 To nr_rows
                    f(r, c).Text = ""
                Next c
            Next r

            ' Restores the normal colours on the last highlighted row. Columns 6 to 8 use clr1b
            ' and all other columns use clr1a, matching the non-selected look.
            If last_r > -1 Then
                For column = 0 To nr_columns
                    If column = 6 Or column = 7 Or column = 8 Then
                        f(column, last_r).BackColor = clr1b
                    Else
                        f(column, last_r).BackColor = clr1a
                    End If
                Next column
            End If

            TextBoxDescription.Text = ""
            TextBoxInfo.Text = ""
            PictureBox1.Image = Nothing
            last_r = -1
            currentrow = -1
            ' -1 marks an empty table. openfile2 and closeit test this value to decide whether to
            ' prompt.
            toprecord = -1
            VScrollBar1.Value = 0
            maxscroll = 50
            VScrollBar1.Maximum = maxscroll
            ButtonRedraw.Enabled = False
            frmMain.PictureBoxHelp.Refresh()
            defaultfilenamedata = ""
            defaultfilenameimage = ""
            ButtonValidate.Enabled = False
            LabelSketch.Visible = False
            LabelSketch.Left = PictureBox1.Left + 2
            LabelSketch.Top = PictureBox1.Top + 4
            ' The per-item drawing arrays are reset only when mCount reports items.
            If mCount > 0 Then cleararrays()
        Catch ex As Exception
            MessageBox.Show("Error clearing the table.", "Error59", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Resets slots 0 through mCount inclusive of the parallel m-arrays. Each statement has its own
    ''' Try so that one failure does not skip the remaining resets, for example Dispose on an image
    ''' slot that is Nothing, or an index past a shorter array.
    ''' </summary>
    Sub cleararrays()
        Dim i, j As Integer
        Dim upper As Integer
        For i = 0 To mCount
            mvalidate(i) = False
            Try : mRects(i) = New System.Drawing.Rectangle : Catch ex As Exception : End Try
            Try : mPaths(i) = Nothing : Catch ex As Exception : End Try
            Try : mColors(i) = New System.Drawing.Color : Catch ex As Exception : End Try
            Try : mOptions(i) = "" : Catch ex As Exception : End Try
            Try : mText(i) = "" : Catch ex As Exception : End Try
            Try : mRegions(i) = Nothing : Catch ex As Exception : End Try
            ' The image is disposed before its slot is set to Nothing, so the bitmap's resources
            ' are released rather than only dropped.
            Try : mImage(i).Dispose() : Catch ex As Exception : End Try
            Try : mImage(i) = Nothing : Catch ex As Exception : End Try
            Try : mImagebackup(i).Dispose() : Catch ex As Exception : End Try
            Try : mImagebackup(i) = Nothing : Catch ex As Exception : End Try
            Try : mFonts(i) = Nothing : Catch ex As Exception : End Try
            Try
                ' Row i of mArray is zeroed across its whole second dimension, whatever its width.
                upper = mArray.GetUpperBound(1)
                For j = 0 To upper : mArray(i, j) = 0 : Next
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sets the colour and dash style of pen slot i from a spec name. An unrecognised spec leaves
    ''' the slot unchanged. "Blank" uses alpha 0, so lines drawn with it are invisible. The result
    ''' is always True.
    ''' </summary>
    Function getpenspec(ByVal spec As String, ByVal i As Integer) As Boolean
        Select Case spec
            Case ""
                pens_color(i) = Color.Black : dashstyle(i) = Drawing2D.DashStyle.Solid
            Case "Red"
                pens_color(i) = Color.Red : dashstyle(i) = Drawing2D.DashStyle.Solid
            Case "Blue"
                pens_color(i) = Color.Blue : dashstyle(i) = Drawing2D.DashStyle.Solid
            Case "Green"
                pens_color(i) = Color.Green : dashstyle(i) = Drawing2D.DashStyle.Solid
            Case "Dot"
                pens_color(i) = Color.Black : dashstyle(i) = Drawing2D.DashStyle.Dot
            Case "Dash"
                pens_color(i) = Color.Black : dashstyle(i) = Drawing2D.DashStyle.Dash
            Case "Blank"
                pens_color(i) = Color.FromArgb(0, 255, 255, 255) : dashstyle(i) = Drawing2D.DashStyle.Solid
        End Select
        getpenspec = True
    End Function
    ''' <summary>
    ''' Adds one leg to running totals. X_new and Y_new are the leg's components, with the angle
    ''' measured in degrees counterclockwise from the x-axis. cum_x and cum_y are the leg's end
    ''' point. Expanding area_seg gives (x0*Y - X*y0)/2, where x0 and y0 are the leg's start, which
    ''' is the shoelace term for that leg. cum_area_line is therefore the signed area enclosed
    ''' relative to where the totals were zeroed. Example: four legs of 10 at 0°, 90°, 180° and 270°
    ''' add 0, 50, 50 and 0, for 100. The function returns True even after the error message.
    ''' </summary>
    Function calculateacreage(ByVal distance As Single, ByVal angle As Single) As Boolean
        Try
            Dim angleterm As Single
            Dim X_new As Single ' current position 
            Dim Y_new As Single
            Dim area_seg As Single ' current area segment
            angleterm = angle / 180 * Math.PI
            X_new = System.Math.Cos(angleterm) * distance
            Y_new = System.Math.Sin(angleterm) * distance
            cum_x = cum_x + X_new
            cum_y = cum_y + Y_new
            area_seg = (cum_x * cum_y / 2) - (X_new * Y_new / 2) - X_new * (cum_y - Y_new) - (cum_x - X_new) * (cum_y - Y_new) / 2
            cum_area_line = cum_area_line + area_seg
        Catch ex As Exception
            MessageBox.Show("Error calculating acreage.", "Error21", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        calculateacreage = True
    End Function
    ''' <summary>
    ''' Returns the area between an arc and its chord: the sector area minus the triangle from the
    ''' centre to the chord ends. The sector term (pi r² / circumference) * arc reduces to r * arc /
    ''' 2. 2*h equals chord * h2 / 2, which is the triangle area. Example: radius 10, chord 10, arc
    ''' 10.47 gives 52.36 - 43.30 = 9.06.
    ''' </summary>
    Function CalculateArcArea(ByVal arcdistance As Single, ByVal chord As Single, ByVal radius As Single) As Single
        Try
            Dim arc_area As Single
            Dim cir_circumference As Single
            Dim h, h2 As Single
            Dim arcareastr As String
            ' distance is the are length of the curve; chord the length between beginning and end
            h2 = System.Math.Sqrt(radius * radius - (chord / 2) * (chord / 2))
            h = (chord / 2) * (h2 / 2)
            cir_circumference = radius * 2 * Math.PI
            arcareastr = CStr(((((radius * radius) * Math.PI) / cir_circumference) * arcdistance))
            arc_area = CDbl(arcareastr) - 2 * (h)
            ' A radius more than 60 times the chord forces the result to 0, with a warning.
            If radius > chord * 60 Then
                arc_area = 0
                MessageBox.Show("Radius seems out of proportion. Calculated acreage may not be correct.", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            CalculateArcArea = arc_area
        Catch ex As Exception
            MessageBox.Show("Error calculating arc area.", "Error22", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Leaving through the Catch returns the default Single, 0.
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Builds the status text for the gap between currentlocation and pointofbeginning from the two
    ''' strings CalcCoordinates returns. The second string is shown in parentheses only when it is
    ''' not blank.
    ''' </summary>
    Function calc_gap() As String
        Dim cd(1) As String
        Dim str As String
        cd = CalcCoordinates(currentlocation, pointofbeginning)
        If cd(1).Trim = "" Then
            str = "Gap: " & cd(0)
        Else
            str = "Gap: " & cd(0) & " (" & cd(1).Trim & ")"
        End If
        Return str
    End Function

    Private Sub MenuItemContextMenuInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemContextMenuInsertRow.Click
        insertrow()
    End Sub

    Private Sub MenuItemContextMenuDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemContextMenuDeleteRow.Click
        deleterow()
    End Sub
    ''' <summary>
    ''' Reads an older tab-separated layout. A line starting with "*" ends the read. A line starting
    ''' with "~" switches to description mode for the rest of the file, and that line, without its
    ''' "~", and every later line, blank ones included, are appended to the description. Before
    ''' that, each non-blank line is a data row of at least ten fields. A shorter row raises an
    ''' exception, which ends the read with the error message and leaves toprecord unchanged.
    ''' </summary>
    Sub readlegacyfile(ByVal filename As String)
        Dim count As Integer
        Dim indescription As Boolean
        Dim Line, field() As String
        Dim inputfile As StreamReader
        Try
            inputfile = New StreamReader(filename)
            ReDim field(10)
            Do While inputfile.Peek() <> -1
                Line = inputfile.ReadLine()
                If Line.StartsWith("*") = True Then
                    Exit Do
                ElseIf Line.StartsWith("~") = True Then
                    indescription = True
                    Line = Line.Substring(1)
                End If
                If indescription = True Then
                    TextBoxDescription.Text = TextBoxDescription.Text & Line & Chr(13) & Chr(10)
                Else
                    If Line.Trim <> "" Then ' skip empty lines
                        field = Line.Split(CChar(vbTab))
                        For j As Integer = 0 To 9
                            ' Only the first ten rows are copied into the visible cells. Every row
                            ' goes into arr.
                            If count < 10 Then
                                ' In any of the ten columns, a lone "O" becomes "P0" and a lone
                                ' "N" becomes "N0".
                                If field(j) = "O" Then
                                    f(j, count).Text = "P0"
                                ElseIf field(j) = "N" Then
                                    f(j, count).Text = "N0"
                                Else
                                    f(j, count).Text = field(j)
                                End If

                            End If
                            If field(j) = "O" Then
                                arr(count, j) = "P0"
                            ElseIf field(j) = "N" Then
                                arr(count, j) = "N0"
                            Else
                                arr(count, j) = field(j)
                            End If
                        Next
                        count = count + 1
                    End If
                End If
            Loop
            inputfile.Close()
            toprecord = count - 1
        Catch ex As Exception
            If inputfile IsNot Nothing Then inputfile.Close()
            MessageBox.Show("Error reading legacy file.", "Error24", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the map format. Lines with a known prefix set form options, lines containing a tab are
    ''' data rows, "*" lines are skipped, and all other lines are appended to the description.
    ''' "Des:" and "~" lines replace the description gathered so far instead of adding to it.
    ''' </summary>
    Sub readmapfile(ByVal filename As String)
        Dim count As Integer
        Dim Line, field() As String
        Dim description As String
        Dim inputfile As StreamReader

        Try
            inputfile = New StreamReader(filename)
            ReDim field(10)
            description = ""
            Do While inputfile.Peek() <> -1
                Line = inputfile.ReadLine()
                If Line.StartsWith("Des:") Then
                    description = Line.Substring(4) & Chr(13) & Chr(10)
                ElseIf Line.StartsWith("Azi:") Then
                    Line = Line.Substring(4)
                    ' Any non-zero numeric value after "Azi:" checks the azimuth box.
                    If Val(Line) <> 0 Then
                        CheckBoxAzimuth.Checked = True
                    Else
                        CheckBoxAzimuth.Checked = False
                    End If
                ElseIf Line.StartsWith("Metrics:") Then
                    Line = Line.Substring(8)
                    ' An index outside the combo's items throws, and the Catch below then ends the
                    ' read.
                    ComboBoxMetrics.SelectedIndex = CInt(Val(Line))
                ElseIf Line.StartsWith("Tilt:") Then
                    TextBoxRotation.Text = Line.Substring(5)
                    Line = ""
                ElseIf Line.StartsWith("~") Then
                    description = Line.Substring(1) & Chr(13) & Chr(10)
                ElseIf Line.StartsWith("*") Then
                Else
                    If Line.IndexOf(ControlChars.Tab) > -1 Then
                        ' The two extra tabs add two empty fields, so a row with only nine fields
                        ' still has indexes 0 to 10 for the loop below.
                        Line = Line & vbTab & vbTab
                        field = Line.Split(CChar(vbTab))
                        For j As Integer = 0 To 10
                            If count < 10 Then
                                ' Only column 9 translates a lone "O" to "P1" and a lone "N" to
                                ' "N1". Other columns are copied as read.
                                If j = 9 And field(j) = "O" Then
                                    f(j, count).Text = "P1"
                                ElseIf j = 9 And field(j) = "N" Then
                                    f(j, count).Text = "N1"
                                Else
                                    f(j, count).Text = field(j)
                                End If
                            End If
                            If j = 9 And field(j) = "O" Then
                                arr(count, j) = "P1"
                            ElseIf j = 9 And field(j) = "N" Then
                                arr(count, j) = "N1"
                            Else
                                arr(count, j) = field(j)
                            End If
                        Next
                        count = count + 1
                    Else
                        description = description & Line & Chr(13) & Chr(10)
                    End If
                End If
            Loop
            ' The description is assigned only after the whole file is read, so a read that fails
            ' midway never sets it. Its last line break is dropped, as writemapfile adds its own.
            TextBoxDescription.Text = If(description.EndsWith(vbCrLf), description.Remove(description.Length - 2), description)
            inputfile.Close()
            toprecord = count - 1

        Catch ex As Exception
            If inputfile IsNot Nothing Then inputfile.Close()
            MessageBox.Show("Error reading map file.", "Error24", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' clearall runs before the dialog opens, so it may ask its own confirmation. Because it leaves
    ''' toprecord at -1, openfile2 then loads without asking again.
    ''' </summary>
    Sub openfile()
        clearall()
        ' Lets the cleared form repaint before the modal dialog opens.
        Application.DoEvents()
        Try
            OpenFileDialog1.Filter = "Map Files (*.map)|*.map|All Files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            ' The folder is set in its own Try so that a bad saved folder does not stop the
            ' dialog.
            Try
                OpenFileDialog1.InitialDirectory = initdirdata
            Catch ex As Exception
            End Try
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim filename_opened As String
                filename_opened = OpenFileDialog1.FileName
                updaterecentfiles(filename_opened)
                openfile2(filename_opened)

                initdirdata = System.IO.Path.GetDirectoryName(filename_opened)
                ' openfile2 has just stored the full path. This line replaces it with the file
                ' name only.
                currentfilename = System.IO.Path.GetFileName(filename_opened)
            End If

            ' Keeps the scroll range at no less than 50 rows.
            VScrollBar1.Maximum = Math.Max(nr_lines, 50)
        Catch ex As Exception
            ' Any exception raised while loading, not only one caused by the dialog, ends up at
            ' this message.
            MessageBox.Show("In the Open File Dialog you must select the file, then click on the 'Open' button; do not double-click on the file name.", "Open File", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
    Sub openfile2(ByVal filename As String)
        Dim str As String
        Dim clear_data As Boolean = False
        ' Prompts only when the table holds more than three rows. Otherwise the load goes ahead.
        If toprecord > 2 Then
            str = "The data table will be cleared. OK to continue?"
            If MessageBox.Show(str, "Load new file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                clear_data = True
            End If
        Else
            clear_data = True
        End If
        If clear_data = True Then
            ' The question above stands for clearall's own, which it asks only while toprecord > 2.
            toprecord = -1 : clearall()
            lastselectedscale = 0
            readmapfile(filename)

            currentfilename = filename
            ' Draws the map from the data that was just loaded.
            drawmap_prepare(False, False, False)
            ' Files with the ".tmp" extension load normally but do not become the default names
            ' for later saves. The image default is the data path without its extension.
            If System.IO.Path.GetExtension(filename) <> ".tmp" Then
                defaultfilenamedata = filename
                defaultfilenameimage = System.IO.Path.GetDirectoryName(filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(filename)
            End If
        End If
    End Sub
    Private Sub MenuItemContextMenuClearRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemContextMenuClearRow.Click
        clearrow()
    End Sub

    ' Entering a data cell. Not checking yet. If entry is to be checked against incorrect entry, recalculate outer dimensions, like NS and Track
    Private Sub TextBoxData_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxData.Enter
        Dim index, ret_value As Integer
        Dim gr As Drawing.Graphics
        Dim ua As Color

        index = 1
        Try
            ' The TextBox Name holds its visible row number and Tag holds its column. Adding the
            ' scroll offset and 1 gives the one-based data row shown to the user. A Name that is
            ' not numeric ends the handler.
            index = CInt(CDbl(CType(sender, TextBox).Name) + VScrollBar1.Value + 1)
        Catch ex As Exception
            Exit Sub
        End Try
        LabelRecordNr.Text = "Data row: " & index

        ' Validation runs only when the focus moves to a different row. It checks the row being
        ' left, as an index into the whole table.
        If currentrow <> Val(CType(sender, TextBox).Name) Then
            ret_value = validaterow(currentrow + VScrollBar1.Value, "")
            If ret_value = -1 Then
                ' -1 returns focus to column 5 of the row being left, so the user cannot leave it.
                f(5, currentrow).Focus() 'failed to calculate takeoff; usually switched from "from" to "to" position
                Exit Sub
            ElseIf ret_value > 0 Then
                ' A positive result also keeps the user on the old row. It shows errortext beside
                ' column 5 and keeps r pointing at that row.
                If currentrow >= 0 Then
                    Dim c As Integer = currentrow
                    ErrorProvider1.SetError(TextBoxError, errortext)
                    Beep()
                    TextBoxError.Top = f(5, currentrow).Top + Panel1.Top + 4
                    f(5, currentrow).Focus()
                    currentrow = c
                    r = currentrow
                    Exit Sub
                End If
            End If
            ' Large tables are not redrawn on each row change. The notice is painted straight onto
            ' the PictureBox, so it disappears at its next repaint.
            If toprecord <= RealTimeUpdates Then
                If datachanged Then drawmap_prepare(False, False, False)
            Else
                gr = PictureBox1.CreateGraphics
                gr.DrawString("Please choose 'Map Redraw' option to update the map.", Control.DefaultFont, Brushes.Red, 8, 200)
                gr.Dispose()
            End If
        End If
        ' From here on, currentrow and r are visible row indexes and c is the column.
        ' currentrecord adds the scroll offset to give the table row.
        currentrow = CType(CType(sender, TextBox).Name, Integer)
        c = CType(CType(sender, TextBox).Tag, Integer)
        r = CType(CType(sender, TextBox).Name, Integer)
        currentrecord = r + VScrollBar1.Value
        ' The row highlight is repainted only when the row changes.
        If r <> last_r Then
            paintrectangle()
        End If
        CType(sender, TextBox).BackColor = clr2
        ' prev_value and undotext keep the cell's text at entry for change detection and undo. The
        ' flags are cleared so that edits in this cell set them afresh.
        prev_value = CType(sender, TextBox).Text
        datachanged = False
        datavalidated = False
        undotext = f(c, r).Text
    End Sub
    ''' <summary>
    ''' Returns False to keep the form open. With fewer than two rows, End stops the application at
    ''' once, without validation and without saving the setup file.
    ''' </summary>
    Function closeit() As Boolean
        If toprecord < 1 Then
            End
        End If
        ' Moving focus off the grid first lets any pending cell edit finish before the current row
        ' is validated.
        TextBoxUtility.Focus()
        If validaterow(currentrow + VScrollBar1.Value, "") > 0 Then
            f(5, currentrow).Focus()
            MessageBox.Show("Please correct the entry, or click 'Clear'. " & vbCrLf & errortext, "Close", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            closeit = False
            Exit Function
        End If
        If toprecord > 2 Then
            If MessageBox.Show("The data table will be cleared. OK to continue?", "Close", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Return False
            End If
        End If
        ' Writes the setup XML to the path in setup2. A failure while writing still returns True,
        ' so the form closes without saving the setup.
        Try
            Dim setup As XmlTextWriter
            setup = New XmlTextWriter(setup2, System.Text.Encoding.UTF8)
            setup.WriteStartDocument()
            setup.WriteStartElement("Setup")
            ' Element names are zero-based, RecentFile0 to RecentFile3, like recentfiles. Whatever
            ' reads the setup must use these names.
            setup.WriteStartElement("RecentFile0")
            setup.WriteString(recentfiles(0))
            setup.WriteEndElement()
            setup.WriteStartElement("RecentFile1")
            setup.WriteString(recentfiles(1))
            setup.WriteEndElement()
            setup.WriteStartElement("RecentFile2")
            setup.WriteString(recentfiles(2))
            setup.WriteEndElement()
            setup.WriteStartElement("RecentFile3")
            setup.WriteString(recentfiles(3))
            setup.WriteEndElement()

            setup.WriteStartElement("InitdirData")
            setup.WriteString(initdirdata)
            setup.WriteEndElement()
            setup.WriteStartElement("InitdirImage")
            setup.WriteString(initdirimage)
            setup.WriteEndElement()

            setup.WriteEndElement()
            setup.WriteEndDocument()
            setup.Flush()
            setup.Close()
        Catch ex As Exception
            Return True
        End Try

        ' Lets pending window messages be processed before the close goes ahead.
        Application.DoEvents()
        Return True
    End Function
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim flag As Boolean
        flag = closeit()
        ' A False result from closeit cancels the close and keeps the form open with its data.
        If flag = False Then
            e.Cancel = True
        End If
    End Sub
End Class
