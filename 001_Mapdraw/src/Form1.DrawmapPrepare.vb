' Turns the workbook rows held in arr into drawing angles in temp and then hands them to drawmap,
' draws the table of course labels onto bmp, saves the workbook as XML or as tab-separated text,
' and checks single rows for input errors. drawmap_prepare first calls validaterow on the current
' row and stops if it returns a non-zero code. It then converts every row from 0 to toprecord,
' carrying each row's final angle forward so that "+" and "-" rows can be read relative to the row
' before. validaterow and drawmap_prepare share errortext, toprecord and the datavalidated flag:
' once a row passes, datavalidated makes later calls return 0 at once.
Imports System.Xml
Imports System.IO
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Function drawmap_prepare(ByVal final As Boolean, ByVal calc As Boolean, ByVal balance As Boolean) As Boolean 'form1

        ' toprecord is the index of the last used row, so a negative value means no rows at all;
        ' the sketch label is shown only while there are at most nine rows (indexes 0 to 8).
        If toprecord < 0 Then
            'workbook is empty
            ButtonValidate.Enabled = False
            LabelSketch.Visible = False
        Else
            ButtonValidate.Enabled = True
            If toprecord < 9 Then LabelSketch.Visible = True
        End If

        Try
            ' Val reads only the leading number, so a non-numeric rotation gives 0. A negative
            ' tilt is moved into 0 to 360, for example -10 becomes 350.
            tilt = Val(TextBoxRotation.Text) 'degrees
            If tilt <> 0 Then
                If tilt < 0 Then tilt = 360 + tilt
            End If
            TextBoxInfo.Text = ""
            Application.DoEvents()
            ' The row checked is the visible row plus the scroll offset, which gives the absolute
            ' workbook index. Any non-zero code is a failure, and nothing is cleared or drawn in
            ' that case.
            If validaterow(currentrow + VScrollBar1.Value, "") > 0 Then
                f(5, currentrow).Focus()
                MessageBox.Show("Please correct the data in the current row." & vbNewLine & errortext,
                             "Draw Map", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'calculate has to end here if validation fails
                Return False
            End If
            ' Every working array is emptied so that no values from the previous draw carry over
            ' into this one.
            Array.Clear(temp, 0, temp.Length)
            Array.Clear(points, 0, points.Length)
            Array.Clear(arr_sections, 0, arr_sections.Length)
            Array.Clear(curves, 0, curves.Length)
            Array.Clear(temp, 0, temp.Length)
            Array.Clear(pens_color, 0, pens_color.Length)
            Array.Clear(dashstyle, 0, dashstyle.Length)

            ' bearing0 starts at 0 and afterwards holds the previous row's final angle, which is
            ' the base for "+" and "-" rows.
            Dim angle, bearing0 As Single

            For i1 = 0 To toprecord
                Try
                    temp(i1, 5) = Val(arr(i1, 5))
                    temp(i1, 6) = Val(arr(i1, 6))
                    temp(i1, 7) = Val(arr(i1, 7))
                    temp(i1, 0) = arr(i1, 0)
                    temp(i1, 4) = arr(i1, 4)
                    temp(i1, 8) = arr(i1, 8)
                    temp(i1, 9) = arr(i1, 9)
                    temp(i1, 10) = arr(i1, 10)

                    ' A marker starting with "N" forces column 10 to "Blank" in temp only; arr
                    ' keeps what the user typed.
                    If temp(i1, 9) <> "" Then
                        If temp(i1, 9).StartsWith("N") Then
                            temp(i1, 10) = "Blank"
                        End If
                    End If

                    ' Bearing mode: the quadrant letters in columns 0 and 4 are mapped onto the
                    ' same circle the azimuth branch uses, where north is 270, south 90, west 180
                    ' and east 360 or 0.
                    If Not Azimuth Then
                        'calculate bearing
                        If arr(i1, 1) <> "" Or arr(i1, 2) <> "" Or arr(i1, 3) <> "" Then 'an angle is entered
                            ' Degrees, minutes and seconds become decimal degrees, so 30, 15, 36
                            ' gives 30 + 0.25 + 0.01 = 30.26.
                            angle = Val(arr(i1, 1)) + Val(arr(i1, 2)) / 60 + Val(arr(i1, 3)) / 3600
                            ' A quadrant bearing cannot exceed 90 degrees; the reported line
                            ' number is one-based.
                            If angle > 90 Then
                                MessageBox.Show("Incorrect angle in line " & (i1 + 1) &
                                                     ".  Value cannot exceed 90.  You may need to choose Azimuth method.",
                                                           "Error37", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If
                            ' Joining the two direction columns gives cases such as "NE", or "+"
                            ' and "-" when only column 0 holds a sign.
                            Dim c As String = temp(i1, 0) & temp(i1, 4)

                            If c = "NE" Then
                                ' Worked example: N 30 E with no tilt gives 270 + 30 = 300, and S
                                ' 45 E gives 90 - 45 = 45.
                                angle = 270 + angle + tilt
                            ElseIf c = "NW" Then
                                angle = 270 - angle + tilt
                            ElseIf c = "SE" Then
                                angle = 90 - angle + tilt
                            ElseIf c = "SW" Then
                                angle = angle + 90 + tilt
                            ElseIf c = "+" Then
                                ' Relative rows add to or subtract from the previous row's angle,
                                ' so "+" 15 after a row at 300 gives 315, and "-" 15 gives 285.
                                angle += bearing0
                            ElseIf c = "-" Then
                                angle = bearing0 - angle
                            End If
                            ' One fold brings the result back into range. A value of exactly 360
                            ' is kept, because only values above 360 are reduced.
                            If angle < 0 Then angle += 360
                            If angle > 360 Then angle -= 360
                            temp(i1, 1) = CStr(angle) 'converted to azimuth angle
                        Else
                            'no angle entered
                            angle = 0
                            Dim c As String = temp(i1, 0) & temp(i1, 4)
                            ' With no angle entered, a single letter means a straight course, such
                            ' as N giving 270 plus tilt. Any other combination keeps the angle at
                            ' 0.
                            If c = "N" Then
                                angle = angle + 270 + tilt
                            ElseIf c = "S" Then
                                angle = angle + 90 + tilt
                            ElseIf c = "W" Then
                                angle = angle + 180 + tilt
                            ElseIf c = "E" Then
                                angle = angle + 360 + tilt
                            ElseIf c = "+" Then
                                angle += bearing0
                            ElseIf c = "-" Then
                                angle = bearing0 - angle
                            Else
                                angle += 0
                            End If
                            If angle < 0 Then angle += 360
                            If angle > 360 Then angle -= 360
                            temp(i1, 1) = CStr(angle)
                        End If
                    Else
                        ' Azimuth mode: the angle is measured from north, so subtracting 90 moves
                        ' it onto the polar circle. For example azimuth 0 gives -90, folded to
                        ' 270, and azimuth 90 gives 0.
                        angle = Val(arr(i1, 1)) + Val(arr(i1, 2)) / 60 + Val(arr(i1, 3)) / 3600
                        If angle > 360 Then
                            MessageBox.Show("Incorrect angle in line " & (i1 + 1) &
                                                     ".  Value cannot exceed 360.",
                                                                             "Error38", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                        angle = angle - 90 'convert to the polar system
                        If angle < 0 Then angle += 360
                        If angle > 360 Then angle -= 360
                        temp(i1, 1) = CStr(angle)
                    End If

                    ' A row with a radius in column 7 is a curve, and curves are refused while any
                    ' rotation is entered.
                    If arr(i1, 7) <> "" Then
                        If Val(TextBoxRotation.Text) <> 0 Then
                            MessageBox.Show("The 'Tilt/Rotation' option is not available for curves.  Please set the entry in Tilt/Rotation field to zero (0).",
                                             "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return False
                        End If
                    End If

                    ' The normalised angle of this row becomes the base for a "+" or "-" on the
                    ' next row.
                    bearing0 = angle

                Catch ex As Exception
                    ' Any conversion error in one row stops the whole preparation and names the
                    ' failing one-based line.
                    MessageBox.Show(ex.Message & vbNewLine & vbNewLine & "Line item " & (i1 + 1), "Error40a", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error40", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        ' The value drawmap returns is not used; True only signals that preparation reached the
        ' drawing call.
        Dim i As Integer = drawmap(toprecord, final, calc, balance)
        Return True
    End Function
    ''' <summary>
    ''' Writes each course number and label text onto bmp. Coursetable 1 gives a single column near
    ''' the right edge, and Coursetable 0 gives five columns near the bottom; more than 68 labels
    ''' are refused with a notice in both layouts.
    ''' </summary>
    Public Sub drawcoursetable()
        Dim a As Integer
        Dim pt As Point, brush1 As New SolidBrush(Color.Black), b As Integer, j As Integer, i4 As Integer

        Dim MyFont As Font = New Font(DefaultFontname, 9)
        Dim g As Graphics
        g = Graphics.FromImage(bmp)

        Dim s As String = ""
        Dim p, maxlabellength As Integer
        a = 0
        ' Spacing scales with the image resolution; for example 300 gives a line height of 45
        ' pixels and a wrap threshold of 30 characters.
        Dim linelen = CInt(defaultresolution * 0.15)
        Dim warning As String = "There are too many course labels to fit on the image. Please save the course label data and print it on a separate page. Alternatively, custom-build the course label table. See option in the 'Draw' menu." & vbNewLine & vbNewLine &
            " Before you close the project, make sure that you save the data. The Labels can be saved in File menu (Finalize Map window)."
        maxlabellength = CInt(defaultresolution / 10)
        If Coursetable = 1 Then
            'all labels
            If nr_paths + 1 > 68 Then
                MessageBox.Show(warning, "Table of course labels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                g.Dispose()
                Exit Sub
            End If
            ' The column starts 1.8 resolution units in from the right edge and one third of a
            ' unit from the top.
            pt.X = CInt(bmp.Width - defaultresolution * 1.8)
            pt.Y = CInt(defaultresolution / 3)
            ' The loop covers indexes 0 through nr_paths + 1, that is nr_paths + 2 entries.
            For i1 = 0 To nr_paths + 1
                ' A label text entered in paths_text replaces the text stored in arr_sections
                ' column 1.
                If paths_text(i1) = "" Then
                    s = arr_sections(i1, 1)
                Else
                    s = paths_text(i1)
                End If
                If s <> "" Then
                    If s.Length > maxlabellength Then
                        ' A long label breaks at the first space found from character 16 onward,
                        ' and the second line is indented five spaces. Two line heights are then
                        ' used; without such a space the label stays on one line.
                        p = s.IndexOf(" ", 16)
                        If p > 0 Then
                            s = s.Substring(0, p) & vbNewLine & "     " & s.Substring(p + 1)
                            g.DrawString(arr_sections(i1, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                            pt.Y += linelen + linelen
                        Else
                            g.DrawString(arr_sections(i1, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                            pt.Y += linelen
                        End If
                    Else
                        g.DrawString(arr_sections(i1, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                        pt.Y += linelen
                    End If
                End If
            Next
            g.Dispose()
        ElseIf Coursetable = 0 Then
            If nr_paths + 1 > 68 Then
                MessageBox.Show(warning, "Table of course labels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                g.Dispose()
                Exit Sub
            End If
            ' Labels are spread over five columns of j rows each, with at least four rows. For
            ' example 30 labels give CInt(7.5) = 8 rows, because CInt rounds halves to the even
            ' number.
            j = CInt((nr_paths + 1) / 4)
            If j < 4 Then j = 4
            ' a is the height of the block measured up from the bottom edge; it starts higher when
            ' the disclaimer is shown, so that the table sits above it.
            If disclaimer = False Then
                a = CInt(defaultresolution / 2 + j * linelen)
            Else
                a = CInt(defaultresolution / 1.5 + j * linelen)
            End If
            For i = 0 To 4
                p = 0
                For i1 = 0 To j - 1
                    ' i4 runs through arr_sections across all columns. It advances even on empty
                    ' slots, so each slot keeps its index position.
                    If arr_sections(i4, 0) <> "" Then
                        ' Columns start 100 pixels from the left and are two resolution units
                        ' apart.
                        pt.X = 100 + i * (defaultresolution * 2)
                        pt.Y = bmp.Height - a + p * linelen
                        If paths_text(i4) = "" Then
                            'use the original text, if exists
                            s = arr_sections(i4, 1)
                        Else
                            s = paths_text(i4)
                        End If
                        If s <> "" Then
                            If s.Length > maxlabellength Then
                                b = s.IndexOf(" ", 16)
                                If b > 0 Then
                                    s = s.Substring(0, b) & vbNewLine & "     " & s.Substring(b + 1)
                                    g.DrawString(arr_sections(i4, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                                    ' p counts printed lines, not labels, so a wrapped label
                                    ' pushes the next label in the same column down by two lines.
                                    p += 2
                                Else
                                    g.DrawString(arr_sections(i4, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                                    p += 1
                                End If
                            Else
                                g.DrawString(arr_sections(i4, 0) & ". " & s, MyFont, brush1, CSng(pt.X), CSng(pt.Y))
                                p += 1
                            End If
                        End If
                    End If
                    i4 += 1
                Next
            Next
            g.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Any edit to the data text marks the data as changed and allows a redraw.
    ''' </summary>
    Private Sub TextBoxData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxData.TextChanged

        datachanged = True
        ButtonRedraw.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves the workbook under a Mapdraw root element: one ItemN element per row, then an EOR
    ''' marker, then the description, azimuth mode, metrics index and tilt.
    ''' </summary>
    Public Sub writexmlfile(ByVal filename As String)

        Dim xmlwriter As XmlTextWriter, s As String, a, i As Integer
        Const msgheader = "Error Saving Settings"

        Try
            xmlwriter = New XmlTextWriter(filename, System.Text.Encoding.UTF8)
            xmlwriter.WriteStartDocument()

            xmlwriter.WriteStartElement("Mapdraw")
            For a = 0 To toprecord
                s = ""
                ' The 11 cells of a row are joined with a "|" after each one, so N, 30, 15, empty,
                ' E gives "N|30|15||E|" followed by the remaining cells.
                For i = 0 To 10
                    s = s & arr(a, i) & "|"
                Next i
                xmlwriter.WriteStartElement("Item" & a) 'item0, item1 etc.
                xmlwriter.WriteString(s) 'write the array span for each row
                xmlwriter.WriteEndElement()
            Next a

            'write end of range
            xmlwriter.WriteStartElement("EOR")
            xmlwriter.WriteString("EOR")
            xmlwriter.WriteEndElement()

            'write other settings
            xmlwriter.WriteStartElement("Description")
            xmlwriter.WriteString(TextBoxDescription.Text)
            xmlwriter.WriteEndElement()
            xmlwriter.WriteStartElement("Azimuth")
            ' CStr of a Boolean writes "True" or "False".
            xmlwriter.WriteString(CStr(CheckBoxAzimuth.Checked))
            xmlwriter.WriteEndElement()
            xmlwriter.WriteStartElement("Metrics")
            xmlwriter.WriteString(CStr(ComboBoxMetrics.SelectedIndex))
            xmlwriter.WriteEndElement()
            xmlwriter.WriteStartElement("Tilt")
            xmlwriter.WriteString(TextBoxRotation.Text)
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndElement()

            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
        Catch ex As Exception
            ' On failure the writer is closed if it was created, and the user sees a general error
            ' message.
            If xmlwriter IsNot Nothing Then xmlwriter.Close()
            MessageBox.Show("Error encountered when saving the settings.", msgheader, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the workbook as plain text: one line per row with each of the 11 cells followed by a
    ''' tab, then Azi, Metrics and Tilt lines, and a Des line only when a description exists.
    ''' </summary>
    Public Sub writemapfile(ByVal filename As String)

        Dim str As String = ""
        Dim myfilestream As FileStream
        Dim mystreamwriter As StreamWriter

        Try
            For i = 0 To toprecord
                For j = 0 To 9
                    str &= arr(i, j) & Chr(9)
                Next
                str &= arr(i, 10) & Chr(9) & vbNewLine
            Next

            If CheckBoxAzimuth.Checked Then
                str &= "Azi:1" & vbNewLine
            Else
                str &= "Azi:0" & vbNewLine
            End If
            str &= "Metrics:" & CStr(ComboBoxMetrics.SelectedIndex) & vbNewLine
            str &= "Tilt:" & TextBoxRotation.Text & vbNewLine
            If TextBoxDescription.Text <> "" Then str &= "Des:" & TextBoxDescription.Text & vbNewLine
            ' FileMode.Create overwrites any existing file with this name.
            myfilestream = New FileStream(filename, FileMode.Create)

            mystreamwriter = New StreamWriter(myfilestream)

            mystreamwriter.Write(str)

            mystreamwriter.Close()
            myfilestream.Close()
            MessageBox.Show("Map data list has been saved as " & filename, "Save", MessageBoxButtons.OK)
        Catch ex As Exception
            MessageBox.Show("Error encountered when saving the settings.", "Error Saving Settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MenuItemClrInvisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'clear the invisible characters in empty cells
        currentcell.Text = "Blank"
    End Sub

    ''' <summary>
    ''' Checks one absolute row and returns 0 when it passes. Failures return 7, 5 or 1, and the
    ''' same message goes to errortext and to the help display. The checks stop at the first
    ''' failure.
    ''' </summary>
    Public Function validaterow(ByVal rcd As Integer, ByVal meth As String) As Integer

        'return 1 if error

        Dim i As Integer, N_ As String
        Dim dir, dir1, side, direction, marker As String
        errortext = ""
        ' The previous error display is cleared before the datavalidated shortcut, so an already
        ' validated row also leaves no stale message.
        ErrorProvider1.SetError(TextBoxError, "")
        PictureBoxHelp.Refresh()
        If datavalidated Then
            Return 0
        End If
        ' With no current row and no "all" request, the function returns 0 without checking
        ' anything.
        If currentrow < 0 And meth <> "all" Then Exit Function
        Dim num(10) As Integer
        ' This is the sum of degrees, minutes and seconds, rounded up. It is used only to test
        ' whether any angle was entered, not as an angle value.
        num(1) = CInt(Math.Ceiling(Val(arr(rcd, 1)) + Val(arr(rcd, 2)) + Val(arr(rcd, 3))))
        ' CInt rounds, so a chord of 0.4 counts as 0 and the row is treated as having no chord.
        num(5) = CInt(Val(arr(rcd, 5)))
        num(6) = CInt(Val(arr(rcd, 6)))
        num(7) = CInt(Val(arr(rcd, 7)))
        dir = arr(rcd, 0)
        dir1 = arr(rcd, 4)
        side = arr(rcd, 8)
        marker = arr(rcd, 9)
        direction = arr(rcd, 0) & arr(rcd, 4)
        N_ = ""
        For i = 0 To 10
            N_ = N_ & arr(rcd, i)
        Next
        ' A row whose 11 cells are all empty always passes.
        If N_.Trim = "" Then Return 0

        ' A chord needs a radius to define the curve.
        If num(6) > 0 And num(7) = 0 Then
            errortext = " For curves, the radius must be specified"
            frmMain.helpmessage(errortext, 1)
            Return 7
        End If

        ' In bearing mode an angle without a first-column direction cannot be turned into a
        ' bearing.
        If arr(rcd, 0) = "" And Not CheckBoxAzimuth.Checked Then
            If num(1) > 0 Then
                errortext = " Invalid bearing specification"
                frmMain.helpmessage(errortext, 1)
                Return 7
            End If
        End If
        If num(7) > 0 Then
            'check for a curve specification
            If arr(rcd, 0) = "+" Or arr(rcd, 0) = "-" Then
                errortext = " Plus and Minus options are not valid for curves"
                frmMain.helpmessage(errortext, 1)
                Return 7
            End If
            If side = "" Then
                errortext = " Left/Right of curve must be specified"
                frmMain.helpmessage(errortext, 1)
                Return 7
            End If
            If num(5) = 0 And num(6) = 0 Then
                errortext = " For curves, either Distance or Chord must be specified"
                frmMain.helpmessage(errortext, 1)
                Return 5
            End If


            ' The arc length must not exceed half the circumference; for radius 10 the limit is
            ' about 31.4, so a distance of 32 is refused.
            If num(5) > num(7) * PI Then
                errortext = " The curve distance must not exceed half of the perimeter." &
                  vbNewLine & " You can split the curve into two sections."
                frmMain.helpmessage(errortext, 1)
                Return 5
            End If

            If num(5) > 0 And num(6) > 0 Then
                errortext = " Specify either arc distance or chord, not both"
                frmMain.helpmessage(errortext, 1)
                Return 5
            End If

            ' A chord with no angle needs at least a direction letter, so that the side of the arc
            ' is known.
            If num(6) > 0 And num(1) = 0 Then
                'the direction is needed to know on which side the arc is
                If dir = "" Then
                    errortext = " Angle of the chord line is required"
                    frmMain.helpmessage(errortext, 1)
                    Return 7
                End If
            End If

            ' A chord cannot exceed the diameter; for radius 10 a chord of 21 is refused.
            If num(6) > num(7) * 2 Then
                errortext = " Incorrect chord or radius," & vbNewLine & " chord cannot excee 2 x radius."
                frmMain.helpmessage(errortext, 1)
                Return 7
            End If
        End If

        If Not CheckBoxAzimuth.Checked Then
            'check for correctness of direction settings
            'only in bearing angle mode
            If direction = "SW" Or direction = "SE" Or direction = "NW" Or direction = "NE" Then
                ' A quadrant pair with no angle is checked as a straight N or S, so "NE" without
                ' an angle passes the N/S test below.
                If num(1) = 0 Then
                    'for semi coordinates only (bearing direction)
                    If direction = "SW" Or direction = "SE" Then
                        direction = "S"
                    ElseIf direction = "NW" Or direction = "NE" Then
                        direction = "N"
                    End If
                End If
            End If
            If direction = "N" Or direction = "S" Then
                If num(1) > 0 Then
                    errortext = " Also specify East or West"
                    frmMain.helpmessage(errortext, 1)
                    Return 1
                End If
            End If
            If direction = "E" Or direction = "W" Then
                If num(1) > 0 Then
                    errortext = " For straight East or West, do not enter an angle"
                    frmMain.helpmessage(errortext, 1)
                    Return 1
                End If
            End If
            ' A sign in column 0 may not be combined with E or W in column 4.
            If direction = "+E" Or direction = "+W" Or direction = "-E" Or direction = "-W" Then
                errortext = " Incorrect angle specification"
                frmMain.helpmessage(errortext, 1)
                Return 1
            End If
            If direction = "EE" Or direction = "EW" Or direction = "WW" Or direction = "WE" Then
                errortext = "Incorrect bearing."
                frmMain.helpmessage(errortext, 1)
                Return 1
            End If

            ' E or W entered only in the second column is refused; a straight east or west course
            ' belongs in column 0.
            If dir = "" And (dir1 = "E" Or dir1 = "W") Then
                errortext = " Straight East or straight West" & vbNewLine & "must be specified in the first column"
                frmMain.helpmessage(errortext, 1)
                Return 1
            End If
            ' A straight course that has a distance but no direction at all is refused.
            If direction = "" And num(7) = 0 Then
                'no curve
                If num(5) <> 0 Then
                    errortext = " Bearing must be specified." & vbNewLine &
                       " Try entry '+' in the NS cell and '0' in the Deg cell."
                    frmMain.helpmessage(errortext, 1)
                    Return 1
                End If
            End If
        End If

        'check if a tag is on a blank row
        If marker <> "" Then
            ' Tags C, N and G... must sit on a row whose cells 0 to 8 are empty, read from the
            ' record rcd.
            If marker = "C" Or marker = "N" Or marker.StartsWith("G") Then
                ' Returns 1 at the first non-empty cell among columns 0 to 8.
                For i = 0 To 8
                    If arr(rcd, i) <> "" Then
                        errortext = " The tag must be on a blank row"
                        frmMain.helpmessage(errortext, 1)
                        Return 1
                        'on the current row is something in the cells, do not place tag
                    End If
                Next
            End If
        End If
        ' toprecord only grows: it is raised to the absolute index of the current row and is never
        ' lowered here.
        toprecord = Math.Max(currentrow + VScrollBar1.Value, toprecord)
        ' From the 17th row on (index 16 and above), a save reminder goes to the help display.
        If toprecord > 15 Then
            N_ = " Don't forget to save the data from time to time "
            frmMain.helpmessage(N_, 0)
        End If
        ' Setting the flag makes later calls return 0 straight away. The function then ends
        ' without an explicit Return, so it yields 0.
        datavalidated = True
    End Function


End Class
