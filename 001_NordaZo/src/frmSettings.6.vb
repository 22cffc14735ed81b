' Backs a settings form that reorders tabs, picks grid columns, manages sound schemes kept as
' folders under the application's Sounds directory, and tests an account sign-in. Tab moves swap
' neighbouring list entries and then rebuild the "Tabs" table in the list's new order, while
' column edits shuttle names between the current and available lists and only raise ReloadGrid.
' The sound handlers share dataSounds: the scheme handler opens the selected folder's scheme.xml,
' and later handlers seek a record by the event name held in SubItems(1) of the selected list-view
' row before reading or writing its Location. Setting a combo's SelectedIndex in code fires that
' combo's handler, so loading a scheme cascades into the event list and then the filename list.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Partial Public Class frmSettings
  Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Tabs"

  ''' <summary>
  ''' Swaps the selected tab with the one above it and keeps it selected; for example selecting C in
  ''' A, B, C gives A, C, B with the selection on index 1. With nothing selected SelectedIndex is -1
  ''' and SelectedItems.Count is 0, so the guard beeps.
  ''' </summary>
  Private Sub cmdMoveTabUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveTabUp.Click
    If lstTabs.SelectedIndex = 0 Or lstTabs.SelectedItems.Count = 0 Then 'At the top already
      Beep()
      Exit Sub
    End If

    Dim strTemp1 As String, strTemp2 As String
    strTemp1 = CType(lstTabs.Items.Item(lstTabs.SelectedIndex), String)
    strTemp2 = CType(lstTabs.Items.Item(lstTabs.SelectedIndex - 1), String)
    lstTabs.Items.Item(lstTabs.SelectedIndex) = strTemp2
    lstTabs.Items.Item(lstTabs.SelectedIndex - 1) = strTemp1
    lstTabs.SelectedIndex = lstTabs.SelectedIndex - 1
    ' ReloadGrid tells the rest of the form the grid must be rebuilt; the new order is also
    ' written straight to the dataset below.
    ReloadGrid = True

    SaveNewTabOrder()
  End Sub

  Private Sub cmdMoveTabDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveTabDown.Click
    ' Or evaluates both sides; an empty selection is caught by the count test because -1 only
    ' equals Count - 1 when the list is empty.
    If lstTabs.SelectedIndex = lstTabs.Items.Count - 1 Or lstTabs.SelectedItems.Count = 0 Then 'At the bottom already
      Beep()
      Exit Sub
    End If

    Dim strTemp1 As String, strTemp2 As String
    strTemp1 = CType(lstTabs.Items.Item(lstTabs.SelectedIndex), String)
    strTemp2 = CType(lstTabs.Items.Item(lstTabs.SelectedIndex + 1), String)
    lstTabs.Items.Item(lstTabs.SelectedIndex) = strTemp2
    lstTabs.Items.Item(lstTabs.SelectedIndex + 1) = strTemp1
    lstTabs.SelectedIndex = lstTabs.SelectedIndex + 1
    ReloadGrid = True

    SaveNewTabOrder()
  End Sub

  ''' <summary>
  ''' Copies every tab's row, looked up by name, into parallel arrays in list order, then empties
  ''' the "Tabs" table and re-adds the rows in that order, so row order in the table matches the
  ''' list. The copy must finish before Rows.Clear because the lookups index rows of the same table.
  ''' </summary>
  Private Sub SaveNewTabOrder()
    Dim i As Integer
    Dim intCounter As Integer

    Dim strNames(lstTabs.Items.Count - 1) As String
    Dim strSortColumn(lstTabs.Items.Count - 1) As String
    Dim intSortDirection(lstTabs.Items.Count - 1) As Integer
    Dim strClosedTab(lstTabs.Items.Count - 1) As String
    Dim row As DataRow

    For i = 0 To lstTabs.Items.Count - 1
      ' The result is used as a row index into "Tabs", with -1 meaning the name was not found and
      ' its slot is left unfilled.
      intCounter = Databases.SeekRecord("Tabs", "Name", CStr(lstTabs.Items(i)))
      If intCounter > -1 Then
        strNames(i) = CType(NordaZoDataset.Tables("Tabs").Rows(intCounter).Item("Name"), String)
        strSortColumn(i) = CType(NordaZoDataset.Tables("Tabs").Rows(intCounter).Item("ColumnSortOrder"), String)
        intSortDirection(i) = CType(NordaZoDataset.Tables("Tabs").Rows(intCounter).Item("DirectionSortOrder"), Integer)
        strClosedTab(i) = CType(NordaZoDataset.Tables("Tabs").Rows(intCounter).Item("ClosedTab"), String)
      End If
    Next i

    NordaZoDataset.Tables("Tabs").Rows.Clear()
    For i = 0 To lstTabs.Items.Count - 1
      row = NordaZoDataset.Tables("Tabs").NewRow()
      row("Name") = strNames(i)
      row("ColumnSortOrder") = strSortColumn(i)
      row("DirectionSortOrder") = intSortDirection(i)
      row("ClosedTab") = strClosedTab(i)
      NordaZoDataset.Tables("Tabs").Rows.Add(row)
    Next i

    ' Redraws the tabs from the rebuilt table.
    ShowDefaultTabs()
  End Sub

