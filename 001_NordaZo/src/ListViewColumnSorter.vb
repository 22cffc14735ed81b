''' <summary>
''' Plain case-insensitive text sort on one column, with no type detection or prefix handling.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    ' Specify the column to be sorted
    Private ColumnToSort As Integer

    ' Specify the order in which to sort (ascending or descending)
    Private OrderOfSort As SortOrder

    ' Case insensitive comparer object
    Private ObjectCompare As CaseInsensitiveComparer

    ' Class constructor
    Public Sub New()
        ' Initialize the column to '0'
        ColumnToSort = 0

        ' Initialize the sort order to 'none'
        OrderOfSort = SortOrder.None

        ' Initialize the CaseInsensitiveComparer object
        ObjectCompare = New CaseInsensitiveComparer
    End Sub

    ' Perform the comparison of two objects
    ' Compare two listview items and return the result
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Both items need a subitem at ColumnToSort, because SubItems throws when the index is out
        ' of range.
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        ' Cast the objects to be compared to ListViewItem objects
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        ' Compare the two items
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

        ' Calculate the correct return value based on the object 
        ' comparison
        If (OrderOfSort = SortOrder.Ascending) Then
            ' Ascending sort is selected, return typical result of
            ' compare operation
            Return compareResult
        ElseIf (OrderOfSort = SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of
            ' compare operation
            Return (-compareResult)
        Else
            ' Return '0' to indicate that they are equal
            Return 0
        End If
    End Function

    ' Column Sort method to set the column value
    Public Property SortColumn() As Integer
        Set(ByVal valueSet As Integer)
            ' There is no range check here; a bad column only fails once Compare runs.
            ColumnToSort = valueSet
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    ' Order Sort method to set the Sort order
    Public Property Order() As SortOrder
        Set(ByVal valueSet As SortOrder)
            ' The constructor starts at None, and None makes every pair compare equal. Set
            ' Ascending or Descending before sorting, or the order is left unchanged.
            OrderOfSort = valueSet
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property
End Class
