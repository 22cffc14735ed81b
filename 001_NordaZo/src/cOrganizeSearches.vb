''' <summary>
''' Lets the user browse, rename and delete saved searches from the Searches table of
''' NordaZoDataset, listed by name in a ListBox. Loading fills the list and selects the first entry,
''' which fires SelectedIndexChanged to show that entry's name and URL. Every handler maps the
''' selected name back to its row through Databases.SeekRecord, so names work as the key and rename
''' refuses duplicates. Edits change the table and the list together, and closing the form rebuilds
''' the searches menu.
''' </summary>
Public Class cOrganizeSearches

    Private Const CS_DROPSHADOW = &H20000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Private Sub cOrganizeSearches_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Globals.fMain.Icon
        LoadGrid()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub LoadGrid()

        'load the search names into the ListBox

        Dim i As Integer

        ' On an empty table this returns before SetButtons runs, so the list and buttons keep
        ' their current state.
        If NordaZoDataset.Tables("Searches").Rows.Count = 0 Then
            Exit Sub
        End If

        lstSearches.Items.Clear()
        For i = 0 To NordaZoDataset.Tables("Searches").Rows.Count - 1
            lstSearches.Items.Add(NordaZoDataset.Tables("Searches").Rows(i)("Name"))
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which fills the labels for the first
        ' search.
        lstSearches.SelectedIndex = 0
        SetButtons()

    End Sub

    Private Sub SetButtons()

        'set the enabled property of the buttons based on whether there are records

        If NordaZoDataset.Tables("Searches").Rows.Count = 0 Then
            cmdRename.Enabled = False
            cmdDelete.Enabled = False
        Else
            cmdRename.Enabled = True
            cmdDelete.Enabled = True
        End If

    End Sub

    Private Sub lstSearches_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSearches.DoubleClick

        'open the highlighted search in the browser

        Dim iPosition As Integer

        ' A result of -1 means no row has that name, and the double-click then does nothing.
        iPosition = Databases.SeekRecord("Searches", "Name", lstSearches.SelectedItem)
        If iPosition = -1 Then
            Exit Sub
        End If
        RunProgram(NordaZoDataset.Tables("Searches").Rows(iPosition)("URL"))

    End Sub

    Private Sub lstSearches_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSearches.SelectedIndexChanged

        'display the info for the highlighted search

        Dim iPosition As Integer

        ' SelectedIndex is -1 when nothing is highlighted, so the labels are cleared instead of
        ' looking up a row.
        If lstSearches.SelectedIndex = -1 Then
            lblTitle.Text = ""
            lblURL.Text = ""
            Exit Sub
        End If

        iPosition = Databases.SeekRecord("Searches", "Name", lstSearches.SelectedItem)
        If iPosition = -1 Then
            Exit Sub
        End If
        lblTitle.Text = NordaZoDataset.Tables("Searches").Rows(iPosition)("Name")
        lblURL.Text = NordaZoDataset.Tables("Searches").Rows(iPosition)("URL")

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        'remove the highlighted item from the ListBox, remove it from the table, select the next one up and set focus

        Dim i As Integer, iPosition As Integer

        If lstSearches.Items.Count = 0 Then
            Exit Sub
        End If

        'delete record
        iPosition = Databases.SeekRecord("Searches", "Name", lstSearches.SelectedItem)
        ' The row is found by name because the list index need not match the row index.
        If iPosition = -1 Then
            Exit Sub
        End If
        NordaZoDataset.Tables("Searches").Rows(iPosition).Delete()

        'remove from list
        i = lstSearches.SelectedIndex
        lstSearches.Items.RemoveAt(i)

        'set highlight
        If NordaZoDataset.Tables("Searches").Rows.Count > 0 Then
            ' Keeps the highlight next to the removed item: removing index 3 selects index 2, and
            ' removing index 0 selects the new first item.
            If i = 0 Then
                lstSearches.SelectedIndex = 0
            Else
                lstSearches.SelectedIndex = i - 1
            End If
        End If

        SetButtons()
        lstSearches.Focus()

    End Sub

    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click

        'prompt for a new name and rename the record

        Dim iPosition As Integer, sName As String

        If lstSearches.Items.Count = 0 Then
            Exit Sub
        End If

        iPosition = Databases.SeekRecord("Searches", "Name", lstSearches.SelectedItem)
        If iPosition = -1 Then
            Exit Sub
        End If
        ' InputBox returns an empty string on Cancel, so Cancel and a blank name both stop here.
        sName = InputBox("Enter the search name:", "Add to Searches", lstSearches.SelectedItem)
        If sName = "" Then
            Exit Sub
        End If
        ' Names must stay unique because every handler finds rows by name. Entering the unchanged
        ' name also matches this record and shows the message.
        If Databases.SeekRecord("Searches", "Name", sName) > -1 Then
            MsgBox("There is already a search by that name in your list.", MsgBoxStyle.OkOnly, "Add to Searches")
            Exit Sub
        End If
        NordaZoDataset.Tables("Searches").Rows(iPosition)("Name") = sName

        'update list
        lstSearches.Items.RemoveAt(lstSearches.SelectedIndex)
        ' The renamed entry is added again after its removal, so a linear search finds it to
        ' highlight it. iPosition is reused as the loop counter because the row index is no longer
        ' needed.
        lstSearches.Items.Add(sName)
        For iPosition = 0 To lstSearches.Items.Count - 1
            If lstSearches.Items(iPosition) = sName Then
                lstSearches.SelectedIndex = iPosition
                Exit For
            End If
        Next
        lstSearches.Focus()

    End Sub

    ''' <summary>
    ''' Rebuilding the menu here picks up the renames and deletions made in this form.
    ''' </summary>
    Private Sub cOrganizeSearches_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'Update the menu

        DrawSearchesMenu()

    End Sub

End Class