#End Region

#Region "Columns"

#Region "Move Up/Down"

  ''' <summary>
  ''' Moves the first selected column up one place. "Status" is pinned at index 0, so it can never
  ''' move and nothing at index 1 may pass it; for example Status, Title, Price with Price selected
  ''' becomes Status, Price, Title with Price at index 1.
  ''' </summary>
  Private Sub cmdColumnsMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsMoveUp.Click
    If lstCurrentColumns.SelectedIndex = -1 Or lstCurrentColumns.SelectedItems.Count = 0 Then
      Beep()
      Exit Sub
    End If

    If lstCurrentColumns.SelectedItem = "Status" Then
      Beep()
      Exit Sub
    End If

    If lstCurrentColumns.SelectedIndex = 1 Then 'Status at beginning of list, can't move more
      Beep()
      Exit Sub
    End If

    Dim strTemp1 As String, strTemp2 As String
    strTemp1 = CType(lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex), String)
    strTemp2 = CType(lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex - 1), String)
    lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex) = strTemp2
    lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex - 1) = strTemp1

    Dim i As Integer
    ' The index is saved first because clearing the selections sets SelectedIndex to -1.
    Dim tempIndex As Integer = lstCurrentColumns.SelectedIndex
    ' In a multi-select list setting SelectedIndex adds to the existing selection, so every entry
    ' is deselected first to leave only the moved column selected.
    For i = 0 To lstCurrentColumns.Items.Count - 1 'Deselect All
      lstCurrentColumns.SetSelected(i, False)
    Next i
    lstCurrentColumns.SelectedIndex = tempIndex - 1

    ' Only the flag is raised; unlike tab moves, nothing is written to the "Columns" table here.
    ReloadGrid = True
  End Sub

  ''' <summary>
  ''' Mirror of the move up, moving the first selected column down one place; "Status" itself is
  ''' refused, and the last entry cannot move further.
  ''' </summary>
  Private Sub cmdColumnsMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsMoveDown.Click
    If lstCurrentColumns.SelectedIndex = lstCurrentColumns.Items.Count - 1 Or lstCurrentColumns.SelectedItems.Count = 0 Then 'At the bottom already
      Beep()
      Exit Sub
    End If

    If lstCurrentColumns.SelectedItem = "Status" Then
      Beep()
      Exit Sub
    End If

    Dim strTemp1 As String, strTemp2 As String
    strTemp1 = CType(lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex), String)
    strTemp2 = CType(lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex + 1), String)
    lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex) = strTemp2
    lstCurrentColumns.Items.Item(lstCurrentColumns.SelectedIndex + 1) = strTemp1

    Dim i As Integer
    Dim tempIndex As Integer = lstCurrentColumns.SelectedIndex
    For i = 0 To lstCurrentColumns.Items.Count - 1 'Deselect All
      lstCurrentColumns.SetSelected(i, False)
    Next i
    lstCurrentColumns.SelectedIndex = tempIndex + 1

    ReloadGrid = True
  End Sub

  ''' <summary>
  ''' Rebuilds the "Columns" table from the default arrays, which share one index: entry i
  ''' contributes a row with DefaultColumnNames(i) and DefaultColumnWidths(i) only where
  ''' DefaultColumnAtStart(i) is True. Both list boxes are then refilled from the new table.
  ''' </summary>
  Private Sub mnuColumns_Reset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColumns_Reset.Click
    NordaZoDataset.Tables("Columns").Rows.Clear()

    Dim i As Integer
    Dim row As DataRow
    For i = 0 To UBound(GUI.DefaultColumnNames)
      If GUI.DefaultColumnAtStart(i) = True Then
        row = NordaZoDataset.Tables("Columns").NewRow()
        row("Name") = GUI.DefaultColumnNames(i)
        row("Width") = GUI.DefaultColumnWidths(i)
        NordaZoDataset.Tables("Columns").Rows.Add(row)
      End If
    Next i

    lstCurrentColumns.Items.Clear()
    For i = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
      lstCurrentColumns.Items.Add(NordaZoDataset.Tables("Columns").Rows(i).Item("Name"))
    Next i

    ShowAvailableColumns()

  End Sub

