' Finishes or discards a polyline the user drew on frmImage's picture box, which is held in the
' shared linepath. OK and Close both call confirmpath: it claims a new slot through
' mCount_increase, scales each segment by ratiox and ratioy into mPaths, and records the item's
' type, colour and thickness in the shared arrays. Close also closes the figure. Cancel, abort and
' closing the window dispose linepath and replace it with an empty path. Cancel-last rebuilds
' linepath without its final point. Closing is cancelled, so the form is only hidden and stays
' reusable.
Option Strict On
Option Explicit On
Option Infer Off
Option Compare Binary
Imports System.Drawing.Drawing2D
Imports System.Math
Imports VB = Microsoft.VisualBasic
Public Class FormConfirmation
    Private Sub ButtonConfirmOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfirmOK.Click
        confirmpath(False)
    End Sub

    Private Sub ButtonConfirmClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfirmClose.Click
        confirmpath(True)
    End Sub

    Private Sub ButtonConfirmCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfirmCancel.Click
        frmImage.PictureBox1.Cursor = Cursors.Default
        ' Clearing operationtype ends the drawing mode, so further clicks stop adding points.
        operationtype = ""
        If linepath IsNot Nothing Then
            Try
                linepath.Dispose()
                linepath = New GraphicsPath
            Catch ex As Exception
            End Try
            frmImage.PictureBox1.Refresh()
        End If
        Me.Hide()
    End Sub

    Sub confirmpath(ByVal close As Boolean)
        Try
            operationtype = ""
            frmImage.PictureBox1.Cursor = Cursors.Default
            mCount_increase()
            Dim nbpoints As Integer = 0
            mPaths(mCount) = New GraphicsPath
            ' Exactly two points make one segment, stored as a "line" item rather than a "path".
            If linepath.PointCount = 2 Then
                Dim firstpoint As New Point
                Dim secondpoint As New Point
                firstpoint.X = CInt(linepath.PathPoints(0).X * ratiox)
                firstpoint.Y = CInt(linepath.PathPoints(0).Y * ratioy)
                secondpoint.X = CInt(linepath.PathPoints(1).X * ratiox)
                secondpoint.Y = CInt(linepath.PathPoints(1).Y * ratioy)
                mPaths(mCount).AddLine(firstpoint.X, firstpoint.Y, secondpoint.X, secondpoint.Y)
                mOptions(mCount) = "line"
            Else
                ' The loop runs from 0 to PointCount-2, so it covers each consecutive pair of
                ' points; for example, 5 points give i = 0..3, which is four segments.
                nbpoints = linepath.PointCount - 2
                Dim firstpoint As New Point
                Dim secondpoint As New Point
                For i As Integer = 0 To nbpoints
                    ' When closing, the final segment is dropped if the last point lies within 12
                    ' unscaled units of the first in both X and Y, because CloseFigure will join
                    ' back to the start; for example, first (100,100) and last (108,95) give a
                    ' skipped segment.
                    If i = nbpoints And close And Abs(linepath.PathPoints(0).Y - (linepath.PathPoints(i + 1).Y)) < 12 And Abs(linepath.PathPoints(0).X - (linepath.PathPoints(i + 1).X)) < 12 Then
                    Else
                        firstpoint.X = CInt(linepath.PathPoints(i).X * ratiox)
                        firstpoint.Y = CInt(linepath.PathPoints(i).Y * ratioy)
                        secondpoint.X = CInt(linepath.PathPoints(i + 1).X * ratiox)
                        secondpoint.Y = CInt(linepath.PathPoints(i + 1).Y * ratioy)
                        mPaths(mCount).AddLine(firstpoint.X, firstpoint.Y, secondpoint.X, secondpoint.Y)
                    End If
                Next
                If close Then
                    mPaths(mCount).CloseFigure()
                    ' Column 15 is set to 1 only for closed paths.
                    mArray(mCount, 15) = 1
                End If
                mOptions(mCount) = "path"
            End If
            mColors(mCount) = Color.Black
            mArray(mCount, 5) = LineThickness
            ' The new item becomes the current one.
            currentitem = mCount
            mvalidate(mCount) = True
            linepath.Dispose()
            linepath = New GraphicsPath
            frmImage.PictureBox1.Refresh()
            Me.Hide()
        Catch ex As Exception
            Me.Hide()
        End Try
    End Sub

    Private Sub FormConfirmation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        abort()
        Me.Hide()
        ' Cancelling the close keeps this form instance alive for reuse; abort has already
        ' discarded the drawing.
        e.Cancel = True
    End Sub

    Private Sub FormConfirmation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BackColor = wincolor
    End Sub

    Sub abort()
        Try
            frmImage.PictureBox1.Cursor = Cursors.Default
            If linepath IsNot Nothing Then
                linepath.Dispose()
                linepath = New GraphicsPath
                frmImage.PictureBox1.Refresh()
            End If
            Me.Hide()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonCancelLast_Click(sender As Object, e As EventArgs) Handles ButtonCancelLast.Click
        Try
            Dim grtemp As New GraphicsPath
            ' PointCount-3 stops the loop one pair earlier, so the final point is omitted; 5
            ' points give segments up to point 3. With two points the loop does not run and
            ' linepath becomes empty. Coordinates stay unscaled because linepath is in picture-box
            ' space.
            Dim nbpoints As Integer = linepath.PointCount - 3
            Dim firstpoint As New Point
            Dim secondpoint As New Point
            For i As Integer = 0 To nbpoints
                firstpoint.X = CInt(linepath.PathPoints(i).X)
                firstpoint.Y = CInt(linepath.PathPoints(i).Y)
                secondpoint.X = CInt(linepath.PathPoints(i + 1).X)
                secondpoint.Y = CInt(linepath.PathPoints(i + 1).Y)
                grtemp.AddLine(firstpoint.X, firstpoint.Y, secondpoint.X, secondpoint.Y)
            Next
            linepath.Dispose()
            linepath = CType(grtemp.Clone, GraphicsPath)
            grtemp.Dispose()
            frmImage.PictureBox1.Refresh()
            ' After the refresh, the shortened path is drawn in dark red directly on gpb.
            Using pn As New Pen(Color.DarkRed, 3)
                gpb.DrawPath(pn, linepath)
            End Using
        Catch ex As Exception
            ' Any failure, such as linepath being Nothing, only beeps and leaves linepath as it
            ' was.
            Beep()
        End Try
    End Sub
End Class
