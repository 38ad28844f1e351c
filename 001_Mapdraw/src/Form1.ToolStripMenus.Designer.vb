Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBoxCornerCircles As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBoxRotation As System.Windows.Forms.TextBox
    Friend WithEvents LabelExample As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescription As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRealize As System.Windows.Forms.Button

    Friend WithEvents ContextMenuFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuEdit As System.Windows.Forms.ContextMenuStrip

    Friend WithEvents SaveMapData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuHelp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HelpToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Sample1ToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sample2ToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sample3ToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sample4ToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RegistrationToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuCalc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CalcArcLengthgivenChord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcArcLengthgivenCentralAngle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcChord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcAnglefromArcDistance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcAnglefromChord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalculateCounterangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertDecAngle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertAzimuth2NS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertNS2Azimuth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents InvisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
