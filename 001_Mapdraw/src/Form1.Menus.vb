' Runs the menus, toolbar buttons and backup files of the main data-entry form. Each image button
' swaps between a normal and a hover picture and opens its context menu just below the menu panel.
' The Opening handlers of the map and calculation menus enable their items only when one of the
' first four rows has a nonzero column 5 value in arr. Calculation and map commands first call
' drawmap_prepare and stop when it returns False, then read the results it leaves behind, such as
' acreage_text, points, currentlocation and pointofbeginning. Backups rotate between tempfile1,
' the newest, and tempfile2, the one before it; they are written by writexmlfile and read back by
' readxmlfile through loadbackup.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Shows acreage_text in the info box and in a message box, but only after drawmap_prepare
	''' returns True. On False the handler exits and the info box keeps its old text.
	''' </summary>
	Private Sub CalcToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcToolStripMenuItem.Click
		If drawmap_prepare(False, True, False) = False Then Exit Sub
		' Lets pending paint and input messages run before the result is shown.
		Application.DoEvents()
		TextBoxInfo.Text = acreage_text
		TextBoxInfo.Focus()
		' Focus can leave the text selected, so the selection is cleared and the result is not
		' shown highlighted.
		TextBoxInfo.SelectionLength = 0
		MessageBox.Show(acreage_text, "Calculation Result", MessageBoxButtons.OK)
	End Sub

	Private Sub ButtonRealize2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonRealize2.Click
		realize()
	End Sub

	Private Sub Form1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		' Keeps the menu panel as wide as the form, so the image buttons stay along its full top
		' edge.
		PanelMenu.Width = Width
	End Sub

	''' <summary>
	''' Does the same as CalcToolStripMenuItem_Click: the same preparation call and the same display
	''' of acreage_text.
	''' </summary>
	Private Sub CalculateAcresPerimeterGapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateAcresPerimeterGapToolStripMenuItem.Click
		If drawmap_prepare(False, True, False) = False Then Exit Sub
		Application.DoEvents()
		TextBoxInfo.Text = acreage_text
		TextBoxInfo.Focus()
		TextBoxInfo.SelectionLength = 0
		MessageBox.Show(acreage_text, "Calculation Result", MessageBoxButtons.OK)
	End Sub
	'analyze totals/gap/overlap for mapmaking
	Private Sub CreateBalancedMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateBalancedMapToolStripMenuItem.Click
		' Any exception in the preparation or the image form only beeps, so no partial error text
		' reaches the user.
		Try
			If drawmap_prepare(False, True, False) = False Then Exit Sub
			Application.DoEvents()
			' The balanced map is built only for single-lot data; with multi_lot set, the handler
			' does nothing after the first preparation.
			If multi_lot = False Then
				' Splits the closing gap evenly over all lines. If currentlocation.X is 6 more
				' than pointofbeginning.X and nr_lines is 3, diff_xx is 2 for each line; the Y
				' share is found the same way.
				diff_xx = (currentlocation.X - pointofbeginning.X) / nr_lines
				diff_yy = (currentlocation.Y - pointofbeginning.Y) / nr_lines
				' The second preparation runs after diff_xx and diff_yy are set, so it can read
				' the per-line shares.
				drawmap_prepare(True, True, True)
				Application.DoEvents()
				frmImage = New FormImage
				frmImage.Show()
				' Automatic sections are drawn only for label styles 0 to 2 of ComboBoxLabels;
				' style 3 shows no example label.
				If Labels < 3 Then frmImage.drawsections_auto("")
			End If

		Catch ex As Exception
			Beep()
		End Try
	End Sub
	Private Sub GlobalConversionVarasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalConversionVarasToolStripMenuItem.Click
		' The three conversion items differ only in the unit keyword they pass to convert.
		convert("varas")
	End Sub

	Private Sub GlobalConversionChainsLinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalConversionChainsLinksToolStripMenuItem.Click
		convert("chains")
	End Sub

	Private Sub GlobalConversionPerchesRodsPolesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalConversionPerchesRodsPolesToolStripMenuItem.Click
		convert("perches")
	End Sub
	''' <summary>
	''' Checks every row through validaterow and gathers all errors into one message instead of
	''' stopping at the first error.
	''' </summary>
	Public Sub validateentries()
		Dim x As Integer
		Dim errormsg As String
		Dim rowerror As Integer

		Try

			errormsg = ""

			' The upper bound is the larger of toprecord and the row under the cursor plus the
			' scroll offset, so a row being typed past the last saved record is checked too.
			For x = 0 To Math.Max(toprecord, currentrow + VScrollBar1.Value)
				' datavalidated is reset before each row, so no earlier row's result carries over
				' into validaterow.
				datavalidated = False
				rowerror = validaterow(x, "all")
				If rowerror <> 0 Then
					errormsg &= "Error in Line " & CStr(x + 1) & vbCrLf & errortext & vbCrLf & vbCrLf
				End If
			Next

			If errormsg = "" Then
				helpmessage(" Validation completed. No errors found.", 0)

			Else
				errormsg &= vbCrLf & vbCrLf & "Please correct entries, then run this test again."
				MessageBox.Show(errormsg, "Validation", MessageBoxButtons.OK, MessageBoxIcon.Warning)

			End If


		Catch ex As Exception

		End Try
	End Sub

	Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
		realize()
	End Sub

	Private Sub ToolStripMenuCreatebackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuCreatebackup.Click
		createbackup()
	End Sub
	''' <summary>
	''' Rotates two backup copies. The old previous copy is deleted, the current newest copy becomes
	''' the previous one (copy, then delete), and a fresh newest copy is written from the current
	''' data. If writing fails after the delete, tempfile2 still holds the prior backup and the
	''' error is shown.
	''' </summary>
	Public Sub createbackup()
		Try
			If File.Exists(tempfile2) Then File.Delete(tempfile2)
			If File.Exists(tempfile1) Then
				File.Copy(tempfile1, tempfile2)
				Application.DoEvents()
				File.Delete(tempfile1)
			End If
			Application.DoEvents()
			writexmlfile(tempfile1)
			' Makes the backup submenu usable, since tempfile1 has now been written.
			OpenBackup.Enabled = True
		Catch ex As Exception
			MessageBox.Show("Error saving backup file." & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		End Try
	End Sub

	Private Sub TextBoxData_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBoxData.MouseMove

	End Sub

	Private Sub BackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToolStripMenuItem.Click
		createbackup()
	End Sub

	Private Sub ToolStripMenuItemFAQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFAQ.Click
		Try
			' Passes the page address as the file name, so the system opens it with the default
			' handler. Close frees the Process object only; it does not close the opened page.
			Dim webAddress As New System.Diagnostics.Process()
			webAddress.StartInfo.FileName = "http://www.daldanor.example/faq/mapdraw.html"
			webAddress.Start()
			webAddress.Close()
		Catch exception As Exception
			Beep()
		End Try
	End Sub
	Private Sub ToolStripMenuItemUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemUpgrade.Click
		Try
			Dim webAddress As New System.Diagnostics.Process()
			webAddress.StartInfo.FileName = "http://www.daldanor.example/updates/mapdraw.html"
			webAddress.Start()
			webAddress.Close()
		Catch exception As Exception
			Beep()
		End Try
	End Sub

	Private Sub ToolStripMenuItemDaldanor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDaldanor.Click
		Try
			Dim webAddress As New System.Diagnostics.Process()
			webAddress.StartInfo.FileName = "http://www.daldanor.example"
			webAddress.Start()
			webAddress.Close()
		Catch exception As Exception
			Beep()
		End Try
	End Sub
	''' <summary>
	''' Filters keys in the rotation box one character at a time. Backspace is let through first,
	''' and any character that is not numeric on its own, other than "-" or "+", is swallowed by
	''' setting Handled.
	''' </summary>
	Private Sub TextBoxRotation_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxRotation.KeyPress
		Dim ch As String

		Try

			If eventArgs.KeyChar = System.Convert.ToChar(System.Windows.Forms.Keys.Back) Then
				Exit Sub

			End If

			ch = CStr(eventArgs.KeyChar)

			If Not IsNumeric(ch) Then
				' The sign characters are accepted at any position, since only the single key is
				' tested and not the whole text.
				If (ch = "-") Or (ch = "+") Then
				Else
					eventArgs.Handled = True
				End If
			End If


		Catch ex As Exception
		End Try
	End Sub

	Private Sub RegistrationToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegistrationToolStrip.Click
		register()
	End Sub

	''' <summary>
	''' Labels keeps the chosen label style (0 to 3), which CreateBalancedMapToolStripMenuItem_Click
	''' reads later. The example label previews that style, and style 3 shows none.
	''' </summary>
	Private Sub ComboBoxLabels_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLabels.SelectedIndexChanged
		Labels = ComboBoxLabels.SelectedIndex
		Select Case Labels
			Case 0
				LabelExample.Text = "Example: 1. S 45° E 1000'"
			Case 1
				LabelExample.Text = "Example: S 45° E 1000'"
			Case 2
				LabelExample.Text = "Example: 1"
			Case 3
				LabelExample.Text = ""
		End Select

	End Sub


	Private Sub ComboBoxRef_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRef.SelectedIndexChanged
		' Coursetable keeps the chosen reference index for use elsewhere.
		Coursetable = ComboBoxRef.SelectedIndex
	End Sub

	Private Sub ToolStripMenuItem5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
		Dim k As Integer
		Dim test() As String
		Dim coordinates As String

		Try
			TextBoxInfo.Text = ""
			' k is the 1-based number shown to the user, and the points row read is k - 1. Column
			' 1 of points is the start and column 2 the end. r is the screen row, so the scroll
			' offset is added.
			k = r + VScrollBar1.Value + 1

			' Recomputes the points table so the coordinates read below match the current entries.
			drawmap_prepare(False, True, False)
			Application.DoEvents()
			ReDim test(1)
			' CalcCoordinates returns the distance at index 0 and the angle at index 1, and this
			' array replaces the one just allocated.
			test = CalcCoordinates(points(k - 1, 1), points(k - 1, 2))

			coordinates = "Coordinates for row: " & CStr(k) & vbCrLf
			coordinates &= "Start-Location: " & points(k - 1, 1).X.ToString("0.00") & " x " & points(k - 1, 1).Y.ToString("0.00") & vbCrLf
			coordinates &= "End-Location: " & points(k - 1, 2).X.ToString("0.00") & " x " & points(k - 1, 2).Y.ToString("0.00") & vbCrLf


			' A tab keeps distance and angle on one line of the info box.
			coordinates &= "Distance: " & test(0) & Chr(9)
			coordinates &= "Angle: " & test(1)


			TextBoxInfo.Text = coordinates


		Catch ex As Exception
			' A row with no entry in points, for example past the allocated range, ends up here as
			' an error message.
			MessageBox.Show(ex.Message, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Hand)

		End Try
	End Sub

	Private Sub ToolStripStatusLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel3.Click
		Try
			Dim webAddress As New System.Diagnostics.Process()
			webAddress.StartInfo.FileName = "http://www.daldanor-corp.example"
			webAddress.Start()
			webAddress.Close()
			' Unlike the menu links, both status-bar links also close the main form after opening
			' the page.
			Me.Close()
		Catch exception As Exception
			Beep()
		End Try
	End Sub
	Private Sub ToolStripStatusLabel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel4.Click
		Try
			Dim webAddress As New System.Diagnostics.Process()
			webAddress.StartInfo.FileName = "http://www.daldanor.example"
			webAddress.Start()
			webAddress.Close()
			Me.Close()
		Catch exception As Exception
			Beep()
		End Try
	End Sub

	Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
		' Redraws using the current entries, with all three options off.
		drawmap_prepare(False, False, False)
	End Sub

	Private Sub PictureBoxFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxFile.Click
		Dim ex As Exception
		Try
			' Copies the four recent-file names into the menu; a missing entry makes the Try exit
			' silently, and the menu still opens.
			RecentFile1.Text = recentfiles(0)
			RecentFile2.Text = recentfiles(1)
			RecentFile3.Text = recentfiles(2)
			RecentFile4.Text = recentfiles(3)
		Catch ex
		End Try
		' The position is in screen coordinates: the form's left edge plus the button's left edge
		' plus 8, and below the form's top by the menu panel height plus 30 to allow for the title
		' bar.
		ContextMenuFile.Show(Me.Left + PictureBoxFile.Left + 8, Me.Top + PanelMenu.Height + 30)
	End Sub

	Private Sub PictureBoxFile_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxFile.MouseEnter
		' ImageList3 holds the button pictures in pairs: the even index is the normal picture and
		' the next odd index the hover picture (File 0/1, Edit 2/3, Map 4/5, Calculate 6/7, Setup
		' 8/9, Help 10/11).
		PictureBoxFile.Image = ImageList3.Images.Item(1)
	End Sub

	Private Sub PictureBoxFile_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxFile.MouseLeave
		PictureBoxFile.Image = ImageList3.Images.Item(0)
	End Sub

	Private Sub PictureBoxedit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxEdit.Click
		ContextMenuEdit.Show(Me.Left + PictureBoxEdit.Left + 8, Me.Top + PanelMenu.Height + 30)

	End Sub

	Private Sub PictureBoxedit_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxEdit.MouseEnter
		PictureBoxEdit.Image = ImageList3.Images.Item(3)
	End Sub

	Private Sub PictureBoxedit_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxEdit.MouseLeave
		PictureBoxEdit.Image = ImageList3.Images.Item(2)
	End Sub

	Private Sub PictureBoxmap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxMap.Click
		ContextMenuStripMap.Show(Me.Left + PictureBoxMap.Left + 8, Me.Top + PanelMenu.Height + 30)
	End Sub

	Private Sub PictureBoxmap_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxMap.MouseEnter
		PictureBoxMap.Image = ImageList3.Images.Item(5)
	End Sub

	Private Sub PictureBoxmap_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxMap.MouseLeave
		PictureBoxMap.Image = ImageList3.Images.Item(4)
	End Sub

	Private Sub PictureBoxcalculate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxCalculate.Click
		ContextMenuCalc.Show(Me.Left + PictureBoxCalculate.Left + 8, Me.Top + PanelMenu.Height + 30)
	End Sub

	Private Sub PictureBoxcalculate_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxCalculate.MouseEnter
		PictureBoxCalculate.Image = ImageList3.Images.Item(7)
	End Sub

	Private Sub PictureBoxcalculate_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxCalculate.MouseLeave
		PictureBoxCalculate.Image = ImageList3.Images.Item(6)
	End Sub

	Private Sub PictureBoxsetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxSetup.Click
		' A new setup form is created each time and shown modally, so the main form waits until it
		' closes.
		frmSetup = New FormSetup
		frmSetup.ShowDialog()

	End Sub

	Private Sub PictureBoxsetup_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxSetup.MouseEnter
		PictureBoxSetup.Image = ImageList3.Images.Item(9)
	End Sub

	Private Sub PictureBoxsetup_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxSetup.MouseLeave
		PictureBoxSetup.Image = ImageList3.Images.Item(8)
	End Sub

	Private Sub PictureBoxhelp2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxHelp2.Click
		ContextMenuHelp.Show(Me.Left + PictureBoxHelp2.Left + 8, Me.Top + PanelMenu.Height + 30)
	End Sub

	Private Sub PictureBoxhelp2_MouseEnter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxHelp2.MouseEnter
		PictureBoxHelp2.Image = ImageList3.Images.Item(11)
	End Sub

	Private Sub PictureBoxhelp2_MouseLeave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBoxHelp2.MouseLeave
		PictureBoxHelp2.Image = ImageList3.Images.Item(10)
	End Sub
	''' <summary>
	''' Builds the curved-text help as one RTF string and shows it in a modal, topmost help window.
	''' Color table entry 1 colors the heading and entry 2 the body text.
	''' </summary>
	Public Sub curvedtextinstructions()
		Dim helpform As FormHelp
		Dim helptext As String

		helptext = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
		helptext &= "\fs26\cf1 Curved text \cf2 \fs20 \par \par "
		helptext &= "From the 'Draw’ menu, select ‘Curved text’ option."
		helptext &= "\par \par "
		helptext &= "Type the text, or click Paste if you have copied text from the label list."
		helptext &= "\par \par "
		helptext &= "Draw a line at the angle of the curve's chord (the imaginary straight line connecting the two ends of the curve). "
		helptext &= "\par \par "
		helptext &= "The text will be drawn in the direction of the line, from the start-point of the line, curving outward to the left of the line. So, if you draw the line from left to right, the text will curve clockwise in the direction of the drawn line; if the line is drawn from right to left, the text will be drawn clockwise, downward from right to left. You can later flip the curve."
		helptext &= "\par \par "
		helptext &= "Click on the drawn curve object. The Edit window opens. Drag the curve object into place. To replace an existing course label, select the label from the list of course labels, click Edit, and make the item invisible."
		helptext &= "\par \par "
		helptext &= "Adjust the curvature of the curve by clicking 'Bend'. For larger steps, press CTRL while clicking. Optionally, adjust the angle with the 'Angle' options. "
		helptext &= "\par \par "
		helptext &= "Click 'Flip' to change the orientation of the text (clockwise, counterclockwise)."
		helptext &= "\par \par "
		' The closing brace ends the RTF group opened at the start, which the rich text box needs
		' to parse the text.
		helptext &= "}"

		helpform = New FormHelp
		helpform.Text = "Help"
		helpform.TopMost = True
		helpform.RichTextBox1.Rtf = helptext
		helpform.ShowDialog()
	End Sub
	Private Sub ButtonValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonValidate.Click
		validateentries()
	End Sub

	''' <summary>
	''' Enables or disables all seven map and conversion items together, using the distance check
	''' described below.
	''' </summary>
	Private Sub ContextMenuStripMap_Opening(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripMap.Opening
		Dim x As Integer
		Dim first As Boolean
		Dim i As Integer

		x = 0
		first = False

		For i = 0 To 3
			' Each value in column 5 is tripled and rounded, and rows 0 to 3 only are checked. A
			' value of "2.5" gives 7.5, which rounds to 8 and counts. A value of "0.1" gives 0.3,
			' which rounds to 0 and counts as empty, as does anything that triples to 0.5 or less,
			' because CInt rounds half to even. An empty distance (a chord-only curve, a tag row)
			' counts as 0.
			x = CInt(Val(arr(i, 5)) + Val(arr(i, 5)) + Val(arr(i, 5)))
			If Math.Abs(x) > 0 Then first = True
		Next
		If first = True Then
			ToolStripMenuItem3.Enabled = True
			ToolStripMenuItem2.Enabled = True
			CalculateAcresPerimeterGapToolStripMenuItem.Enabled = True
			CreateBalancedMapToolStripMenuItem.Enabled = True
			GlobalConversionVarasToolStripMenuItem.Enabled = True
			GlobalConversionChainsLinksToolStripMenuItem.Enabled = True
			GlobalConversionPerchesRodsPolesToolStripMenuItem.Enabled = True

		Else
			ToolStripMenuItem3.Enabled = False
			ToolStripMenuItem2.Enabled = False
			CalculateAcresPerimeterGapToolStripMenuItem.Enabled = False
			CreateBalancedMapToolStripMenuItem.Enabled = False
			GlobalConversionVarasToolStripMenuItem.Enabled = False
			GlobalConversionChainsLinksToolStripMenuItem.Enabled = False
			GlobalConversionPerchesRodsPolesToolStripMenuItem.Enabled = False

		End If
	End Sub

	Private Sub ContextMenuEdit_Opening(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles ContextMenuEdit.Opening
		Dim iData As IDataObject = Clipboard.GetDataObject()

		' Paste is offered only when the clipboard holds text. Under Mono an empty clipboard gives
		' no data object at all.
		If iData IsNot Nothing AndAlso (iData.GetDataPresent(DataFormats.Text)) Then
			PasteToolStripMenu.Enabled = True
		Else
			PasteToolStripMenu.Enabled = False
		End If
	End Sub

	''' <summary>
	''' Uses the same distance check on rows 0 to 3 as the map menu, but controls only the
	''' coordinates item.
	''' </summary>
	Private Sub ContextMenuCalc_Opening(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles ContextMenuCalc.Opening
		Dim x As Integer
		Dim first As Boolean
		Dim i As Integer

		x = 0
		first = False

		For i = 0 To 3
			x = CInt(Val(arr(i, 5)) + Val(arr(i, 5)) + Val(arr(i, 5)))
			If Math.Abs(x) > 0 Then first = True
		Next
		If first = True Then

			ToolStripMenuItem5.Enabled = True

		Else
			ToolStripMenuItem5.Enabled = False

		End If
	End Sub
	''' <summary>
	''' Restores a backup file: the form is cleared, the XML is read back into the grid, and the map
	''' is redrawn. Any failure only beeps.
	''' </summary>
	Public Sub loadbackup(ByVal f As String)
		Try

			Dim info As FileInfo
			Dim lastmoditied As String

			info = My.Computer.FileSystem.GetFileInfo(f)
			lastmoditied = CStr(info.LastWriteTime)


			' Clears before reading, so rows the file does not hold are not kept from the current
			' project.
			clearall()
			Application.DoEvents()
			readxmlfile(f)
			drawmap_prepare(False, False, False)


		Catch ex As Exception
			Beep()
		End Try
	End Sub
	''' <summary>
	''' Loads a data file into both the grid text boxes f and the arr table, and restores the
	''' description, azimuth, metrics and tilt settings.
	''' </summary>
	Public Sub readxmlfile(ByVal filename As String)
		Try
			Dim dsMyXML As New DataSet
			Dim dtMyXML As DataTable
			Dim r As DataRow
			Dim drMyXML() As DataRow
			Dim strArray() As String
			Dim strArray2() As String
			Dim k As Integer
			Dim i As Integer

			Dim settings As New System.Xml.XmlReaderSettings()
			' DTDs are refused and no resolver is set, so reading the file fetches no external
			' entities.
			settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
			settings.XmlResolver = Nothing
			Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(filename, settings)
				dsMyXML.ReadXml(reader)
			End Using

			dtMyXML = dsMyXML.Tables(0)
			' The filter "True" selects every row of the first table.
			drMyXML = dtMyXML.Select("True")

			ReDim strArray2(999)
			ReDim strArray(10)


			' Each table row stores up to 1000 data rows, one per column. Each one is a string of
			' 11 fields split on "|", and the literal "EOR" marks the end.
			For Each r In drMyXML
				'find all row fields

				For k = 0 To 999
					strArray2(k) = CStr(r(k))
					If strArray2(k) = "EOR" Then
						' Sets toprecord to the last filled row. If "EOR" is in column 3,
						' toprecord becomes 2 and rows 0 to 2 are loaded.
						toprecord = k - 1
						Exit For
					End If

					' A row with fewer than 11 fields makes strArray(i) raise an exception, which
					' the Catch reports as a possibly corrupt file.
					strArray = strArray2(k).Split(New Char() {"|"c})
					For i = 0 To 10
						' Only the first 10 rows have text boxes, but every row goes into arr.
						If k < 10 Then
							f(i, k).Text = strArray(i)
						End If
						arr(k, i) = strArray(i)
					Next i
				Next k

				'find options data
				TextBoxDescription.Text = CStr(r("Description"))

				CheckBoxAzimuth.Checked = CBool(r("Azimuth"))
				ComboBoxMetrics.SelectedIndex = CInt(r("Metrics"))
				TextBoxRotation.Text = CStr(r("Tilt"))

			Next


		Catch ex As Exception
			MessageBox.Show(ex.Message & ".  XML file may be corrupt.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
		End Try


	End Sub

	Private Sub LoadLastBackup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadLastBackup.Click
		Try
			' Loads the newest backup, or beeps when none exists.
			If File.Exists(tempfile1) Then
				loadbackup(tempfile1)
			Else
				Beep()
			End If

		Catch ex As Exception
			Beep()

		End Try
	End Sub

	Private Sub LoadBeforelastBackup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadBeforelastBackup.Click
		Try
			' Loads the backup before the newest, or beeps when none exists.
			If File.Exists(tempfile2) Then
				loadbackup(tempfile2)
			Else
				Beep()
			End If

		Catch ex As Exception
			Beep()

		End Try
	End Sub

	Private Sub OpenDataFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenDataFile.Click, OpenToolStripMenuItem.Click
		openfile()
	End Sub

	Private Sub OpenMapImageFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenMapImageFile.Click
		Dim warning As String
		Dim ex As Exception

		Dim imagefile As String
		Dim image3 As Bitmap

		' Opening a saved image is refused while toprecord is above 0, so an image is never shown
		' over unrelated table data.
		If toprecord > 0 Then
			' check if db contains data and stop
			warning = "So that there is no mix-up in data, you must clear the data table before Mapdraw can open a saved image file of a previous project. You can also open the saved map image in any customary image viewer. "
			warning &= vbCrLf & vbCrLf
			warning &= "To display the map image of the currently open data table, click 'Finalize map'."
			MessageBox.Show(warning, "Open map image", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub

		End If

		' The form is cleared before the dialog opens, even if the user then cancels.
		clearall()

		OpenFileDialog1.Filter = "Graphics files (*.tif, png, bmp)|*.tif;*.png;*.bmp|All files (*.*)|*.*"
		OpenFileDialog1.FilterIndex = 1
		OpenFileDialog1.FileName = ""

		Try
			OpenFileDialog1.InitialDirectory = initdirimage
		Catch ex
		End Try

		If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
			imagefile = OpenFileDialog1.FileName

			' if extension is pdf, let's check on it

			If Path.GetExtension(imagefile.ToLower) = ".pdf" Then
				imagefile &= ".png"
				If File.Exists(imagefile) = False Then
					MessageBox.Show("PDF files cannot be opened in Mapdraw.  Map images should be saved in PNG, TIF or BMP formats only.", "Open image", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Exit Sub
				End If
			End If

			' process image file
			Try
				image3 = New Bitmap(imagefile)

				' Any bitmap already held in bmp is disposed before it is replaced.
				If Not bmp Is Nothing Then
					bmp.Dispose()


				End If
				bmp = CType(image3.Clone(), Bitmap)
				defaultresolution = bmp.HorizontalResolution
				' The ratios compare the image size with the picture area. A 2000-pixel-wide image
				' with picturewidth 1000 gives ratiox 2.
				ratiox = bmp.Width / picturewidth
				ratioy = bmp.Height / pictureheight

				image3.Dispose()
				image3 = Nothing

				' opens the windows form and copy the map into the picturebox
				frmImage = New FormImage

				' a loaded image cannot be changed, so all buttons
				' related to map changes are disabled

				frmImage.ButtonChangeSettings.Enabled = False
				' A loaded image has no data behind it, so commands that would change or rebuild
				' the map are turned off.
				frmImage.ButtonBack.Enabled = False
				frmImage.ButtonOptions.Enabled = False
				frmImage.ButtonHelp.Enabled = False
				frmImage.ToolStripChangesettings.Enabled = False
				frmImage.ToolStripReturnDataentry.Enabled = False
				frmImage.SaveCourseLabelListToolStripMenuItem.Enabled = False

				frmImage.PictureBox1.Image = bmp

				mCount = 0

				frmImage.Show()


				' The folder is remembered so the next image dialog starts there.
				initdirimage = Path.GetDirectoryName(imagefile)

			Catch ex
				MessageBox.Show("Error opening file. " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)


			End Try
		End If
	End Sub

	''' <summary>
	''' Shows only the recent-file entries that hold a real path, and enables the backup submenu
	''' only when tempfile1 exists.
	''' </summary>
	Private Sub ContextMenuFile_Opening(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles ContextMenuFile.Opening
		Dim x As Integer

		Try
			' All four entries are hidden first, so an exception below leaves them hidden instead
			' of showing stale names.
			RecentFile1.Visible = False
			RecentFile2.Visible = False
			RecentFile3.Visible = False
			RecentFile4.Visible = False

			For x = 0 To 3
				' Entries beginning with "Recent" are placeholders, and they (and slots still empty on
				' the first run) are blanked in recentfiles itself, not just hidden.
				If recentfiles(x) Is Nothing OrElse recentfiles(x).StartsWith("Recent") Then recentfiles(x) = ""
			Next

			' These checks come after the placeholder cleanup, so a placeholder entry is hidden
			' like an empty one.
			If recentfiles(0) = "" Then
				RecentFile1.Visible = False
			Else
				RecentFile1.Visible = True
			End If

			If recentfiles(1) = "" Then
				RecentFile2.Visible = False
			Else
				RecentFile2.Visible = True
			End If

			If recentfiles(2) = "" Then
				RecentFile3.Visible = False
			Else
				RecentFile3.Visible = True
			End If

			If recentfiles(3) = "" Then
				RecentFile4.Visible = False
			Else
				RecentFile4.Visible = True
			End If

			If File.Exists(tempfile1) Then
				OpenBackup.Enabled = True
			Else
				OpenBackup.Enabled = False
			End If


		Catch ex As Exception

		End Try

	End Sub
End Class
