' Holds the drawing form's control fields, four private state fields, its constructor and its
' disposal logic. The controls include a scrolling panel with a picture box, a list box, file,
' print, colour and font dialogs, a drawing-tool context menu and a cursor image list. The
' constructor must call InitializeComponent before any control field is used, and Dispose tears
' down the component container before the base form. Option Strict Off allows implicit narrowing
' conversions and late binding anywhere in this file.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.ComponentModel.Design
Imports System.Math

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; each field is Nothing until
    ''' InitializeComponent assigns it, and assigning a new instance moves the event wiring to that
    ''' instance.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog2 As System.Windows.Forms.PrintDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButtonOptions As System.Windows.Forms.Button
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ContextMenuStripDraw As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SquareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurvedTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EraseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListCursors As System.Windows.Forms.ImageList
    Friend WithEvents PanelResize As System.Windows.Forms.Panel
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents UndoCutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Class-level Dim declares private fields, which start as False, a Point at (0,0), -1 and
    ''' Nothing.
    ''' </summary>
    Dim bdr1 As Boolean = False
    Dim pts As Point
    Dim coursenumber As Integer = -1
    Dim cursor_point As Cursor

    Public Sub New()
        ' Every WithEvents control field is Nothing until this call creates and assigns it.
        Me.InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Disposing is True only for an explicit Dispose call, so the container's managed
            ' components are released then and not during finalization.
            If components IsNot Nothing Then components.Dispose()
        End If
        ' Runs in both cases so the base form can release its window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
