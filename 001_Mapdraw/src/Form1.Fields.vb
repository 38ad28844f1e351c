' Holds the form's shared state: a grid of text boxes, layout measures, row and column trackers,
' colours, per-entry pen colours and dash styles, context menus and a recent-files list, along
' with construction and disposal.
Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 11 by 10 text boxes.
    ''' </summary>
    Dim f(10, 9) As TextBox
    Dim headervalue As Integer = 49      'need to add to current size to get current y position
    Dim fieldheight As Integer = 21
    Dim maxscroll As Integer = 50
    Dim r As Integer = -2
    Dim last_r As Integer = -1
    Dim last_c As Integer = -1

    Dim clr1a As Color = Color.FromKnownColor(KnownColor.Control)
    Dim clr1b As Color = Color.FromArgb(255, 255, 255)
    Dim clr2 As Color = Color.White
    Dim clr3 As Color = Color.LightBlue

    Dim pointoforigin(9) As PointF

    Dim currentrow As Integer = -1
    ''' <summary>
    ''' Indexes 0 to 999 give 1000 entries, matching the dash style array below.
    ''' </summary>
    Dim pens_color(999) As Color
    Dim dashstyle(999) As System.Drawing.Drawing2D.DashStyle
    Dim lastleftadjustment As Single = 0
    Dim lasttopadjustment As Single = 0
    Dim PGNContextMenu_P As New ContextMenu
    Dim PGNContextMenu_G As New ContextMenu
    Dim PGNContextMenu_N As New ContextMenu
    ''' <summary>
    ''' Holds four entries, indexes 0 to 3.
    ''' </summary>
    Dim recentfiles(3) As String
    Dim samplemap As Boolean = False
    Dim preregistered As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not from the finalizer path.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed in both cases.
        MyBase.Dispose(disposing)
    End Sub

End Class
