Partial Class FormImage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormImage))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelResize = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelToolTip = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog2 = New System.Windows.Forms.PrintDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.ButtonOptions = New System.Windows.Forms.Button()
        Me.ButtonChangeSettings = New System.Windows.Forms.Button()
        Me.ButtonBack = New System.Windows.Forms.Button()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.PictureBoxSetup = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDraw = New System.Windows.Forms.PictureBox()
        Me.PictureBoxFile = New System.Windows.Forms.PictureBox()
        Me.PictureBoxHelp = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ContextMenuStripDraw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurvedTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SquareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RectangleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoundedRectangleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EllipseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemArrow = New System.Windows.Forms.ToolStripMenuItem()
        Me.PathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RectangleMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFillArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNumberedBalls = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoCutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EraseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomReferenceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListCursors = New System.Windows.Forms.ImageList(Me.components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ContextMenuStripFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveMapimageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCourseLabelListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripChangesettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripReturnDataentry = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelCourseLabels = New System.Windows.Forms.Label()
        Me.LinkLabelZoom = New System.Windows.Forms.LinkLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelInstr = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBoxCursorPoint = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMenu.SuspendLayout()
        CType(Me.PictureBoxSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripDraw.SuspendLayout()
        Me.ContextMenuStripFile.SuspendLayout()
        CType(Me.PictureBoxCursorPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PanelResize)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 66)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(500, 279)
        Me.Panel1.TabIndex = 0
        '
        'PanelResize
        '
        Me.PanelResize.BackColor = System.Drawing.Color.Red
        Me.PanelResize.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.PanelResize.Location = New System.Drawing.Point(220, 143)
        Me.PanelResize.Name = "PanelResize"
        Me.PanelResize.Size = New System.Drawing.Size(20, 20)
        Me.PanelResize.TabIndex = 49
        Me.PanelResize.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(360, 300)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LabelToolTip
        '
        Me.LabelToolTip.AutoSize = True
        Me.LabelToolTip.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelToolTip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LabelToolTip.Location = New System.Drawing.Point(523, 193)
        Me.LabelToolTip.Name = "LabelToolTip"
        Me.LabelToolTip.Size = New System.Drawing.Size(115, 15)
        Me.LabelToolTip.TabIndex = 99
        Me.LabelToolTip.Text = "Iterate through options"
        Me.LabelToolTip.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(936, 130)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(183, 260)
        Me.ListBox1.TabIndex = 2
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 200
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCopy.Enabled = False
        Me.ButtonCopy.Location = New System.Drawing.Point(1000, 62)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(58, 22)
        Me.ButtonCopy.TabIndex = 92
        Me.ButtonCopy.Text = "Copy"
        Me.ToolTip1.SetToolTip(Me.ButtonCopy, "Copy text of selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "course label to clipboard")
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'ButtonOptions
        '
        Me.ButtonOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOptions.Location = New System.Drawing.Point(936, 62)
        Me.ButtonOptions.Name = "ButtonOptions"
        Me.ButtonOptions.Size = New System.Drawing.Size(58, 22)
        Me.ButtonOptions.TabIndex = 15
        Me.ButtonOptions.Text = "Edit"
        Me.ToolTip1.SetToolTip(Me.ButtonOptions, "Edit text of selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "course labels")
        Me.ButtonOptions.UseVisualStyleBackColor = True
        '
        'ButtonChangeSettings
        '
        Me.ButtonChangeSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonChangeSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonChangeSettings.Location = New System.Drawing.Point(870, 6)
        Me.ButtonChangeSettings.Name = "ButtonChangeSettings"
        Me.ButtonChangeSettings.Size = New System.Drawing.Size(120, 30)
        Me.ButtonChangeSettings.TabIndex = 85
        Me.ButtonChangeSettings.Text = "Change settings"
        Me.ToolTip1.SetToolTip(Me.ButtonChangeSettings, "Change settings and" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "redraw map")
        '
        'ButtonBack
        '
        Me.ButtonBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonBack.Location = New System.Drawing.Point(1001, 6)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(120, 30)
        Me.ButtonBack.TabIndex = 84
        Me.ButtonBack.Text = "Back to data entry"
        Me.ToolTip1.SetToolTip(Me.ButtonBack, "Back to data entry" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(edit changes will be lost)")
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonHelp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ButtonHelp.Location = New System.Drawing.Point(1062, 62)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(58, 22)
        Me.ButtonHelp.TabIndex = 108
        Me.ButtonHelp.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.ButtonHelp, "Quick help on topic," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "also read User Guide")
        '
        'PanelMenu
        '
        Me.PanelMenu.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.PanelMenu.Controls.Add(Me.PictureBoxSetup)
        Me.PanelMenu.Controls.Add(Me.PictureBoxDraw)
        Me.PanelMenu.Controls.Add(Me.PictureBoxFile)
        Me.PanelMenu.Controls.Add(Me.PictureBoxHelp)
        Me.PanelMenu.Controls.Add(Me.ButtonChangeSettings)
        Me.PanelMenu.Controls.Add(Me.ButtonBack)
        Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(1119, 42)
        Me.PanelMenu.TabIndex = 90
        '
        'PictureBoxSetup
        '
        Me.PictureBoxSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.PictureBoxSetup.Image = CType(resources.GetObject("PictureBoxSetup.Image"), System.Drawing.Image)
        Me.PictureBoxSetup.Location = New System.Drawing.Point(192, 6)
        Me.PictureBoxSetup.Name = "PictureBoxSetup"
        Me.PictureBoxSetup.Size = New System.Drawing.Size(90, 30)
        Me.PictureBoxSetup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxSetup.TabIndex = 110
        Me.PictureBoxSetup.TabStop = False
        '
        'PictureBoxDraw
        '
        Me.PictureBoxDraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.PictureBoxDraw.Image = CType(resources.GetObject("PictureBoxDraw.Image"), System.Drawing.Image)
        Me.PictureBoxDraw.Location = New System.Drawing.Point(99, 6)
        Me.PictureBoxDraw.Name = "PictureBoxDraw"
        Me.PictureBoxDraw.Size = New System.Drawing.Size(90, 30)
        Me.PictureBoxDraw.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxDraw.TabIndex = 109
        Me.PictureBoxDraw.TabStop = False
        '
        'PictureBoxFile
        '
        Me.PictureBoxFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.PictureBoxFile.Image = CType(resources.GetObject("PictureBoxFile.Image"), System.Drawing.Image)
        Me.PictureBoxFile.Location = New System.Drawing.Point(6, 6)
        Me.PictureBoxFile.Name = "PictureBoxFile"
        Me.PictureBoxFile.Size = New System.Drawing.Size(90, 30)
        Me.PictureBoxFile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxFile.TabIndex = 108
        Me.PictureBoxFile.TabStop = False
        '
        'PictureBoxHelp
        '
        Me.PictureBoxHelp.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.PictureBoxHelp.Location = New System.Drawing.Point(294, 4)
        Me.PictureBoxHelp.Name = "PictureBoxHelp"
        Me.PictureBoxHelp.Size = New System.Drawing.Size(334, 32)
        Me.PictureBoxHelp.TabIndex = 106
        Me.PictureBoxHelp.TabStop = False
        '
        'ContextMenuStripDraw
        '
        Me.ContextMenuStripDraw.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStripDraw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TextToolStripMenuItem, Me.CurvedTextToolStripMenuItem, Me.ToolStripSeparator4, Me.LineToolStripMenuItem, Me.SquareToolStripMenuItem, Me.ToolStripMenuItemArrow, Me.PathToolStripMenuItem, Me.ToolStripSeparator5, Me.ToolStripMenuItem2, Me.ToolStripMenuItemFillArea, Me.ImageToolStripMenuItem, Me.ToolStripMenuItemNumberedBalls, Me.ToolStripSeparator6, Me.MoveToolStripMenuItem, Me.UndoCutToolStripMenuItem, Me.ToolStripSeparator1, Me.EraseToolStripMenuItem, Me.CustomReferenceListToolStripMenuItem, Me.ToolStripSeparator7, Me.QuickHelpToolStripMenuItem})
        Me.ContextMenuStripDraw.Name = "ContextMenuStripDraw"
        Me.ContextMenuStripDraw.Size = New System.Drawing.Size(269, 424)
        '
        'TextToolStripMenuItem
        '
        Me.TextToolStripMenuItem.Name = "TextToolStripMenuItem"
        Me.TextToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.TextToolStripMenuItem.Text = "Text..."
        '
        'CurvedTextToolStripMenuItem
        '
        Me.CurvedTextToolStripMenuItem.Name = "CurvedTextToolStripMenuItem"
        Me.CurvedTextToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.CurvedTextToolStripMenuItem.Text = "Curved text..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(265, 6)
        '
        'LineToolStripMenuItem
        '
        Me.LineToolStripMenuItem.Name = "LineToolStripMenuItem"
        Me.LineToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.LineToolStripMenuItem.Text = "Line"
        '
        'SquareToolStripMenuItem
        '
        Me.SquareToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RectangleToolStripMenuItem, Me.RoundedRectangleToolStripMenuItem, Me.EllipseToolStripMenuItem})
        Me.SquareToolStripMenuItem.Name = "SquareToolStripMenuItem"
        Me.SquareToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.SquareToolStripMenuItem.Text = "Rectangle, shapes"
        '
        'RectangleToolStripMenuItem
        '
        Me.RectangleToolStripMenuItem.Name = "RectangleToolStripMenuItem"
        Me.RectangleToolStripMenuItem.Size = New System.Drawing.Size(211, 26)
        Me.RectangleToolStripMenuItem.Text = "Rectangle"
        '
        'RoundedRectangleToolStripMenuItem
        '
        Me.RoundedRectangleToolStripMenuItem.Name = "RoundedRectangleToolStripMenuItem"
        Me.RoundedRectangleToolStripMenuItem.Size = New System.Drawing.Size(211, 26)
        Me.RoundedRectangleToolStripMenuItem.Text = "Rounded rectangle"
        '
        'EllipseToolStripMenuItem
        '
        Me.EllipseToolStripMenuItem.Name = "EllipseToolStripMenuItem"
        Me.EllipseToolStripMenuItem.Size = New System.Drawing.Size(211, 26)
        Me.EllipseToolStripMenuItem.Text = "Ellipse"
        '
        'ToolStripMenuItemArrow
        '
        Me.ToolStripMenuItemArrow.Name = "ToolStripMenuItemArrow"
        Me.ToolStripMenuItemArrow.Size = New System.Drawing.Size(268, 26)
        Me.ToolStripMenuItemArrow.Text = "Arrow"
        '
        'PathToolStripMenuItem
        '
        Me.PathToolStripMenuItem.Name = "PathToolStripMenuItem"
        Me.PathToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.PathToolStripMenuItem.Text = "Path, irregular shapes"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(265, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RectangleMethodToolStripMenuItem, Me.LineMethodToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(268, 26)
        Me.ToolStripMenuItem2.Text = "Highlighting"
        '
        'RectangleMethodToolStripMenuItem
        '
        Me.RectangleMethodToolStripMenuItem.Name = "RectangleMethodToolStripMenuItem"
        Me.RectangleMethodToolStripMenuItem.Size = New System.Drawing.Size(206, 26)
        Me.RectangleMethodToolStripMenuItem.Text = "Rectangle method"
        '
        'LineMethodToolStripMenuItem
        '
        Me.LineMethodToolStripMenuItem.Name = "LineMethodToolStripMenuItem"
        Me.LineMethodToolStripMenuItem.Size = New System.Drawing.Size(206, 26)
        Me.LineMethodToolStripMenuItem.Text = "Line method"
        '
        'ToolStripMenuItemFillArea
        '
        Me.ToolStripMenuItemFillArea.Name = "ToolStripMenuItemFillArea"
        Me.ToolStripMenuItemFillArea.Size = New System.Drawing.Size(268, 26)
        Me.ToolStripMenuItemFillArea.Text = "Fill an area..."
        '
        'ImageToolStripMenuItem
        '
        Me.ImageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromFileToolStripMenuItem, Me.FromClipboardToolStripMenuItem})
        Me.ImageToolStripMenuItem.Name = "ImageToolStripMenuItem"
        Me.ImageToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.ImageToolStripMenuItem.Text = "Insert image"
        '
        'FromFileToolStripMenuItem
        '
        Me.FromFileToolStripMenuItem.Name = "FromFileToolStripMenuItem"
        Me.FromFileToolStripMenuItem.Size = New System.Drawing.Size(186, 26)
        Me.FromFileToolStripMenuItem.Text = "From file..."
        '
        'FromClipboardToolStripMenuItem
        '
        Me.FromClipboardToolStripMenuItem.Name = "FromClipboardToolStripMenuItem"
        Me.FromClipboardToolStripMenuItem.Size = New System.Drawing.Size(186, 26)
        Me.FromClipboardToolStripMenuItem.Text = "From clipboard"
        '
        'ToolStripMenuItemNumberedBalls
        '
        Me.ToolStripMenuItemNumberedBalls.Name = "ToolStripMenuItemNumberedBalls"
        Me.ToolStripMenuItemNumberedBalls.Size = New System.Drawing.Size(268, 26)
        Me.ToolStripMenuItemNumberedBalls.Text = "Numbered bullets"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(265, 6)
        '
        'MoveToolStripMenuItem
        '
        Me.MoveToolStripMenuItem.Name = "MoveToolStripMenuItem"
        Me.MoveToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.MoveToolStripMenuItem.Text = "Cut (and move)"
        '
        'UndoCutToolStripMenuItem
        '
        Me.UndoCutToolStripMenuItem.Name = "UndoCutToolStripMenuItem"
        Me.UndoCutToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.UndoCutToolStripMenuItem.Text = "Undo cut(s)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(265, 6)
        '
        'EraseToolStripMenuItem
        '
        Me.EraseToolStripMenuItem.Name = "EraseToolStripMenuItem"
        Me.EraseToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.EraseToolStripMenuItem.Text = "Erase..."
        '
        'CustomReferenceListToolStripMenuItem
        '
        Me.CustomReferenceListToolStripMenuItem.Name = "CustomReferenceListToolStripMenuItem"
        Me.CustomReferenceListToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.CustomReferenceListToolStripMenuItem.Text = "Custom course label table..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(265, 6)
        '
        'QuickHelpToolStripMenuItem
        '
        Me.QuickHelpToolStripMenuItem.Name = "QuickHelpToolStripMenuItem"
        Me.QuickHelpToolStripMenuItem.Size = New System.Drawing.Size(268, 26)
        Me.QuickHelpToolStripMenuItem.Text = "Quick help..."
        '
        'ImageListCursors
        '
        Me.ImageListCursors.ImageStream = CType(resources.GetObject("ImageListCursors.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCursors.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCursors.Images.SetKeyName(0, "Pickcolor.bmp")
        Me.ImageListCursors.Images.SetKeyName(1, "flooding.bmp")
        Me.ImageListCursors.Images.SetKeyName(2, "pencilcursor.bmp")
        Me.ImageListCursors.Images.SetKeyName(3, "cursorpath.bmp")
        Me.ImageListCursors.Images.SetKeyName(4, "hand.bmp")
        Me.ImageListCursors.Images.SetKeyName(5, "eraser3.png")
        '
        'ContextMenuStripFile
        '
        Me.ContextMenuStripFile.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStripFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveMapimageToolStripMenuItem, Me.SaveCourseLabelListToolStripMenuItem, Me.ToolStripSeparator2, Me.ToolStripMenuItem1, Me.ToolStripSeparator3, Me.ToolStripChangesettings, Me.ToolStripReturnDataentry, Me.ToolStripSeparator8, Me.CloseToolStripMenuItem})
        Me.ContextMenuStripFile.Name = "ContextMenuStripFile"
        Me.ContextMenuStripFile.Size = New System.Drawing.Size(234, 178)
        '
        'SaveMapimageToolStripMenuItem
        '
        Me.SaveMapimageToolStripMenuItem.Name = "SaveMapimageToolStripMenuItem"
        Me.SaveMapimageToolStripMenuItem.Size = New System.Drawing.Size(233, 26)
        Me.SaveMapimageToolStripMenuItem.Text = "Save map as image..."
        '
        'SaveCourseLabelListToolStripMenuItem
        '
        Me.SaveCourseLabelListToolStripMenuItem.Name = "SaveCourseLabelListToolStripMenuItem"
        Me.SaveCourseLabelListToolStripMenuItem.Size = New System.Drawing.Size(233, 26)
        Me.SaveCourseLabelListToolStripMenuItem.Text = "Save course label list..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(230, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(233, 26)
        Me.ToolStripMenuItem1.Text = "Print map image..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(230, 6)
        '
        'ToolStripChangesettings
        '
        Me.ToolStripChangesettings.Name = "ToolStripChangesettings"
        Me.ToolStripChangesettings.Size = New System.Drawing.Size(233, 26)
        Me.ToolStripChangesettings.Text = "Change settings"
        '
        'ToolStripReturnDataentry
        '
        Me.ToolStripReturnDataentry.Name = "ToolStripReturnDataentry"
        Me.ToolStripReturnDataentry.Size = New System.Drawing.Size(233, 26)
        Me.ToolStripReturnDataentry.Text = "Back to data entry"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(230, 6)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(233, 26)
        Me.CloseToolStripMenuItem.Text = "Close window"
        '
        'LabelCourseLabels
        '
        Me.LabelCourseLabels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCourseLabels.AutoSize = True
        Me.LabelCourseLabels.Location = New System.Drawing.Point(936, 46)
        Me.LabelCourseLabels.Name = "LabelCourseLabels"
        Me.LabelCourseLabels.Size = New System.Drawing.Size(70, 13)
        Me.LabelCourseLabels.TabIndex = 93
        Me.LabelCourseLabels.Text = "Course labels"
        '
        'LinkLabelZoom
        '
        Me.LinkLabelZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelZoom.AutoSize = True
        Me.LinkLabelZoom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelZoom.LinkColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LinkLabelZoom.Location = New System.Drawing.Point(1077, 99)
        Me.LinkLabelZoom.Name = "LinkLabelZoom"
        Me.LinkLabelZoom.Size = New System.Drawing.Size(34, 28)
        Me.LinkLabelZoom.TabIndex = 94
        Me.LinkLabelZoom.TabStop = True
        Me.LinkLabelZoom.Text = "Zoom" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in/out"
        Me.LinkLabelZoom.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "File.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Filex.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Draw.bmp")
        Me.ImageList1.Images.SetKeyName(3, "Drawx.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Setup.bmp")
        Me.ImageList1.Images.SetKeyName(5, "Setupx.bmp")
        '
        'LabelInstr
        '
        Me.LabelInstr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInstr.AutoSize = True
        Me.LabelInstr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.LabelInstr.Location = New System.Drawing.Point(936, 87)
        Me.LabelInstr.Name = "LabelInstr"
        Me.LabelInstr.Size = New System.Drawing.Size(61, 13)
        Me.LabelInstr.TabIndex = 100
        Me.LabelInstr.Text = "Instructions"
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'PictureBoxCursorPoint
        '
        Me.PictureBoxCursorPoint.Image = CType(resources.GetObject("PictureBoxCursorPoint.Image"), System.Drawing.Image)
        Me.PictureBoxCursorPoint.Location = New System.Drawing.Point(553, 278)
        Me.PictureBoxCursorPoint.Name = "PictureBoxCursorPoint"
        Me.PictureBoxCursorPoint.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxCursorPoint.TabIndex = 111
        Me.PictureBoxCursorPoint.TabStop = False
        Me.PictureBoxCursorPoint.Visible = False
        '
        'FormImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1126, 576)
        Me.Controls.Add(Me.PictureBoxCursorPoint)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.LabelInstr)
        Me.Controls.Add(Me.LabelToolTip)
        Me.Controls.Add(Me.LinkLabelZoom)
        Me.Controls.Add(Me.LabelCourseLabels)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.PanelMenu)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ButtonOptions)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 400)
        Me.Name = "FormImage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mapdraw - Finalize Map"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMenu.ResumeLayout(False)
        CType(Me.PictureBoxSetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDraw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripDraw.ResumeLayout(False)
        Me.ContextMenuStripFile.ResumeLayout(False)
        CType(Me.PictureBoxCursorPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
