' Asks a yes/no question whose message and caption are supplied through Display. Either button
' stores the answer in Results as vbYes or vbNo, writes the PromptMode checkbox back to the first
' Settings row, and closes the form. Load sets the checkbox from that same row.
Option Explicit On

Public Class cPrompt

    ''' <summary>
    ''' Holds 0, which is neither vbYes nor vbNo, until a button sets it, for example when the
    ''' window is closed another way.
    ''' </summary>
    Private intResults As Integer
    
    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ' Results property will return: vbYes or vbNo
    Public ReadOnly Property Results() As Integer
        Get
            Results = intResults
        End Get
    End Property

    Private Sub cPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
        Me.chkPromptMode.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("PromptMode")
    End Sub

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        ' UpdateDB runs on both buttons, so the PromptMode choice is saved whichever answer is
        ' given.
        Me.UpdateDB()
        intResults = vbYes
        Me.Close()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Me.UpdateDB()
        intResults = vbNo
        Me.Close()
    End Sub

    ' Assign values to form controls
    Public Sub Display(ByVal text As String, ByVal title As String)
        Me.lblMessage.Text = text
        Me.Text = title
    End Sub

    ' Update database
    Private Sub UpdateDB()

        ' Changes only the in-memory Settings row.
        NordaZoDataset.Tables("Settings").Rows(0).Item("PromptMode") = Me.chkPromptMode.Checked

    End Sub

End Class
