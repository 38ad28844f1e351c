' Runs the map image window's menus, toolbar icons and course label list. Drawing modes are armed
' by setting the shared fields operationtype, shapetype, subtype and highlightcolor and switching
' the picture box to a cross cursor; nothing is drawn here. Clipboard bitmaps become new markup
' items in the mImage, mPaths and mOptions arrays under mCount, and adjustpathpoint rebuilds the
' current item's path after a corner move. returntodatawindow asks for confirmation when
' check4changes finds edits, then disposes the working bitmaps, resets mCount and redraws from the
' main form, while Changesettings opens FormRedo and keeps the edits. Most handlers first close
' frmConfirmation and frmresize so those windows don't stay open across a mode change.
Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copy and Options become usable as soon as anything is selected, and they stay enabled
    ''' afterwards.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        ButtonCopy.Enabled = True
        ButtonOptions.Enabled = True

        ' With two or more items selected the tooltip is left as it was; the right-click hint is
        ' only set for a single selection.
        If ListBox1.SelectedItems.Count >= 2 Then
        Else
            ToolTip1.SetToolTip(Me.ListBox1, "For options and edits, right-click on item")
        End If
    End Sub

    Private Sub UndoCutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoCutToolStripMenuItem.Click
        draw_undocuts()
    End Sub
    Private Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        returntodatawindow()
    End Sub
    ''' <summary>
    ''' Stores the window size in shared fields, closes the helper windows and disarms any drawing
    ''' mode before asking, so a 'No' answer still leaves no mode active.
    ''' </summary>
    Sub returntodatawindow()
        imagewindowwidth = frmImage.Width
        imagewindowheight = frmImage.Height
        If frmConfirmation.Visible = True Then
            frmConfirmation.Close()
        End If
        If frmresize.Visible = True Then
            frmresize.Close()
        End If

        Me.Cursor = Cursors.Default
        operationtype = ""

        ' The dialog defaults to Button2 ('No'), so pressing Enter keeps the edits.
        If check4changes() = True Then
            Dim ctxt As String
            ctxt = "Warning! All markup and edit changes will be cleared. "
            ctxt = ctxt & vbCrLf & vbCrLf & "If you want to keep the edits and markups and only make changes to the settings, no changes to data, click 'Change settings' instead."
            ctxt = ctxt & vbCrLf & vbCrLf & "Press 'Yes' to close the window and clear all edits and markups."

            If MessageBox.Show(ctxt, "Back to data entry", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If

        Try

            ' Each bitmap is released and set to Nothing, and the Nothing checks let this run
            ' again without disposing the same bitmap twice.
            If bmp Is Nothing = False Then
                bmp.Dispose()
                bmp = Nothing
            End If

            If bmp2 Is Nothing = False Then
                bmp2.Dispose()
                bmp2 = Nothing
            End If
            If bmp3 Is Nothing = False Then
                bmp3.Dispose()
                bmp3 = Nothing
            End If
            ' Zeroing mCount drops every markup item; the next insert through mCount_increase
            ' starts over from the first slot.
            mCount = 0
            frmMain.Focus()
            frmImage.Hide()
            ' The form is hidden, not closed, and the main form draws a fresh map with
            ' drawmap_prepare.
            frmMain.drawmap_prepare(False, False, False)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveCourseLabelListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCourseLabelListToolStripMenuItem.Click
        savereferencelist()
    End Sub
    ''' <summary>
    ''' Returns True if any markup exists, if a listed label starts with '#', or if the label's
    ''' paths_opposite, paths_font or paths_color entry differs from default. The per-label arrays
    ''' must have at least as many entries as ListBox1 has items. Example: no markups and item 3
    ''' with paths_color(3) = Color.Red gives True.
    ''' </summary>
    Function check4changes() As Boolean
        If mCount > 0 Then
            Return True

        Else

            For n = 0 To ListBox1.Items.Count - 1
                If ListBox1.Items(n).startswith("#") Then Return True
                If paths_opposite(n) = True Then Return True
                If paths_font(n) = True Then Return True
                ' Both Color.Empty (never set) and Black count as the default colour, so only
                ' other colours report a change.
                If paths_color(n) <> Color.Empty Then
                    If paths_color(n) <> Color.Black Then Return True
                End If

            Next

            Return False
        End If
    End Function

    Private Sub SaveMapimageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMapimageToolStripMenuItem.Click
        savefile()
    End Sub

    ''' <summary>
    ''' The first selected item is copied with its prefix, and every later one has its '*' and '#'
    ''' markers removed. Example: "*A", "#*B", "C" yields "*A", "B" and "C" on three lines. With
    ''' nothing selected, SelectedItems(0) throws, the Catch ignores it and the clipboard is
    ''' unchanged.
    ''' </summary>
    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Dim bstring As String, cstring As String

        Try
            bstring = ListBox1.SelectedItems(0)

            If ListBox1.SelectedItems.Count > 1 Then
                For n = 1 To ListBox1.SelectedItems.Count - 1
                    cstring = ListBox1.SelectedItems(n)
                    ' The two-character prefixes are tested first; otherwise "*#B" would lose only
                    ' the '*' and keep "#B".
                    If cstring.StartsWith("*#") Or cstring.StartsWith("#*") Then
                        cstring = cstring.Substring(2)
                    ElseIf cstring.StartsWith("*") Or cstring.StartsWith("#") Then
                        cstring = cstring.Substring(1)
                    End If
                    bstring = bstring & vbCrLf & cstring
                Next
            End If

            Clipboard.SetText(bstring)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        returntodatawindow()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        printimage()
    End Sub
    ''' <summary>
    ''' Width 280 marks the large layout. 280 - 183 = 97, so moving Left by 97 keeps the right edge
    ''' of the list in place when it toggles. Any width other than 280 switches to the large
    ''' 16-point layout.
    ''' </summary>
    Private Sub LinkLabelZoom_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelZoom.LinkClicked
        ' adjust font size of listbox1

        If ListBox1.Width = 280 Then
            ListBox1.Font = New Font("Microsoft Sans Serif", 9.75)
            ListBox1.Width = 183
            ListBox1.Left = ListBox1.Left + 97
        Else
            ListBox1.Font = New Font("Microsoft Sans Serif", 16)
            ListBox1.Width = 280
            ListBox1.Left = ListBox1.Left - 97
        End If
    End Sub
    Private Sub ButtonChangeSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChangeSettings.Click
        Changesettings()
    End Sub
    ''' <summary>
    ''' Uses the same cleanup as returntodatawindow but keeps bitmaps and markups, then opens
    ''' FormRedo modally.
    ''' </summary>
    Sub Changesettings()
        If frmConfirmation.Visible = True Then
            frmConfirmation.Close()
        End If
        If frmresize.Visible = True Then
            frmresize.Close()
        End If

        Me.Cursor = Cursors.Default
        operationtype = ""
        Dim frmRedo As New FormRedo
        frmRedo.ShowDialog()
    End Sub

    Private Sub LabelToolTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelToolTip.Click
        LabelToolTip.Visible = False
    End Sub

    Private Sub PictureBox1_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.ParentChanged

    End Sub

    ''' <summary>
    ''' The three shape entries share operationtype "rect" and subtype "outline"; only shapetype
    ''' differs: 0 here, 2 for rounded rectangle and 1 for ellipse.
    ''' </summary>
    Private Sub RectangleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RectangleToolStripMenuItem.Click
        subtype = "outline"
        shapetype = 0
        frmImage.PictureBox1.Cursor = Cursors.Cross
        operationtype = "rect"
    End Sub

    Private Sub RoundedRectangleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoundedRectangleToolStripMenuItem.Click
        subtype = "outline"
        shapetype = 2
        frmImage.PictureBox1.Cursor = Cursors.Cross
        operationtype = "rect"
    End Sub

    Private Sub EllipseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EllipseToolStripMenuItem.Click
        subtype = "outline"
        shapetype = 1
        frmImage.PictureBox1.Cursor = Cursors.Cross
        operationtype = "rect"
    End Sub

    ''' <summary>
    ''' Re-checked each time the Image menu is opened, so the clipboard entry is only enabled while
    ''' the clipboard holds a bitmap.
    ''' </summary>
    Private Sub ImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageToolStripMenuItem.Click
        ' verify that Clipboard contains photo
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Bitmap) = False Then
            FromClipboardToolStripMenuItem.Enabled = False
        Else
            FromClipboardToolStripMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Adds the clipboard bitmap as a new markup item whose rectangle path sets its position and
    ''' size on the map.
    ''' </summary>
    Private Sub FromClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromClipboardToolStripMenuItem.Click
        Dim imagerect As Rectangle
        Dim ax As Int32, bmpcolordepth As Int32, ax1 As Int32, ay As Int32

        operationtype = ""
        frmImage.PictureBox1.Cursor = Cursors.Default
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Bitmap) = True Then

            Try
                Dim iData As IDataObject = Clipboard.GetDataObject()

                ' assign a 'placeholder' graphics path which will determine position of image
                ' later, overwrite this path with a graphics path that outlines the shape of the image

                mCount_increase()
                ' mCount_increase reserves the next slot, and mCount then indexes the new item in
                ' every per-item array.
                mImage(mCount) = CType(iData.GetData(DataFormats.Bitmap), Bitmap)

                ' get resolution, x and y
                Application.DoEvents()

                ' ax1 is used as the DPI. It stays 100 for images up to 400 px on both sides, so
                ' they keep their pixel size. Larger images get ax1 = longest side / 800 * 100,
                ' which scales the longest side to 800. Example: 1600 x 1200 gives ax1 = 200 and
                ' an 800 x 600 rectangle. 401 x 100 gives ax1 = 50 and an 802 x 200 rectangle.
                ax1 = 100
                If mImage(mCount).Width > 400 Or mImage(mCount).Height > 400 Then
                    ax1 = CType(Math.Max(mImage(mCount).Width, mImage(mCount).Height) / 800 * 100, Integer)
                End If
                mImage(mCount).SetResolution(ax1, ax1)

                ' The new image is always placed with its top-left corner at (100, 50); the user
                ' drags it into place afterwards.
                ax = 100
                ay = 50

                ' Width and height are the pixel size divided by ax1 and multiplied by 100,
                ' matching the resolution set above.
                imagerect = New Rectangle(ax, ay, CType(mImage(mCount).Width / ax1 * 100, Int32), CType(mImage(mCount).Height / ax1 * 100, Int32))
                mPaths(mCount) = New System.Drawing.Drawing2D.GraphicsPath
                mPaths(mCount).AddRectangle(imagerect)

                mOptions(mCount) = "image"
                mImagebackup(mCount) = Nothing

                mvalidate(mCount) = True

                ' bmpcolordepth is 1 for black and white
                bmpcolordepth = Image.GetPixelFormatSize(mImage(mCount).PixelFormat)

                ' Only images with more than one bit per pixel get Red in mColors; 1-bit images
                ' keep whatever that slot already held.
                If bmpcolordepth > 1 Then mColors(mCount) = Color.Red

                ' currentitem and newinsert point to the new item, and Refresh repaints the
                ' picture box to show it.
                currentitem = mCount
                newinsert = mCount
                PictureBox1.Refresh()

            Catch ex As Exception
                MessageBox.Show("Problem opening the image.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Gives back the slot reserved by mCount_increase so the failed image doesn't
                ' remain as an item.
                mCount = mCount - 1
                Exit Sub
            End Try


        End If
    End Sub

    Private Sub FromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromFileToolStripMenuItem.Click
        insert_image()
    End Sub

    Private Sub PictureBoxFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxFile.Click
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
        operationtype = ""
        frmImage.Cursor = Cursors.Default

        ' ContextMenuStrip.Show with two integers uses screen coordinates, so the form's Left and
        ' Top are added to place the menu just below the icon.
        ContextMenuStripFile.Show(Me.Left + PictureBoxFile.Left + 8, Me.Top + PanelMenu.Height + 30)
    End Sub

    Private Sub PictureBoxFile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxFile.MouseEnter
        ' ImageList1 holds icon pairs: 0/1 for File, 2/3 for Draw and 4/5 for Setup; the odd index
        ' is shown while the mouse hovers.
        PictureBoxFile.Image = ImageList1.Images(1)
    End Sub

    Private Sub PictureBoxFile_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxFile.MouseLeave
        PictureBoxFile.Image = ImageList1.Images(0)

    End Sub

    Private Sub PictureBoxDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxDraw.Click
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
        operationtype = ""
        frmImage.Cursor = Cursors.Default
        ContextMenuStripDraw.Show(Me.Left + PictureBoxDraw.Left + 8, Me.Top + PanelMenu.Height + 30)

    End Sub

    Private Sub PictureBoxDraw_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxDraw.MouseEnter
        PictureBoxDraw.Image = ImageList1.Images(3)
    End Sub

    Private Sub PictureBoxDraw_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxDraw.MouseLeave
        PictureBoxDraw.Image = ImageList1.Images(2)
    End Sub


    Private Sub PictureBoxSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxSetup.Click
        If frmresize.Visible = True Then frmresize.Close()
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
        ' A new FormSetup is created on each click and stored in the shared frmSetup before it is
        ' shown modally.
        frmSetup = New FormSetup
        frmSetup.ShowDialog()
    End Sub

    Private Sub PictureBoxSetup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxSetup.MouseEnter
        PictureBoxSetup.Image = ImageList1.Images(5)
    End Sub

    Private Sub PictureBoxSetup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxSetup.MouseLeave
        PictureBoxSetup.Image = ImageList1.Images(4)
    End Sub

    ''' <summary>
    ''' Highlighting by rectangle uses the same "rect" mode as the shapes, with the fixed colour
    ''' 224, 224, 0.
    ''' </summary>
    Private Sub RectangleMethodToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RectangleMethodToolStripMenuItem.Click
        subtype = "outline"
        highlightcolor = Color.FromArgb(224, 224, 0)
        frmImage.PictureBox1.Cursor = Cursors.Cross
        operationtype = "rect"
    End Sub

    ''' <summary>
    ''' Highlighting by line arms "line" mode with the same fixed colour as the rectangle highlight.
    ''' </summary>
    Private Sub LineMethodToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineMethodToolStripMenuItem.Click
        Try
            frmImage.PictureBox1.Cursor = Cursors.Cross
            operationtype = "line"
            highlightcolor = Color.FromArgb(224, 224, 0)

        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the RTF help text for filling an area and shows it in a FormHelp made 200 px
    ''' narrower.
    ''' </summary>
    Private Sub ToolStripMenuItemFillArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFillArea.Click
        ' help text
        Dim rtf As String
        rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
        rtf = rtf & "\fs26\cf1 Fill an area \cf2 \fs20 \par \par "
        rtf = rtf & "You can specify an area and fill it with color or a hatch pattern."
        rtf = rtf & "\par \par "
        rtf = rtf & "From the Draw menu, select 'Path, irregular shapes'. With mouse clicks, draw a path around the area that you wish to fill. Click 'Close the path'."
        rtf = rtf & "\par \par "
        rtf = rtf & "Click on drawn object. The Edit window opens. If needed, click on corner points and adjust them with the drag handle. Click 'Fill options’ and iterate through the various fill patterns. Optionally, change the color."
        rtf = rtf & "\par \par "
        rtf = rtf & "}"

        Dim frmHelp As New FormHelp
        Dim ax As Int32 = 200

        ' The form, its panel and the rich text box are all narrowed by ax so their right edges
        ' stay aligned.
        frmHelp.Width = frmHelp.Width - ax
        frmHelp.Panel1.Width = frmHelp.Panel1.Width - ax
        frmHelp.RichTextBox1.Width = frmHelp.RichTextBox1.Width - ax

        frmHelp.Text = "Help"
        frmHelp.RichTextBox1.Rtf = rtf
        frmHelp.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemNumberedBalls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNumberedBalls.Click

        frmNumbering = New FormNumbering
        frmNumbering.ShowDialog()

    End Sub
    ''' <summary>
    ''' Copies the current path's points into cornerpoints and builds one hit region per point, a 16
    ''' x 16 box centred on it and scaled by ratiox and ratioy. Example: with ratiox = 1.5 a box is
    ''' 24 wide and starts at X - 12. nrcorners is the highest index, so ReDim gives exactly one
    ''' region per point. The selection resets to point 0, and any exception is ignored.
    ''' </summary>
    Sub findpoint()
        Try
            ' array of corner points
            nrcorners = mPaths(currentitem).PointCount - 1
            cornerpoints = mPaths(currentitem).PathPoints.Clone
            ' One region for each point, indexes 0 to nrcorners.
            ReDim cornerregions(nrcorners)
            For n = 0 To cornerpoints.GetUpperBound(0)
                cornerregions(n) = New Region(New Rectangle(CType(cornerpoints(n).X - 8 * ratiox, Integer), CType(cornerpoints(n).Y - 8 * ratioy, Integer), CType(16 * ratiox, Integer), CType(16 * ratioy, Integer)))
            Next
            selectedpathpoint = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' pt is an offset, not a position: it is scaled by ratiox and ratioy and added to the chosen
    ''' point. Example: pt (4, -2) with both ratios 2 moves the point by (8, -4). The parameter
    ''' hides the field of the same name, so the caller's index is used.
    ''' </summary>
    Sub adjustpathpoint(ByVal pt As Point, ByVal selectedpathpoint As Integer)
        Try
            Dim cpoints((mPaths(currentitem).PointCount) - 1) As PointF
            cpoints = mPaths(currentitem).PathPoints.Clone
            ' The old path is disposed and replaced. AddLines joins every point with straight
            ' segments, so the rebuilt path holds only lines.
            mPaths(currentitem).Dispose()
            mPaths(currentitem) = New Drawing2D.GraphicsPath
            ' new point at point of adjustment
            cpoints(selectedpathpoint).X = cpoints(selectedpathpoint).X + pt.X * ratiox
            cpoints(selectedpathpoint).Y = cpoints(selectedpathpoint).Y + pt.Y * ratioy

            mPaths(currentitem).AddLines(cpoints)
            ' Column 15 of mArray marks a closed figure; without CloseFigure, editing a closed
            ' shape would leave it open.
            If mArray(currentitem, 15) = 1 Then mPaths(currentitem).CloseFigure()  'closed figure

            frmImage.PictureBox1.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Help for building a custom label table with the Copy button and a Text insert.
    ''' </summary>
    Private Sub CustomReferenceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomReferenceListToolStripMenuItem.Click

        ' help text
        Dim rtf As String

        rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
        rtf = rtf & "\fs26\cf1 Custom table of course labels \cf2 \fs20 \par \par "

        rtf = rtf & "Mapdraw can display a table of course labels on the drawn map. There are two standard formats: Bottom, and right side. You choose the option in the main window."
        rtf = rtf & "\par \par "
        rtf = rtf & "If you need to shift the drawn map horizontally or vertically, return to data entry and check the 'Scale/adjustment prompt' checkbox, and re-draw."
        rtf = rtf & "\par \par "

        rtf = rtf & "You can also create your own custom version, as follows:"
        rtf = rtf & "\par \par "
        rtf = rtf & "Select a range of the course labels from the course labels listing: Press SHIFT and click the first and the last item of the group, or simply slide over the listed items."
        rtf = rtf & "\par \par "
        rtf = rtf & "Click Copy. The data is copied to the clipboard. "
        rtf = rtf & "\par \par "

        rtf = rtf & "In the Draw menu, select 'Text'. The Text window opens. Click Paste. The data is copied into the text field. "
        rtf = rtf & "\par \par "

        rtf = rtf & "Click on the map image and pinpoint the spot where the text should be inserted. The text is inserted."
        rtf = rtf & "\par \par "
        rtf = rtf & "Click on the inserted text and drag it into position."
        rtf = rtf & "\par \par "
        rtf = rtf & "Please note: The extracted text is no longer integrated with the course label listing. If you need to change the text, change both the listing and the insert object."
        rtf = rtf & "\par \par "

        rtf = rtf & "}"

        Dim frmHelp As New FormHelp
        frmHelp.Text = "Help"
        frmHelp.RichTextBox1.Rtf = rtf
        frmHelp.ShowDialog()

    End Sub

    ''' <summary>
    ''' Closes the floating helper windows first so they don't sit beside the modal help dialog.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        'help text
        Dim rtf As String

        If frmresize.Visible = True Then frmresize.Close()
        If frmConfirmation.Visible = True Then frmConfirmation.Close()

        rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
        rtf = rtf & "\fs26\cf1 Edit and markup \cf2 \fs20 \par \par "

        rtf = rtf & "To redraw the map with different settings (for example scale, labeling, etc), click 'Change settings' in menu bar."
        rtf = rtf & "\par \par "
        rtf = rtf & "The text and the look of the course labels can be changed. Right-click a listed label, and the edit window opens. Alternatively, select a listed label and click Edit. Instead of selecting the labels from the list, click a leading corner point on the drawn map."
        rtf = rtf & "\par \par "
        rtf = rtf & "To select several course labels, press the CTRL key while selecting. To select a range, slide over the listed labels or click the first and last label while pressing the SHIFT key."
        rtf = rtf & "\par \par "
        rtf = rtf & "Changed and hidden labels are marked with * and # prefix symbols."
        rtf = rtf & "\par \par "
        rtf = rtf & "Mapdraw features many markup options. Click 'Draw' menu and select the drawing function. Click 'Quick help' in the Draw menu."
        rtf = rtf & "\par \par "
        rtf = rtf & "To clear all edit changes and all markups, click 'Back to data entry', then click 'Finalize map' again."
        rtf = rtf & "\par \par "
        rtf = rtf & "If you must make changes to the data, click 'Back to data entry'. All edit and markup changes will be discarded, and a fresh map will be drawn. Remember, to just change settings, and not lose the edits and markups, use the 'Change settings' options. "
        rtf = rtf & "\par \par "
        rtf = rtf & "When done, don't forget to save both the image and the data. The Save options can be found in the File menu."
        rtf = rtf & "\par \par"
        rtf = rtf & "}"

        Dim frmHelp As New FormHelp
        frmHelp.Text = "Help"
        frmHelp.RichTextBox1.Rtf = rtf
        frmHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' The arrow reuses "line" mode and sets shapetype 11; highlightcolor is left as it is.
    ''' </summary>
    Private Sub ToolStripMenuItemArrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemArrow.Click
        Try
            frmImage.PictureBox1.Cursor = Cursors.Cross
            operationtype = "line"
            shapetype = 11

        Catch ex As Exception
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the Quick help menu entry and the help icon.
    ''' </summary>
    Sub quickhelp()
        ' help text
        Dim rtf As String

        rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl;\red12\green95\blue161;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs10\pard"
        rtf = rtf & "\fs26\cf1 Markup \cf2 \fs20 \par \par "


        rtf = rtf & "There are two types of edit options: a) Changes to course label descriptions and b) markup inserts. This discussion covers only the markup options."
        rtf = rtf & "\par \par "
        rtf = rtf & "The various markup options are accessible via the Draw menu. "
        rtf = rtf & "\par \par "
        rtf = rtf & "For the drawing options (shapes, lines, highlighting), the cursor changes to a cross. Draw the outline."
        rtf = rtf & "\par \par "
        rtf = rtf & "Other options (text, image, etc.) open a dialog or window, where you can specify the input."
        rtf = rtf & "\par \par "
        rtf = rtf & "For text input, enter the text, then draw a line to indicate the location and angle of the text string."
        rtf = rtf & "\par \par "
        rtf = rtf & "For the 'Irregular shapes' option, draw lines or click the corner points of the drawing. Confirm when done. The corners can later be adjusted by clicking the corner points."
        rtf = rtf & "\par \par "
        rtf = rtf & "The markup object is displayed on the map image. Click it and drag it to the correct location. Some markup objects also have drag handles for resizing or rotation."
        rtf = rtf & "\par \par "
        rtf = rtf & "When you click (activate) a markup object, the edit window opens. Make edit changes as needed. Until you save the map image, you can always return to the markup and make further changes. You can also delete a markup object. "
        rtf = rtf & "\par \par "
        rtf = rtf & "}"

        Dim frmHelp As New FormHelp
        frmHelp.Text = "Help"
        frmHelp.RichTextBox1.Rtf = rtf
        frmHelp.ShowDialog()
    End Sub
    Private Sub QuickHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickHelpToolStripMenuItem.Click
        quickhelp()
    End Sub

    Private Sub ToolStripReturnDataentry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripReturnDataentry.Click
        returntodatawindow()
    End Sub

    Private Sub ToolStripChangesettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripChangesettings.Click
        Changesettings()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' Opening either drop-down menu closes the floating helper windows, just as a toolbar click
    ''' does.
    ''' </summary>
    Private Sub ContextMenuStripDraw_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripDraw.Opening
        If frmresize.Visible = True Then frmresize.Close()
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
    End Sub

    Private Sub ContextMenuStripFile_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripFile.Opening
        If frmresize.Visible = True Then frmresize.Close()
        If frmConfirmation.Visible = True Then frmConfirmation.Close()
    End Sub

    Private Sub FormImage_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The help icon is hidden while the window is narrower than 900 and shown again when it is
        ' widened.
        PictureBoxHelp.Visible = Me.Width >= 900

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    End Sub

    Private Sub PictureBoxHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxHelp.Click
        quickhelp()
    End Sub
End Class
