Partial Class Form1

    Private Sub OpenBackup_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBackup.Click, OpenBackup.MouseEnter
        ' Each load item is offered only while its backup file is on disk.
        LoadLastBackup.Enabled = IO.File.Exists(tempfile1)
        LoadBeforelastBackup.Enabled = IO.File.Exists(tempfile2)
    End Sub

    Private Sub CloseMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseMenu.Click
        ' Form1_Closing runs closeit, which may keep the window open.
        Me.Close()
    End Sub

    Private Sub UndoToolStripMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenu.Click, UndoToolStripMenuItem.Click
        ' r is -2 until a cell was entered, so there is nothing to undo.
        If r < 0 Then
            Exit Sub
        End If
        ' The text the cell had when it was entered goes back on screen and into its record, as
        ' textboxdata_Leave writes it.
        f(c, r).Text = undotext
        arr(r + VScrollBar1.Value, c) = undotext
    End Sub

    Private Sub CutCopyPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenu.Click, CutToolStripMenuItem.Click, CopyToolStripMenu.Click, CopyToolStripMenuItem.Click, PasteToolStripMenu.Click, PasteToolStripMenuItem.Click
        Dim box As TextBox = TryCast(ActiveControl, TextBox)
        If box Is Nothing Then
            Exit Sub
        End If
        ' Both menus name their items Cut, Copy and Paste.
        Select Case CType(sender, ToolStripMenuItem).Text
            Case "Cut"
                box.Cut()
            Case "Copy"
                box.Copy()
            Case "Paste"
                box.Paste()
        End Select
    End Sub

    Private Sub AboutToolStripMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenu.Click
        Dim mode As String = "Registered version"
        If demoversion Then
            mode = "Demo version"
        End If
        MessageBox.Show(appname & vbCrLf & "Version " & My.Application.Info.Version.ToString & vbCrLf & vbCrLf & mode, "About", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub register()
        Dim code As String

        code = InputBox("Please enter your license code.", "Registration", "", 100, 100).Trim
        If code = "" Then
            Return
        End If
        licensecode = code
        Try
            ' The version test of Form1_Load: from index 15 on the code reads as a number of at
            ' least 350000000 (3.5.0.0).
            If Val(licensecode.Substring(15)) < 350000000 Then
                MessageBox.Show("The license code is not valid for this version of Mapdraw." & vbCrLf & vbCrLf & "The program will run in demo mode.", "Registration", MessageBoxButtons.OK)
                demoversion = True
            Else
                checklicense(17, 53)
            End If
        Catch ex As Exception
            ' The code is shorter than the parts the tests read: checklicense refuses it as empty,
            ' with its message.
            licensecode = ""
            checklicense(17, 53)
        End Try
        If demoversion Then
            Return
        End If

        ' Stored as the Lic value that Form1_Load reads from setup3.
        Try
            Dim setup As New Xml.XmlTextWriter(setup3, System.Text.Encoding.UTF8)
            setup.WriteStartDocument()
            setup.WriteStartElement("Setup")
            setup.WriteElementString("Lic", licensecode)
            setup.WriteEndElement()
            setup.WriteEndDocument()
            setup.Close()
        Catch ex As Exception
            MessageBox.Show("Error saving the license code. " & ex.Message, "Registration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        RegistrationToolStrip.Enabled = False
        Me.Text = appname
    End Sub

    Private Sub CalcAnglefromArcDistance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcAnglefromArcDistance.Click
        GiveMeAngle(False)
    End Sub

    Private Sub CalcAnglefromChord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcAnglefromChord.Click
        GiveMeAngle(True)
    End Sub

    Sub GiveMeAngle(ByVal fromchord As Boolean)
        Dim distance As Single
        Dim radius As Single
        Dim angleradians As Double
        Dim inputform As New FormDoubleInput
        Me.TextBoxInfo.Text = ""
        inputform.Label1.Text = "Arc length:"
        If fromchord Then
            inputform.Label1.Text = "Chord:"
        End If
        inputform.Label2.Text = "Radius:"
        inputform.TextBox1.Focus()
        inputform.ShowDialog()
        If inputform.Tag = "" Then
            Return
        End If
        If Not IsNumeric(inputform.TextBox1.Text) Or Not IsNumeric(inputform.TextBox2.Text) Then
            MessageBox.Show("Input error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        distance = CSng(inputform.TextBox1.Text.Trim)
        radius = CSng(inputform.TextBox2.Text.Trim)
        If distance = 0 Or radius = 0 Then
            MessageBox.Show("Invalid entry", "Error", MessageBoxButtons.OK)
            Return
        End If
        ' The central angle in radians is the arc over the radius, or twice the angle whose sine
        ' is half the chord over the radius. Chord 10 and radius 10 give 60 degrees.
        If fromchord Then
            If distance > radius * 2 Then
                MessageBox.Show("Chord cannot be longer than 2 x radius.", "Error", MessageBoxButtons.OK)
                Return
            End If
            angleradians = 2 * Math.Asin(distance / 2 / radius)
        Else
            If distance > radius * Math.PI Then
                MessageBox.Show("Arc length cannot be longer than radius x pi", "Error", MessageBoxButtons.OK)
                Return
            End If
            angleradians = distance / radius
        End If
        Me.TextBoxInfo.Text = inputform.Label1.Text & " " & distance & vbCrLf & "Radius: " & radius & vbCrLf & _
            "Center angle  = " & anglestring(angleradians * 180 / Math.PI)
    End Sub

    Private Sub CalculateCounterangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateCounterangle.Click
        Dim input As String
        Dim values() As String
        Dim rev() As Integer
        Dim str As String

        input = InputBox("Please enter the angle in degrees, minutes and seconds, separated by single space, for example 30 15 20.", "Counter-angle", "", 100, 100).Trim
        If input = "" Then
            Return
        End If
        Try
            ' Padding supplies zeros for missing minutes and seconds; a double space leaves an
            ' empty value, which CSng refuses.
            values = (input & " 0 0 0").Split(" ")
            rev = convert_reciprocal(CSng(values(0)), CSng(values(1)), CSng(values(2)))
            str = input & " = counter-angle " & anglestring(rev(0) + rev(1) / 60 + rev(2) / 3600)
            MessageBox.Show(str, "Counter-angle", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.TextBoxInfo.Text = str
        Catch ex As Exception
            MessageBox.Show("Invalid entry.  Enter degrees, minutes and seconds as numbers separated by single space.", "Error", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' An angle in decimal degrees as degrees, minutes and whole seconds, e.g. 10.125 gives 10° 7' 30''.
    ''' </summary>
    Function anglestring(ByVal angle As Double) As String
        Dim total_seconds As Integer = angle * 3600
        Return total_seconds \ 3600 & Chr(176) & "  " & (total_seconds Mod 3600) \ 60 & "'  " & total_seconds Mod 60 & "''"
    End Function

End Class
