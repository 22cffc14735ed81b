''' <summary>
''' Shapes a form to a bitmap: ScanBitmap finds the bitmap's visible pixels (every colour but the
''' magenta key the shaped forms use as background), and the Apply methods hand the bitmap's size,
''' the bitmap and the region of those pixels to the form.
''' </summary>
Public Class Clipping

    Private bmpScanned As Bitmap
    Private rgnScanned As Region

    Public Sub ScanBitmap(ByVal Bmp As Bitmap)
        bmpScanned = Bmp
        rgnScanned = New Region(Rectangle.Empty)
        Dim intKey As Integer = Color.Magenta.ToArgb
        Dim x As Integer, y As Integer, intStart As Integer
        For y = 0 To Bmp.Height - 1
            x = 0
            Do While x < Bmp.Width
                ' Each run of visible pixels in a row is one rectangle of the region.
                If Bmp.GetPixel(x, y).ToArgb <> intKey Then
                    intStart = x
                    Do While x < Bmp.Width AndAlso Bmp.GetPixel(x, y).ToArgb <> intKey
                        x += 1
                    Loop
                    rgnScanned.Union(New Rectangle(intStart, y, x - intStart, 1))
                Else
                    x += 1
                End If
            Loop
        Next
    End Sub

    Public Sub ApplyScannedBitmapSize(ByVal frm As Form)
        frm.ClientSize = bmpScanned.Size
    End Sub

    Public Sub ApplyScannedBitmap(ByRef Img As Image)
        Img = bmpScanned
    End Sub

    Public Sub ApplyScannedBitmapRegion(ByRef Rgn As Region)
        Rgn = rgnScanned
    End Sub

End Class
