''' <summary>
''' A dialog that checks three optional numeric entries before it closes. KeyPress handlers limit
''' what can be typed into each box, and the OK handler then checks each box that is not blank. The
''' first failure shows a message and leaves the dialog open. Only when all checks pass does OK set
''' Tag to "ok" and close the form. Cancel clears Tag and closes, so Tag is the only record of which
''' button ended the dialog.
''' </summary>
Public Class FormXYAdjustment


    Private Sub FormXYAdjustment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' A box left blank or holding only spaces skips its checks. "2.5" in TextBox2 and an empty
    ''' TextBox3 therefore pass together.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If TextBox1.Text.Trim <> "" Then
            ' Text pasted into a box never raises KeyPress, so its filtering is no guarantee and
            ' this check is still needed.
            If Not IsNumeric(TextBox1.Text) Then
                MessageBox.Show("Invalid entry.", "Error", MessageBoxButtons.OK)
                frmXYadj.TextBox1.Focus()
                Exit Sub
            End If
        End If
        If TextBox2.Text.Trim <> "" Then
            If Not IsNumeric(TextBox2.Text) Then
                MessageBox.Show("Invalid entry.", "Error", MessageBoxButtons.OK)
                frmXYadj.TextBox2.Focus()
                Exit Sub
            End If
            ' The limits are inclusive. "-2" and "3" pass, while "3.1" and "-2.5" fail. Val is
            ' only reached once IsNumeric has accepted the whole text.
            If Val(TextBox2.Text) < -2 Or Val(TextBox2.Text) > 3 Then
                MessageBox.Show("Invalid entry. Value must be between -2 and 3", "Error", MessageBoxButtons.OK)
                frmXYadj.TextBox2.Focus()
                Exit Sub

            End If
        End If
        If TextBox3.Text.Trim <> "" Then
            If Not IsNumeric(TextBox3.Text) Then
                MessageBox.Show("Invalid entry.", "Error", MessageBoxButtons.OK)
                frmXYadj.TextBox3.Focus()
                Exit Sub
            End If
            If Val(TextBox3.Text) < -2 Or Val(TextBox3.Text) > 3 Then
                MessageBox.Show("Invalid entry. Value must be between -2 and 3", "Error", MessageBoxButtons.OK)
                frmXYadj.TextBox3.Focus()
                Exit Sub
            End If
        End If
        ' "ok" marks acceptance, as opposed to the empty Tag that Cancel leaves behind.
        Me.Tag = "ok"
        Me.Close()

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Tag = ""
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Only digits and backspace get through. A minus sign or decimal point can't be typed, so
        ' TextBox1 takes whole numbers of zero or more.
        If Not Char.IsDigit(e.KeyChar) And Not e.KeyChar = ChrW(Keys.Back) Then
            ' All charaters are only integers 
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' IsPunctuation lets '.' and '-' through for decimals and negative values. It also lets
        ' other marks through, such as ',' or '!'. Those are left for the IsNumeric check on OK.
        If Not [Char].IsPunctuation(e.KeyChar) And Not [Char].IsDigit(e.KeyChar) And Not e.KeyChar = ChrW(Keys.Back) Then
            ' All charaters are only Dot or Hypen or Numeric entries. But, Not Back Space 
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Not [Char].IsPunctuation(e.KeyChar) And Not [Char].IsDigit(e.KeyChar) And Not e.KeyChar = ChrW(Keys.Back) Then
            ' All charaters are only Dot or Hypen or Numeric entries. But, Not Back Space 
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
