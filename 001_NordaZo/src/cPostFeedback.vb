' Collects the options for posting feedback: the comment text, a type, whether to use random
' comments and whether to post a DSR. The caller reads them through the read-only properties after
' the form closes. DefaultComment follows the comment box as the user selects or types. It becomes
' "CANCEL" when the form closes without OK, which is how a caller tells a dismissal apart. Load
' fills the comment list from the Comments table and reads UseRandomFeedbackComments from the
' first Settings row. Picking any type but the first turns random comments off.
Option Explicit On

Public Class cPostFeedback

    ''' <summary>
    ''' Backs Comment; it holds the current comment text, or "CANCEL" after any dismissal.
    ''' </summary>
    Private DefaultComment As String
    ''' <summary>
    ''' Set only by cmdOK, then read and reset to False in FormClosing, so a reused instance starts
    ''' each showing as not confirmed.
    ''' </summary>
    Private OKClicked As Boolean

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The drop shadow is added on XP or newer, but not when DetectOS reports Vista.
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is converted to Integer, so checked gives -1 and unchecked gives 0; PostDSR
    ''' behaves the same way.
    ''' </summary>
    Public ReadOnly Property UseRandom() As Integer
        Get
            Return Me.chkUseRandomFeedbackComments.Checked
        End Get
    End Property
    Public ReadOnly Property Comment() As String
        Get
            Return Me.DefaultComment
        End Get
    End Property
    Public ReadOnly Property Type() As String
        Get
            Return Me.cboType.SelectedItem
        End Get
    End Property
    Public ReadOnly Property PostDSR() As Integer
        Get
            Return Me.chkPostDSR.Checked
        End Get
    End Property

#Region "--- Form Actions ---"

    ''' <summary>
    ''' The flag has to be set before Close, because Close raises FormClosing, which would otherwise
    ''' overwrite the comment with "CANCEL".
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.OKClicked = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DefaultComment = "CANCEL"
        Me.Close()
    End Sub

    Private Sub cPostFeedback_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any close other than OK, including the window's close button, counts as Cancel.
        If Not Me.OKClicked Then Me.DefaultComment = "CANCEL"
        Me.OKClicked = False
    End Sub

    Private Sub cboComments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComments.SelectedIndexChanged
        ' TextChanged further down also updates DefaultComment, so both picking from the list and
        ' typing are caught.
        Me.DefaultComment = Me.cboComments.Text
    End Sub

    ' Form Setup
    Private Sub cPostFeedback_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon

        ' Comments
        ShowComments()

        ' Random Comments
        Me.chkUseRandomFeedbackComments.Checked = NordaZoDataset.Tables("Settings").Rows(0)("UseRandomFeedbackComments")
        ' Random comments replace the chosen one, so the comment box is disabled while the option
        ' is checked.
        If Me.chkUseRandomFeedbackComments.Checked = True Then
            Me.cboComments.Enabled = False
        Else
            Me.cboComments.Enabled = True
        End If

        ' Type
        Me.cboType.Items.Clear()
        Me.cboType.Items.Add("Positive")
        Me.cboType.Items.Add("Neutral")
        Me.cboType.Items.Add("Negative")
        ' Going from no selection to index 0 raises cboType_SelectedIndexChanged, which applies
        ' the Positive rules straight away.
        Me.cboType.SelectedIndex = 0
    End Sub

    ' Show feedback comments on this form
    Private Sub ShowComments()
        ' With no stored comments, the list stays as it is and DefaultComment is not set here.
        If NordaZoDataset.Tables("Comments").Rows.Count = 0 Then Exit Sub
        Me.cboComments.Items.Clear()
        For intRowID As Integer = 0 To (NordaZoDataset.Tables("Comments").Rows.Count - 1)
            Me.cboComments.Items.Add(NordaZoDataset.Tables("Comments").Rows(intRowID).Item("Comment"))
        Next
        Me.cboComments.SelectedIndex = 0
        Me.DefaultComment = Me.cboComments.SelectedItem
    End Sub

#End Region

#Region "--- Random Comments ---"

    Private Sub chkUseRandomFeedbackComments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRandomFeedbackComments.CheckedChanged
        If Me.chkUseRandomFeedbackComments.Checked = True Then
            Me.cboComments.Enabled = False
        Else
            Me.cboComments.Enabled = True
        End If
    End Sub

#End Region

#Region "--- Type ---"

    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        ' Index 0 is "Positive", the only type for which random comments can be used.
        If Me.cboType.SelectedIndex = 0 Then
            Me.chkUseRandomFeedbackComments.Enabled = True
            Me.chkUseRandomFeedbackComments.Checked = NordaZoDataset.Tables("Settings").Rows(0)("UseRandomFeedbackComments")
            If Me.chkUseRandomFeedbackComments.Checked = True Then
                Me.cboComments.Enabled = False
            Else
                Me.cboComments.Enabled = True
            End If
        Else
            ' For Neutral or Negative, random comments are forced off, and the box is cleared so
            ' the user types a comment; clearing it raises TextChanged, which sets DefaultComment
            ' to "".
            Me.chkUseRandomFeedbackComments.Checked = False
            Me.chkUseRandomFeedbackComments.Enabled = False
            Me.cboComments.Text = ""
            Me.cboComments.Focus()
        End If
    End Sub

#End Region

    Private Sub cboComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComments.TextChanged
        Me.DefaultComment = Me.cboComments.Text
    End Sub
End Class
