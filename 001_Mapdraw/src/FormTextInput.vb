' Provides the dialog for entering or editing a map text item. It edits the text, font, colour,
' alignment and multiline mode in TextBox1, and on OK writes them into the shared item arrays at
' index currentitem. Load sets up the box from the multiline checkbox, then either records the
' existing item's font size and text or applies the defaults for new text. OK rebuilds the item's
' path as a rectangle sized from the measured string. Every close, whether from OK or Cancel,
' clears operationtype and restores the picture box cursor.
Imports System.Drawing.Drawing2D

Public Class FormTextInput
	Dim oldfontsize As Single
	Dim oldtext As String
	Public textrotation As Single = 0
	Private Sub ButtonCancel_Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
    Private Sub FormTextInput_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		operationtype = ""
		frmimage.PictureBox1.Cursor = Cursors.Default
    End Sub
    Private Sub FormTextInput_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' The paste button reflects the clipboard only as it was when the form loaded.
            If Clipboard.ContainsText() Then
                ButtonPaste.Enabled = True
            Else
                ButtonPaste.Enabled = False
            End If
            If CheckBoxMultiline.Checked = True Then
                TextBox1.Multiline = True
                TextBox1.WordWrap = False
                TextBox1.Height = 80
                multilinetext = True
            Else
                TextBox1.Multiline = False
                TextBox1.WordWrap = True
                TextBox1.Height = 30
                multilinetext = False
            End If

            ' Only new text arms the "text" tool (draw_text); otherwise an existing item is being
            ' edited and keeps its font and colour. New text starts in mainfont and black.
            If operationtype <> "text" Then
                oldfontsize = mFonts(currentitem).size
                oldtext = mText(currentitem)
            Else
                TextBox1.Font = mainfont
                TextBox1.ForeColor = Color.Black
            End If
            Me.BackColor = wincolor
        Catch ex As Exception
            ' Any failure during setup only beeps, so the form still opens.
            Beep()
        End Try
	End Sub
	Private Sub CheckBoxMultiline_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMultiline.CheckedChanged
		If CheckBoxMultiline.Checked = True Then
			TextBox1.Multiline = True
			TextBox1.WordWrap = False
			TextBox1.Height = 120
			' Clearing AcceptButton lets Enter insert a line break instead of pressing OK;
			' single-line mode restores it below.
			Me.AcceptButton = Nothing
			multilinetext = True
			RadioButtonAlignmentLeft.Enabled = True
			RadioButtonAlignmentCenter.Enabled = True
			RadioButtonAlignmentRight.Enabled = True
			LabelAlignment.Enabled = True
		Else
			' Only CRLF pairs become spaces, so "a" CRLF "b" becomes "a b", while a lone CR or LF
			' is left in place.
			If TextBox1.Text.IndexOf(ChrW(13) & ChrW(10)) <> -1 Then
				TextBox1.Text = TextBox1.Text.Replace(ChrW(13) & ChrW(10), " ")
			End If
			TextBox1.Multiline = False
			TextBox1.WordWrap = True
			TextBox1.Height = 30
			Me.AcceptButton = ButtonOK
			multilinetext = False
			RadioButtonAlignmentLeft.Enabled = False
			RadioButtonAlignmentCenter.Enabled = False
			RadioButtonAlignmentRight.Enabled = False
			LabelAlignment.Enabled = False
		End If
		TextBox1.Focus()
	End Sub

	Private Sub ButtonFont_Click(sender As Object, e As EventArgs) Handles ButtonFont.Click
		Try
			frmimage.FontDialog1.Font = mainfont
		Catch ex As Exception
		End Try
		If frmimage.FontDialog1.ShowDialog() = DialogResult.OK Then
			TextBox1.Font = frmimage.FontDialog1.Font
			mainfont = frmimage.FontDialog1.Font
		End If
		TextBox1.Focus()
	End Sub
	Private Sub ButtonOptionsFont_Click(sender As Object, e As EventArgs)
		Try
			frmimage.FontDialog1.Font = mainfont
		Catch ex As Exception
		End Try
		Try
			If frmimage.FontDialog1.ShowDialog() = DialogResult.OK Then
				' The new Font is built from only the dialog font's name, size and style.
				mainfont = New Font(frmimage.FontDialog1.Font.Name, frmimage.FontDialog1.Font.Size, frmimage.FontDialog1.Font.Style)
				TextBox1.Font = mainfont
			End If
			TextBox1.Focus()
		Catch ex As Exception
			Beep()
		End Try
	End Sub

	Friend Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
		Try
			' Blank text is rejected and the form stays open for correction.
			If TextBox1.Text = "" Then
				MessageBox.Show("Text cannot be blank.", "Problem", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Exit Sub
			End If
			mText(currentitem) = TextBox1.Text
			' Alignment is stored in column 16 of the item's row: 1 for centre, 2 for right, and 0
			' for left.
			If frmtextinput.RadioButtonAlignmentCenter.Checked Then
				mArray(currentitem, 16) = 1
			ElseIf frmtextinput.RadioButtonAlignmentRight.Checked Then
				mArray(currentitem, 16) = 2
			Else
				mArray(currentitem, 16) = 0
			End If
			Dim mfont As Font = TextBox1.Font
			' The old bounds are read before the path is replaced, so the text keeps its top-left
			' anchor.
			Dim r As RectangleF = mPaths(currentitem).GetBounds()

			Dim size As New SizeF
			size = gpb.MeasureString(mText(currentitem), mfont)
			mPaths(currentitem) = New GraphicsPath
			Dim res As Single = bmp.HorizontalResolution / 100
			Dim rnew As New Rectangle(CInt(r.X), CInt(r.Y), CInt(size.Width * res), CInt(size.Height * res))
			mPaths(currentitem) = New GraphicsPath
			mPaths(currentitem).AddRectangle(rnew)
			mFonts(currentitem) = New Font(mfont.Name, mfont.Size * bmp.HorizontalResolution / 100, mfont.Style)
			mColors(currentitem) = TextBox1.ForeColor
			Me.Close()
		Catch ex As Exception
			Beep()
		End Try
	End Sub

	Private Sub ButtonColor_Click(sender As Object, e As EventArgs) Handles ButtonColor.Click
		If ColorDialog1.ShowDialog() = DialogResult.OK Then
			TextBox1.ForeColor = ColorDialog1.Color
		End If
	End Sub

	Private Sub ButtonPaste_Click(sender As Object, e As EventArgs) Handles ButtonPaste.Click
		Try
			Dim txt As String = Clipboard.GetText
			' Setting the checkbox fires CheckedChanged, which reconfigures the box before the
			' text is assigned. Single-line text loses one leading marker pair or character, so
			' "#Road" becomes "Road".
			If txt.IndexOf(ChrW(13) & ChrW(10)) > -1 Then
				CheckBoxMultiline.Checked = True
			Else
				CheckBoxMultiline.Checked = False
				If txt.StartsWith("*#") Or txt.StartsWith("#*") Then
					txt = txt.Substring(2)
				ElseIf txt.StartsWith("*") Or txt.StartsWith("#") Then
					txt = txt.Substring(1)
				End If
			End If
			TextBox1.Text = txt
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Closing raises FormClosed, which clears operationtype and resets the cursor.
	''' </summary>
	Private Sub ButtonCancel_Click_1(sender As Object, e As EventArgs) Handles ButtonCancel.Click
		Me.Close()
	End Sub
End Class