#End Region

#Region "Add/Remove"

  ''' <summary>
  ''' Lists, in default order, every default column name that is not already in the current list; a
  ''' linear search of the current list is run for each default.
  ''' </summary>
  Private Sub ShowAvailableColumns()
    Dim i As Integer
    Dim b As Integer
    Dim bF As Boolean

    lstAvailableColumns.Items.Clear()
    For i = 0 To UBound(GUI.DefaultColumnNames) 'Fill list control with columns that can be added
      bF = False
      For b = 0 To lstCurrentColumns.Items.Count - 1
        If lstCurrentColumns.Items(b) = GUI.DefaultColumnNames(i) Then
          bF = True
          Exit For
        End If
      Next b
      If bF = False Then
        lstAvailableColumns.Items.Add((GUI.DefaultColumnNames(i)))
      End If
    Next i
  End Sub

  ''' <summary>
  ''' Moves every selected entry from the available list to the end of the current list. The walk
  ''' runs from the bottom up so that RemoveAt never shifts an entry not yet visited; as a result,
  ''' picking X above Y appends Y first, then X.
  ''' </summary>
  Private Sub AddColumns()
    Dim i As Integer
    Dim b As Integer
    For i = lstAvailableColumns.Items.Count - 1 To 0 Step -1
      If lstAvailableColumns.GetSelected(i) Then
        For b = 0 To UBound(GUI.DefaultColumnNames)
          If GUI.DefaultColumnNames(b) = lstAvailableColumns.Items.Item(i) Then
            If b > lstCurrentColumns.Items.Count - 1 And lstCurrentColumns.Items.Count > 0 Then b = lstCurrentColumns.Items.Count - 1
            lstCurrentColumns.Items.Add(lstAvailableColumns.Items.Item(i))
            Exit For
          End If
        Next b
        lstAvailableColumns.Items.RemoveAt(i)
      End If
    Next i
    ReloadGrid = True
  End Sub

  ''' <summary>
  ''' Only an empty list is refused; with nothing selected AddColumns moves nothing but still raises
  ''' ReloadGrid.
  ''' </summary>
  Private Sub cmdColumnsAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsAdd.Click
    If lstAvailableColumns.Items.Count = 0 Then
      Beep()
      Exit Sub
    End If

    AddColumns()
  End Sub

  ''' <summary>
  ''' Selects every available entry so the shared AddColumns moves them all.
  ''' </summary>
  Private Sub cmdColumnsAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsAddAll.Click
    If lstAvailableColumns.Items.Count = 0 Then
      Beep()
      Exit Sub
    End If

    Dim i As Integer
    For i = 0 To lstAvailableColumns.Items.Count - 1
      lstAvailableColumns.SetSelected(i, True)
    Next i

    AddColumns()
  End Sub
  ''' <summary>
  ''' Same bottom-up walk as AddColumns in the other direction; a selected "Status" is skipped, so
  ''' it always stays in the current list. Removed names are appended to the end of the available
  ''' list rather than put back in default order.
  ''' </summary>
  Private Sub RemoveColumns()
    Dim i As Integer
    Dim b As Integer
    For i = lstCurrentColumns.Items.Count - 1 To 0 Step -1
      If lstCurrentColumns.GetSelected(i) And Not lstCurrentColumns.Items(i) = "Status" Then
        For b = 0 To UBound(GUI.DefaultColumnNames)
          If GUI.DefaultColumnNames(b) = lstCurrentColumns.Items.Item(i) Then
            If b > lstAvailableColumns.Items.Count - 1 And lstAvailableColumns.Items.Count > 0 Then b = lstAvailableColumns.Items.Count - 1
            lstAvailableColumns.Items.Add(lstCurrentColumns.Items.Item(i))
            Exit For
          End If
        Next b
        lstCurrentColumns.Items.RemoveAt(i)
      End If
    Next i
    ReloadGrid = True
  End Sub

  Private Sub cmdColumnsRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsRemove.Click
    If lstCurrentColumns.Items.Count = 0 Then
      Beep()
      Exit Sub
    End If

    RemoveColumns()
  End Sub

  ''' <summary>
  ''' Selects everything and reuses RemoveColumns, which still leaves "Status" behind.
  ''' </summary>
  Private Sub cmdColumnsRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColumnsRemoveAll.Click
    If lstCurrentColumns.Items.Count = 0 Then
      Beep()
      Exit Sub
    End If

    Dim i As Integer
    For i = 0 To lstCurrentColumns.Items.Count - 1
      lstCurrentColumns.SetSelected(i, True)
    Next i

    RemoveColumns()
  End Sub

