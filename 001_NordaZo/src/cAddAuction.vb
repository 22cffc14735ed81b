' The form fills the tab combo box from the shared dataset's Tabs table and preselects the tab
' named in the first Settings row's DefaultTab. Pressing OK copies the item number text, the
' chosen tab name and the show-properties check state into the public fields and then closes.
' Cancel closes without touching them, so the caller reads these fields only after the dialog
' returns.
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports NordaZo.AuctionHelper
Public Class cAddAuction 'Used for both add and edit. Controls may be hidden/reused depending on whether adding or editing.
    Inherits System.Windows.Forms.Form

    Private oDS As DataSet
    Private oDT As DataTable
    Private curAuction As structAuction 'current auction
    Private previewAuction As structAuction
    Private oCon As cConnection
    Private PicCount As Integer
    Private AddEditForm As cAddEditControl
    Private Enum eStatus
        Adding
        Editing
        Preview
        PreviewEditing
        Deleting
    End Enum
    Private Delegate Sub AdjustCurrentCurrencyDelegate()
    Public Delegate Sub ShowWindowDelegate()

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The drop-shadow class style is added on XP or later, except on Vista.
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Read by the caller after ShowDialog; ItemNumber stays "" when cancelled.
    ''' </summary>
    Public ItemNumber As String = ""
    Public Tab As String = ""
    Public ShowProperties As Boolean

    Private Sub cAddAuction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
        ' Tabs are added in the Tabs table's row order, one combo item per row.
        For i As Integer = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            Me.cboTab.Items.Add(NordaZoDataset.Tables("Tabs").Rows(i).Item("Name"))
        Next
        ' FindStringExact gives -1 when the default tab name is not listed, which leaves nothing
        ' selected.
        Me.cboTab.SelectedIndex = Me.cboTab.FindStringExact(NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultTab"))
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ItemNumber = Me.txtItemNumber.Text
        Tab = Me.cboTab.Text
        ShowProperties = Me.chkShowProperties.Checked
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
