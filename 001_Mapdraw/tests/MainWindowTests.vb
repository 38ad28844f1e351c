Imports Mapdraw

''' <summary>
''' The main window's menu items and buttons, through the handlers they are joined to. The modal
''' dialogs they open (FormDoubleInput, InputBox, MessageBox, file dialogs) are answered from a timer
''' that ticks inside the dialog's loop.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' The window under test; tests that check what a fresh start restores dispose it and put a new
    ''' Form1 here, so it is not ReadOnly.
    ''' </summary>
    Private f As Form1
    ''' <summary>
    ''' One array per coming modal dialog, in the order they open: element 0 is the caption of the
    ''' button to click, the rest fill the dialog's boxes.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of String())
    ' Each dialog answered, and its caption with its message text (for a MessageBox).
    Private ReadOnly dialogs As New List(Of Form)
    ''' <summary>
    ''' Tests read it by position, so shown(1) is the test's second dialog; a form with no message
    ''' field is recorded as its caption and ": ".
    ''' </summary>
    Private ReadOnly shown As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread through any message loop, including a modal
    ''' dialog's, so it reaches dialogs that block the test's own call.
    ''' </summary>
    Private WithEvents tm As New Timer With {.Interval = 100}

    Public Sub New()
        ' toprecord is shared program state holding the index of the last table row (a five-row
        ' sample leaves 4); -1 clears what an earlier test left.
        toprecord = -1
        f = New Form1
        f.Show()
        f.clearall()
        tm.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopped before the window goes, so no tick looks for dialogs of a disposed window.
        tm.Stop()
        f.Dispose()
    End Sub

    ' Answers the next modal dialog: fills its text boxes (or file-name box) in tab order and clicks
    ' the named button. A dialog with no answer left is closed.
    Private Sub tm_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tm.Tick
        ' A newly opened dialog is appended to Application.OpenForms, so the last entry is the one
        ' now waiting.
        Dim d As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        ' Modeless forms such as the main window are left alone, and a dialog still open from an
        ' earlier tick is not answered twice.
        If Not d.Modal OrElse dialogs.Contains(d) Then Return
        ' Only a form with a private instance field msgbox_text yields a message; for any other
        ' the lookup is Nothing and just the caption is kept.
        Dim text = d.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        dialogs.Add(d)
        shown.Add(d.Text & ": " & If(text Is Nothing, "", text.GetValue(d)))
        ' Recorded before this check, so a dialog closed unanswered still counts in shown.
        If answers.Count = 0 Then
            d.Close()
            Return
        End If
        Dim a() As String = answers.Dequeue()
        ' Only direct TextBox and ComboBox children, by TabIndex, so answer value 1 goes to the
        ' lowest tab index.
        Dim boxes = d.Controls.Cast(Of Control).Where(Function(c) TypeOf c Is TextBox Or TypeOf c Is ComboBox).OrderBy(Function(c) c.TabIndex).ToList()
        For i As Integer = 1 To a.Length - 1
            boxes(i - 1).Text = a(i)
        Next
        ' The button is matched by exact text; clicking it ends the dialog's loop and hands
        ' control back to the code that opened it.
        d.Controls.OfType(Of Button).First(Function(b) b.Text = a(0)).PerformClick()
    End Sub

    Private Sub Answer(ByVal button As String, ByVal ParamArray values() As String)
        ' Answer("OK", "10", "10") queues {"OK", "10", "10"}; calls must follow the order the
        ' dialogs will open.
        answers.Enqueue({button}.Concat(values).ToArray())
    End Sub

    ' A menu item of the main window by name (designer fields are Friend).
    Private Function Item(ByVal name As String) As ToolStripMenuItem
        ' GetProperty, not GetField: Visual Basic turns WithEvents fields into properties, and
        ' NonPublic reaches their Friend access.
        Return GetType(Form1).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ' Opens and closes a menu, which runs its Opening handler.
    Private Sub Opened(ByVal menu As ContextMenuStrip)
        ' Showing the strip raises Opening, where the window sets which items are enabled; closing
        ' at once leaves only those settings.
        menu.Show(f, Point.Empty)
        menu.Close()
    End Sub

    ' The grid's text box of a column on a screen row.
    Private Function Cell(ByVal col As Integer, ByVal row As Integer) As TextBox
        ' Boxes are named by screen row and tagged with a boxed Integer column; after scrolling
        ' the screen row differs from the table row.
        Return f.Panel1.Controls.OfType(Of TextBox).First(Function(b) b.Name = CStr(row) AndAlso b.Tag.Equals(col))
    End Function

    ''' <summary>
    ''' Each calculator opens one two-box dialog; e.g. an arc of 5 on a radius of 10 is 0.5 radian,
    ''' 28.6479°, which is 28° 38' 52''.
    ''' </summary>
    <Theory>
    <InlineData("CalcArcLengthgivenChord", "10", "10", "Arc length  = 10.47")>
    <InlineData("CalcArcLengthgivenCentralAngle", "100", "30 0 0", "Arc length  = 52.35")>
    <InlineData("CalcChord", "10.472", "10", "Chord  = 10.00")>
    <InlineData("CalcAnglefromArcDistance", "5", "10", "Center angle  = 28°  38'  52''")>
    <InlineData("CalcAnglefromChord", "10", "10", "Center angle  = 60°  0'  0''")>
    Public Sub CalculatorShowsResult(ByVal menu As String, ByVal first As String, ByVal second As String, ByVal expected As String)
        Answer("OK", first, second)
        Item(menu).PerformClick()
        Assert.Contains(expected, f.TextBoxInfo.Text)
    End Sub

    <Fact>
    Public Sub CalculatorRefusesCancelAndText()
        Answer("Cancel", "10", "10")
        f.CalcArcLengthgivenChord.PerformClick()
        Assert.Equal(1, shown.Count)
        Answer("OK", "ten", "10")
        Answer("OK")
        f.CalcArcLengthgivenChord.PerformClick()
        ' shown(0) is the cancelled dialog and shown(1) the second input dialog, so the error
        ' raised by "ten" is the third.
        Assert.Equal("Error: Input error", shown(2))
        Assert.Equal("", f.TextBoxInfo.Text)
    End Sub

    ''' <summary>
    ''' An input dialog then a result message, so two answers are queued; e.g. 360 - 10° 40' 25''
    ''' gives 349° 19' 35'', and 180 - 120 gives South 60° East.
    ''' </summary>
    <Theory>
    <InlineData("ConvertAzimuth2NS", "120", "120 = South 60° 0' 0'' East")>
    <InlineData("ConvertAzimuth2NS", "300.5", "300.5 = North 59° 30' 0'' West")>
    <InlineData("ConvertDecAngle", "10.125", "10.125 = 10°  7'  30''")>
    <InlineData("ConvertNS2Azimuth", "N,10,40,25,W", "N,10,40,25,W = 349°  19'  35''")>
    <InlineData("CalculateCounterangle", "30 15 20", "30 15 20 = counter-angle 149°  44'  40''")>
    Public Sub ConversionShowsResult(ByVal menu As String, ByVal input As String, ByVal expected As String)
        Answer("OK", input)
        Answer("OK")
        Item(menu).PerformClick()
        Assert.Equal(expected, f.TextBoxInfo.Text)
        Assert.EndsWith(expected, shown(1))
    End Sub

    <Theory>
    <InlineData(1, 5)>
    <InlineData(2, 5)>
    <InlineData(3, 4)>
    <InlineData(4, 9)>
    Public Sub SampleLoads(ByVal sample As Integer, ByVal rows As Integer)
        Item("Sample" & sample & "ToolStripMenu").PerformClick()
        Assert.Empty(shown)
        ' toprecord is the last row's index: 5 rows leave 4.
        Assert.Equal(rows - 1, toprecord)
        Assert.StartsWith("Sample " & sample & ":", f.TextBoxDescription.Text)
    End Sub

    <Fact>
    Public Sub CurvesSampleFillsGridAndMenusOpen()
        f.Sample3ToolStripMenu.PerformClick()
        ' Screen row 1 of this sample has no distance in column 5 but values in columns 6 and 7.
        Assert.Equal({"S", "", "150.00", "100.00", "L"}, {Cell(0, 1).Text, Cell(5, 1).Text, Cell(6, 1).Text, Cell(7, 1).Text, Cell(8, 1).Text})
        ' Rows without a distance among the first four no longer stop the Map and Calculate menus.
        Opened(f.ContextMenuStripMap)
        Opened(f.ContextMenuCalc)
        Assert.True(f.CalculateAcresPerimeterGapToolStripMenuItem.Enabled)
        Assert.True(f.ToolStripMenuItem5.Enabled)
    End Sub

    <Fact>
    Public Sub SaveAndOpenRoundTrip()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "mainwindow_roundtrip.map")
        IO.File.Delete(path)
        f.Sample1ToolStripMenu.PerformClick()
        ' Rows 0 to 4 and columns 0 to 10 flattened by i \ 11 and i Mod 11; e.g. i = 23 is arr(2,
        ' 1).
        Dim saved = Enumerable.Range(0, 55).Select(Function(i) arr(i \ 11, i Mod 11)).ToArray()
        ' The save dialog gets the path and its Save button; the saved message that follows gets
        ' OK.
        Answer("Save", path)
        Answer("OK")
        f.SaveToolStripMenuItem.PerformClick()
        Assert.Equal("Save: Map data list has been saved as " & path, shown(1))
        Assert.Equal(path, f.RecentFile1.Text)
        ' Open first asks a yes/no question, answered Yes, then its file dialog gets the path.
        Answer("Yes")
        Answer("Open", path)
        f.OpenToolStripMenuItem.PerformClick()
        Assert.Equal(4, toprecord)
        Assert.Equal(saved, Enumerable.Range(0, 55).Select(Function(i) arr(i \ 11, i Mod 11)).ToArray())
        Assert.StartsWith("Sample 1:", f.TextBoxDescription.Text)
        ' Saved again, the file is unchanged.
        Dim first As String = IO.File.ReadAllText(path)
        Answer("OK")
        ' Written straight through writemapfile, whose message takes the queued OK; the text must
        ' match the first save exactly.
        f.writemapfile(path)
        Assert.Equal(first, IO.File.ReadAllText(path))
    End Sub

    <Fact>
    Public Sub RecentFileReplacesTheWholeTable()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "mainwindow_recent.map")
        ' One course: "E" in field 0 and 100 in field 5 of a tab-separated line.
        IO.File.WriteAllText(path, "E" & New String(ControlChars.Tab, 5) & "100" & New String(ControlChars.Tab, 5) & vbNewLine)
        f.updaterecentfiles(path)
        ' Sample 4 fills four rows first, so loading must clear rows 1 to 3, not just overwrite
        ' row 0.
        f.Sample4ToolStripMenu.PerformClick()
        Answer("Yes")
        f.RecentFile1.PerformClick()
        Assert.Single(shown)
        Assert.Equal(0, toprecord)
        ' Table cell and grid box checked together: the joined strings must be empty.
        Assert.Equal("", arr(1, 5) & Cell(5, 1).Text)
    End Sub

    <Fact>
    Public Sub UndoRestoresCell()
        Cell(5, 0).Text = "100"
        arr(0, 5) = "100"
        Cell(5, 0).Focus()
        Cell(5, 0).Text = "250"
        arr(0, 5) = "250"
        ' Undo goes back to the value the box held when it took focus, in both the box and the
        ' table.
        f.UndoToolStripMenuItem.PerformClick()
        Assert.Equal("100", Cell(5, 0).Text)
        Assert.Equal("100", arr(0, 5))
    End Sub

    <Fact>
    Public Sub CutCopyPasteInFocusedBox()
        ' The Edit menu opens on an empty clipboard and offers Paste once text is cut.
        Clipboard.Clear()
        ' PasteToolStripMenu belongs to the Edit menu; PasteToolStripMenuItem is a second paste
        ' item, used below.
        Opened(f.ContextMenuEdit)
        Assert.False(f.PasteToolStripMenu.Enabled)
        f.TextBoxDescription.Focus()
        f.TextBoxDescription.Text = "lot 7"
        f.TextBoxDescription.SelectAll()
        f.CutToolStripMenuItem.PerformClick()
        Assert.Equal("", f.TextBoxDescription.Text)
        Opened(f.ContextMenuEdit)
        f.PasteToolStripMenu.PerformClick()
        f.TextBoxDescription.SelectAll()
        f.CopyToolStripMenu.PerformClick()
        ' Caret at 5, the end of "lot 7", so the copied text is appended.
        f.TextBoxDescription.SelectionStart = 5
        f.PasteToolStripMenuItem.PerformClick()
        Assert.Equal("lot 7lot 7", f.TextBoxDescription.Text)
    End Sub

    <Theory>
    <InlineData("ABC", "Demo version: You have entered an incorrect license code.")>
    <InlineData("ABCDEFGH9999100400000000", "Demo version: You have entered an incorrect license code.")>
    <InlineData("ABCDEFGHIJKLMNOP", "Registration: The license code is not valid for this version")>
    Public Sub WrongLicenceCodeStaysDemo(ByVal code As String, ByVal message As String)
        Answer("OK", code)
        Answer("OK")
        f.RegistrationToolStrip.PerformClick()
        Assert.StartsWith(message, shown(1))
        Assert.True(demoversion)
        Assert.True(f.RegistrationToolStrip.Enabled)
        Assert.Equal("Daldanor Mapdraw  DEMO VERSION", f.Text)
    End Sub

    <Fact>
    Public Sub AboutNamesProgramAndMode()
        Answer("OK")
        f.AboutToolStripMenu.PerformClick()
        Assert.StartsWith("About: Daldanor Mapdraw " & vbCrLf & "Version ", shown(0))
        Assert.EndsWith("Demo version", shown(0))
    End Sub

    <Fact>
    Public Sub HelpShowsTextAndGuideShips()
        Answer("Close")
        f.curvedtextinstructions()
        ' dialogs holds the form itself, so the help text can still be read after its Close button
        ' was clicked.
        Dim help As FormHelp = dialogs(0)
        Assert.StartsWith("Curved text", help.RichTextBox1.Text.Trim)
        Assert.True(help.RichTextBox1.ReadOnly)
        Dim guide As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Mapdraw_user_guide.pdf")
        ' The guide must sit beside the program's assembly; a PDF file begins with "%PDF".
        Assert.StartsWith("%PDF", IO.File.ReadAllText(guide))
    End Sub

    <Fact>
    Public Sub FileMenuOffersOnlyBackupsOnDisk()
        ' A first run: no recent files kept and one backup on disk.
        IO.File.Delete(setup2)
        f.Dispose()
        f = New Form1
        f.Show()
        ' Both backups are removed, so createbackup leaves exactly one and only LoadLastBackup can
        ' be enabled.
        IO.File.Delete(setup2.Replace("setup2", "backup1"))
        IO.File.Delete(setup2.Replace("setup2", "backup2"))
        f.createbackup()
        f.OpenBackup.Enabled = False
        Opened(f.ContextMenuFile)
        Assert.True(f.OpenBackup.Enabled)
        Assert.False(f.RecentFile1.Visible)
        f.OpenBackup.PerformClick()
        Assert.True(f.LoadLastBackup.Enabled)
        Assert.False(f.LoadBeforelastBackup.Enabled)
    End Sub

    <Fact>
    Public Sub CloseKeepsRecentFiles()
        ' closeit ends the program below two rows.
        toprecord = 2
        f.updaterecentfiles("/tmp/lot7.map")
        f.closeit()
        ' The next session closes without opening or saving a file.
        f.Dispose()
        f = New Form1
        f.Show()
        toprecord = 2
        ' closeit returns True here, and the recent file from the earlier session must still be in
        ' the settings.
        Assert.True(f.closeit())
        Dim setup As New DataSet
        setup.ReadXml(setup2)
        Assert.Equal("/tmp/lot7.map", setup.Tables(0).Rows(0)("RecentFile0"))
    End Sub

    <Fact>
    Public Sub ValidateFindsTagOnCourseRow()
        toprecord = 1
        ' Row 0 is a course, N 100, carrying tag C in column 9; row 1 holds only the tag.
        arr(0, 0) = "N" : arr(0, 5) = "100" : arr(0, 9) = "C"
        arr(1, 9) = "C"
        Answer("OK")
        f.validateentries()
        Assert.Contains("Error in Line 1" & vbCrLf & " The tag must be on a blank row", shown(0))
        Assert.DoesNotContain("Line 2", shown(0))
    End Sub

    <Fact>
    Public Sub ValidateChecksTheRowBeingTyped()
        ' toprecord says two rows, but the focused box on screen row 2 brings a third row into the
        ' check.
        toprecord = 1
        arr(0, 0) = "N" : arr(0, 5) = "100"
        arr(1, 0) = "E" : arr(1, 5) = "100"
        arr(2, 0) = "N" : arr(2, 1) = "20" : arr(2, 4) = "W" : arr(2, 6) = "40"
        Cell(7, 2).Focus()
        Answer("OK")
        f.validateentries()
        Assert.StartsWith("Validation: Error in Line 3" & vbCrLf & " For curves, the radius must be specified", shown(0))
    End Sub

    <Fact>
    Public Sub MapItemsStopAtTheCurrentRowsError()
        arr(0, 0) = "N" : arr(0, 5) = "100"
        arr(1, 0) = "E" : arr(1, 6) = "40"
        ' Row 1, an E course with column 6 set and no distance, is the row being edited.
        Cell(7, 1).Focus()
        Opened(f.ContextMenuStripMap)
        Dim before As FormImage = frmImage
        f.CalculateAcresPerimeterGapToolStripMenuItem.PerformClick()
        f.CreateBalancedMapToolStripMenuItem.PerformClick()
        Assert.Equal(2, shown.Count)
        Assert.All(shown, Sub(x) Assert.StartsWith("Draw Map: Please correct the data in the current row.", x))
        Assert.Same(before, frmImage)
    End Sub

    <Fact>
    Public Sub GlobalConversionConvertsTheRowBeingTyped()
        arr(0, 0) = "N" : arr(0, 5) = "10"
        Cell(0, 0).Text = "N" : Cell(5, 0).Text = "10"
        Cell(0, 0).Focus()
        Opened(f.ContextMenuStripMap)
        Answer("Yes")
        f.GlobalConversionVarasToolStripMenuItem.PerformClick()
        ' 10 becomes 27.78, a factor of 2.778 rounded to two places, in the table and the focused
        ' box alike.
        Assert.Equal({"27.78", "27.78"}, {arr(0, 5), Cell(5, 0).Text})
    End Sub

    <Fact>
    Public Sub ReferenceListIsRestoredAfterARestart()
        ' Side 1 first, then 0, so the loop ends with the list at index 0 for later tests.
        For Each side In {1, 0}
            frmSetup = New FormSetup
            frmSetup.Show()
            frmSetup.ComboBoxRef.SelectedIndex = side
            frmSetup.ButtonOK.PerformClick()
            f.Dispose()
            f = New Form1
            f.Show()
            Assert.Equal(side, f.ComboBoxRef.SelectedIndex)
            Assert.Equal(side, Coursetable)
        Next
    End Sub

    <Fact>
    Public Sub ClearAllButtonCanBeClicked()
        Assert.True(f.Panel2.ClientRectangle.Contains(f.ButtonClearAll.Bounds))
        ' The point lies just inside the button's top-right corner in form coordinates; Panel2
        ' must be the child found there.
        Assert.Same(f.Panel2, f.GetChildAtPoint(f.Panel2.Location + New Size(f.ButtonClearAll.Right - 2, f.ButtonClearAll.Top + 2)))
    End Sub

    <Fact>
    Public Sub TiltOutOfRangeIsRefused()
        f.TextBoxRotation.Text = "95"
        Answer("OK")
        ' OnValidating is protected, so reflection raises Validating as leaving the box would; 95
        ' is outside -90 to 90.
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.TextBoxRotation, {New ComponentModel.CancelEventArgs})
        Assert.Equal("Tilt/Rotation: Tilt value must be between -90 and 90.", shown(0))
        Assert.Equal("0", f.TextBoxRotation.Text)
    End Sub

    <Fact>
    Public Sub CoordinatesOfScrolledRow()
        f.Sample1ToolStripMenu.PerformClick()
        ' With the scroll bar at 2, screen row 0 shows table row 2, reported as row 3.
        f.VScrollBar1.Value = 2
        f.doscroll()
        Cell(5, 0).Focus()
        f.ToolStripMenuItem5.PerformClick()
        Assert.StartsWith("Coordinates for row: 3" & vbCrLf, f.TextBoxInfo.Text)
    End Sub

    <Fact>
    Public Sub DueEastAndWestKeepTheirAngles()
        ' On the drawing (Y down) east is 0 and west 180; as azimuths they are 90 and 270.
        Assert.Equal(0, f.getangle(PointF.Empty, New PointF(100, 0)), 3)
        Assert.Equal(180, f.getangle(PointF.Empty, New PointF(-100, 0)), 3)
        f.CheckBoxAzimuth.Checked = True
        ' Element 1 of the result is the bearing text, here in azimuth form.
        Dim east = f.CalcCoordinates(PointF.Empty, New PointF(100, 0))(1).Trim
        Dim west = f.CalcCoordinates(PointF.Empty, New PointF(-100, 0))(1).Trim
        f.CheckBoxAzimuth.Checked = False
        Assert.Equal({"90°  0'", "270°  0'"}, {east, west})
    End Sub

    <Fact>
    Public Sub LegacyFileCountsOnlyItsCourses()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "mainwindow_legacy.map")
        Dim row = Function(ns As String) ns & New String(ControlChars.Tab, 5) & "100" & New String(ControlChars.Tab, 4)
        ' A blank line, a description and the closing * are no courses.
        IO.File.WriteAllLines(path, {row("S"), "", row("E"), "~Lot 7", "", "*"})
        f.readlegacyfile(path)
        ' Only the two course lines count, so toprecord is 1.
        Assert.Equal(1, toprecord)
        Assert.Equal({"S", "E"}, {arr(0, 0), arr(1, 0)})
        Assert.StartsWith("Lot 7", f.TextBoxDescription.Text)
    End Sub

    <Fact>
    Public Sub RefreshSketchesAndFinalizeOpensMap()
        f.Sample1ToolStripMenu.PerformClick()
        f.PictureBox1.Image = Nothing
        f.RefreshmapToolStripMenuItem.PerformClick()
        Assert.NotNull(f.PictureBox1.Image)
        Dim before As FormImage = frmImage
        f.ButtonRealize.PerformClick()
        Assert.NotSame(before, frmImage)
        Assert.True(frmImage.Visible)
        ' frmImage is shared and outlives this window, so it is disposed here.
        frmImage.Dispose()
    End Sub
End Class
