''' <summary>
''' Flood-fills part of the shared ModuleMarkup.bmp with a chosen colour. The bitmap is copied to a
''' GDI bitmap, and ExtFloodFill paints it inside a memory DC that is compatible with the screen. A
''' managed bitmap is then rebuilt from the painted GDI bitmap and given back its original
''' resolution. It is shown in frmImage's picture box, and the bitmap it replaces is disposed.
''' Flooding returns 0 both on success and after an exception, which is reported only through a
''' message box.
''' </summary>
Module ModuleFlooding

    Public Declare Function GetDC Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Public Declare Function DeleteObject Lib "GDI32.DLL" (ByVal hpal As Integer) As Integer
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As Integer, ByVal hdc As Integer) As Integer
    Public Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As IntPtr
    Public Declare Function ExtFloodFill Lib "gdi32" (ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer, ByVal wFillType As Integer) As Integer


    Public Function Flooding(ByVal pt As Point, ByVal fillcolor As Color) As Integer
        Try
            Dim r As Integer

            Dim hDesktopDC As Integer
            Dim hMemDC As Integer
            Dim hBmp As IntPtr
            Dim hLastBmp As IntPtr
            Dim hBrush As IntPtr

            Dim hLastBrush As IntPtr
            Dim targetcolorvariant As Integer
            Dim filled As Integer
            ' The resolution is saved now so that the bitmap rebuilt from the GDI handle can be
            ' given these values again.
            Dim h_resolution As Integer = CInt(ModuleMarkup.bmp.HorizontalResolution)
            Dim v_resolution As Integer = CInt(ModuleMarkup.bmp.VerticalResolution)

            Dim targetcolor As Color
            ' pt must lie inside bmp, or GetPixel throws and the Catch below handles it. It is
            ' read before any GDI handle is taken, so nothing is left to release then.
            targetcolor = ModuleMarkup.bmp.GetPixel(pt.X, pt.Y)

            hDesktopDC = GetDC(0)
            hMemDC = CreateCompatibleDC(hDesktopDC)
            hBmp = ModuleMarkup.bmp.GetHbitmap()
            hLastBmp = SelectObject(hMemDC, hBmp)
            targetcolorvariant = fillcolor.ToArgb
            ' ToWin32 drops alpha and orders the bytes as 0x00BBGGRR, so pure red becomes
            ' 0x000000FF.
            hBrush = CreateSolidBrush(System.Drawing.ColorTranslator.ToWin32(fillcolor))
            hLastBrush = SelectObject(hMemDC, hBrush)
            Dim targetcolorvariant2 As Integer = System.Drawing.ColorTranslator.ToWin32(targetcolor)

            ' Fill type 1 spreads the selected brush over every pixel connected to pt that matches
            ' the colour found there. Clicking a white pixel inside a black outline fills that
            ' white area up to the outline.
            filled = ExtFloodFill(hMemDC, pt.X, pt.Y, targetcolorvariant2, 1)
            ' The original brush is selected back into the DC first, so that hBrush is no longer
            ' in use when it is deleted.
            SelectObject(hMemDC, hLastBrush)
            DeleteObject(hBrush)
            r = ReleaseDC(0, hDesktopDC)
            DeleteDC(hMemDC)


            ' The copy is taken before hBmp is deleted below. The bitmap it replaces is disposed
            ' once the picture box shows the new one.
            Dim lastbmp As Bitmap = ModuleMarkup.bmp
            Using hbmpimage As Bitmap = Bitmap.FromHbitmap(hBmp)
                ' Clone gives a bitmap that does not depend on hbmpimage, which is disposed when
                ' the Using block ends.
                ModuleMarkup.bmp = hbmpimage.Clone
            End Using
            ModuleMarkup.bmp.SetResolution(h_resolution, v_resolution)
            Application.DoEvents()
            r = DeleteObject(hBmp)
            Application.DoEvents()
            ' The new bitmap is shown before the old one is disposed, so the picture box is never
            ' left holding a disposed image.
            frmImage.PictureBox1.Image = ModuleMarkup.bmp
            lastbmp.Dispose()
            frmImage.PictureBox1.Refresh()
            Return 0
        Catch ex As Exception
            MessageBox.Show(ex.Message())
            Return 0
        End Try
    End Function

End Module
