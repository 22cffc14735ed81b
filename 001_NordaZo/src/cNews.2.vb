' Shows news text in a form with the main window's icon, adds a drop shadow on XP or newer except
' Vista, and passes each clicked link's text to RunProgram.
Option Strict On
Option Explicit On

Partial Public Class cNews
    Private Const CS_DROPSHADOW As Int32 = &H20000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams

            ' Vista is excluded here, so Vista systems get no shadow.
            If DetectOS.RunningXPorNewer() And Not DetectOS.RunningVista() Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Private Sub cNews_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
    End Sub

    Private Sub txtNews_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNews.GotFocus
        ' Focus is moved back to the form whenever the news box gets it.
        Me.Focus()
    End Sub

    Private Sub txtNews_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtNews.LinkClicked
        ' Run the link clicked.
        RunProgram(e.LinkText)
    End Sub
End Class
