' Provides the form's calculator and convenience handlers: conversions between decimal degrees,
' degrees-minutes-seconds, azimuths and north/south bearings, arc and chord calculations, the
' four-entry recent-file list and the embedded sample maps. Each calculator reads its input from
' an InputBox or a FormDoubleInput dialog. It then shows the result in a message box, in
' TextBoxInfo or in both, and most of them swallow exceptions. Splitting into degrees, minutes and
' seconds is repeated inline: the angle is turned into whole seconds, and integer division then
' peels off degrees and minutes. Sample loading copies a resource into a temp file and hands it to
' openfile2, the same entry point the recent-file items use.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts a decimal angle typed by the user into degrees, minutes and seconds and shows the
    ''' result in a message box and in TextBoxInfo. Zero, negative or non-numeric input shows
    ''' nothing, since Val yields 0 for text it cannot read.
    ''' </summary>
    Private Sub MenuItemConvertDecimal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertDecAngle.Click

        Dim stringforinput As String
        Dim angle_in_decimals As Single
        Dim str As String
        Dim degrees As Integer
        Dim minutes As Integer
        Dim seconds As Integer
        Dim total_seconds As Integer

        stringforinput = InputBox("Please enter the angle in decimal format, for example 10.125.", "Decimal Angle Conversion", "", 100, 100)
        angle_in_decimals = Val(stringforinput)
        Try
            If Val(angle_in_decimals) > 0 Then
                ' Assigning the Single to an Integer rounds to the nearest whole second, so 10.125
                ' becomes 36450. Integer division then gives 10 degrees with 450 seconds left,
                ' which is 7 minutes and 30 seconds.
                total_seconds = angle_in_decimals * 3600
                degrees = total_seconds \ 3600
                total_seconds = (total_seconds - degrees * 3600)
                minutes = total_seconds \ 60
                seconds = total_seconds - minutes * 60
                str = angle_in_decimals & " = " & degrees & Chr(176) & "  " & minutes & "'  " & seconds & "''"
                MessageBox.Show(str, "Decimal Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.TextBoxInfo.Text = str
            End If
        Catch ex As Exception
            ' nothing needed
        End Try
    End Sub

    ''' <summary>
    ''' Converts a 0–360 azimuth into a quadrant bearing; input of 0, below 0 or above 360 returns
    ''' without output. Each case first splits the azimuth into whole degrees, minutes and seconds,
    ''' then turns the degrees into an angle measured from north or south.
    ''' </summary>
    Private Sub MenuItemConvertAzimuth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertAzimuth2NS.Click
        Dim input As String
        Dim azimuth As Single
        Dim reciprocal As String
        Dim north_south As String
        Dim east_west As String
        Dim total_seconds As Integer
        Dim degrees As Integer
        Dim minutes As Integer
        Dim seconds As Integer
        Dim return_value() As Integer
        Dim anglerecip As Single

        input = InputBox("Please enter the 360-degree-based angle in decimal format, for example 10.125.", "Azimuth Angle Conversion", "", 100, 100)
        azimuth = Val(input)
        If azimuth = 0 Then
            Return
        End If
        If Val(azimuth) > 0 Then
            north_south = ""
            east_west = ""
            If azimuth > 360 Then
                Return
            End If
            anglerecip = azimuth
            ' Cases are tested in order, so each one covers only the range above the previous
            ' bound. Up to 90 is NE and needs no change, for example 45.5 gives N 45° 30' 0'' E.
            Select Case anglerecip
                Case Is <= 90
                    north_south = "North"
                    east_west = "East"
                    total_seconds = azimuth * 3600
                    degrees = total_seconds \ 3600
                    total_seconds = (total_seconds - degrees * 3600)
                    minutes = total_seconds \ 60
                    seconds = total_seconds - minutes * 60
                Case Is <= 180
                    north_south = "South"
                    east_west = "East"
                    total_seconds = azimuth * 3600
                    degrees = total_seconds \ 3600
                    total_seconds = (total_seconds - degrees * 3600)
                    minutes = total_seconds \ 60
                    seconds = total_seconds - minutes * 60
                    ' convert to south-north
                    return_value = convert_reciprocal(degrees, minutes, seconds)
                    ' For the SE quadrant the split angle goes through convert_reciprocal, and
                    ' only the absolute value of its degrees is kept. Minutes and seconds are
                    ' taken from it as returned.
                    degrees = Math.Abs(return_value(0))
                    minutes = return_value(1)
                    seconds = return_value(2)
                ' For SW the bearing is the azimuth less 180: 200.5 splits to 200° 30' 0'', giving
                ' S 20° 30' 0'' W.
                Case Is <= 270
                    north_south = "South"
                    east_west = "West"
                    total_seconds = azimuth * 3600
                    degrees = total_seconds \ 3600
                    total_seconds = (total_seconds - degrees * 3600)
                    minutes = total_seconds \ 60
                    seconds = total_seconds - minutes * 60
                    ' convert to south-north
                    degrees = degrees - 180
                Case Is <= 360
                    north_south = "North"
                    east_west = "West"
                    total_seconds = azimuth * 3600
                    degrees = total_seconds \ 3600
                    total_seconds = (total_seconds - degrees * 3600)
                    minutes = total_seconds \ 60
                    seconds = total_seconds - minutes * 60
                    ' convert to south-north: the reciprocal is negative here (300 gives -120, 300 30'
                    ' gives -121 + 30'), so 180 less its degrees is 360 minus the azimuth (N 60 W)
                    return_value = convert_reciprocal(degrees, minutes, seconds)
                    degrees = Math.Abs(return_value(0))
                    minutes = return_value(1)
                    seconds = return_value(2)
                    degrees = 180 - degrees
            End Select

            ' The result keeps the original azimuth on the left, for example "200.5 = South 20°
            ' 30' 0'' West".
            reciprocal = azimuth & " = " & north_south & " " & degrees & Chr(176) & " " & minutes & "' " & seconds & "'' " & east_west

            MessageBox.Show(reciprocal, "Aximuth Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.TextBoxInfo.Text = reciprocal
        End If
    End Sub

    ''' <summary>
    ''' Converts a bearing typed as N or S, degrees, minutes, seconds, E or W into a 360-degree
    ''' azimuth. Cancel or blank input returns, and any exception is swallowed.
    ''' </summary>
    Private Sub MenuItemConvertNorthSouth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertNS2Azimuth.Click
        Dim responds As String
        Dim message As String
        Try
            message = "This calculation converts the NorthSouth-based angles to Azimuth 360-based degrees.  "
            message += vbCrLf & vbCrLf & "Enter the angle to be converted in the following format: N,10,40,25,W"
            responds = InputBox(message, "Angle Reciprocal")
            If responds.Trim <> "" Then
                responds = responds.ToUpper
                Dim reciprocal As String = responds
                ' Padding with commas makes Split yield at least five elements, so short input
                ' such as "N,10" reaches the validation below instead of failing on an index.
                ' Missing numeric fields become 0 through Val.
                responds = responds & ",,,,,"
                Dim stringarray() As String = responds.Split(",")
                stringarray(0) = stringarray(0).Trim
                stringarray(1) = Val(stringarray(1))
                stringarray(2) = Val(stringarray(2))
                stringarray(3) = Val(stringarray(3))
                stringarray(4) = stringarray(4).Trim
                ' After upper-casing, the first field must be exactly N or S and the fifth exactly
                ' E or W. Anything else shows the format warning and stops.
                Dim errors As Integer = 0
                If stringarray(0) <> "" Then
                    If stringarray(0) = "S" Or stringarray(0) = "N" Then
                        ' nothing 
                    Else
                        errors = 1
                    End If
                Else
                    errors = 1
                End If
                If stringarray(4) <> "" Then
                    If stringarray(4) = "E" Or stringarray(4) = "W" Then
                        ' nothing 
                    Else
                        errors = 1
                    End If
                Else
                    errors = 1
                End If
                If errors = 1 Then
                    MessageBox.Show("Incorrect entry format.  Format must be in the like N,10,40,25,W", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
                ' The strings holding the Val results are converted back to numbers in the
                ' arithmetic. N,10,40,25,W gives 10 + 2425/3600, about 10.6736 degrees.
                Dim angleazimuth As Single = stringarray(1) + (stringarray(2) * 60 + stringarray(3)) / 3600
                ' NE keeps the angle, SE is 180 minus it, SW is 180 plus it and NW is 360 minus
                ' it. So N,10,40,25,W gives about 349.3264.
                If stringarray(0) = "N" And stringarray(4) = "E" Then
                    angleazimuth = angleazimuth
                ElseIf stringarray(0) = "S" And stringarray(4) = "E" Then
                    angleazimuth = 180 - angleazimuth
                ElseIf stringarray(0) = "S" And stringarray(4) = "W" Then
                    angleazimuth = 180 - (-angleazimuth)
                ElseIf stringarray(0) = "N" And stringarray(4) = "W" Then
                    angleazimuth = -angleazimuth + 360
                End If
                ' A zero result, such as N,0,0,0,E, produces no output. The split rounds to whole
                ' seconds: 349.3264 becomes 1257575 seconds, which is 349° 19' 35''.
                If angleazimuth > 0 Then
                    Dim total_seconds As Integer = angleazimuth * 3600
                    Dim degrees As Integer = total_seconds \ 3600
                    total_seconds = (total_seconds - degrees * 3600)
                    Dim minutes As Integer = total_seconds \ 60
                    Dim seconds As Integer = total_seconds - minutes * 60
                    Dim str As String
                    ' Seconds are left out of the display when they round to zero.
                    If seconds > 0 Then
                        str = degrees & Chr(176) & "  " & minutes & "'  " & seconds & "''"
                    Else
                        str = degrees & Chr(176) & "  " & minutes & "'  "
                    End If
                    message = reciprocal & " = " & str
                    MessageBox.Show(message, "Azimuth Conversion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.TextBoxInfo.Text = message
                End If
            Else
                Return
            End If
        Catch ex As Exception
            'nothing to be done
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four recent-file items opens the name stored at the matching index of
    ''' recentfiles through openfile2.
    ''' </summary>
    Private Sub RecentFile1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile1.Click
        openfile2(recentfiles(0))
    End Sub

    Private Sub RecentFile2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile2.Click
        openfile2(recentfiles(1))
    End Sub

    Private Sub RecentFile3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile3.Click
        openfile2(recentfiles(2))
    End Sub

    Private Sub RecentFile4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentFile4.Click
        openfile2(recentfiles(3))
    End Sub

    ''' <summary>
    ''' Keeps recentfiles as a most-recent-first list of four names. A name not yet listed goes to
    ''' the front and pushes the others down, dropping the fourth. A listed name moves to the front,
    ''' and only the entries above its old slot shift down by one. A name that is already first
    ''' makes the method return before the menu is refreshed.
    ''' </summary>
    Public Sub updaterecentfiles(ByVal filename As String)
        Try
            If filename <> recentfiles(0) And filename <> recentfiles(1) And filename <> recentfiles(2) And filename <> recentfiles(3) Then
                recentfiles(3) = recentfiles(2)
                recentfiles(2) = recentfiles(1)
                recentfiles(1) = recentfiles(0)
                recentfiles(0) = filename
            ElseIf filename = recentfiles(0) Then
                Return
            ElseIf filename = recentfiles(1) Then
                recentfiles(1) = recentfiles(0)
                recentfiles(2) = recentfiles(2)
                recentfiles(3) = recentfiles(3)
                recentfiles(0) = filename
            ElseIf filename = recentfiles(2) Then
                recentfiles(2) = recentfiles(1)
                recentfiles(1) = recentfiles(0)
                recentfiles(3) = recentfiles(3)
                recentfiles(0) = filename
            ElseIf filename = recentfiles(3) Then
                recentfiles(3) = recentfiles(2)
                recentfiles(2) = recentfiles(1)
                recentfiles(1) = recentfiles(0)
                recentfiles(0) = filename
            End If
            ' Menu items are given text and shown only for non-empty entries; nothing here hides
            ' an item again.
            If recentfiles(0) <> "" Then
                Me.RecentFile1.Text = recentfiles(0)
                Me.RecentFile1.Visible = True
            End If
            If recentfiles(1) <> "" Then
                Me.RecentFile2.Text = recentfiles(1)
                Me.RecentFile2.Visible = True
            End If
            If recentfiles(2) <> "" Then
                Me.RecentFile3.Text = recentfiles(2)
                Me.RecentFile3.Visible = True
            End If
            If recentfiles(3) <> "" Then
                Me.RecentFile4.Text = recentfiles(3)
                Me.RecentFile4.Visible = True
            End If
        Catch ex As Exception
            'nothing to be done
        End Try
    End Sub

    ''' <summary>
    ''' Loads one of the embedded sample maps numbered 1 to 4, and refuses while CheckBoxAzimuth is
    ''' checked. The resource text is copied into a new temp file, which is then opened through
    ''' openfile2 as if the user had chosen it. Any failure, including a number outside 1–4, ends in
    ''' the "Cannot open Sample File." message.
    ''' </summary>
    Public Sub opensample(ByVal sample As Integer)
        Dim filewithoutextension As String
        Dim sampledata As String
        Dim filename As String

        If Me.CheckBoxAzimuth.Checked = True Then
            MessageBox.Show("The system is currently set to 'Azimuth', there are no sample files for Azimuth.", "Samples", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Try
            ' datavalidated is set and the current map cleared before the resource is read, so
            ' both happen even when loading then fails.
            datavalidated = True
            clearall()
            Dim myStream As Stream
            filewithoutextension = ""

            Dim assembly_information As String
            assembly_information = Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString

            Select Case sample
                Case 1
                    filewithoutextension = "sample1.map"
                Case 2
                    filewithoutextension = "sample2.map"
                Case 3
                    filewithoutextension = "sample3.map"
                Case 4
                    filewithoutextension = "sample4.map"
            End Select

            ' The resource name is the assembly name, a dot and the file name. With no match,
            ' GetManifestResourceStream returns Nothing and the Position assignment below throws
            ' into the catch.
            myStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(assembly_information & "." & filewithoutextension)
            myStream.Position = 0

            ' read data from resource into a string
            Dim streamreader As New System.IO.StreamReader(myStream)
            sampledata = streamreader.ReadToEnd()
            streamreader.Close()

            ' write string to afile
            filename = System.IO.Path.GetTempFileName()
            Dim streamwriter As StreamWriter
            ' GetTempFileName has already created an empty, uniquely named file; FileMode.Create
            ' overwrites it with the sample text.
            Dim fstream As New FileStream(filename, FileMode.Create)
            streamwriter = New StreamWriter(fstream)
            streamwriter.Write(sampledata)
            streamwriter.Close()
            fstream.Close()
            Application.DoEvents()

            ' open file on disk
            ModuleMain.defaultfilenamedata = ""
            ' Both default names are reset to empty before openfile2 runs on the temp file.
            ModuleMain.defaultfilenameimage = ""
            openfile2(filename)
        Catch ex As Exception
            MessageBox.Show("Cannot open Sample File.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MenuItemHelpSample1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sample1ToolStripMenu.Click
        opensample(1)
    End Sub

    Private Sub MenuItemHelpSample2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sample2ToolStripMenu.Click
        opensample(2)
    End Sub

    Private Sub MenuItemHelpSample3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sample3ToolStripMenu.Click
        opensample(3)
    End Sub

    Private Sub MenuItemHelpSample4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sample4ToolStripMenu.Click
        opensample(4)
    End Sub


    Private Sub ButtonRealize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRealize.Click
        Me.realize()
    End Sub

    ''' <summary>
    ''' Replaces the rotation text with its numeric value via Val, so non-numeric text becomes 0.
    ''' The value must lie strictly between -90 and 90. Anything else, including exactly 90, shows
    ''' an error and resets the box to 0.
    ''' </summary>
    Private Sub TextBoxRotation_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxRotation.Validating

        Me.TextBoxRotation.Text = Val(Me.TextBoxRotation.Text)

        If Me.TextBoxRotation.Text > -90 And Me.TextBoxRotation.Text < 90 Then
        Else
            MessageBox.Show("Tilt value must be between -90 and 90.", "Tilt/Rotation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.TextBoxRotation.Text = 0
            Me.TextBoxRotation.Focus()
        End If
    End Sub

    Private Sub ButtonFinalize_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        realize()
    End Sub

    Private Sub ButtonRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRedraw.Click, RefreshmapToolStripMenuItem.Click
        ' Redraws the map by calling drawmap_prepare with all three flags False.
        drawmap_prepare(False, False, False)
    End Sub

    ''' <summary>
    ''' Returns the direction from from_location to to_location in degrees, within [0, 360). Zero
    ''' points along +X and values grow toward +Y. With screen coordinates, where Y grows downward,
    ''' a target to the right gives 0, below gives 90, to the left gives 180 and above gives 270.
    ''' </summary>
    Function getangle(ByVal from_location As PointF, ByVal to_location As PointF) As Single
        Dim dx As Double
        Dim dy As Double
        Dim dist As Double
        Dim angle2 As Double
        Dim angleradians As Double
        Try
            dx = from_location.X - to_location.X
            dy = from_location.Y - to_location.Y
            dist = Math.Sqrt(dx * dx + dy * dy)
            ' Acos only yields 0–180, so the sign of dy picks the half-plane below. For a target
            ' directly below (dx 0, dy -10), Acos gives 90, the dy<0 branch gives 180 and the
            ' final -90 gives 90.
            angleradians = Math.Acos(dx / dist) ' this is in radians
            angle2 = angleradians * 180 / Math.PI
            If dy >= 0 Then
                angle2 = angle2 - 90
            ElseIf dy < 0 Then
                angle2 = 360 - (angle2 + 90)
            End If
            ' With coincident points, dist is 0 and the ratio is NaN. Double division does not
            ' throw, so the NaN passes through the remaining steps unchanged.
            angle2 = angle2 - 90
            If angle2 < 0 Then angle2 = angle2 + 360
            If angle2 >= 360 Then angle2 = angle2 - 360
            getangle = angle2
        Catch ex As Exception
        End Try
    End Function


    Private Sub ButtonClearRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearRow.Click
        clearrow()
    End Sub

    Private Sub OtherSoftwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim myProcess As New Process()
            myProcess.StartInfo.FileName = "http://www.software-vendor.example"
            myProcess.Start()
            myProcess.Close()
        Catch ex As Exception
            'nothing
        End Try
    End Sub

    ''' <summary>
    ''' Computes an arc length from a chord and a radius entered in FormDoubleInput. An empty Tag on
    ''' the dialog after it closes is treated as no input.
    ''' </summary>
    Sub GiveMeArc() Handles CalcArcLengthgivenChord.Click
        Dim distance As Single
        Dim radius As Single
        Dim angle As Single
        Dim angleradians As Single
        Dim str As String
        Dim inputform As New FormDoubleInput
        Dim centredistance As Single
        Me.TextBoxInfo.Text = ""

        inputform.Label1.Text = "Chord:"
        inputform.Label2.Text = "Radius:"
        inputform.TextBox1.Focus()
        inputform.ShowDialog()
        If inputform.Tag = "" Then
            Return
        End If
        If Not IsNumeric(inputform.TextBox1.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not IsNumeric(inputform.TextBox2.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try

            ' distance holds half the chord, which forms a right triangle with the radius and the
            ' distance from the centre to the chord.
            distance = CSng(inputform.TextBox1.Text) / 2
            radius = CSng(inputform.TextBox2.Text)
            If distance = 0 Or radius = 0 Then
                MessageBox.Show("Invalid entry", "Error", MessageBoxButtons.OK)
                Return
            End If
            ' A chord equal to the diameter means a semicircle, whose arc is pi times the radius.
            ' This case reports in a message box, while the general case writes to TextBoxInfo.
            If radius = distance Then
                ' half the circumference of the circle
                Dim length As String
                length = radius * Math.PI
                str = "Chord: " & distance * 2 & "  Radius: " & radius & vbCrLf
                MessageBox.Show(str & "Arc length  = " & length, "Arc length", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If distance > radius Then
                    MessageBox.Show("Chord cannot be longer than 2 x radius.", "Error", MessageBoxButtons.OK)
                    Return
                End If
                ' centredistance is the distance from the centre to the chord, from
                ' r² = (half chord)² + d².
                centredistance = Math.Sqrt(radius * radius - distance * distance)
                ' Atan gives half the central angle. For chord 10 and radius 10, the half chord is
                ' 5, the centre distance about 8.660 and the half angle 30 degrees, so the arc is
                ' 62.83 / 360 × 60, about 10.47.
                angleradians = Math.Atan(distance / centredistance)
                angle = CSng(angleradians * 180 / Math.PI)

                Dim circumference As Single = radius * 2 * Math.PI
                Dim length As String
                length = circumference / 360 * angle * 2
                str = "Chord: " & distance * 2 & vbCrLf & _
                    "Radius: " & radius & vbCrLf
                Me.TextBoxInfo.Text = str & "Arc length  = " & length
            End If
        Catch ex As Exception
            ' nothing to be done
        End Try
    End Sub

    ''' <summary>
    ''' Computes an arc length from a radius and a central angle typed as degrees, minutes and
    ''' seconds separated by single spaces. TextBox2 and Label3 are moved down to make room for the
    ''' two-line label.
    ''' </summary>
    Sub GiveMeArc_CentralAngle() Handles CalcArcLengthgivenCentralAngle.Click
        Dim angle As Single
        Dim length As Single
        Dim str As String
        Dim inputform As New FormDoubleInput
        Me.TextBoxInfo.Text = ""
        inputform.Label1.Text = "Radius:"
        inputform.Label2.Text = "Center angle" & vbCrLf & "(degrees, minutes, seconds, separated by single space):"
        inputform.TextBox1.Focus()
        inputform.TextBox2.Top = inputform.TextBox2.Top + 15
        inputform.Label3.Top = inputform.TextBox2.Top + 30
        inputform.ShowDialog()
        If inputform.Tag = "" Then
            Return
        End If

        If Not IsNumeric(inputform.TextBox1.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim radius As Single
        Dim degrees As Single
        Dim minutes As Single
        Dim seconds As Single
        Dim centreangle As String
        Dim arraystring() As String
        Try
            centreangle = inputform.TextBox2.Text
            radius = CSng(inputform.TextBox1.Text.Trim())
            ' A double space would make Split produce an empty field, which CSng rejects, so it is
            ' refused up front.
            If centreangle.IndexOf("  ") > -1 Then
                MessageBox.Show("Input error, double-space is not allowed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' Appending zeros fills in absent fields: "45 30" becomes "45 30 0 0 0" and is read as
            ' 45°, 30', 0''. Unparseable parts land in the catch, which shows the usage message.
            centreangle = centreangle & " 0 0 0"
            arraystring = centreangle.Split(" ")
            degrees = CSng(arraystring(0).Trim())
            minutes = CSng(arraystring(1).Trim())
            seconds = CSng(arraystring(2).Trim())
            angle = degrees + minutes / 60 + seconds / 3600
            ' Arc length is the circumference times the angle over 360, so radius 10 at 90 degrees
            ' gives about 15.708.
            length = radius * Math.PI * 2 / 360 * angle
            str = "Radius: " & radius & vbCrLf & _
            "Center angle: " & inputform.TextBox2.Text & vbCrLf & _
            "Arc length  = " & length
            Me.TextBoxInfo.Text = str
        Catch ex As Exception
            MessageBox.Show("Invalid entry.  Make sure that zero values for degrees, minutes and seconds are entered with a 0 number. Use single space between values!", "Error", MessageBoxButtons.OK)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Computes a chord from an arc length and a radius, and rejects arcs longer than half the
    ''' circumference.
    ''' </summary>
    Sub GiveMeChord() Handles CalcChord.Click
        Dim distance As Single
        Dim radius As Single
        Dim angle As Single
        Dim angleradians As Single
        Dim str As String
        Dim oppositeside As Single
        Dim inputform As New FormDoubleInput
        Dim chord As Single
        Me.TextBoxInfo.Text = ""
        inputform.Label1.Text = "Arc length:"
        inputform.Label2.Text = "Radius:"
        inputform.TextBox1.Focus()
        inputform.ShowDialog()
        If inputform.Tag = "" Then
            Return
        End If
        If Not IsNumeric(inputform.TextBox1.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not IsNumeric(inputform.TextBox2.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try
            distance = CSng(inputform.TextBox1.Text.Trim)
            radius = CSng(inputform.TextBox2.Text.Trim)
            If radius = chord Then
                oppositeside = radius * Math.PI
            Else
                If distance > radius * Math.PI Then
                    MessageBox.Show("Arc length cannot be longer than radius x pi", "Error", MessageBoxButtons.OK)
                    Return
                ElseIf distance = radius * Math.PI Then
                    ' special case: a semicircle's chord is its diameter
                    oppositeside = distance / Math.PI * 2
                Else
                    Dim circumference As Single
                    circumference = radius * 2 * Math.PI
                    ' Dividing 360 by the number of arcs that fit into the circumference gives the
                    ' central angle, and the chord is 2r·sin(angle/2). For arc 15.708 and radius
                    ' 10, the circumference is 62.83, the angle 90 and the half angle 45, so the
                    ' chord is about 14.142.
                    angle = 360 / (circumference / distance)
                    angle = angle / 2
                    angleradians = CSng(angle * Math.PI / 180)
                    oppositeside = radius * Math.Sin(angleradians) * 2
                End If
            End If
            str = "Arc distance: " & distance & vbCrLf & "Radius: " & radius & vbCrLf
            Me.TextBoxInfo.Text = str & "Chord  = " & oppositeside
        Catch ex As Exception
        End Try
    End Sub

End Class
