''' <summary>
''' Sorts a ListView through ColumnSorter by the column its user clicks; a second click on the same
''' column turns the order round. The column's header text and the order are kept in the current
''' tab's Tabs row (ColumnSortOrder, DirectionSortOrder), from which SortGrid restores them.
''' </summary>
Public Class ListViewSorter

    Private WithEvents lvRef As ListView
    Private oSorter As ColumnSorter
    Public intCol As Integer
    Public soOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.Ascending

    Public Sub New(ByVal lv As ListView)
        lvRef = lv
        oSorter = New ColumnSorter(Me)
    End Sub

    Public ReadOnly Property ListViewRef() As ListView
        Get
            Return lvRef
        End Get
    End Property

    Public ReadOnly Property Column() As Integer
        Get
            Return intCol
        End Get
    End Property

    Public ReadOnly Property SortOrder() As System.Windows.Forms.SortOrder
        Get
            Return soOrder
        End Get
    End Property

    ''' <summary>
    ''' Sorts once by intCol and soOrder; rows added later stay where they are put until the next sort.
    ''' </summary>
    Public Sub DoSort()
        oSorter.SetColumnType()
        lvRef.ListViewItemSorter = oSorter
        lvRef.Sort()
        lvRef.ListViewItemSorter = Nothing
    End Sub

    Private Sub lvRef_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvRef.ColumnClick
        ' A sorter replaced in search_lvs (on a tab change) no longer answers clicks.
        If search_lvs IsNot Me Then Exit Sub
        If e.Column = intCol And soOrder = System.Windows.Forms.SortOrder.Ascending Then
            soOrder = System.Windows.Forms.SortOrder.Descending
        Else
            soOrder = System.Windows.Forms.SortOrder.Ascending
        End If
        intCol = e.Column
        DoSort()

        Dim t As Integer = SeekRecord("Tabs", "Name", SelectedTab)
        If t > -1 Then
            NordaZoDataset.Tables("Tabs").Rows(t)("ColumnSortOrder") = lvRef.Columns(intCol).Text
            NordaZoDataset.Tables("Tabs").Rows(t)("DirectionSortOrder") = soOrder
        End If
    End Sub

End Class
