' This form sets the rotation angle of the current drawing item, which is stored in
' mArray(currentitem, 2). The angle can be typed into TextBox1, stepped with the plus and minus
' buttons, picked from the 90/180/270/360 presets, or chosen by pointing on a round dial in
' RotationPicture2. Items whose mOptions entry is "curved text" also keep the angle as text in
' column 11 and are rebuilt through completecurvedtext at the top-left of their path bounds. Every
' path ends by refreshing frmImage.PictureBox1. The pens and graphics created in Load are shared
' by the dial handlers and disposed in FormClosed.
Imports System.Drawing.Drawing2D

Public Class FormRotation

    ''' <summary>
    ''' g_rotation draws into the off-screen bitmap bmprotation2. g_rotation2 draws straight onto
    ''' the picture box surface, so anything it draws is wiped by the next RotationPicture2.Refresh.
    ''' </summary>
    Dim g_rotation As Graphics
    Dim g_rotation2 As Graphics
    ''' <summary>
    ''' Centre of the 160x160 dial. It is the origin of both needles and the reference point for
    ''' angles taken from the mouse position.
    ''' </summary>
    Dim fixpt As New Point(80, 80)
    Dim pt As Point
    Dim pn As Pen
    Dim pnx As Pen
    ''' <summary>
    ''' The last angle computed by getangle, in degrees, which MouseUp reads. Because the field is
    ''' an Integer, the arc-cosine result is rounded when it is stored here.
    ''' </summary>
    Dim ang As Integer
    ''' <summary>
    ''' A 40x40 circle around the dial centre (60 to 100 on each axis). MouseMove ignores the
    ''' pointer inside it, where small movements swing the angle widely.
    ''' </summary>
    Dim regionpath As GraphicsPath
    Dim bmprotation2 As Bitmap

    ''' <summary>
    ''' Lets through only backspace, digits and the minus sign. Any other key is suppressed by
    ''' setting Handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            If e.KeyChar = Convert.ToChar(Keys.Back) Then Exit Sub
            Dim newchar As String = e.KeyChar
            If IsNumeric(newchar) Then
            ElseIf newchar = "-" Then

            Else
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Applies the typed angle to the current item, redraws the image and closes the form. For
    ''' ordinary items the stored angle is 0 when the entry is 0 or 360 and kept as is when it lies
    ''' between them. Entries from -180 up to 0 become 360 plus the value, so -90 becomes 270.
    ''' Anything else, such as -200 or 400, becomes 0.
    ''' </summary>
    Public Sub setangle()

        Dim ang As Single
        ' Empty text is treated as 0. Val turns a lone "-" into 0 as well.
        If frmRotation.TextBox1.Text = "" Then frmRotation.TextBox1.Text = "0"
        ang = Val(frmRotation.TextBox1.Text)
        ' A negative angle is shifted by 360, so -45 becomes 315. It is then stored both as
        ' two-decimal text in column 11 and as a number in column 2 before the curved text is
        ' rebuilt.
        If mOptions(currentitem) = "curved text" Then

            If ang < 0 Then
                ang = 360 + ang
            End If

            mArray(currentitem, 11) = Format(ang, "0.00")
            mArray(currentitem, 2) = ang
            Dim rec As RectangleF = mPaths(currentitem).GetBounds()
            completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))
        Else
            If ang = 0 Or ang = 360 Then
                mArray(currentitem, 2) = 0
            ElseIf ang > 0 And ang < 360 Then
                mArray(currentitem, 2) = ang
            ElseIf ang < 0 And ang >= -180 Then
                mArray(currentitem, 2) = 360 + ang
            Else
                mArray(currentitem, 2) = 0
            End If
        End If

        ' DoEvents lets the repaint run before the form closes.
        frmImage.PictureBox1.Refresh() : Application.DoEvents()
        Me.Close()


    End Sub
    ''' <summary>
    ''' Uses the same normalisation as setangle but leaves the form open. In the curved-text branch
    ''' it writes only column 11, using one decimal place.
    ''' </summary>
    Public Sub rotate()
        Dim ang As Single
        If frmRotation.TextBox1.Text = "" Then frmRotation.TextBox1.Text = "0"
        ang = Val(frmRotation.TextBox1.Text)
        If mOptions(currentitem) = "curved text" Then

            If ang < 0 Then
                ang = 360 + ang
            End If
            mArray(currentitem, 11) = Format(ang, "0.0")

            Dim rec As RectangleF = mPaths(currentitem).GetBounds()
            completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))

        Else
            If ang = 0 Or ang = 360 Then
                mArray(currentitem, 2) = 0
            ElseIf ang > 0 And ang < 360 Then
                mArray(currentitem, 2) = Val(ang)
            ElseIf ang < 0 And ang >= -180 Then
                mArray(currentitem, 2) = 360 + ang
            Else
                mArray(currentitem, 2) = 0
            End If
        End If
        frmImage.PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Adds d to the value in the text box and wraps it once into range: 355+10=365 becomes 5, and
    ''' 5-10=-5 becomes 355. A value of exactly 360 is left as it is. Text that cannot convert, such
    ''' as "" or "-", raises an exception that is caught, so nothing changes. The result goes into
    ''' column 2 for every item type, without rebuilding curved text.
    ''' </summary>
    Public Sub rotationPlusMinus(ByVal d As Integer)
        Try
            Dim ang As Single = 0
            ang = TextBox1.Text
            ang = ang + d
            If ang > 360 Then ang = ang - 360
            If ang < 0 Then
                ang = 360 + ang
            End If
            TextBox1.Text = ang


            mArray(currentitem, 2) = ang

            frmImage.PictureBox1.Refresh()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Steps the angle by +2 degrees.
    ''' </summary>
    Private Sub ButtonPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus.Click
        rotationPlusMinus(2)
    End Sub
    ''' <summary>
    ''' Steps the angle by -1 degree.
    ''' </summary>
    Private Sub ButtonMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus.Click
        rotationPlusMinus(-1)

    End Sub
    ''' <summary>
    ''' Builds the dial image: a translucent blue ring, a light grey inner disc, a dashed outline
    ''' and a grey dashed needle 70 pixels long that points at the item's current angle.
    ''' </summary>
    Private Sub FormRotation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.BackColor = wincolor

        Dim d As Integer = 30
        Dim h_rotation As Integer = 4
        Dim w_rotation As Integer = 4
        Me.pn = New Pen(Color.Red, 5)
        Me.pn.EndCap = LineCap.ArrowAnchor

        pnx = New Pen(Color.Gray, 4)
        pnx.DashStyle = DashStyle.Dash

        pnx.EndCap = LineCap.ArrowAnchor
        g_rotation2 = RotationPicture2.CreateGraphics()
        g_rotation2.SmoothingMode = SmoothingMode.AntiAlias
        'REGION FOR ROTATION of TextField
        regionpath = New GraphicsPath
        regionpath.AddEllipse(New Rectangle(60, 60, 40, 40))

        bmprotation2 = New Bitmap(160, 160, Imaging.PixelFormat.Format32bppArgb)
        g_rotation = Graphics.FromImage(bmprotation2)
        g_rotation.Clear(Color.White)
        g_rotation.SmoothingMode = SmoothingMode.AntiAlias
        Using br1 As New SolidBrush(Color.FromArgb(128, 12, 95, 161)), br2 As New SolidBrush(Color.FromArgb(255, 212, 212, 212))
            g_rotation.FillEllipse(br1, New Rectangle(0, 0, 160, 160))
            g_rotation.FillEllipse(br2, New Rectangle(10, 10, 140, 140))
        End Using
        Dim pn As New Pen(Color.Black, 2)
        pn.DashStyle = DashStyle.Dash
        g_rotation.DrawEllipse(pn, New Rectangle(0, 0, 158, 158))
        pn.Dispose()
        Dim c As Single = 70
        Dim ang As Single
        ang = mArray(currentitem, 2)
        ' Converts degrees to radians. Screen y grows downward, so positive angles turn clockwise:
        ' 90 gives the needle end (80,150), straight down.
        Dim rangle As Single = (ang / 180) * Math.PI
        Dim ty As Single = Math.Sin(rangle) * c
        Dim tx As Single = Math.Cos(rangle) * c
        Dim CxCy As New Point(fixpt.X + tx, fixpt.Y + ty)
        g_rotation.DrawLine(pnx, fixpt, CxCy)
        ' Only the pure white left by Clear becomes transparent. The disc fill is grey
        ' (212,212,212), so it stays visible.
        bmprotation2.MakeTransparent(Color.White)
        RotationPicture2.Image = bmprotation2
        TextBox1.Text = ang
        RotationPicture2.Cursor = Cursors.Hand
        ' The dial and its label start hidden, and the height of 157 keeps the form compact.
        Label1.Visible = False
        RotationPicture2.Visible = False
        Me.Height = 157


    End Sub

    ''' <summary>
    ''' Releases the graphics objects and pens created in Load. Load must therefore have run before
    ''' the form closes.
    ''' </summary>
    Private Sub FormRotation_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        g_rotation.Dispose() : g_rotation2.Dispose() : pn.Dispose() : pnx.Dispose()
    End Sub

    ''' <summary>
    ''' Warns when the text is not numeric or its magnitude is over 360. A lone "" or "-" is allowed
    ''' while typing.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text <> "" And TextBox1.Text <> "-" Then
            If Math.Abs(Val(TextBox1.Text)) > 360 Or Not IsNumeric(TextBox1.Text) Then
                MessageBox.Show("Invalid entry", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                TextBox1.Focus()
            End If
        End If
        ' Drops one leading zero. Setting Text fires this handler again, so "0045" becomes "045"
        ' and then "45".
        If TextBox1.Text.Length > 1 And TextBox1.Text.StartsWith("0") Then TextBox1.Text = TextBox1.Text.Substring(1)
    End Sub

    ''' <summary>
    ''' Preset handler: for curved text it also writes column 11, resets column 12 to 0 and rebuilds
    ''' the path. In both branches it then refreshes the image and closes the form.
    ''' </summary>
    Private Sub Button90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button90.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 90
                Dim ang As Single = TextBox1.Text
                If ang < 0 Then
                    ang = 360 + ang
                End If
                mArray(currentitem, 11) = Format(ang, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                Dim rec As RectangleF = mPaths(currentitem).GetBounds()
                completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))
            Else
                TextBox1.Text = 90
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmImage.PictureBox1.Refresh()
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button180.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 180
                Dim ang As Single = TextBox1.Text
                If ang < 0 Then
                    ang = 360 + ang
                End If
                mArray(currentitem, 11) = Format(ang, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                Dim rec As RectangleF = mPaths(currentitem).GetBounds()
                completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))
            Else
                TextBox1.Text = 180
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmImage.PictureBox1.Refresh()
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button270_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button270.Click
        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 270
                Dim ang As Single = TextBox1.Text
                If ang < 0 Then
                    ang = 360 + ang
                End If
                mArray(currentitem, 11) = Format(ang, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                Dim rec As RectangleF = mPaths(currentitem).GetBounds()
                completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))
            Else
                TextBox1.Text = 270
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmImage.PictureBox1.Refresh()
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The 360 preset stores 0, matching setangle, where 360 and 0 are treated alike.
    ''' </summary>
    Private Sub Button360_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button360.Click

        Try
            If mOptions(currentitem) = "curved text" Then
                TextBox1.Text = 0
                Dim ang As Single = TextBox1.Text
                If ang < 0 Then
                    ang = 360 + ang
                End If
                mArray(currentitem, 11) = Format(ang, "0.0")
                mArray(currentitem, 12) = 0
                mArray(currentitem, 2) = TextBox1.Text
                Dim rec As RectangleF = mPaths(currentitem).GetBounds()
                completecurvedtext(rec.X, rec.Y, mArray(currentitem, 4), New Point(0, 0))
            Else
                TextBox1.Text = 0
                mArray(currentitem, 2) = TextBox1.Text
            End If
            frmImage.PictureBox1.Refresh()
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Closes the default instance frmRotation.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        frmRotation.Close()
    End Sub
    Private Sub RotationPicture2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseDown
        getangle(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Turns a point on the dial into an angle about fixpt and draws a red needle toward it. For
    ''' example, the point (80,20) gives dx=0 and r=60; acos(0) is 90 degrees, and because the point
    ''' is above the centre the result is 270.
    ''' </summary>
    Public Sub getangle(ByVal x As Integer, ByVal y As Integer)
        pt.X = x : pt.Y = y
        ' Clears the previous red needle, which was drawn on the control surface rather than into
        ' the bitmap.
        RotationPicture2.Refresh()
        Dim brushText As New SolidBrush(Color.Red)
        Dim fontText As New Font("Arial", 10)
        Dim format As New StringFormat()
        format.Alignment = StringAlignment.Center
        Dim dx, dy, rangxy As Single
        dx = pt.X - fixpt.X
        dy = pt.Y - fixpt.Y
        rangxy = Math.Sqrt(dx * dx + dy * dy)
        ' Acos only yields 0 to 180 degrees and loses which side of the centre the point lies on.
        ' The y test below restores that.
        Dim rangx As Single = Math.Acos(dx / rangxy)
        ang = rangx * 180 / Math.PI
        ' Snaps rounded readings one degree off 90 or 180 onto those exact values.
        If ang = 179 Or ang = 181 Then
            ang = 180
        ElseIf ang = 89 Or ang = 91 Then
            ang = 90
        End If
        ' A point above the centre mirrors the angle, so 90 becomes 270. This keeps the clockwise,
        ' y-down convention used when the needle is drawn.
        If pt.Y - fixpt.Y < 0 Then
            ang = 360 - ang

        End If
        Dim c As Single = 70
        Dim rangle As Single = (ang / 180.0) * Math.PI
        Dim ty As Single = Math.Sin(rangle) * c
        Dim tx As Single = Math.Cos(rangle) * c
        Dim CxCy As New Point(fixpt.X + tx, fixpt.Y + ty)
        ' The needle is drawn on the control surface, so it lasts only until the next Refresh.
        g_rotation2.DrawLine(pn, fixpt, CxCy)
        Label1.Text = ang & "°" & " click to select"
    End Sub

    ''' <summary>
    ''' The angle follows the pointer whether or not a button is held down.
    ''' </summary>
    Private Sub RotationPicture2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseMove
        If regionpath.IsVisible(e.X, e.Y) Then
            Exit Sub
        Else
            getangle(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Copies the tracked angle into the text box, which runs the TextChanged checks, and then
    ''' commits it through setangle.
    ''' </summary>
    Private Sub RotationPicture2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RotationPicture2.MouseUp
        TextBox1.Text = ang
        setangle()
    End Sub
    Private Sub RotationPicture2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotationPicture2.MouseEnter
        ' Tag serves as a flag, so the grey needle pointing straight up to (80,10) is drawn only
        ' on the first entry.
        If Tag = "" Then
            Tag = "new"
            RotationPicture2.Image = bmprotation2
            g_rotation2.DrawLine(pnx, fixpt, New Point(80, 10))
        End If

    End Sub

    ''' <summary>
    ''' Clears the angle readout once the pointer leaves the dial.
    ''' </summary>
    Private Sub RotationPicture2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotationPicture2.MouseLeave
        Label1.Text = ""
    End Sub


    Private Sub RotationPicture2_Click(sender As Object, e As EventArgs) Handles RotationPicture2.Click

    End Sub

    ''' <summary>
    ''' Steps the angle by +10 degrees; the handler below steps it by -10.
    ''' </summary>
    Private Sub ButtonPlus10_Click(sender As Object, e As EventArgs) Handles ButtonPlus10.Click
        rotationPlusMinus(10)
    End Sub

    Private Sub ButtonMinus10_Click(sender As Object, e As EventArgs) Handles ButtonMinus10.Click
        rotationPlusMinus(-10)
    End Sub
End Class
