Option Explicit On

''' <summary>
''' Help > About: the program's name, version and icon.
''' </summary>
Public Class frmAbout

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The drop shadow is added only when DetectOS reports XP or newer and not Vista.
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both the window icon and the picture come from the main window's icon, so they match it.
        Me.Icon = fMain.Icon
        Me.picIcon.Image = fMain.Icon.ToBitmap
        ' The version text is ProgramVer as it stands, after the word "Version".
        Me.lblVersion.Text = "Version " & ProgramVer
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
