' Lets the user sort the main window's toolbar buttons into a list of shown ones and a list of
' hidden ones, working from fMain.ToolStrip. On load, each ListView gets an icon column and a text
' column, the image list gets one image per toolbar item, and each toolbar item with an image goes
' into the current or available list depending on its Visible flag. Each list row's ImageIndex is
' the toolbar item's position, so the image list must be filled before the rows are built. The add
' and remove buttons move the first selected row from one list to the other, keeping its image
' index and text.
Imports System.Windows.Forms.ListView

Partial Public Class cCustomizeToolbar
    ''' <summary>
    ''' Window class style flag that has Windows draw a drop shadow under the form.
    ''' </summary>
    Private Const CS_DROPSHADOW As Int32 = &H20000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams

            ' The shadow style is added only when DetectOS reports XP or newer; otherwise the base
            ' class style is returned unchanged.
            If DetectOS.RunningXPorNewer() Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cCustomizeToolbar_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub cCustomizeToolbar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon

        lstCurrent.Columns.Clear()
        ' Column 0 holds empty text, so only the icon shows there, and the toolbar text goes in
        ' the 145-wide second column.
        lstCurrent.Columns.Add("icon", 43, System.Windows.Forms.HorizontalAlignment.Left)
        lstCurrent.Columns.Add("text", 145, System.Windows.Forms.HorizontalAlignment.Left)

        lstAvailable.Columns.Clear()
        lstAvailable.Columns.Add("icon", 43, System.Windows.Forms.HorizontalAlignment.Left)
        lstAvailable.Columns.Add("text", 145, System.Windows.Forms.HorizontalAlignment.Left)

        ' LoadIcons uses toolbar positions as image indexes, and those only line up once this has
        ' added one image per toolbar item.
        PopulateImagelist()
        LoadIcons()
    End Sub

    Private Sub LoadIcons()
        ' Load both lists into the ListViews
        For i As Integer = 0 To fMain.ToolStrip.Items.Count - 1
            ' Items without an image get no row in either list, but they still use a slot in the
            ' image list.
            If fMain.ToolStrip.Items(i).Image IsNot Nothing Then
                Dim X As System.Windows.Forms.ListViewItem
                If fMain.ToolStrip.Items(i).Visible Then ' Visible ones go in the Current list
                    X = Me.lstCurrent.Items.Add("")
                Else ' Other ones go in the available list
                    X = Me.lstAvailable.Items.Add("")
                End If
                ' For example, the fourth toolbar item gets image 3, so the row's ImageIndex also
                ' records which toolbar item it stands for.
                X.ImageIndex = i
                X.SubItems.Add(fMain.ToolStrip.Items(i).Text)
            End If
        Next
    End Sub

    ' This adds every toolbar icon to the imagelist.
    Private Sub PopulateImagelist()
        For i As Integer = 0 To fMain.ToolStrip.Items.Count - 1
            If fMain.ToolStrip.Items(i).Image IsNot Nothing Then
                Me.imgGrid.Images.Add(fMain.ToolStrip.Items(i).Image)
            Else
                ' Blank placeholder keeps image positions equal to toolbar positions.
                Me.imgGrid.Images.Add(New System.Drawing.Bitmap(1, 1))
            End If
        Next
    End Sub

    Private Sub cmdColumnsRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColumnsRemove.Click
        ' Nothing happens when no row is selected, and only the first selected row is moved.
        If lstCurrent.SelectedItems.Count = 0 Then Exit Sub

        ' Add item to available list
        Dim ItemName As String = Me.lstCurrent.SelectedItems(0).SubItems(1).Text
        ' Name and index are read before Remove, because the selected row is gone afterwards.
        Dim ItemIndex As Integer = Me.lstCurrent.SelectedItems(0).ImageIndex
        Me.lstCurrent.SelectedItems(0).Remove()

        ' The moved row is added at the end of the available list, not at its former place.
        Dim X As ListViewItem = Me.lstAvailable.Items.Add("")
        X.ImageIndex = ItemIndex
        X.SubItems.Add(ItemName)
    End Sub

    Private Sub cmdColumnsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColumnsAdd.Click
        ' This mirrors the remove button: it does nothing without a selection and moves only the
        ' first selected row.
        If lstAvailable.SelectedItems.Count = 0 Then Exit Sub

        ' Add item from available list
        Dim ItemName As String = Me.lstAvailable.SelectedItems(0).SubItems(1).Text
        Dim ItemIndex As Integer = Me.lstAvailable.SelectedItems(0).ImageIndex
        Me.lstAvailable.SelectedItems(0).Remove()

        ' The row is added at the end of the current list.
        Dim X As ListViewItem = Me.lstCurrent.Items.Add("")
        X.ImageIndex = ItemIndex
        X.SubItems.Add(ItemName)
    End Sub
End Class
