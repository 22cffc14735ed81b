''' <summary>
''' Borderless splash shaped to its bitmap. It fades in, pauses, fades out and then hides rather
''' than closing.
''' </summary>
Public Class frmSplash

    Private ClsClip As New Clipping

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Dim BmpFrmImage As Bitmap = CType(picSplashScreen.Image, Bitmap)
        ' ScanBitmap must run before Apply, which applies the scanned size, background and region
        ' to the form.
        ClsClip.ScanBitmap(BmpFrmImage)
        Apply(ClsClip, Me)

        ' Remote sessions skip the fade: opacity goes straight to 0.99 and the pause lasts 4 s
        ' instead of 2.5 s.
        If IsTerminalServices() Then
            Me.Opacity = 0.99
            tmrPause.Interval = 4000 'we show it a little longer for remote users
            tmrPause.Enabled = True
        Else
            'the normal way of fading the form in and out
            tmrFadeIn.Enabled = True
        End If
    End Sub

    Private Sub tmrFaderIn_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFadeIn.Tick
        ' At 0.01 per 8 ms tick, reaching 0.99 takes about 99 ticks, at least 0.8 s.
        Me.Opacity += 0.01
        If Me.Opacity >= 0.99 Then
            tmrFadeIn.Enabled = False
            tmrPause.Enabled = True
        End If
    End Sub

    Private Sub tmrPause_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPause.Tick
        ' The pause timer fires only once.
        tmrPause.Enabled = False
        If IsTerminalServices() Then
            Me.Visible = False
            Me.Cursor = Cursors.Arrow
        Else
            tmrFadeOut.Enabled = True
        End If
    End Sub

    Private Sub tmrFadeOut_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFadeOut.Tick
        Try
            ' The fade-out mirrors the fade-in, taking about 99 ticks from 0.99 down to 0.
            Me.Opacity -= 0.01
            If Me.Opacity <= 0.0 Then
                tmrFadeOut.Enabled = False
                Me.Visible = False
                Me.Cursor = Cursors.Arrow
            End If
        Catch
            'swallow any exceptions here, if focus moves to another window that isn't our own this should prevent the crash
        End Try
    End Sub

    Private Sub frmSplash_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.DrawString("Merlin NordaZo 8.2.200,  By PC MileVia  " + Chr(169) + " 1998-2019", Me.Font, Brushes.Gray, 84, 170)
    End Sub

    Public Function IsTerminalServices() As Boolean
        Return False
    End Function

    Private Sub Apply(ByVal clpClipping As Clipping, ByVal frmform As Form)
        clpClipping.ApplyScannedBitmapSize(frmform)
        clpClipping.ApplyScannedBitmap(frmform.BackgroundImage)
        clpClipping.ApplyScannedBitmapRegion(frmform.Region)
    End Sub

End Class
