''' <summary>
''' Dialog for placing text along a curve on the main picture. The user enters text, chooses font
''' and colour, and sets a diameter and an angle, which step by 5 percent and 5 degrees. OK takes
''' the bounding box of the current path and its transparency from mArray and passes them to
''' completecurvedtext before closing. It shares global state with the rest of the program: MainFont
''' carries the chosen font between openings, and closing clears operationtype and restores the
''' picture box cursor.
''' </summary>
Public Class FormCurvedText
    Private Sub ButtonTextOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextOK.Click
        ' Blank or whitespace-only text is refused with a beep, and the form stays open so the
        ' user can type.
        If Textbox1.Text.Trim = "" Then
            Beep()
            Textbox1.Focus()
            Exit Sub
        End If
        ' The path's bounds are truncated to whole pixels for the placement origin. Column 4 of
        ' the current item's row in mArray supplies the transparency, and the shift is zero.
        Dim bounds As RectangleF = mPaths(currentitem).GetBounds()
        Dim left As Integer = CInt(bounds.X)
        Dim top As Integer = CInt(bounds.Y)
        Dim transparency As Integer = CInt(mArray(currentitem, 4))
        Dim xyshift As New Point(0, 0)
        completecurvedtext(left, top, transparency, xyshift)
        frmcurved.Close()
    End Sub

    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        Try
            ' Setting the dialog's font can throw. The Try lets the dialog open anyway with
            ' whatever font it last held.
            frmImage.FontDialog1.Font = Textbox1.Font
        Catch ex As Exception
        End Try
        If frmImage.FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Textbox1.Font = frmImage.FontDialog1.Font
            ' Storing the font in MainFont lets the next load of this form start with the same
            ' font.
            MainFont = frmImage.FontDialog1.Font
        End If
    End Sub

    Private Sub ButtonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Textbox1.ForeColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub FormCurvedText_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs on every way out, OK, Cancel or the window's close box, so the operation
        ' mode and cursor are always reset here.
        operationtype = ""
        frmImage.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub FormCurvedText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The picture box is repainted while the form is still closing.
        frmImage.PictureBox1.Refresh()
    End Sub

    Private Sub FormCurvedText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Paste is enabled only if the clipboard holds text when the form loads. A clipboard
            ' that cannot be read leaves Paste as it is and the rest of the load still runs.
            Try
                If Clipboard.ContainsText() Then
                    ButtonPaste.Enabled = True
                Else
                    ButtonPaste.Enabled = False
                End If
            Catch ex As Exception
            End Try
            Textbox1.Font = MainFont
            Dim msg As String
            msg = "Insert text. Draw a line at the angle of "
            msg += "the curve chord and the direction of the text. Then drag "
            msg += vbCrLf & "the object into place. "
            msg += "Adjust the curvature with Angle and Bend options. Click Help."
            LabelInstructions.Text = msg
            ' Defaults are filled only when the diameter box is empty, so an earlier value
            ' survives.
            If frmcurved.TextBoxDiameter.Text = "" Then
                If cm = 2.54 Then
                    LabelDiameter.Text = "Diameter (cm)"
                    TextBoxDiameter.Text = 12.0
                Else
                    LabelDiameter.Text = "Diamter (Inches)"
                    TextBoxDiameter.Text = 5.0
                End If
            End If
            ' chordlength starts at zero on each load until a new line is drawn.
            chordlength = 0
            Me.BackColor = wincolor
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonDiameterMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDiameterMinus.Click
        Try
            ' Dividing by 1.05 gives a 5 percent step: 12 becomes 11.43. Text that isn't a number
            ' is left unchanged.
            TextBoxDiameter.Text = Format(CDbl(TextBoxDiameter.Text) / 1.05, "0.00")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonDiameterPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDiameterPlus.Click
        Try
            TextBoxDiameter.Text = Format(CDbl(TextBoxDiameter.Text) * 1.05, "0.00")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The angle is kept in the range above -180 and up to 180. For example, -178 becomes
            ' 182, then 177 after the step.
            Dim angle As Single = CSng(TextBoxLocation.Text)
            If angle < 0 Then angle = angle + (360)
            angle = angle - 5
            If angle > 180 Then angle = angle - 360
            TextBoxLocation.Text = Format(angle, "0.00")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim angle As Single = CSng(TextBoxLocation.Text)
            If angle < 0 Then angle = angle + (360)
            angle = angle + 5
            ' Wraps past 180. For example, 178 plus 5 is 183, which becomes -177.
            If angle > 180 Then angle = angle - 360
            TextBoxLocation.Text = Format(angle, "0.00")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Call frmMain.curvedtextinstructions()
    End Sub

    Private Sub ButtonPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaste.Click
        Dim s As String
        Try
            s = Clipboard.GetText
            ' Leading marker characters are stripped before the text is used. Both "*#Road" and
            ' "#Road" become "Road". A two-character marker is checked first so it is never half
            ' removed.
            If s.StartsWith("*#") Or s.StartsWith("#*") Then
                s = s.Substring(2)
            ElseIf s.StartsWith("*") Or s.StartsWith("#") Then
                s = s.Substring(1)
            End If
            Textbox1.Text = s
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class
