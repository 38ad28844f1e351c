Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Image
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The IContainer field starts as Nothing, so any code that walks or disposes it has to check
    ''' for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Any Handles clause naming one of these fields needs the field to stay WithEvents. Assigning
    ''' a new control to such a field moves the Handles-bound handlers to the new control.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Friend makes these labels, like the other Friend fields here, reachable from any code in the
    ''' same assembly and not only from this form.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' When the user drags or clicks a VScrollBar, Value stays between Minimum and Maximum minus
    ''' LargeChange plus one. Code that sets Value directly can reach Maximum itself. A Value
    ''' outside Minimum to Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxData As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ContextMenu and MenuItem are the older Windows Forms menu classes. A control takes them
    ''' through its ContextMenu property. The ContextMenuStrip type at ContextMenuStripMap uses a
    ''' separate property.
    ''' </summary>
    Friend WithEvents ContextMenuNS As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_N As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_S As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_E As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_W As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_Plus As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_Minus As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNS_Cancel As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The three older context menus here are separate objects, so each MenuItem field belongs to
    ''' the menu it was added to.
    ''' </summary>
    Friend WithEvents ContextMenuWE As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenuLR As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemWE_W As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWE_E As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWE_Cancel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLR_L As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLR_R As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLR_Cancel As System.Windows.Forms.MenuItem

#End Region


