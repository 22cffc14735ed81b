Option Explicit On

''' <summary>
''' Yes/No question that does not block: Display shows it and returns, and the caller pumps
''' messages until Results is non-zero. With seconds above 0 it answers its default (No when
''' DefaultNo is set, else Yes) when they run out.
''' </summary>
Public Class cMessageBox

    ' Matches MsgBoxStyle.YesNo, the value callers pass.
    Public Enum Buttons
        YesNo = 4
    End Enum

    Public DefaultNo As Boolean

    Private intResults As Integer
    Private intSeconds As Integer

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ' 0 until answered, then vbYes or vbNo.
    Public ReadOnly Property Results() As Integer
        Get
            Return intResults
        End Get
    End Property

    Public Sub Display(ByVal text As String, ByVal style As Buttons, ByVal title As String, ByVal seconds As Integer)
        Me.Icon = fMain.Icon
        Me.lblMessage.Text = text
        Me.Text = title
        intSeconds = seconds
        ShowCountdown()
        Me.Show()
        If DefaultNo Then Me.cmdNo.Focus() Else Me.cmdYes.Focus()
        tmrCountdown.Enabled = (seconds > 0)
    End Sub

    Private Sub ShowCountdown()
        Me.cmdYes.Text = "Yes"
        Me.cmdNo.Text = "No"
        If intSeconds <= 0 Then Exit Sub
        If DefaultNo Then Me.cmdNo.Text = "No (" & intSeconds & ")" Else Me.cmdYes.Text = "Yes (" & intSeconds & ")"
    End Sub

    Private Sub Answer(ByVal result As Integer)
        tmrCountdown.Enabled = False
        intResults = result
        Me.Close()
    End Sub

    Private Sub tmrCountdown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCountdown.Tick
        intSeconds -= 1
        ShowCountdown()
        If intSeconds <= 0 Then Answer(IIf(DefaultNo, vbNo, vbYes))
    End Sub

    ' Closing the box without a click gives its default answer too.
    Private Sub cMessageBox_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If intResults = 0 Then intResults = IIf(DefaultNo, vbNo, vbYes)
    End Sub

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Answer(vbYes)
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Answer(vbNo)
    End Sub

End Class
