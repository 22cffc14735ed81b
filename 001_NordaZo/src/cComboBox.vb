Option Explicit On

''' <summary>
''' Asks for one entry of a list. The caller fills Text, lblTitle and cboAccounts, then reads
''' Results after ShowDialog: the chosen entry, or "" when cancelled.
''' </summary>
Public Class cComboBox

    Private strResults As String = ""

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Public ReadOnly Property Results() As String
        Get
            Return strResults
        End Get
    End Property

    Private Sub cComboBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        strResults = Me.cboAccounts.Text
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strResults = ""
        Me.Close()
    End Sub

End Class