#End Region

#End Region

#Region "Sounds"

  ''' <summary>
  ''' Fills the scheme combo with the names of the subfolders of Sounds, so a "(No Sounds)" choice
  ''' exists only as a folder of that name. It then selects the entry matching the stored
  ''' SoundScheme setting, which fires the scheme handler to load it.
  ''' </summary>
  Private Sub ShowSchemes()
    cboSoundsScheme.Items.Clear()
    Dim strScheme As String
    Dim i As Integer
    Dim bFoundOne As Boolean = False

    For Each strScheme In Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory & "Sounds")
      ' InStrRev is 1-based, so Mid from i + 1 keeps the text after the last separator, turning a
      ' path ending in Sounds\Default into Default.
      i = InStrRev(strScheme, Path.DirectorySeparatorChar)
      If i > 0 Then
        cboSoundsScheme.Items.Add(Mid(strScheme, i + 1))
      End If
    Next

    For i = 0 To cboSoundsScheme.Items.Count - 1
      If cboSoundsScheme.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("SoundScheme") Then
        cboSoundsScheme.SelectedIndex = i
        bFoundOne = True
        Exit For
      End If
    Next i
    ' An unknown or missing scheme is written back to the settings as "(No Sounds)" and the first
    ' folder is shown.
    If bFoundOne = False Then
      NordaZoDataset.Tables("Settings").Rows(0).Item("SoundScheme") = "(No Sounds)"
      If cboSoundsScheme.Items.Count > 0 Then
        cboSoundsScheme.SelectedIndex = 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' Turns on or off the controls that edit a scheme's sounds; the new-scheme button is not among
  ''' them, so a scheme can still be created while these are disabled.
  ''' </summary>
  Private Sub ToggleSounds(ByVal Value As Boolean)
    cmdSoundsDelete.Enabled = Value
    lstSoundsProgramEvents.Enabled = Value
    cboSoundsFilenames.Enabled = Value
    cmdSoundsPlay.Enabled = Value
    cmdSoundsBrowse.Enabled = Value
  End Sub

  ''' <summary>
  ''' "(No Sounds)" cannot be deleted. Directory.Delete without the recursive flag fails on a folder
  ''' that still has contents, so each file is removed first; the list is then rebuilt and the
  ''' stored scheme re-selected or reset.
  ''' </summary>
  Private Sub cmdSoundsDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSoundsDelete.Click
    If cboSoundsScheme.SelectedItem = "(No Sounds)" Then
      Beep()
      Exit Sub
    End If

    If MsgBox("Are you sure you want to delete this scheme?", MsgBoxStyle.YesNo, "Delete") = MsgBoxResult.Yes Then
      Dim FileList() As String = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem)
      Dim str As String
      For Each str In FileList
        File.Delete(str)
      Next str
      Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem)
      ShowSchemes()
    End If
  End Sub

  Private Sub cmdSoundsNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSoundsNew.Click
    Dim strInput As String = InputBox("Please enter the name of your new sound scheme", "Create")
    ' InputBox returns an empty string on Cancel, so this also covers a cancelled prompt.
    If strInput = "" Then Exit Sub

    If Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & strInput) = True Then
      MsgBox("That scheme is already in your list.  Please select and modifiy it instead", MsgBoxStyle.OkOnly, "Create")
      Exit Sub
    End If

    ' A new scheme is a folder holding scheme.xml with one record per default event name, each
    ' with an empty Location.
    Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & strInput)

    dataSounds.Open(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & strInput & "\scheme.xml")

    Dim i As Integer
    For i = 0 To UBound(GUI.DefaultSchemeNames)
      dataSounds.NewRecord("Name", GUI.DefaultSchemeNames(i))
      dataSounds.SetField("Location", "")
      dataSounds.Update()
    Next i

    ' Selecting the new entry fires the scheme handler, which reloads the event list from the file
    ' just written.
    cboSoundsScheme.Items.Add(strInput)
    For i = 0 To cboSoundsScheme.Items.Count - 1
      If cboSoundsScheme.Items(i) = strInput Then
        cboSoundsScheme.SelectedIndex = i
        Exit For
      End If
    Next i
  End Sub

  ''' <summary>
  ''' Loads the chosen scheme into the event list. For "(No Sounds)" the icons and selections are
  ''' cleared and the editing controls disabled; otherwise each record becomes a row whose first
  ''' column carries the icon and whose SubItems(1) holds the event name that later handlers use as
  ''' the lookup key.
  ''' </summary>
  Private Sub cboSoundsScheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundsScheme.SelectedIndexChanged
    Dim i As Integer
    Dim b As Integer

    Dim Item As ListViewItem

    dataSounds.Open(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\scheme.xml")

    If cboSoundsScheme.SelectedItem = "(No Sounds)" Then
      For i = 0 To lstSoundsProgramEvents.Items.Count - 1
        lstSoundsProgramEvents.Items(i).ImageIndex = -1
        For b = 0 To lstSoundsProgramEvents.Items.Count - 1
          lstSoundsProgramEvents.Items(b).Selected = False
        Next b
      Next i
      ToggleSounds(False)
      cboSoundsFilenames.Items.Clear()
      Exit Sub
    Else
      ToggleSounds(True)
    End If

    Dim strName As String
    Dim strLocation As String

    lstSoundsProgramEvents.Items.Clear()

    dataSounds.FirstRecord()
    ' dataSounds is read like a cursor: FirstRecord, then NextRecord once per record.
    For i = 1 To dataSounds.RecordCount()
      strName = dataSounds.GetField("Name")
      strLocation = dataSounds.GetField("Location")
      ' Location is a file name relative to the scheme folder; an empty Location makes the path
      ' the folder itself, and File.Exists is False for a folder, so that case is also treated as
      ' no sound.
      If Not File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strLocation) Then
        strLocation = ""
      End If
      If strLocation.Trim = "" Then
        Item = lstSoundsProgramEvents.Items.Add("")
      Else
        Item = lstSoundsProgramEvents.Items.Add("", 0)
      End If
      Item.SubItems.Add(strName)
      dataSounds.NextRecord()
    Next i

    ' Selecting the first row fires the event-selection handler, which fills the filename combo.
    If lstSoundsProgramEvents.Items.Count > 0 Then 'Select first item
      lstSoundsProgramEvents.Items(0).Selected = True
    End If

  End Sub

  ''' <summary>
  ''' Walks the records until the one named in the selected row, leaving the dataSounds cursor
  ''' there, and then refreshes the filename combo for that event.
  ''' </summary>
  Private Sub lstSoundsProgramEvents_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSoundsProgramEvents.SelectedIndexChanged
    Dim i As Integer
    Dim strName As String, strLocation As String
    Dim strTargetRecord As String = lstSoundsProgramEvents.Items(Utilities.GetListViewSelected(lstSoundsProgramEvents)).SubItems(1).Text

    dataSounds.FirstRecord()
    For i = 1 To dataSounds.RecordCount()
      strName = dataSounds.GetField("Name")
      strLocation = dataSounds.GetField("Location")
      If strName = strTargetRecord Then
        Exit For
      End If
      dataSounds.NextRecord()
    Next i

    ShowSoundFilenames()

  End Sub

  ''' <summary>
  ''' Lets the user pick a .wav file for the selected event, starting in the scheme folder; a
  ''' cancelled dialog leaves FileName empty and ends the handler.
  ''' </summary>
  Private Sub cmdSoundsBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSoundsBrowse.Click
    Dim OpenFile As New OpenFileDialog
    OpenFile.CheckFileExists = True
    OpenFile.Filter = "Sounds (*.wav)|*.wav"
    OpenFile.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem

    OpenFile.ShowDialog()

    If OpenFile.FileName = "" Then Exit Sub

    Dim i As Integer
    Dim strFilename As String

    i = InStrRev(OpenFile.FileName, Path.DirectorySeparatorChar)
    If i > 0 Then
      strFilename = Mid(OpenFile.FileName, i + 1)
    End If

    ' The comparison is an exact path match, so a file already in the scheme folder is used in
    ' place. Any other file is copied in; if its name is taken, the lowest free number from 1 to
    ' 1000 is appended, so ring.wav becomes ring1.wav when ring1.wav is free.
    If OpenFile.FileName <> AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strFilename Then
      If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strFilename) Then
        i = InStrRev(strFilename, ".")
        If i > 0 Then
          strFilename = Strings.Left(strFilename, i - 1)
          For i = 1 To 1000
            If Not File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strFilename & CType(i, String) & ".wav") Then
              strFilename = strFilename & CType(i, String) & ".wav"
              Exit For
            End If
          Next i
        End If
      End If
      FileSystem.FileCopy(OpenFile.FileName, AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strFilename)
    End If

    cboSoundsFilenames.Items.Add(strFilename)

    ' The chosen name is stored on the selected event's record and its row gets the sound icon
    ' before the combo is rebuilt.
    i = Utilities.GetListViewSelected(lstSoundsProgramEvents)
    dataSounds.Seek("Name", lstSoundsProgramEvents.Items(i).SubItems(1).Text)
    dataSounds.SetField("Location", strFilename)
    dataSounds.Update()
    lstSoundsProgramEvents.Items(i).ImageIndex = 0

    ShowSoundFilenames()
  End Sub

  ''' <summary>
  ''' Also runs on a double-click in the event list. With no filename selected the path ends at the
  ''' scheme folder, File.Exists is False, and nothing plays.
  ''' </summary>
  Private Sub cmdSoundsPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSoundsPlay.Click, lstSoundsProgramEvents.DoubleClick
    Dim Filename As String = CType(cboSoundsFilenames.SelectedItem, String)
    If Filename = "(None)" Then Exit Sub

    Filename = AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & Filename
    If File.Exists(Filename) Then
      GUI.PlaySound(Filename)
    End If
  End Sub

  ''' <summary>
  ''' Lists the scheme folder's .wav files by name with "(None)" last, then selects the entry
  ''' matching the selected event's Location, mapping an empty or missing file to "(None)". Setting
  ''' SelectedIndex fires the filename handler, which writes the choice back, so a Location whose
  ''' file has gone from disk is saved as empty.
  ''' </summary>
  Private Sub ShowSoundFilenames()

    If cboSoundsScheme.SelectedItem = "(No Sounds)" Then
      Exit Sub
    End If

    cboSoundsFilenames.Items.Clear()
    Dim strFilename As String
    Dim strLocation As String
    Dim i As Integer

    For Each strFilename In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem, "*.wav")
      i = InStrRev(strFilename, Path.DirectorySeparatorChar)
      If i > 0 Then
        strFilename = Mid(strFilename, i + 1)
      End If
      cboSoundsFilenames.Items.Add(strFilename)
    Next

    cboSoundsFilenames.Items.Add("(None)")

    dataSounds.Seek("Name", lstSoundsProgramEvents.Items(Utilities.GetListViewSelected(lstSoundsProgramEvents)).SubItems(1).Text)

    For i = 0 To cboSoundsFilenames.Items.Count - 1
      strLocation = dataSounds.GetField("Location")
      If Not File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & cboSoundsScheme.SelectedItem & "\" & strLocation) Then
        strLocation = ""
      End If
      If strLocation = "" Then
        strLocation = "(None)"
      End If
      If cboSoundsFilenames.Items(i) = strLocation Then
        cboSoundsFilenames.SelectedIndex = i
        Exit Sub
      End If
    Next i

  End Sub

  ''' <summary>
  ''' Stores the chosen file name, or an empty string for "(None)", on the selected event's record
  ''' and updates its icon to match; Refresh repaints the row.
  ''' </summary>
  Private Sub cboSoundsFilenames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoundsFilenames.SelectedIndexChanged
    Dim i As Integer
    Dim strFilename As String = CType(cboSoundsFilenames.SelectedItem, String)
    If strFilename = "(None)" Then strFilename = ""

    i = Utilities.GetListViewSelected(lstSoundsProgramEvents)
    dataSounds.Seek("Name", lstSoundsProgramEvents.Items(i).SubItems(1).Text)
    dataSounds.SetField("Location", strFilename)
    dataSounds.Update()

    If strFilename = "" Then
      lstSoundsProgramEvents.Items(i).ImageIndex = -1
    Else
      lstSoundsProgramEvents.Items(i).ImageIndex = 0
    End If
    lstSoundsProgramEvents.Refresh()

  End Sub

#End Region

#Region "eBay Accounts"

  ''' <summary>
  ''' Pumps messages with DoEvents until BusyFlag clears so the sign-in test cannot overlap other
  ''' work; this wait happens even before the selection check. The wait cursor is restored in both
  ''' branches before the result box is shown.
  ''' </summary>
  Private Sub cmdTestAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestAccount.Click
    Do
      Application.DoEvents()
    Loop While BusyFlag

    If lsteBayAccounts.SelectedIndex = -1 Then
      Beep()
      Exit Sub
    End If

    Me.Cursor = Cursors.WaitCursor
    If Ebay.SignIn(CType(lsteBayAccounts.SelectedItem, String), True) = True Then
      Me.Cursor = Cursors.Default
      MsgBox("NordaZo was successfully able to sign into eBay using your information.", MsgBoxStyle.OkOnly, "Test Account")
    Else
      Me.Cursor = Cursors.Default
      MsgBox("NordaZo was unable to sign into eBay using your information.  Please check the log for more details.", MsgBoxStyle.OkOnly, "Test Account")
    End If
  End Sub

#End Region

End Class
