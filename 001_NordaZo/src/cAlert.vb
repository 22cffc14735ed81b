''' <summary>
''' Shows a desktop popup on the main form with the given text, but only when the UseDesktopAlerts
''' setting in the first Settings row is not False. Delay is taken in milliseconds and divided by
''' 1000, so the default 8000 becomes 8. The popup sits 10 pixels in from the bottom-right of the
''' working area and gets a shadow when DetectOS.RunningXPorNewer holds. Its colour comes from
''' matching Color against alertRed, alertYellow or alertGreen, and any other value keeps the
''' previous scheme.
''' </summary>
Public Class cAlert

    Public Const alertRed = 1
    Public alertYellow As Integer = 2
    Public alertGreen As Integer = 3

    Public Sub ShowAlert(ByVal Text As String, ByVal Color As Integer, Optional ByVal Delay As Integer = 8000)
        If Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("UseDesktopAlerts") = False Then Exit Sub

        fMain.DesktopPopup.Text = Text
        fMain.DesktopPopup.Delay = Delay / 1000
        fMain.DesktopPopup.PopupLocation = New Point(SystemInformation.WorkingArea.Width - fMain.DesktopPopup.PopupSize.Width - 10, SystemInformation.WorkingArea.Height - fMain.DesktopPopup.PopupSize.Height - 10)
        fMain.DesktopPopup.Position = ZendeTro.DesktopPopup.Position.BottomRight
        If DetectOS.RunningXPorNewer Then fMain.DesktopPopup.Shadow = True

        Select Case Color
            Case alertRed
                fMain.DesktopPopup.ColorScheme = ZendeTro.DesktopPopup.ColorScheme.Red
            Case alertYellow
                fMain.DesktopPopup.ColorScheme = ZendeTro.DesktopPopup.ColorScheme.Yellow
            Case alertGreen
                fMain.DesktopPopup.ColorScheme = ZendeTro.DesktopPopup.ColorScheme.Green
        End Select

        fMain.DesktopPopup.Show()
    End Sub

End Class
