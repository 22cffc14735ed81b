' Drives the main auction list and the menus around it from the shared dataset. ShowColumns builds
' the headers from the Columns table. LoadGrid then adds one blank row for each auction on the
' selected tab and hands it to DrawGridLine, which fills the cells, picks a text colour, sorts the
' auction into win, loss, bidding, watching or blacklist groups and drops it if the filter menu
' hides those groups. SetBackground, UpdateTimeLeftColumn and SortGrid finish the view, and
' SetToolbarIcons enables commands. Each list item's Tag holds its item number, and every later
' routine finds the matching Auctions row from it, so list order and dataset row order never need
' to agree.
Imports System.IO
''' <summary>
''' Main-window helpers: fills and colours lstAuctions, filters rows, keeps Time Left current, sets
''' menu states, plays sounds and saves settings on exit. Everything works on fMain and the shared
''' NordaZoDataset.
''' </summary>
Module GUI

    ''' <summary>
    ''' Sixteen slots, indices 0 to 15, all filled by InitializeDefaultColumns. Widths are held as
    ''' text, the same form that ShowColumns reads from the Columns table and SaveColumnWidths
    ''' writes back.
    ''' </summary>
    Public DefaultColumnNames(15) As String
    Public DefaultColumnWidths(15) As String
    Public DefaultColumnAtStart(15) As Boolean

    ''' <summary>
    ''' Within this module only SetWindowAsTopMost calls this; its Boolean result is stored but
    ''' never checked.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
    ''' <summary>
    ''' Public so other code can free icon handles; ClearBusyFlag uses it to release the handle made
    ''' by Bitmap.GetHicon once the icon has been cloned.
    ''' </summary>
    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Integer

    ''' <summary>
    ''' Passed together to SetWindowPos, these two flags make it ignore the X, Y, cx and cy
    ''' arguments, so only the window's Z-order changes.
    ''' </summary>
    Private Const SWP_NOSIZE = 1
    Private Const SWP_NOMOVE = 2
    ''' <summary>
    ''' Standard Win32 insert-after handles; the topmost one places a window above every non-topmost
    ''' window.
    ''' </summary>
    Private ReadOnly HWND_TOPMOST As New IntPtr(-1)
    Private ReadOnly HWND_NOTOPMOST As New IntPtr(-2)

    ''' <summary>
    ''' Thirteen slots, indices 0 to 12, all filled by InitializeDefaultSchemes.
    ''' </summary>
    Public DefaultSchemeNames(12) As String
    ''' <summary>
    ''' The name and URL arrays form parallel pairs: the name at index i belongs with the domain at
    ''' the same index. They are filled by InitializeRegions.
    ''' </summary>
    Public DefaultRegionNames(10) As String
    Public DefaultRegionURLs(10) As String
    ''' <summary>
    ''' A second, finer pairing of 23 entries, one country per domain, kept apart from the grouped
    ''' region list above.
    ''' </summary>
    Public DefaultViewItemPageRegionNames(22) As String
    Public DefaultViewItemPageRegionURLs(22) As String

    ''' <summary>
    ''' Name of the tab whose auctions are listed. It is compared with each auction's Tab field,
    ''' with Tabs.Name, and with the trimmed text of each tab page.
    ''' </summary>
    Public SelectedTab As String
    ''' <summary>
    ''' Set True only for the span in which ShowTabs clears and re-adds the tab pages and menu
    ''' items.
    ''' </summary>
    Public ChangingTabs As Boolean
    ''' <summary>
    ''' Index of the Time Left header in lstAuctions, or -1 when that column is not shown.
    ''' ShowColumns sets it, and UpdateTimeLeftColumn exits early on -1.
    ''' </summary>
    Private TimeLeftColumn As Integer

    ''' <summary>
    ''' Raises the form above all non-topmost windows without moving or resizing it.
    ''' </summary>
    Public Sub SetWindowAsTopMost(ByVal f As Form)
        Dim success As Boolean = SetWindowPos(f.Handle, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
    End Sub

    ''' <summary>
    ''' Fills both parallel region tables. The first groups several countries under a shared domain,
    ''' such as three countries in one entry; the second lists one country per domain. Indices must
    ''' stay aligned between each name array and its URL array.
    ''' </summary>
    Public Sub InitializeRegions()
        DefaultRegionNames(0) = "Australia"
        DefaultRegionURLs(0) = "ebay.com.au"

        DefaultRegionNames(1) = "Austria, Germany, Switzerland"
        DefaultRegionURLs(1) = "ebay.de"

        DefaultRegionNames(2) = "Belgium"
        DefaultRegionURLs(2) = "ebay.be"

        DefaultRegionNames(3) = "Canada"
        DefaultRegionURLs(3) = "ebay.ca"

        DefaultRegionNames(4) = "France"
        DefaultRegionURLs(4) = "ebay.fr"

        DefaultRegionNames(5) = "Ireland, Sweden, United Kingdom"
        DefaultRegionURLs(5) = "ebay.co.uk"

        DefaultRegionNames(6) = "Italy"
        DefaultRegionURLs(6) = "ebay.it"

        DefaultRegionNames(7) = "Netherlands"
        DefaultRegionURLs(7) = "ebay.nl"

        DefaultRegionNames(8) = "Spain"
        DefaultRegionURLs(8) = "es.ebay.com"

        DefaultRegionNames(9) = "Taiwan"
        DefaultRegionURLs(9) = "tw.ebay.com"

        DefaultRegionNames(10) = "United States"
        DefaultRegionURLs(10) = "ebay.com"

        DefaultViewItemPageRegionNames(0) = "Australia"
        DefaultViewItemPageRegionURLs(0) = "ebay.com.au"

        DefaultViewItemPageRegionNames(1) = "Austria"
        DefaultViewItemPageRegionURLs(1) = "ebay.at"

        DefaultViewItemPageRegionNames(2) = "Belgium"
        DefaultViewItemPageRegionURLs(2) = "ebay.be"

        DefaultViewItemPageRegionNames(3) = "Canada"
        DefaultViewItemPageRegionURLs(3) = "ebay.ca"

        DefaultViewItemPageRegionNames(4) = "China"
        DefaultViewItemPageRegionURLs(4) = "ebay.com.cn"

        DefaultViewItemPageRegionNames(5) = "France"
        DefaultViewItemPageRegionURLs(5) = "ebay.fr"

        DefaultViewItemPageRegionNames(6) = "Germany"
        DefaultViewItemPageRegionURLs(6) = "ebay.de"

        DefaultViewItemPageRegionNames(7) = "Hong Kong"
        DefaultViewItemPageRegionURLs(7) = "ebay.com.hk"

        DefaultViewItemPageRegionNames(8) = "India"
        DefaultViewItemPageRegionURLs(8) = "ebay.in"

        DefaultViewItemPageRegionNames(9) = "Ireland"
        DefaultViewItemPageRegionURLs(9) = "ebay.ie"

        DefaultViewItemPageRegionNames(10) = "Italy"
        DefaultViewItemPageRegionURLs(10) = "ebay.it"

        DefaultViewItemPageRegionNames(11) = "Japan"
        DefaultViewItemPageRegionURLs(11) = "ebay.co.jp"

        DefaultViewItemPageRegionNames(12) = "Malaysia"
        DefaultViewItemPageRegionURLs(12) = "ebay.com.my"

        DefaultViewItemPageRegionNames(13) = "Netherlands"
        DefaultViewItemPageRegionURLs(13) = "ebay.nl"

        DefaultViewItemPageRegionNames(14) = "Philippines"
        DefaultViewItemPageRegionURLs(14) = "ebay.ph"

        DefaultViewItemPageRegionNames(15) = "Poland"
        DefaultViewItemPageRegionURLs(15) = "ebay.pl"

        DefaultViewItemPageRegionNames(16) = "Singapore"
        DefaultViewItemPageRegionURLs(16) = "ebay.com.sg"

        DefaultViewItemPageRegionNames(17) = "Spain"
        DefaultViewItemPageRegionURLs(17) = "ebay.es"

        DefaultViewItemPageRegionNames(18) = "Switzerland"
        DefaultViewItemPageRegionURLs(18) = "ebay.ch"

        DefaultViewItemPageRegionNames(19) = "Thailand"
        DefaultViewItemPageRegionURLs(19) = "ebay.co.th"

        DefaultViewItemPageRegionNames(20) = "United Kingdom"
        DefaultViewItemPageRegionURLs(20) = "ebay.co.uk"

        DefaultViewItemPageRegionNames(21) = "United States"
        DefaultViewItemPageRegionURLs(21) = "ebay.com"

        DefaultViewItemPageRegionNames(22) = "Vietnam"
        DefaultViewItemPageRegionURLs(22) = "ebay.vn"
    End Sub

    ''' <summary>
    ''' Writes all thirteen event labels in fixed index order; code that reads a label by position
    ''' relies on this order.
    ''' </summary>
    Public Sub InitializeDefaultSchemes()
        DefaultSchemeNames(0) = "A bid has been placed"
        DefaultSchemeNames(1) = "An auction is ending soon"
        DefaultSchemeNames(2) = "You are the winner #1"
        DefaultSchemeNames(3) = "You are the winner #2"
        DefaultSchemeNames(4) = "You are the winner #3"
        DefaultSchemeNames(5) = "You have lost #1"
        DefaultSchemeNames(6) = "You have lost #2"
        DefaultSchemeNames(7) = "You have lost #3"
        DefaultSchemeNames(8) = "Importing auction started"
        DefaultSchemeNames(9) = "Importing auction complete"
        DefaultSchemeNames(10) = "You have received positive feedback"
        DefaultSchemeNames(11) = "You have received negative feedback"
        DefaultSchemeNames(12) = "An important notice has arrived"
    End Sub

    ''' <summary>
    ''' Sets sixteen default headers with pixel widths as text. Eight of them (Status, Item,
    ''' Description, Price, My Bid, High Bidder, Auction Ends, Time Left) have the AtStart flag
    ''' True. Index 0 is Status, which ShowColumns shows with an empty header and DrawGridLine fills
    ''' with an image instead of text.
    ''' </summary>
    Public Sub InitializeDefaultColumns()
        DefaultColumnNames(0) = "Status"
        DefaultColumnWidths(0) = "20"
        DefaultColumnAtStart(0) = True

        DefaultColumnNames(1) = "Item"
        DefaultColumnWidths(1) = "88"
        DefaultColumnAtStart(1) = True

        DefaultColumnNames(2) = "Description"
        DefaultColumnWidths(2) = "245"
        DefaultColumnAtStart(2) = True

        DefaultColumnNames(3) = "Bids"
        DefaultColumnWidths(3) = "70"
        DefaultColumnAtStart(3) = False

        DefaultColumnNames(4) = "Quantity"
        DefaultColumnWidths(4) = "70"
        DefaultColumnAtStart(4) = False

        DefaultColumnNames(5) = "Price"
        DefaultColumnWidths(5) = "70"
        DefaultColumnAtStart(5) = True

        DefaultColumnNames(6) = "Buy it Now"
        DefaultColumnWidths(6) = "70"
        DefaultColumnAtStart(6) = False

        DefaultColumnNames(7) = "Shipping"
        DefaultColumnWidths(7) = "70"
        DefaultColumnAtStart(7) = False

        DefaultColumnNames(8) = "My Bid"
        DefaultColumnWidths(8) = "70"
        DefaultColumnAtStart(8) = True

        DefaultColumnNames(9) = "High Bidder"
        DefaultColumnWidths(9) = "75"
        DefaultColumnAtStart(9) = True

        DefaultColumnNames(10) = "Seller"
        DefaultColumnWidths(10) = "75"
        DefaultColumnAtStart(10) = False

        DefaultColumnNames(11) = "My Account"
        DefaultColumnWidths(11) = "75"
        DefaultColumnAtStart(11) = False

        DefaultColumnNames(12) = "Auction Ends"
        DefaultColumnWidths(12) = "109"
        DefaultColumnAtStart(12) = True

        DefaultColumnNames(13) = "Time Left"
        DefaultColumnWidths(13) = "74"
        DefaultColumnAtStart(13) = True

        DefaultColumnNames(14) = "Transaction Status"
        DefaultColumnWidths(14) = "140"
        DefaultColumnAtStart(14) = False

        DefaultColumnNames(15) = "Notes"
        DefaultColumnWidths(15) = "250"
        DefaultColumnAtStart(15) = False
    End Sub

    ''' <summary>
    ''' Click handler that ShowTabs attaches to each per-tab item under the Update Auctions menu. It
    ''' updates every auction whose Tab equals the item's text. It beeps and does nothing while
    ''' BusyFlag is set or when there are no auctions.
    ''' </summary>
    Public Sub mnuUpdateAuctionsByTabs_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If BusyFlag Then
            Beep()
            Exit Sub
        End If
        ' The menu text is the bare tab name, because ShowTabs builds these items without the
        ' padding it adds to tab page captions.
        Dim s As String = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            Beep()
            Exit Sub
        End If
        ' Turns on UpdatingAuctions and enables the cancel menu item. The loop checks the flag
        ' again before each row, so anything that clears it partway through causes the remaining
        ' rows to be skipped rather than updated.
        SetUpdatingAuctions(True)

        For i As Integer = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
            If NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = s Then
                If UpdatingAuctions Then
                    UpdateAuction(NordaZoDataset.Tables("Auctions").Rows(i)("ItemNumber"))
                End If
            End If
        Next
        ' Always reached after the loop, so the flag and the cancel item are reset even when
        ' nothing matched the tab.
        SetUpdatingAuctions(False)
    End Sub

    ''' <summary>
    ''' Moves every selected auction to the tab named by the clicked context menu item, which is a
    ''' classic MenuItem rather than a ToolStrip item. Rows moved to another tab leave the view,
    ''' because the list shows only SelectedTab.
    ''' </summary>
    Public Sub mnuChangeTabs_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If fMain.lstAuctions.SelectedItems.Count = 0 Then Exit Sub
        Dim s As String = CType(sender, System.Windows.Forms.MenuItem).Text
        ' Runs from the last selected item down, because Remove shrinks SelectedItems; lower
        ' indices stay valid while higher ones are removed.
        For i As Integer = fMain.lstAuctions.SelectedItems.Count - 1 To 0 Step -1
            Dim ItemNumber As String = fMain.lstAuctions.SelectedItems(i).Tag
            Dim r As Integer = SeekRecord("Auctions", "ItemNumber", ItemNumber)
            NordaZoDataset.Tables("Auctions").Rows(r)("Tab") = s
            ' An auction moved onto the tab already shown keeps its row; only rows that now belong
            ' to another tab are taken out of the list.
            If s <> SelectedTab Then
                fMain.lstAuctions.SelectedItems(i).Remove()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds three things from the Tabs table, in table order: the change-tab context menu, the
    ''' per-tab entries under Update Auctions, and the tab pages. It then reselects SelectedTab. Old
    ''' handlers go away with the cleared or disposed items, so each click handler is attached once
    ''' per rebuild.
    ''' </summary>
    Public Sub ShowTabs()
        ChangingTabs = True
        fMain.Tabs.TabPages.Clear()
        fMain.mnuAuctionsChangeTab.MenuItems.Clear()

        ' Disposing an item also removes it from DropDownItems, so the loop runs from the end down
        ' to index 4. This leaves the four fixed leading entries and removes only the tab items
        ' added by an earlier call.
        If fMain.UpdateAuctionsToolStripMenuItem.DropDownItems.Count > 4 Then 'Skip separator,update all column/tab
            For i As Integer = fMain.UpdateAuctionsToolStripMenuItem.DropDownItems.Count - 1 To 4 Step -1
                fMain.UpdateAuctionsToolStripMenuItem.DropDownItems(i).Dispose()
            Next
        End If

        Dim TabName As String
        For i As Integer = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            TabName = NordaZoDataset.Tables("Tabs").Rows(i)("Name")

            Dim mnu As New MenuItem(TabName)
            fMain.mnuAuctionsChangeTab.MenuItems.Add(mnu)
            AddHandler mnu.Click, AddressOf mnuChangeTabs_Click

            Dim mnuA As New ToolStripMenuItem(TabName)
            AddHandler mnuA.Click, AddressOf mnuUpdateAuctionsByTabs_Click
            fMain.UpdateAuctionsToolStripMenuItem.DropDownItems.Add(mnuA)

            Dim t As New TabPage
            ' Three spaces pad each side of the caption. Lookups therefore compare Text.Trim, so a
            ' caption of "   Watching   " matches a SelectedTab of "Watching".
            t.Text = "   " & TabName & "   "
            fMain.Tabs.TabPages.Add(t)
            t = Nothing
        Next
        ' Cleared before the selection below is set, so that final selection change happens with
        ' ChangingTabs False.
        ChangingTabs = False

        ' When no page matches SelectedTab, for example after the tab was renamed or deleted, the
        ' loop finishes and the first page is selected instead.
        For i As Integer = 0 To fMain.Tabs.TabPages.Count - 1
            If fMain.Tabs.TabPages.Item(i).Text.Trim = SelectedTab Then
                fMain.Tabs.SelectedIndex = i
                Exit Sub
            End If
        Next
        fMain.Tabs.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Adds one header per Columns row in table order, so list column i always corresponds to
    ''' Columns row i. DrawGridLine depends on that mapping when it reads Columns.Rows(i) to fill
    ''' subitem i.
    ''' </summary>
    Public Sub ShowColumns()
        Dim i As Integer
        Dim h As System.Windows.Forms.ColumnHeader
        Dim Name As String
        Dim Width As String

        fMain.lstAuctions.Columns.Clear()
        TimeLeftColumn = -1

        For i = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
            Name = NordaZoDataset.Tables("Columns").Rows(i)("Name")
            Width = NordaZoDataset.Tables("Columns").Rows(i)("Width")
            ' Status gets a blank header because its cell carries only an image. SaveColumnWidths
            ' matches headers by text, so this blank header finds no Columns row there.
            If Name = "Status" Then Name = ""
            h = New System.Windows.Forms.ColumnHeader
            h.Text = Name
            ' The Width text is converted to Integer here. A non-numeric stored width would throw
            ' an exception and stop the header loop.
            h.Width = Width
            fMain.lstAuctions.Columns.Add(h)
            h = Nothing
            ' Because exactly one header is added per row, the row index i is also the list column
            ' index saved in TimeLeftColumn.
            If Name = "Time Left" Then
                TimeLeftColumn = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the current header widths back into the Columns table by matching header text to
    ''' Name, skipping headers with no match. CleanupOnExit calls this before SaveDatabase so that
    ''' resized columns are persisted.
    ''' </summary>
    Public Sub SaveColumnWidths()
        Dim i As Integer
        Dim r As Integer

        For i = 0 To fMain.lstAuctions.Columns.Count - 1
            r = SeekRecord("Columns", "Name", fMain.lstAuctions.Columns.Item(i).Text)
            If r > -1 Then
                NordaZoDataset.Tables("Columns").Rows(r)("Width") = fMain.lstAuctions.Columns.Item(i).Width.ToString
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restores the sort saved for the current tab. It finds the list column whose header equals
    ''' the tab's ColumnSortOrder, sets the direction from DirectionSortOrder, and then sorts. Any
    ''' runtime error jumps to Ex and ends the sub without a message.
    ''' </summary>
    Public Sub SortGrid()
        On Error GoTo Ex

        Dim i As Integer
        Dim Found As Boolean
        'First find the PREVIOUSLY sorted column
        Dim t As Integer
        t = SeekRecord("Tabs", "Name", SelectedTab)

        ' When SelectedTab has no Tabs row, search_lvs keeps whatever column and direction it last
        ' had, and DoSort still runs with them.
        If t > -1 Then
            ' Found is needed as well as i: when the loop completes without Exit For, i ends at
            ' Columns.Count, which is not a valid column.
            For i = 0 To fMain.lstAuctions.Columns.Count - 1
                If fMain.lstAuctions.Columns.Item(i).Text = NordaZoDataset.Tables("Tabs").Rows(t)("ColumnSortOrder") Then
                    Found = True
                    Exit For
                End If
            Next
            ' The saved direction is applied even when the column falls back to 0.
            search_lvs.soOrder = NordaZoDataset.Tables("Tabs").Rows(t)("DirectionSortOrder")
            If Not Found Then
                'CANNOT Sort by a column that was not found
                'A changed column caused this. (Previously sorted by an item or feedback score)
                search_lvs.intCol = 0
            Else
                search_lvs.intCol = i
            End If
        End If

        ' Runs on both paths, so the list is sorted every time the tab row is found, and also when
        ' it is not.
        search_lvs.DoSort()
        Exit Sub
Ex:
    End Sub

    ''' <summary>
    ''' Clears the list and, when auctions exist, adds a row for each auction on SelectedTab. Each
    ''' row starts with one cell per Columns row, so DrawGridLine can write every SubItems index.
    ''' After filling, it stripes, refreshes the countdowns, sorts and updates the toolbar.
    ''' DisableChanging is held True for the whole fill; the empty-table path exits before setting
    ''' it.
    ''' </summary>
    Public Sub LoadGrid()
        Dim i As Integer
        Dim j As Integer
        Dim itmx As ListViewItem

        fMain.lstAuctions.Items.Clear()

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            SetToolbarIcons()
            Exit Sub
        End If

        DisableChanging = True
        For i = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
            If NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = SelectedTab Then
                ' Add returns the new item at the end of the list. If DrawGridLine removes it, the
                ' next Add reuses the same index, so Index values never go stale inside this loop.
                itmx = fMain.lstAuctions.Items.Add("")
                ' The item's own text is cell 0, so only Columns.Count - 1 subitems are added.
                ' With sixteen Columns rows that makes one item text plus fifteen subitems,
                ' sixteen cells in all.
                For j = 1 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                    itmx.SubItems.Add("")
                Next j
                '  draw the grid line
                DrawGridLine(itmx.Index, i, False)
                ' While the program is starting up, DoEvents lets the window repaint between rows
                ' of a long list.
                If Loading Then Application.DoEvents()
            End If
        Next
        ' Stripes follow row positions. SortGrid then reorders the rows, and SetToolbarIcons
        ' begins with SetBackground, so the stripes are recomputed after sorting.
        SetBackground(fMain.lstAuctions)
        UpdateTimeLeftColumn()

        SortGrid()

        SetToolbarIcons()
        DisableChanging = False
    End Sub

    ''' <summary>
    ''' Fills list item Index from Auctions row UserRow, sets its Tag and text colour, and records
    ''' which filter groups the auction falls into. It then removes the item when the filter menu
    ''' hides those groups. Callers must pass an Index that exists in lstAuctions and a valid
    ''' UserRow. Any exception is swallowed, leaving the item partly drawn.
    ''' </summary>
    Public Sub DrawGridLine(ByVal Index As Integer, ByVal UserRow As Integer, Optional ByVal Refresh As Boolean = True)
        Dim i As Integer
        Dim s As String
        Dim s2 As String
        Dim imgIndex As Integer
        Dim AuctionClosed As Boolean

        Dim ImportingAuction As Boolean = False
        Dim MyAuction As Boolean = False
        Dim WillLose As Boolean = False
        Dim Won As Boolean = False
        Dim Lost As Boolean = False
        Dim IsClosedAuction As Boolean = False
        Dim Remove As Boolean = False
        Dim Blacklisted As Boolean = False

        Try
            ' DateDiff counts whole seconds to the end time. Zero or fewer means the auction is
            ' treated as closed for both colouring and filtering.
            If DateDiff(DateInterval.Second, Now(), NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes")) < 1 Then
                AuctionClosed = True
            End If

            ' Every statement after the column Select, from setting the Tag to the blacklist
            ' check, is inside this loop and reruns for each column with the same inputs. The
            ' flags are only ever set to True, so repeating them does not change the result.
            For i = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                s = ""
                If i = 0 Then
                    'Status column
                    imgIndex = -1
                    ' The image index starts at -1 for no image. It becomes 1 when a picture for
                    ' the item exists in the Auctions folder next to the program, and 0 when the
                    ' row is marked Changed. Changed is tested last, so it wins when both apply.
                    If (File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & NordaZoDataset.Tables("Auctions").Rows(UserRow)("ItemNumber") & ".jpg")) Then
                        imgIndex = 1
                    End If
                    If CType(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Changed"), Boolean) Then
                        imgIndex = 0
                    End If

                    fMain.lstAuctions.Items(Index).ImageIndex = imgIndex
                Else
                    ' Cells are chosen by column name, not position; a column name not listed here
                    ' leaves its cell empty.
                    Select Case NordaZoDataset.Tables("Columns").Rows(i)("Name").ToString
                        Case "Item"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("ItemNumber")) Then Exit Select
                            s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("ItemNumber")
                        Case "Description"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Title")) Then Exit Select
                            s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Title")
                            ' A reserve auction gets a suffix on its title, for example "Camera"
                            ' becomes "Camera (Reserve met)" or "Camera (Reserve not met)".
                            If NordaZoDataset.Tables("Auctions").Rows(UserRow)("Reserve") = True Then
                                If NordaZoDataset.Tables("Auctions").Rows(UserRow)("ReserveMet") = True Then
                                    s = s & " (Reserve met)"
                                Else
                                    s = s & " (Reserve not met)"
                                End If
                            End If
                        Case "Price"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("CurrentBid")) Then Exit Select
                            s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("CurrentBid")
                            ' An empty current bid falls back to the Buy It Now price. A
                            ' CurrentBid of "" with a BuyItNowPrice of "25.00" shows "25.00"; when
                            ' both are empty the cell stays blank.
                            If s = "" And Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice") = "" Then
                                s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice")
                            End If

                        Case "My Account"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("BiddingAccount")) Then Exit Select
                            ' ShowBlank turns empty text into "-", so empty string fields show a
                            ' dash instead of a blank cell.
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("BiddingAccount"))
                        Case "Transaction Status"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("PurchaseStatus")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("PurchaseStatus"))

                        Case "Bids"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("NumberOfBids")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("NumberOfBids"))

                        Case "Quantity"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Quantity")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Quantity"))

                        Case "Buy it Now"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice"))

                        Case "Shipping"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Shipping")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Shipping"))

                        Case "My Bid"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidAmount")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidAmount"))
                            ' A dash means no bid amount is stored, so no currency is added.
                            ' Otherwise the currency text is put in front, for example
                            ' MyBidCurrency "$" and amount "12.50" give "$12.50".
                            If s = "-" Then Exit Select
                            s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidCurrency") & s

                        Case "High Bidder"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder")) Then Exit Select
                            s = ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder"))
                            If s = "-" Then
                                s = "- "
                            End If

                        Case "Seller"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Seller")) Then Exit Select
                            s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Seller")

                        Case "Auction Ends"
                            If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes")) Then Exit Select
                            ' The end time is formatted, passed through ConvertToStandardTime, and
                            ' its last two characters are replaced with "am" or "pm". Any value
                            ' that does not end in "AM" takes the "pm" branch.
                            s = Format(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes"), "MMM-dd-yy h:mm tt")
                            s = ConvertToStandardTime(s)
                            If Right(s, 2) = "AM" Then
                                s = Left(s, Len(s) - 2) & "am"
                            Else
                                s = Left(s, Len(s) - 2) & "pm"
                            End If

                        Case "Time Left"
                            ' Unlike the other cases this one has no DBNull guard.
                            ' UpdateTimeLeftColumn later rewrites this cell as the countdown
                            ' changes.
                            s = TimeLeft(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes"))

                        Case "Notes"
                            If Not IsDBNull(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Notes")) Then
                                s = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Notes")
                            End If
                    End Select
                    fMain.lstAuctions.Items(Index).SubItems(i).Text = s
                End If

                ' The item number in the Tag is the key that SetBackground, SetToolbarIcons,
                ' UpdateTimeLeftColumn and the menu handlers use to find this auction's row.
                fMain.lstAuctions.Items(Index).Tag = NordaZoDataset.Tables("Auctions").Rows(UserRow)("ItemNumber")

                If AuctionClosed Then
                    IsClosedAuction = True
                End If

                ' Resets the colour first, so a row that is redrawn does not keep a colour from
                ' its previous state.
                fMain.lstAuctions.Items(Index).ForeColor = Color.Black

                If AuctionClosed Then
                    'V8.2.95 fix.
                    Dim Dutch As Boolean = False
                    If NordaZoDataset.Tables("Auctions").Rows(UserRow)("BidOnItem2") = True Or FindBidder(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Bidders")) Then
                        'I bid on the item
                        If Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders") = "" Then
                            If FindDutch(NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders")) Then
                                Dutch = True
                            End If
                        Else
                            Dutch = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder"))
                        End If
                        Dim ReserveNotMet As Boolean = False
                        If NordaZoDataset.Tables("Auctions").Rows(UserRow)("Reserve") = True Then
                            If NordaZoDataset.Tables("Auctions").Rows(UserRow)("ReserveMet") = False Then
                                ReserveNotMet = True
                            End If
                        End If
                        ' With ColorGridBackgrounds off, the outcome is shown through the text
                        ' colour. With it on, the text stays black and SetBackground shows the
                        ' outcome through the row's background.
                        If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                            If Dutch Then
                                ' A win whose reserve was not met counts as Lost, so it is
                                ' coloured and filtered with lost auctions.
                                If ReserveNotMet Then
                                    fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorWonReserveNotMet"), Integer))
                                    Lost = True
                                Else
                                    fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorWon"), Integer))
                                    Won = True
                                End If
                            Else
                                fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorLost"), Integer))
                                Lost = True
                            End If
                        Else
                            If Dutch Then
                                If ReserveNotMet Then
                                    Lost = True
                                Else
                                    Won = True
                                End If
                            Else
                                Lost = True
                            End If
                            fMain.lstAuctions.Items(Index).ForeColor = Color.Black
                        End If
                    Else
                        Dutch = False
                        If Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders") = "" Then
                            If FindDutch(NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders")) Then
                                Dutch = True
                            End If
                        Else
                            Dutch = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder"))
                        End If
                        If Dutch Then
                            'I did not bid on the item, but I won it.
                            If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorWon"), Integer))
                                Won = True
                            Else
                                fMain.lstAuctions.Items(Index).ForeColor = Color.Black
                                Won = True
                            End If
                        End If
                        If Not Dutch Then
                            If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorClosed"), Integer))
                            Else
                                fMain.lstAuctions.Items(Index).ForeColor = Color.Gray
                            End If
                        End If
                    End If
                End If

                ' For an open auction marked BidOnItem, the row counts as MyAuction (likely
                ' winning) or WillLose. Open auctions without a bid count as watched
                ' (ImportingAuction), and watched ones also get the blacklist colour when the
                ' seller is blacklisted.
                If Not AuctionClosed Then
                    If NordaZoDataset.Tables("Auctions").Rows(UserRow)("BidOnItem") = True Then
                        Dim BidAmount As Double
                        Dim MinimumBid As Double
                        Dim BidOnItem As Boolean
                        Dim BuyItNowPrice As Double

                        ' Val reads the leading number of the converted text, and empty text gives
                        ' 0. For example, a bid of "10.00" against a minimum of "12.00", with
                        ' someone else as high bidder, ends as WillLose.
                        BidAmount = Val(ConvertPrice(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidAmount")))

                        MinimumBid = Val(ConvertPrice(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MinimumBid")))
                        BidOnItem = NordaZoDataset.Tables("Auctions").Rows(UserRow)("BidOnItem")
                        BuyItNowPrice = Val(ConvertPrice(NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice")))

                        If BidOnItem And Not AuctionClosed Then ' RED Greater or equal than  the minimum bid?
                            ' When DutchBidders is not empty, my bid is compared with the Buy It
                            ' Now price; otherwise it is compared with the minimum bid. Being the
                            ' current high bidder qualifies in either case.
                            If (((BidAmount >= BuyItNowPrice) And Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders") = "") Or _
                                    ((BidAmount >= MinimumBid) And NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders") = "")) Or _
                              (IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder"))) Then

                                If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                    fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorBidding"), Integer))
                                End If
                                MyAuction = True
                            Else
                                If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                    fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorBiddingWillLose"), Integer))
                                End If
                                WillLose = True
                            End If
                        End If
                    Else
                        ImportingAuction = True
                        If IsBlacklisted(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Seller")) Then
                            If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorBlacklist"), Integer))
                            End If
                            Blacklisted = True
                        Else
                            If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                                fMain.lstAuctions.Items(Index).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorNormal"), Integer))
                            End If
                        End If
                    End If
                End If

                'Scanario: If a auction is in the blacklist and the auctions is getting watched.
                '           The auction would appear in the blacklist and the watching list.
                If IsBlacklisted(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Seller")) Then Blacklisted = True
            Next

            ' An auction is removed when any group it belongs to is unchecked in the filter menu,
            ' even if another group it belongs to is checked.
            If fMain.AuctionsImWatchingToolStripMenuItem1.Checked = False And ImportingAuction = True Then Remove = True
            If fMain.AuctionsIAmBiddingOnToolStripMenuItem.Checked = False And MyAuction = True Then Remove = True
            If fMain.AuctionsIWillLoseToolStripMenuItem1.Checked = False And WillLose = True Then Remove = True
            If fMain.AuctionsIveWonToolStripMenuItem1.Checked = False And Won = True Then Remove = True
            If fMain.AuctionsIveLostToolStripMenuItem1.Checked = False And Lost = True Then Remove = True
            'Remove closed items?
            If fMain.ClosedAuctionsToolStripMenuItem1.Checked = False Then
                If IsClosedAuction Then
                    If ImportingAuction = False And MyAuction = False And WillLose = False And Won = False And Lost = False And Blacklisted = False Then
                        Remove = True
                    End If
                End If
            Else
                If IsClosedAuction Then
                    Remove = False
                End If
            End If
            ' Same override rule as the closed filter: when blacklisted auctions are shown, a
            ' blacklisted row is always kept. When they are hidden, a blacklisted row is removed
            ' only if it belongs to no other group.
            If fMain.AuctionsIveBlacklistedToolStripMenuItem.Checked = False Then
                'If blacklisted remove
                If Blacklisted Then
                    If ImportingAuction = False And MyAuction = False And WillLose = False And Won = False And Lost = False Then Remove = True
                End If
            Else
                If Blacklisted Then
                    Remove = False
                End If
            End If

            ' RemoveAt shifts every later item down one place. Callers cope with this: LoadGrid
            ' takes each new index from Add, and UpdateTimeLeftColumn walks the list from the end.
            If Remove Then
                fMain.lstAuctions.Items.RemoveAt(Index)
            ElseIf Refresh Then
                SetBackground(fMain.lstAuctions)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Columns to Menu"
    ''' <summary>
    ''' Returns True when no filter entry whose text starts with "Auctions" is checked, apart from
    ''' the one titled MenuTitle. It is True both when MenuTitle is the only checked entry and when
    ''' none are checked; entries with other text are ignored.
    ''' </summary>
    Private Function OnlyFilterUnchecked(ByVal MenuTitle As String) As Boolean
        Dim i As Integer
        For i = 0 To fMain.mnuFilter.Items.Count - 1
            'Check all checked items that are not closed auctions.
            If fMain.mnuFilter.Items(i).Text.StartsWith("Auctions") Then
                If CType(fMain.mnuFilter.Items(i), System.Windows.Forms.ToolStripMenuItem).Checked Then
                    If Not (fMain.mnuFilter.Items(i).Text = MenuTitle) Then
                        Return False
                    End If
                End If
            End If
        Next i
        Return True
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' Shows the properties form for one item modally, optionally topmost. ShowDialog blocks until
    ''' the form closes, so the topMost statements after it run only once the dialog has been
    ''' dismissed.
    ''' </summary>
    Public Sub ShowProperties(ByVal ItemNumber As String, Optional ByVal topMost As Boolean = False)
        fMain.Cursor = Cursors.WaitCursor
        Dim f As New frmProperties
        f.ShowItemNumber(ItemNumber)
        If topMost Then f.TopMost = True
        f.ShowDialog()

        If topMost Then
            f.TopMost = True
            f.Focus()         'Makes no difference
            f.BringToFront()  'Makes no difference
            f.Activate()      'Makes no difference
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Runs the exit steps in order: stop the busy timer, stop the web server if it is enabled,
    ''' store the window position, copy the column widths into the dataset, save, then delete the
    ''' bar.bmp file beside the program. The widths must be copied before SaveDatabase to be kept.
    ''' </summary>
    Public Sub CleanupOnExit()
        fMain.tmrBusy.Enabled = False
        If NordaZoDataset.Tables("Settings").Rows(0)("UseWebServer") = True Then
            WebServer.cServer.StopServer()
        End If
        'V8.1.7.0 [T2022] fixed
        If fMain.Left >= -4 Then  'Minimum left allowed
            NordaZoDataset.Tables("Settings").Rows(0)("ScreenX") = fMain.Left
        End If

        If fMain.Top >= -4 Then  'Minimum top allowed
            NordaZoDataset.Tables("Settings").Rows(0)("ScreenY") = fMain.Top
        End If
        SaveColumnWidths()

        SaveDatabase()

        ' A failure to delete the file is ignored, so exit carries on.
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "bar.bmp") Then
            Try
                File.Delete(AppDomain.CurrentDomain.BaseDirectory & "bar.bmp")
            Catch ex As Exception
            End Try
        End If
    End Sub

#Region "Statistics"
    ''' <summary>
    ''' Splits a number of seconds into days, hours, minutes and seconds, skips parts equal to zero,
    ''' and joins the rest with ", ". For example, 90061 gives 1 day, 1 hour, 1 minute and 1 second,
    ''' each count followed by whatever S returns for it. For 0 seconds no part is added and AllText
    ''' stays Nothing.
    ''' </summary>
    Public Function SecondsToText(ByVal TotalSeconds As Integer) As String
        'May be exciting timespan object
        Dim AllText As String
        Dim dys As Integer
        Dim hrs As Integer
        Dim mns As Integer
        Dim scs As Integer

        dys = System.TimeSpan.FromSeconds(TotalSeconds).Days
        hrs = System.TimeSpan.FromSeconds(TotalSeconds).Hours
        mns = System.TimeSpan.FromSeconds(TotalSeconds).Minutes
        scs = System.TimeSpan.FromSeconds(TotalSeconds).Seconds

        If dys > 0 Then
            AllText = AllText & dys.ToString & " day" & S(dys) & ", "
        End If

        If hrs > 0 Then
            AllText = AllText & hrs.ToString & " hour" & S(hrs) & ", "
        End If

        If mns > 0 Then
            AllText = AllText & mns.ToString & " minute" & S(mns) & ", "
        End If

        If scs > 0 Then
            AllText = AllText & scs.ToString & " second" & S(scs)
        End If

        ' Needed when the seconds part is zero: 3600 builds only an hour part ending in ", ", and
        ' this line trims that trailing separator.
        If Right(AllText, 2) = ", " Then AllText = Left(AllText, Len(AllText) - 2)
        Return AllText
    End Function

    ''' <summary>
    ''' Gives the same parts as SecondsToText, but adds ", " only between parts, so no trailing
    ''' separator ever needs trimming. Zero seconds returns Nothing.
    ''' </summary>
    Public Function TimeLeftLong(ByVal Seconds As Integer) As String
        'May be exciting timespan object
        Dim AllText As String
        Dim dys As Integer
        Dim hrs As Integer
        Dim mns As Integer
        Dim scs As Integer

        dys = System.TimeSpan.FromSeconds(Seconds).Days
        hrs = System.TimeSpan.FromSeconds(Seconds).Hours
        mns = System.TimeSpan.FromSeconds(Seconds).Minutes
        scs = System.TimeSpan.FromSeconds(Seconds).Seconds

        If dys > 0 Then
            AllText = dys & " day" & S(dys)
        End If

        If hrs > 0 Then
            If AllText = "" Then
                AllText = hrs & " hour" & S(hrs)
            Else
                AllText = AllText & ", " & hrs & " hour" & S(hrs)
            End If
        End If

        If mns > 0 Then
            If AllText = "" Then
                AllText = mns & " minute" & S(mns)
            Else
                AllText = AllText & ", " & mns & " minute" & S(mns)
            End If
        End If

        If scs > 0 Then
            If AllText = "" Then
                AllText = scs & " second" & S(scs)
            Else
                AllText = AllText & ", " & scs & " second" & S(scs)
            End If
        End If
        Return AllText
    End Function

    ''' <summary>
    ''' Returns "Closed." once fewer than one second is left, a count of seconds when under a minute
    ''' is left, and otherwise days, hours and minutes such as "1d 1h 1m".
    ''' </summary>
    Public Function TimeLeft(ByVal EndingTime As Date) As String
        Dim mn As Integer
        Dim d As Integer
        Dim m As Integer
        Dim h As Integer

        Dim AuctionRemainsTime As Integer
        Dim TotalMinutesRemaining As Integer

        Try
            ' DateDiff returns a Long. An end time too far away to fit in Integer seconds (about
            ' 68 years) overflows on this assignment, and the Catch then returns an empty string.
            AuctionRemainsTime = DateDiff(DateInterval.Second, Now(), EndingTime)
        Catch ex As Exception
            Return ""
        End Try

        If AuctionRemainsTime < 1 Then
            'if O or negative "Closed." seconds remaining? 
            Return "Closed."
        ElseIf (AuctionRemainsTime < 60) Then
            'if its under 1 minute then show seconds left instead
            Return AuctionRemainsTime & " second" & S(AuctionRemainsTime)
        End If

        'if over 1 minute left get all times and display
        TotalMinutesRemaining = DateDiff(DateInterval.Minute, Now(), EndingTime)

        ' Whole days come from total minutes divided by 1440, and the remainder is split into
        ' hours and minutes. For 1501 minutes: d = 1, mn = 61, h = 1, m = 1, giving "1d 1h 1m".
        d = Int(TotalMinutesRemaining / 1440) 'Day
        mn = TotalMinutesRemaining - (d * 1440) 'Minus Days
        h = Int(mn / 60) 'Convert the remainder to hours
        m = Int(mn - (h * 60))

        Return d & "d " & h & "h " & m & "m"
    End Function

    ''' <summary>
    ''' Rewrites the Time Left cell of each shown row whose countdown text has changed. When a row's
    ''' text first becomes "Closed.", it recolours the row and redraws it with DrawGridLine, which
    ''' may then remove it under the current filters. Errors end the pass silently.
    ''' </summary>
    Public Sub UpdateTimeLeftColumn()
        If fMain.lstAuctions.Items.Count = 0 Then Exit Sub
        If TimeLeftColumn = -1 Then Exit Sub

        Try
            Dim i As Integer
            Dim r As Integer
            Dim s2 As String
            Dim ItemNumber As String

            ' Runs backwards because DrawGridLine can remove item i; rows above i are not yet
            ' visited, and the rows already handled have higher indices, which the removal does
            ' not disturb.
            For i = fMain.lstAuctions.Items.Count - 1 To 0 Step -1
                ItemNumber = fMain.lstAuctions.Items(i).Tag
                r = SeekRecord("Auctions", "ItemNumber", ItemNumber)
                ' A row whose Tag matches no auction is skipped instead of raising an error.
                If (r <= -1) Then Continue For

                s2 = TimeLeft(NordaZoDataset.Tables("Auctions").Rows(r)("Closes"))
                ' Writing only when the text differs limits each pass to rows whose countdown
                ' actually moved.
                If fMain.lstAuctions.Items(i).SubItems.Item(TimeLeftColumn).Text <> s2 Then
                    fMain.lstAuctions.Items(i).SubItems.Item(TimeLeftColumn).Text = s2
                    If s2 = "Closed." Then
                        If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False Then
                            fMain.lstAuctions.Items(i).ForeColor = Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorClosed"), Integer))
                            ' DrawGridLine is called with Refresh True, so the whole list is
                            ' re-striped once for every row that closes during this pass.
                            DrawGridLine(i, r, True)
                        Else
                            fMain.lstAuctions.Items(i).ForeColor = Color.Black
                            DrawGridLine(i, r, True)
                        End If
                    End If
                End If
            Next
        Catch
        End Try
    End Sub
#End Region

#Region "Shared Functions"
    ''' <summary>
    ''' Puts a dash in place of empty text. Because VB treats Nothing as equal to "", a Nothing
    ''' argument also returns a dash.
    ''' </summary>
    Public Function ShowBlank(ByVal text As String) As String
        'convert "" null to either a dash
        If text = "" Then
            Return "-"
        Else
            Return text
        End If
    End Function
#End Region

#Region "Private Functions"


    ''' <summary>
    ''' Re-stripes the list, then enables or disables commands. Current-tab commands need rows on
    ''' screen, commands for all auctions need any row in the Auctions table, properties and contact
    ''' need exactly one selection, removal needs one or more, and cancel, feedback and bid-now
    ''' depend on the selected auctions' data.
    ''' </summary>
    Public Sub SetToolbarIcons()
        Dim i As Integer
        Dim d As Integer
        Dim MyPartyAuctionSelected As Boolean

        SetBackground(fMain.lstAuctions)

        'Enable the correct Update menuitem 
        If fMain.lstAuctions.Items.Count > 0 Then
            fMain.CurrentTabToolStripMenuItem.Enabled = True
            fMain.AllAuctionsToolStripMenuItem.Enabled = True
        Else
            fMain.CurrentTabToolStripMenuItem.Enabled = False
            If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
                fMain.AllAuctionsToolStripMenuItem.Enabled = True
            Else
                fMain.AllAuctionsToolStripMenuItem.Enabled = False
            End If
        End If
        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            fMain.PrintToolStripMenuItem.Enabled = False
        Else
            fMain.PrintToolStripMenuItem.Enabled = True
        End If

        If fMain.lstAuctions.Items.Count > 0 Then
            fMain.CurrentTabToolStripMenuItem1.Enabled = True
            fMain.AllAuctionsToolStripMenuItem1.Enabled = True
        Else
            fMain.CurrentTabToolStripMenuItem1.Enabled = False
            If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
                fMain.AllAuctionsToolStripMenuItem1.Enabled = True
            Else
                fMain.CurrentTabToolStripMenuItem1.Enabled = False
            End If
        End If
        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            fMain.ExportToolStripMenuItem.Enabled = False
        Else
            fMain.ExportToolStripMenuItem.Enabled = True
        End If

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            fMain.UpdateAuctionsToolStripMenuItem.Enabled = False
        Else
            fMain.UpdateAuctionsToolStripMenuItem.Enabled = True
        End If

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            fMain.ToolStripButtonFindAuctions.Enabled = False
            fMain.ToolStripButtonUpdateAllAuctions.Enabled = False
            fMain.FindAuctionsToolStripMenuItem.Enabled = False
            fMain.AuctionsOnAllTabsToolStripMenuItem.Enabled = False
        Else
            fMain.ToolStripButtonFindAuctions.Enabled = True
            fMain.ToolStripButtonUpdateAllAuctions.Enabled = True
            fMain.FindAuctionsToolStripMenuItem.Enabled = True
            fMain.AuctionsOnAllTabsToolStripMenuItem.Enabled = True
        End If

        ' Properties and contact-seller act on a single auction, so a selection of several
        ' disables them just as an empty selection does.
        If fMain.lstAuctions.SelectedItems.Count = 1 Then
            fMain.ToolStripButtonAuctionProperties.Enabled = True
            fMain.mnuAuctionsProperties.Enabled = True
            fMain.AuctionPropertiesToolStripMenuItem.Enabled = True
        Else
            fMain.ToolStripButtonAuctionProperties.Enabled = False
            fMain.mnuAuctionsProperties.Enabled = False
            fMain.AuctionPropertiesToolStripMenuItem.Enabled = False
        End If

        If fMain.lstAuctions.SelectedItems.Count = 1 Then
            fMain.ToolStripButtonContactSeller.Enabled = True
            fMain.mnuAuctionsContactSeller.Enabled = True

        Else
            fMain.ToolStripButtonContactSeller.Enabled = False
            fMain.mnuAuctionsContactSeller.Enabled = False
        End If

        If fMain.lstAuctions.SelectedItems.Count > 0 Then
            fMain.ToolStripButtonRemoveAuction.Enabled = True
            fMain.RemoveAuctionToolStripMenuItem.Enabled = True
            fMain.mnuAuctionsDelete.Enabled = True
        Else
            fMain.ToolStripButtonRemoveAuction.Enabled = False
            fMain.RemoveAuctionToolStripMenuItem.Enabled = False
            fMain.mnuAuctionsDelete.Enabled = False
        End If

        If NordaZoDataset.Tables("Searches").Rows.Count = 0 Then
            fMain.OrganizeSearchesToolStripMenuItem.Enabled = False
        Else
            fMain.OrganizeSearchesToolStripMenuItem.Enabled = True
        End If

        ' Cancel-snipe is enabled as soon as any selected auction has BidOnItem True. Each
        ' selection is looked up by a Select filter built from its Tag.
        Dim r() As DataRow

        MyPartyAuctionSelected = False
        If fMain.lstAuctions.SelectedItems.Count > 0 Then
            For i = 0 To fMain.lstAuctions.SelectedItems.Count - 1
                r = NordaZoDataset.Tables("Auctions").Select("ItemNumber = '" & fMain.lstAuctions.SelectedItems(i).Tag & "'")
                If UBound(r) > -1 Then
                    If r(0)("BidOnItem") = True Then
                        MyPartyAuctionSelected = True
                        Exit For
                    End If
                End If
            Next
        End If

        If MyPartyAuctionSelected Then
            fMain.ToolStripButtonCancelmySnipe.Enabled = True
            fMain.mnuAuctionsCancelBid.Enabled = True
        Else
            fMain.ToolStripButtonCancelmySnipe.Enabled = False
            fMain.mnuAuctionsCancelBid.Enabled = False
        End If

        ' Feedback is enabled when any selected auction has me as a winning Dutch bidder, the
        ' seller or the high bidder, unless a reserve was set and not met. The flag is reset for
        ' each row so every row is judged on its own, and the loop stops at the first row that
        ' qualifies.
        MyPartyAuctionSelected = False
        If fMain.lstAuctions.SelectedItems.Count > 0 Then
            For i = 0 To fMain.lstAuctions.SelectedItems.Count - 1
                r = NordaZoDataset.Tables("Auctions").Select("ItemNumber = '" & fMain.lstAuctions.SelectedItems(i).Tag & "'")
                MyPartyAuctionSelected = False
                If r.Length > 0 Then
                    If (FindDutch(r(0)("DutchBidders"))) Or (IsMyAccount(r(0)("Seller"))) Or (IsMyAccount(r(0)("HighBidder"))) Then
                        MyPartyAuctionSelected = True
                        If (r(0)("Reserve") = True) And (r(0)("ReserveMet") = False) Then
                            MyPartyAuctionSelected = False
                        End If
                    End If
                End If
                If MyPartyAuctionSelected Then Exit For
            Next
        End If
        If MyPartyAuctionSelected Then
            fMain.ToolStripButtonPostFeedback.Enabled = True
            fMain.mnuAuctionsPostFeedback.Enabled = True
        Else
            fMain.ToolStripButtonPostFeedback.Enabled = False
            fMain.mnuAuctionsPostFeedback.Enabled = False
        End If

        ' Starts disabled. It is enabled only for a single selection that is still open and has a
        ' non-empty MyBidAmount.
        fMain.ToolStripButtonBidImmediately.Enabled = False
        If fMain.lstAuctions.SelectedItems.Count = 1 Then
            d = SeekRecord("Auctions", "ItemNumber", fMain.lstAuctions.SelectedItems(0).Tag)
            If d > -1 Then
                If (DateDiff(DateInterval.Second, Now(), NordaZoDataset.Tables("Auctions").Rows(d)("Closes")) < 1) Then
                    fMain.ToolStripButtonBidImmediately.Enabled = False
                ElseIf NordaZoDataset.Tables("Auctions").Rows(d)("MyBidAmount") = "" Then
                    fMain.ToolStripButtonBidImmediately.Enabled = False
                Else
                    fMain.ToolStripButtonBidImmediately.Enabled = True
                End If

            End If
        End If


        If fMain.lstAuctions.Items.Count > 0 Then
            fMain.SelectAllToolStripMenuItem.Enabled = True
        Else
            fMain.SelectAllToolStripMenuItem.Enabled = False
        End If

        If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
            fMain.StatisticsToolStripButton.Enabled = True
            fMain.AuctionStatisticsToolStripMenuItem.Enabled = True
        Else
            fMain.StatisticsToolStripButton.Enabled = False
            fMain.AuctionStatisticsToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Marks either the properties item or the browser item as the context menu's default,
    ''' according to the GridDoubleClick setting. Any other setting value leaves both flags as they
    ''' were.
    ''' </summary>
    Public Sub SetGridDoubleClick()
        Select Case NordaZoDataset.Tables("Settings").Rows(0)("GridDoubleClick").ToString
            Case "Show Auction Properties"
                fMain.mnuAuctionsViewOneBay.DefaultItem = False
                fMain.mnuAuctionsProperties.DefaultItem = True
            Case "Open in Web Browser"
                fMain.mnuAuctionsProperties.DefaultItem = False
                fMain.mnuAuctionsViewOneBay.DefaultItem = True
        End Select
    End Sub

    ''' <summary>
    ''' Sizes the log to LogLines lines of the font height plus one pixel each, and shrinks the
    ''' auction list and the tabs to end above it. For example, a 13-pixel font and 10 lines give b
    ''' = 140: lstLog.Top becomes Height - 181 and its height 139. A LogLines value that Val reads
    ''' as 0 leaves the layout unchanged.
    ''' </summary>
    Public Sub SetLogSize()
        'Vista 13,11
        Dim a As Integer = 20
        Dim b As Integer
        a = Val(NordaZoDataset.Tables("Settings").Rows(0)("LogLines"))
        'Calculate new height for lstLog
        If a <> 0 Then
            b = (fMain.lstLog.Font.Height + 1) * a
            fMain.lstLog.Top = fMain.Height - 40 - b - 1
            fMain.lstLog.Height = b - 1

            fMain.TabLog.Top = fMain.Height - 40 - b - 2 - 1
            fMain.TabLog.Height = b + 5 - 1

            ' lstAuctions ends 7 pixels above the log and Tabs ends 4 pixels above it.
            ' RunningVista then trims Tabs and TabLog by a further 2 pixels in height and 1 in
            ' width.
            fMain.lstAuctions.Height = fMain.lstLog.Top - fMain.lstAuctions.Top - 12 + 5
            fMain.Tabs.Height = fMain.lstLog.Top - fMain.Tabs.Top - 12 + 3 + 5
            If RunningVista() Then
                fMain.Tabs.Height = fMain.Tabs.Height - 2
                fMain.Tabs.Width = fMain.Tabs.Width - 1
                fMain.TabLog.Height = fMain.TabLog.Height - 2
                fMain.TabLog.Width = fMain.TabLog.Width - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the busy animation and puts the first tray image back as the tray icon. The image's
    ''' pixel at (1,1) sets the transparent colour. The icon is cloned before DestroyIcon, so the
    ''' tray keeps a copy that does not depend on the freed handle.
    ''' </summary>
    Public Sub ClearBusyFlag()
        Dim hIcon As IntPtr
        fMain.tmrBusy.Enabled = False
        Dim ic As Bitmap = fMain.imgTrayIcons.Images(0)
        ic.MakeTransparent(ic.GetPixel(1, 1))
        hIcon = ic.GetHicon()
        fMain.appIcon.Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        Dim retValue As Integer
        retValue = DestroyIcon(hIcon)
    End Sub

    ''' <summary>
    ''' A missing file is skipped without any message. Background mode returns at once, without
    ''' waiting for the sound to finish.
    ''' </summary>
    Public Sub PlaySound(ByVal Filename As String)
        If File.Exists(Filename) Then My.Computer.Audio.Play(Filename, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Finds the sound row by Name in dataSounds and plays the file at
    ''' Sounds\&lt;SoundScheme&gt;\&lt;Location&gt; under the program folder. If that file does not
    ''' exist, nothing plays.
    ''' </summary>
    Public Sub PlayScheme(ByVal name As String)
        dataSounds.Seek("Name", name)
        Dim s As String = AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & NordaZoDataset.Tables("Settings").Rows(0)("SoundScheme") & "\" & dataSounds.GetField("Location")
        If File.Exists(s) Then My.Computer.Audio.Play(s, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Gives even rows the system light colour and odd rows a pale blue. When ColorGridBackgrounds
    ''' is on, the auction's state overrides the stripe. For closed auctions the blacklist colour
    ''' beats won or lost; for open auctions the bidding or will-lose colour is applied after the
    ''' blacklist one, so it wins.
    ''' </summary>
    Public Sub SetBackground(ByVal lstGrid As System.Windows.Forms.ListView)
        ' Any exception ends the whole pass silently, leaving the remaining rows with their
        ' earlier colours.
        Try
            Dim i As Integer
            Dim BackColor As System.Drawing.Color
            Dim AuctionIsEnded As Boolean
            Dim Dutch As Boolean
            Dim ReserveNotMet As Boolean
            If lstGrid.Items.Count = 0 Then Exit Sub

            For i = 0 To lstGrid.Items.Count - 1
                ' Stripes depend on list position, so this must run again after the list is sorted
                ' or rows are removed.
                If (i Mod 2) = 0 Then
                    BackColor = System.Drawing.SystemColors.ControlLightLight
                Else
                    BackColor = System.Drawing.Color.FromArgb(255, 237, 243, 254)
                End If

                If NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = True Then
                    ' Each row's auction is found by a Select filter built from its Tag; a row
                    ' with no match keeps just its stripe colour.
                    Dim row() As DataRow = NordaZoDataset.Tables("Auctions").Select("ItemNumber = '" & lstGrid.Items(i).Tag & "'")
                    If UBound(row) > -1 Then

                        If DateDiff(DateInterval.Second, Now(), CType(row(0)("Closes"), Date)) < 1 Then
                            AuctionIsEnded = True
                        Else
                            AuctionIsEnded = False
                        End If

                        If AuctionIsEnded Then
                            Dutch = False
                            If row(0)("BidOnItem2") = True Or FindBidder(row(0)("Bidders")) Then
                                'I bid on the auction
                                If Not row(0)("DutchBidders") = "" Then
                                    If FindDutch(row(0)("DutchBidders")) Then
                                        Dutch = True
                                    End If
                                Else
                                    Dutch = IsMyAccount(row(0)("HighBidder"))
                                End If
                                ReserveNotMet = False
                                If row(0)("Reserve") = True Then
                                    If row(0)("ReserveMet") = False Then
                                        ReserveNotMet = True
                                    End If
                                End If

                                If Dutch Then
                                    If ReserveNotMet Then
                                        BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorWonReserveNotMet"), Integer))
                                    Else
                                        BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorWon"), Integer))
                                    End If
                                Else
                                    BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorLost"), Integer))
                                End If
                            Else
                                'I did not bid on the auction
                                Dutch = False
                                If Not row(0)("DutchBidders") = "" Then
                                    If FindDutch(row(0)("DutchBidders")) Then
                                        Dutch = True
                                    End If
                                Else
                                    Dutch = IsMyAccount(row(0)("HighBidder"))
                                End If

                                If Dutch Then
                                    BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorWon"), Integer))
                                End If
                            End If
                        End If

                        ' Applied after the closed-auction colours, so a closed auction from a
                        ' blacklisted seller is painted with the blacklist colour.
                        If IsBlacklisted(row(0)("Seller")) Then BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorBlacklist"), Integer))

                        If Not AuctionIsEnded Then
                            If row(0)("BidOnItem") = True Then
                                Dim BidAmount As Double
                                Dim MinimumBid As Double
                                Dim BidOnItem As Boolean
                                Dim BuyItNowPrice As Double

                                BidAmount = Val(ConvertPrice(row(0)("MyBidAmount")))
                                MinimumBid = Val(ConvertPrice(row(0)("MinimumBid")))
                                BidOnItem = CType(row(0)("BidOnItem"), Boolean)
                                BuyItNowPrice = Val(ConvertPrice(row(0)("BuyItNowPrice")))

                                If BidOnItem And Not AuctionIsEnded Then
                                    If (((BidAmount >= BuyItNowPrice) And Not row(0)("DutchBidders") = "") Or _
                                            ((BidAmount >= MinimumBid) And row(0)("DutchBidders") = "")) Or _
                                      (IsMyAccount(row(0)("HighBidder"))) Then

                                        If DateDiff(DateInterval.Second, Now(), CType(row(0)("Closes"), Date)) >= 0 Then
                                            BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorBidding"), Integer))
                                        End If
                                        BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorBidding"), Integer))
                                    Else
                                        If DateDiff(DateInterval.Second, Now(), CType(row(0)("Closes"), Date)) >= 0 Then
                                            BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorBiddingWillLose"), Integer))
                                        End If
                                        BackColor = System.Drawing.Color.FromArgb(CType(NordaZoDataset.Tables("Settings").Rows(0)("GridBackgroundColorBiddingWillLose"), Integer))
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
                ' Always figure  HERE what what color we want.
                lstGrid.Items(i).BackColor = BackColor
            Next i
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Searches Menu"
    ''' <summary>
    ''' Rebuilds the saved-search entries under the Search menu, leaving the first three fixed
    ''' items. The old entries are disposed from the end backwards, because each disposal shortens
    ''' the collection. One item is added per Searches row, and SetToolbarIcons then updates the
    ''' organize entry.
    ''' </summary>
    Public Sub DrawSearchesMenu()
        Dim i As Integer = 0
        Dim SearchName As String

        If fMain.SearchToolStripMenuItem1.DropDownItems.Count > 3 Then 'Shows:Archive(0),Manage Searches(1),Sep(2)
            For i = fMain.SearchToolStripMenuItem1.DropDownItems.Count - 1 To 3 Step -1
                fMain.SearchToolStripMenuItem1.DropDownItems(i).Dispose()
            Next
        End If

        For i = 0 To NordaZoDataset.Tables("Searches").Rows.Count - 1
            SearchName = NordaZoDataset.Tables("Searches").Rows(i)("Name")
            Dim mnu As New ToolStripMenuItem(SearchName)
            AddHandler mnu.Click, AddressOf SearchToolStripMenuItem_Click
            fMain.SearchToolStripMenuItem1.DropDownItems.Add(mnu)
        Next
        SetToolbarIcons()
    End Sub

    ''' <summary>
    ''' Finds the saved search whose Name equals the clicked item's text and passes its URL to
    ''' RunProgram; a name with no match does nothing.
    ''' </summary>
    Public Sub SearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s As String
        Dim r As Integer
        s = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
        r = SeekRecord("Searches", "Name", s)
        If r > -1 Then
            RunProgram(NordaZoDataset.Tables("Searches").Rows(r)("URL"))
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Keeps UpdatingAuctions and the cancel menu item's enabled state in step, so the cancel item
    ''' is usable only while an update pass is running.
    ''' </summary>
    Public Sub SetUpdatingAuctions(ByVal Flag As Boolean)
        UpdatingAuctions = Flag
        fMain.CancelUpdatesTabsToolStripMenuItem.Enabled = Flag
    End Sub


End Module
