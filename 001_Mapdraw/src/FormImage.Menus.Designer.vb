Partial Class FormImage
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveMapimageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveCourseLabelListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Friend WithEvents LabelCourseLabels As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonChangeSettings As System.Windows.Forms.Button
    Friend WithEvents LabelToolTip As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RectangleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoundedRectangleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EllipseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RectangleMethodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineMethodToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNumberedBalls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBoxHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxDraw As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFile As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripMenuItemFillArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelInstr As System.Windows.Forms.Label
    Friend WithEvents CustomReferenceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItemArrow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxSetup As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuickHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripChangesettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripReturnDataentry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBoxCursorPoint As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabelZoom As System.Windows.Forms.LinkLabel
End Class
