Imports System.Data.Odbc
Imports System.Windows.Forms
Imports NordaZo.AuctionHelper
Public Class cAddAuction 'Used for both add and edit. Controls may be hidden/reused depending on whether adding or editing.
    Inherits System.Windows.Forms.Form

    Private oDS As DataSet
    Private oDT As DataTable
    Private curAuction As cAuction 'current auction
    Private previewAuction As cAuction
    Private oCon As cConnection
    Private PicCount As Integer
    Private AddEditForm As cAddEditControl
    ''' <summary>
    ''' States the shared add/edit form can be in, including previewing and deleting.
    ''' </summary>
    Private Enum eStatus
        Adding
        Editing
        Preview
        PreviewEditing
        Deleting
    End Enum
    ''' <summary>
    ''' Matches a parameterless Sub so one can be passed to Control.Invoke.
    ''' </summary>
    Private Delegate Sub AdjustCurrentCurrencyDelegate()
    Public Delegate Sub ShowWindowDelegate()
End Class
