' Keeps a scrolling grid of text boxes f(column, row) in step with the record array arr(record,
' column), with VScrollBar1.Value as the first record shown. Insert, delete and scroll change arr
' and the scroll range, then call doscroll to copy the visible slice back into the boxes.
' Keyboard, mouse and context-menu handlers edit and move between cells through the shared indexes
' r (visible row), c (column) and currentcell. Column 0 holds N or S, column 4 E or W, column 8 L
' or R, column 9 a tag letter and column 10 a line style, and each of these columns gets its own
' key filter and menu.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem


Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Sub insertrow()
        Dim j, k, x As Integer
        ' A row count above zero from validaterow blocks the insert, and focus moves to column 5
        ' of the row being edited so the user can correct it.
        If validaterow(currentrow + VScrollBar1.Value, "") > 0 Then
            f(5, currentrow).Focus()
            MessageBox.Show("Please correct the data in the current row." & Chr(13) & Chr(10) & errortext, "Insert Row", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        ElseIf VScrollBar1.Maximum = maxrecords Then
            MessageBox.Show("Maximum reached.", "Maximum Reached", MessageBoxButtons.OK)
            Exit Sub
        Else

            ' toprecord is the index of the last used record, so an insert below that point is
            ' ignored.
            If toprecord < r Then Exit Sub
            Try
                If r >= 0 Then

                    ' Records are moved down one place, starting from the bottom so that no value
                    ' is overwritten before it is copied. For example, with Value 10 and r 2,
                    ' records 12 up to Maximum-1 move to 13 up to Maximum, and record 12 is then
                    ' cleared.
                    For j = 0 To nr_columns

                        For k = VScrollBar1.Maximum - 1 To r + VScrollBar1.Value Step -1
                            arr(k + 1, j) = arr(k, j)
                        Next k
                    Next j

                    For x = 0 To nr_columns
                        arr(r + VScrollBar1.Value, x) = ""
                    Next x

                    ' The scroll range and toprecord each grow by one to count the new record, and
                    ' doscroll redraws the boxes from arr.
                    VScrollBar1.Maximum = VScrollBar1.Maximum + 1
                    doscroll()
                    toprecord = toprecord + 1
                End If

                LabelRecordNr.Text = "Map data"
            Catch
                MessageBox.Show("Button1_Click", "Error31", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub VScrollBar1_Scroll_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll

        ' The boxes are refilled on every scroll event, but r is only recomputed when the drag
        ' ends.
        doscroll()
        Dim recrow As Integer
        Try
            If e.Type.ToString = "EndScroll" Then
                ' This turns the absolute currentrecord into a visible row index. For example,
                ' with currentrecord 25 and a new Value of 20, r becomes 5. A value outside 0 to
                ' nr_rows sets r to -1, which marks the record as scrolled out of view.
                recrow = currentrecord - e.NewValue
                If recrow >= 0 And recrow <= nr_rows Then
                    r = recrow
                Else
                    r = -1
                End If
                paintrectangle()

                scrollvalue = VScrollBar1.Value
            End If
            ' The label always gives a span of ten rows from the top visible record, so Value 0
            ' shows "Rows 1 to 10".
            LabelRecordNr.Text = "Rows " & CStr(VScrollBar1.Value + 1) & " to " & CStr(VScrollBar1.Value + 10)
        Catch
        End Try


    End Sub

    Public Sub doscroll()
        Try
            Dim i, j As Integer
            ' Focus is moved to the utility box and pending messages are processed before the
            ' texts are replaced, so no grid cell holds focus while its contents change.
            TextBoxUtility.Focus()
            Application.DoEvents()

            For i = 0 To nr_columns

                For j = 0 To nr_rows

                    ' Visible row j shows record j + Value, so the grid is a window onto arr that
                    ' starts at the scroll position.
                    f(i, j).Text = arr(j + VScrollBar1.Value, i)
                Next j
            Next i


        Catch
            MessageBox.Show("Error paintrectangle", "Error32", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ButtonDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteRow.Click
        deleterow()
    End Sub

    Public Sub deleterow()
        ' A negative r means no visible row is selected, so nothing is deleted.
        If r >= 0 Then
            errortext = ""
            ErrorProvider1.SetError(TextBoxError, "")
            PictureBoxHelp.Refresh()
            Try
                ' A toprecord of -1 means there are no records. The other two checks ignore rows
                ' that lie past the last used record.
                If toprecord = -1 Then Exit Sub
                If toprecord < r Then Exit Sub
                If r + VScrollBar1.Value > toprecord Then Exit Sub

                ' Columns 0 to 10 are moved up by one from the deleted record onward. Going upward
                ' reads each record before it is overwritten.
                For x As Integer = 0 To 10
                    For t As Integer = r + VScrollBar1.Value To VScrollBar1.Maximum - 1
                        arr(t, x) = arr(t + 1, x)
                    Next t
                Next x

                VScrollBar1.Maximum = VScrollBar1.Maximum - 1
                toprecord = toprecord - 1
                LabelRecordNr.Text = "Map data"
            Catch
                MessageBox.Show("Button2_Click", "Error33", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' This redraw runs after the Try block, including after a caught error. An early Exit
            ' Sub inside the Try block skips it.
            doscroll()

        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the next cell after Enter. In normal mode, columns 0 to 4 step to the next
    ''' column, 6 goes to 7 and 7 to 8, and any other column wraps to column 0 of the next row. In
    ''' Azimuth mode, column 3 jumps straight to 5, column 4 is never a target, and the wrap goes to
    ''' column 1. Past the last visible row, or on any error, focus goes to the utility box.
    ''' </summary>
    Public Sub positioncursor()
        Try
            If Azimuth = False Then
                If c < 5 Then
                    f(c + 1, r).Focus()
                ElseIf c = 6 Then
                    f(7, r).Focus()
                ElseIf c = 7 Then
                    f(8, r).Focus()
                ElseIf r < nr_rows Then
                    f(0, r + 1).Focus()
                Else
                    TextBoxUtility.Focus()
                End If
            Else
                If c = 3 Then
                    f(5, r).Focus()
                ElseIf c < 4 Then
                    f(c + 1, r).Focus()
                ElseIf c = 6 Then
                    f(7, r).Focus()
                ElseIf c = 7 Then
                    f(8, r).Focus()
                ElseIf r < nr_rows Then
                    f(1, r + 1).Focus()
                Else
                    TextBoxUtility.Focus()
                End If
            End If
        Catch
            TextBoxUtility.Focus()
        End Try
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Application.DoEvents()
        Try
            ' An r of -2 marks a form that has not yet had a row selected. It becomes row 0 and
            ' focus goes to the first cell in use, which is column 1 in Azimuth mode.
            If r = -2 Then
                r = 0
                paintrectangle()
                If Azimuth = False Then
                    f(0, 0).Focus()
                Else
                    f(1, 0).Focus()
                End If
            End If

            If newload Then
                If Azimuth = False Then
                    f(0, 0).Focus()
                Else
                    f(1, 0).Focus()
                End If
                newload = False
            End If

            ' A Tab is sent on every activation, so focus moves one tab stop past the cell just
            ' focused.
            SendKeys.Send("{tab}")
        Catch
        End Try
    End Sub

    Private Sub textboxdata_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' Enter is left to the KeyPress handler, which moves the cursor.
            If e.KeyValue = 13 Then
            ElseIf e.KeyValue = 46 Then 'delete key
                f(c, r).Text = ""
            ElseIf e.KeyValue = 39 Then 'right cursor
                ' The inner Try ignores an index outside the grid when the left or right arrow is
                ' pressed in the first or last column.
                Try
                    f(c + 1, r).Focus()
                Catch
                End Try
            ElseIf e.KeyValue = 37 Then 'left cursor
                Try
                    f(c - 1, r).Focus()
                Catch
                End Try
            ElseIf e.KeyValue = 40 Then 'down cursor
                ' Down and Up are sent as Tab and Shift+Tab, so they follow tab order rather than
                ' moving straight to the next row.
                SendKeys.Send("{tab}")
                e.Handled = True
            ElseIf e.KeyValue = 38 Then 'up cursor
                SendKeys.Send("+{tab}")
                e.Handled = True
            End If
        Catch
            MessageBox.Show("Error Keydown", "Error35", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub TextBoxData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxData.KeyPress
        Dim ch As String
        Dim tg As Integer
        ' Backspace passes through with no filtering.
        If e.KeyChar = Chr(8) Then 'backspace
        Else
            If e.KeyChar = Chr(13) Then
                e.Handled = True
                positioncursor()
            End If
            ch = e.KeyChar
            ' The column index of each box is stored in its Tag, and the row index is stored in
            ' its Name.
            tg = CInt(CType(sender, System.Windows.Forms.TextBox).Tag)
            If tg = 0 Then
                ' Space or a digit toggles the direction letter. Any text other than "S",
                ' including empty text, becomes "S", so repeated presses give S, N, S.
                If Asc(e.KeyChar) = 32 Or IsNumeric(ch) Then
                    If f(0, r).Text = "S" Then
                        f(0, r).Text = "N"
                    Else
                        f(0, r).Text = "S"
                    End If
                ElseIf ch.ToUpper = "S" Or ch.ToUpper = "N" Then
                    Me.ActiveControl.Text = ch.ToUpper
                    f(1, r).Focus()
                ElseIf ch.ToUpper = "E" Or ch.ToUpper = "W" Then
                    Me.ActiveControl.Text = ch.ToUpper
                    f(5, r).Focus()
                Else
                    ' In every filtered column, only digits, a comma or a period get through. All
                    ' other keys are swallowed.
                    If Not IsNumeric(ch) And ch <> "," And ch <> "." Then e.Handled = True
                End If
            ElseIf tg = 4 Then
                If Asc(e.KeyChar) = 32 Or IsNumeric(ch) Then
                    If f(4, r).Text = "E" Then
                        f(4, r).Text = "W"
                    Else
                        f(4, r).Text = "E"
                    End If
                ElseIf ch.ToUpper = "E" Or ch.ToUpper = "W" Then
                    Me.ActiveControl.Text = ch.ToUpper
                    f(5, r).Focus()
                Else
                    If Not IsNumeric(ch) And ch <> "," And ch <> "." Then e.Handled = True
                End If
            ElseIf tg = 8 Then
                If Asc(e.KeyChar) = 32 Or IsNumeric(ch) Then
                    If f(8, r).Text = "L" Then
                        f(8, r).Text = "R"
                    Else
                        f(8, r).Text = "L"
                    End If
                ElseIf ch.ToUpper = "L" Or ch.ToUpper = "R" Then
                    Me.ActiveControl.Text = ch.ToUpper
                Else
                    If Not IsNumeric(ch) And ch <> "," And ch <> "." Then e.Handled = True
                End If
            ElseIf tg = 9 Or tg = 10 Then
                e.Handled = True
            Else
                If Not IsNumeric(ch) And ch <> "," And ch <> "." Then e.Handled = True
            End If
        End If
    End Sub

    Private Sub ButtonAdd10Rows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd10Rows.Click
        If validaterow(currentrow + VScrollBar1.Value, "") > 0 Then
            f(5, currentrow).Focus()
            MessageBox.Show("Please correct the data in the current row." & Chr(13) & Chr(10) & errortext, "Insert Row", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Try
                ' The scroll range grows by ten while there is room for a full step, and otherwise
                ' it is set to maxrecords. For example, with maxrecords 100 and nr_rows 9, a
                ' Maximum of 85 becomes 95, and a Maximum of 91 is set to 100. toprecord is not
                ' changed here.
                If VScrollBar1.Maximum < maxrecords - nr_rows Then
                    VScrollBar1.Maximum = VScrollBar1.Maximum + 10
                ElseIf VScrollBar1.Maximum >= maxrecords Then
                    MessageBox.Show("Maximum reached.", "Maximum Reached", MessageBoxButtons.OK)
                    Exit Sub
                Else
                    VScrollBar1.Maximum = maxrecords
                End If

            Catch
                MessageBox.Show("Error Button3_Click", "Error36", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub TextBoxData_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxData.Validating

    End Sub

    Private Sub TextBoxData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBoxData.MouseDown


        Dim po As System.Drawing.Point = CType(sender, System.Windows.Forms.TextBox).Location
        Dim tg As Integer = CInt(CType(sender, System.Windows.Forms.TextBox).Tag)
        Try
            ' While errortext is not empty, clicking another box does not change the current row,
            ' so later actions stay on the row with the error.
            If errortext = "" Then
                currentrow = CInt(CType(sender, System.Windows.Forms.TextBox).Name)
                r = currentrow
            End If
            ' Each menu opens 20 pixels below the clicked box. The Tag and Color menus are also
            ' moved left by 72 and 24 pixels. currentcell records which box the menu items will
            ' write to.
            Select Case tg
                Case 0
                    po.Y = po.Y + 20
                    currentcell = f(CInt(CType(sender, System.Windows.Forms.TextBox).Tag), CInt(CType(sender, System.Windows.Forms.TextBox).Name))
                    ' In column 0, the left button opens the Rows menu in Azimuth mode and the N/S
                    ' menu otherwise. The right button always opens the Rows menu.
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        If Azimuth = True Then
                            ContextMenuRows.Show(Panel1, po)
                        Else
                            ContextMenuNS.Show(Panel1, po)
                        End If
                    ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                        ContextMenuRows.Show(Panel1, po)
                    End If
                Case 4
                    po.Y = po.Y + 20
                    currentcell = f(CInt(CType(sender, System.Windows.Forms.TextBox).Tag), CInt(CType(sender, System.Windows.Forms.TextBox).Name))
                    ContextMenuWE.Show(Panel1, po)
                Case 8
                    po.Y = po.Y + 20
                    currentcell = f(CInt(CType(sender, System.Windows.Forms.TextBox).Tag), CInt(CType(sender, System.Windows.Forms.TextBox).Name))
                    ContextMenuLR.Show(Panel1, po)
                Case 9
                    po.Y = po.Y + 20
                    po.X = po.X - 72
                    currentcell = f(CInt(CType(sender, System.Windows.Forms.TextBox).Tag), CInt(CType(sender, System.Windows.Forms.TextBox).Name))
                    ContextMenuTag.Show(Panel1, po)
                Case 10
                    po.Y = po.Y + 20
                    po.X = po.X - 24
                    currentcell = f(CInt(CType(sender, System.Windows.Forms.TextBox).Tag), CInt(CType(sender, System.Windows.Forms.TextBox).Name))
                    ContextMenuColor.Show(Panel1, po)
            End Select

        Catch
        End Try
    End Sub

    Private Sub MenuItemNS_N_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_N.Click
        ' Picking a latitude letter moves focus to column 1, and picking a longitude letter moves
        ' it to column 5. This matches the jumps made when the letters are typed.
        currentcell.Text = "N"
        f(1, r).Focus()
    End Sub

    Private Sub MenuItemNS_S_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_S.Click
        currentcell.Text = "S"
        f(1, r).Focus()
    End Sub

    Private Sub MenuItemNS_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_E.Click
        currentcell.Text = "E"
        f(5, r).Focus()
    End Sub

    Private Sub MenuItemNS_W_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_W.Click
        currentcell.Text = "W"
        f(5, r).Focus()
    End Sub

    ''' <summary>
    ''' Plus and minus signs are written as the text of the cell. Focus does not move.
    ''' </summary>
    Private Sub MenuItemNS_Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_Plus.Click
        currentcell.Text = "+"
    End Sub

    Private Sub MenuItemNS_Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_Minus.Click
        currentcell.Text = "-"
    End Sub

    Private Sub MenuItemNS_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNS_Cancel.Click
        currentcell.Text = ""
    End Sub

    Private Sub MenuItemWE_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWE_E.Click
        currentcell.Text = "E"
        f(5, r).Focus()
    End Sub

    Private Sub MenuItemWE_W_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWE_W.Click
        currentcell.Text = "W"
        f(5, r).Focus()
    End Sub

    Private Sub MenuItemWE_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWE_Cancel.Click
        currentcell.Text = ""
    End Sub

    Private Sub MenuItemLR_L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLR_L.Click
        currentcell.Text = "L"
    End Sub

    Private Sub MenuItemLR_R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLR_R.Click
        currentcell.Text = "R"
    End Sub

    Private Sub MenuItemLR_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLR_Cancel.Click
        currentcell.Text = ""
    End Sub

    ''' <summary>
    ''' The tag column stores the single letters B or C.
    ''' </summary>
    Private Sub MenuItemTag_POB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTag_POB.Click
        currentcell.Text = "B"
    End Sub

    Private Sub MenuItemTag_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTag_Close.Click
        currentcell.Text = "C"
    End Sub

    Private Sub MenuItemTag_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTag_Cancel.Click
        currentcell.Text = ""
    End Sub

    Private Sub ButtonClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearAll.Click
        ' After the data is cleared, the actions that need map data are disabled and the
        ' sample-map flag is reset.
        clearall()
        ButtonRealize.Enabled = False
        ButtonRealize2.Enabled = False
        ToolStripMenuCreatebackup.Enabled = False
        SaveMapData.Enabled = False
        samplemap = False
    End Sub

    Private Sub MenuItemClrRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrRed.Click
        ' Line styles are stored as words such as "Red", "Dot" or "Blank" in column 10. An empty
        ' string clears the choice.
        currentcell.Text = "Red"
    End Sub

    Private Sub MenuItemClrBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrBlue.Click
        currentcell.Text = "Blue"
    End Sub

    Private Sub MenuItemClrGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrGreen.Click
        currentcell.Text = "Green"
    End Sub

    Private Sub MenuItemClrDotted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrDotted.Click
        currentcell.Text = "Dot"
    End Sub

    Private Sub MenuItemClrDashed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrDashed.Click
        currentcell.Text = "Dash"
    End Sub

    Private Sub MenuItemInvisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrInvisible.Click
        currentcell.Text = "Blank"
    End Sub

    Private Sub MenuItemClrCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClrCancel.Click
        currentcell.Text = ""
    End Sub
End Class
