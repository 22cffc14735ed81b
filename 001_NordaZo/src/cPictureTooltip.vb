''' <summary>
''' Shows an image file as a thumbnail in a small tooltip window, with a drop shadow added on XP or
''' newer except Vista. LoadPicture scales the image to a width of 100 and shrinks it further if the
''' height then goes over 100. It then sizes the picture box and the form to the result.
''' </summary>
Public Class cPictureTooltip

    'used for picture tooltips

    Private Const CS_DROPSHADOW = &H20000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Private Sub cPictureTooltip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub LoadPicture(ByVal filename As String)

        'load and resize picture into tooltip's image

        Dim img As Image = Nothing, bm As Bitmap, w As Single, h As Single, wMax As Single = 100!, hMax As Single = 100!
        Dim x1 As Single, y1 As Single, x As Single, y As Single, ratio As Single

        If Not System.IO.File.Exists(filename) Then
            Exit Sub
        End If

        Try

            img = Image.FromFile(filename)
            w = img.Width
            h = img.Height

            x1 = wMax
            y1 = hMax

            ' Example: 400x200 gives ratio 0.25 and 100x50, while 200x400 gives 100x200, which the
            ' second step scales by 0.5 to 50x100. Smaller images are enlarged the same way.
            ratio = x1 / w
            x = ratio * w
            y = ratio * h
            If y > hMax Then
                ratio = hMax / y
                x = ratio * x
                y = ratio * y
            End If
            bm = New Bitmap(img, CInt(x), CInt(y))
            ' The old image is disposed only after the new one is assigned, so the picture box
            ' never holds a disposed image.
            Dim oldImage As Image = picThumbnail.Image
            picThumbnail.Image = CType(bm, Image)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            picThumbnail.Height = CInt(y)
            picThumbnail.Width = CInt(x)
            Me.Width = picThumbnail.Width
            Me.Height = picThumbnail.Height
        Catch
            'VB picture loader doesn't handle a lot of formats (webp)
        Finally
            ' The source is disposed in every case, which releases the file that Image.FromFile
            ' keeps open. The Bitmap was drawn from it as a separate image.
            If img IsNot Nothing Then img.Dispose()
        End Try

    End Sub

End Class