#Region " Declarations "

    'Holds the textbox array with name "f"

    Private prev_value As String
    ''' <summary>
    ''' One As clause types every name in the list, so all six are Integer, each starting at 0.
    ''' </summary>
    Dim c As Integer
    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as the fields marked Private
    ''' below.
    ''' </summary>
    Dim leftmost As Integer
    Dim scrollvalue As Integer

    ''' <summary>
    ''' These Integer fields are 32-bit signed. Arithmetic past about 2.1 billion throws
    ''' OverflowException unless the project turns off integer overflow checks.
    ''' </summary>
    Private currentRecord As Integer
    Private maxrecords As Integer
    Private nr_rows As Integer
    Private nr_columns As Integer
    ''' <summary>
    ''' The field is typed as Control, so it can refer to any kind of control and starts as Nothing.
    ''' Option Strict Off lets code call members such as TextBox ones on it late-bound, and a member
    ''' the stored control lacks fails at run time with MissingMemberException.
    ''' </summary>
    Private currentcell As Windows.Forms.Control
    ''' <summary>
    ''' GraphicsPath holds a GDI+ resource, so a path being replaced should be disposed first.
    ''' </summary>
    Private pth As System.Drawing.Drawing2D.GraphicsPath
    ''' <summary>
    ''' Both names are PointF and start at (0, 0).
    ''' </summary>
    Private currentlocation, pointofbeginning As Drawing.PointF
    ''' <summary>
    ''' Single keeps about seven significant digits, so these running totals drop low-order digits
    ''' as more calls are added in.
    ''' </summary>
    Private cum_area_line As Single
    ''' <summary>
    ''' The Single totals here start at 0 with the rest. A reset must set each one back explicitly,
    ''' because nothing in these declarations clears them again.
    ''' </summary>
    Private cum_area_curve_right As Single
    Private cum_area_curve_left As Single
    Private cum_perimeter As Single
    Private acreage_raw As Single
    ''' <summary>
    ''' Both names are Single and start at 0.
    ''' </summary>
    Private cum_x, cum_y As Single
    ''' <summary>
    ''' Boolean fields start False until set.
    ''' </summary>
    Private datachanged As Boolean
    ''' <summary>
    ''' Both Booleans are independent flags starting False, so neither one implies the other unless
    ''' code sets them together.
    ''' </summary>
    Private datavalidated As Boolean
    ''' <summary>
    ''' Both names are String and start as Nothing until assigned.
    ''' </summary>
    Private tempfile1, tempfile2 As String
    ''' <summary>
    ''' newload starts False like the other Boolean fields, so it reads True only after code assigns
    ''' it.
    ''' </summary>
    Private newload As Boolean
    Private nr_lines As Integer
    ''' <summary>
    ''' Both names are Single and start at 0.
    ''' </summary>
    Private diff_xx, diff_yy As Single
    Private multi_lot As Boolean
    ''' <summary>
    ''' These String fields start as Nothing. VB's Len returns 0 for Nothing, but calling an
    ''' instance member such as Length or Trim on them first throws NullReferenceException.
    ''' </summary>
    Private appname As String
    Private licensecode As String
    Private undotext As String
    Private errortext As String
    ''' <summary>
    ''' Single fields hold angles or scales to about seven significant digits, so exact equality
    ''' tests on values computed into them are fragile.
    ''' </summary>
    Private tilt As Single
    Private lastselectedscale As Single

    ''' <summary>
    ''' currentfilename starts as Nothing, so code that opens or shows it must handle the case where
    ''' no name has been assigned yet.
    ''' </summary>
    Private currentfilename As String
    Private bdr1 As Boolean

    Private acreage_text As String
    ''' <summary>
    ''' The bare type names used from here down compile only through a project-level import of
    ''' System.Windows.Forms, since this file imports just drawing, printing and Win32 namespaces.
    ''' The fields above use fully qualified names instead.
    ''' </summary>
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RefreshmapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FinishmapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CalcToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents ButtonRealize2 As Button
    ''' <summary>
    ''' A ContextMenuStrip is attached through a control's ContextMenuStrip property, not its
    ''' ContextMenu property. It therefore coexists with the older ContextMenu fields above.
    ''' </summary>
    Friend WithEvents ContextMenuStripMap As ContextMenuStrip
    Friend WithEvents CalculateAcresPerimeterGapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateBalancedMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents GlobalConversionVarasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GlobalConversionChainsLinksToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GlobalConversionPerchesRodsPolesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripMenuCreatebackup As ToolStripMenuItem
    Friend WithEvents BackupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    ''' <summary>
    ''' A single ToolTip component can show text for many controls, each registered through
    ''' SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolStripMenuItemFAQ As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUpgrade As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemDaldanor As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ComboBoxLabels As ComboBox
    Friend WithEvents ComboBoxRef As ComboBox
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents MenuItemClrGreen As MenuItem
    Friend WithEvents CheckBoxLargePage As CheckBox
    Friend WithEvents PictureBoxHelp As PictureBox
    ''' <summary>
    ''' StatusStrip1 and the four ToolStripStatusLabel fields after it are separate objects. Each
    ''' label shows only the text assigned to it.
    ''' </summary>
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents PictureBoxHelp2 As PictureBox
    Friend WithEvents PictureBoxSetup As PictureBox
    Friend WithEvents PictureBoxCalculate As PictureBox
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the previous one. Code that swaps
    ''' images in these boxes keeps the old one alive until it is disposed.
    ''' </summary>
    Friend WithEvents PictureBoxMap As PictureBox
    Friend WithEvents PictureBoxEdit As PictureBox
    Friend WithEvents PictureBoxFile As PictureBox
    Friend WithEvents ButtonValidate As Button
    Friend WithEvents OpenBackup As ToolStripMenuItem
    Friend WithEvents LoadLastBackup As ToolStripMenuItem
    Friend WithEvents LoadBeforelastBackup As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents OpenDataFile As ToolStripMenuItem
    Friend WithEvents OpenMapImageFile As ToolStripMenuItem
    Friend WithEvents LabelSketch As Label
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents RecentFile1 As ToolStripMenuItem
    Friend WithEvents RecentFile2 As ToolStripMenuItem
    Friend WithEvents RecentFile3 As ToolStripMenuItem
    Friend WithEvents RecentFile4 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ButtonHelp As Button
    ''' <summary>
    ''' An ImageList stores every image at its ImageSize, scaling any image of another size when it
    ''' is added.
    ''' </summary>
    Friend WithEvents ImageList3 As ImageList
#End Region

End Class
