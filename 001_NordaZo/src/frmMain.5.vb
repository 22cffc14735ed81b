' Watches the clipboard on a timer for copied item numbers or item URLs and imports each new one
' as an auction into the current tab. AuctionNumberFromURL pulls the number out of several URL
' layouts. Two other timers count ticks against interval settings: one refreshes auctions one at a
' time in rotation, the other syncs clocks and signs the default user in again. The rest handles
' the auction and log lists: double-click actions, menu state that follows the selection, dragging
' auctions onto another tab, and opening item or seller pages in the browser. Each timer checks
' the shared BusyFlag before it does any work.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports Skybound.VisualStyles
Imports System.Threading


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clipboard polling handler. The timer disables itself while it works so a slow import cannot
    ''' be re-entered by the next tick, and every exit path below turns it back on. When BusyFlag is
    ''' set it returns before disabling, so the timer simply keeps ticking.
    ''' </summary>
    Private Sub tmrAuctionGrabber_Tick(sender As System.Object, e As System.EventArgs) Handles tmrAuctionGrabber.Tick
        Dim dataObject As IDataObject
        Dim auction As Ebay.structAuction

        If BusyFlag Then Return

        tmrAuctionGrabber.Enabled = False

        'Hmm, accessing the clipboard when it's not available causes big problems, and for some reason I recently 
        'discovered that Outlook 2007 has clipboard functions that don't close. Until they fix it, I run the risk of
        'some other program failing here, in which case I have to make sure auction grabber keeps running
        Try
            ' A failed clipboard read re-enables the timer and gives up for this tick only, so
            ' polling resumes on the next tick.
            dataObject = Clipboard.GetDataObject
        Catch
            tmrAuctionGrabber.Enabled = True
            Return
        End Try

        Try

            ' Only text content is considered; any other clipboard format falls through to the
            ' final re-enable.
            If dataObject.GetDataPresent(DataFormats.Text) Then
                Dim itemNumber As String = dataObject.GetData(DataFormats.Text)
                itemNumber = itemNumber.Trim
                ' A bare item number must be 10 to 19 characters long, with a positive value, no
                ' decimal point, and digits only. For example, "1234567890" passes, while
                ' "12345.67890" and "123456789" do not.
                If itemNumber.Length > 9 And itemNumber.Length < 20 AndAlso (Val(itemNumber) > 0 And InStr(1, itemNumber, ".") = 0 And OnlyNumbers(itemNumber)) Then
                    'Only numbers is in the clipboard
                    itemNumber = itemNumber.Trim
                    'Has this item already been imported recently?
                    If itemNumber = LastAuctionGrabberItemNumber Then
                        'Item has already been processed recently
                        'Do not re-import it into the same tab
                        tmrAuctionGrabber.Enabled = True
                        ' The clipboard keeps its content between ticks, so without this check the
                        ' same number would be imported again on every tick.
                        Exit Sub
                    End If
                    ' SeekRecord returns a row index, or -1 when the item is missing. An item
                    ' already in the Auctions table is remembered as the last number so later
                    ' ticks stop at the cheaper comparison above.
                    If SeekRecord("Auctions", "ItemNumber", itemNumber) > -1 Then
                        'Item is already in database
                        'Don't re-import
                        LastAuctionGrabberItemNumber = itemNumber
                        tmrAuctionGrabber.Enabled = True
                        Exit Sub
                    End If
                    ' The number is recorded before importing, so even an import that throws is
                    ' not retried on the next tick.
                    LastAuctionGrabberItemNumber = itemNumber
                    PlayScheme("Importing auction started")
                    Dim show As Boolean = NordaZoDataset.Tables("Settings").Rows(0).Item("ShowPropertiesAuctionGrabber")
                    ' The item goes into the tab currently selected. The
                    ' ShowPropertiesAuctionGrabber setting decides whether its properties are
                    ' shown.
                    AddAuction(itemNumber, SelectedTab, show, auction)
                    PlayScheme("Importing auction complete")
                    tmrAuctionGrabber.Enabled = True
                    Exit Sub
                Else
                    Dim id As String = ""

                    If Mid(itemNumber.ToLower.Trim, 1, 7) = "http://" Or Mid(itemNumber.ToLower.Trim, 1, 8) = "https://" Then
                        ' An empty id means no known URL layout matched, and the text is then
                        ' ignored.
                        id = AuctionNumberFromURL(itemNumber)
                        If id <> "" Then
                            'Don't try to import the same URL more than once in a row
                            If id = LastAuctionGrabberItemNumber Then
                                LastAuctionGrabberItemNumber = id
                                tmrAuctionGrabber.Enabled = True
                                Exit Sub
                            End If
                            If id <> "" Then
                                LastAuctionGrabberItemNumber = id
                                PlayScheme("Importing auction started")
                                Dim show As Boolean = NordaZoDataset.Tables("Settings").Rows(0).Item("ShowPropertiesAuctionGrabber")
                                AddAuction(id, SelectedTab, show, auction)
                                PlayScheme("Importing auction complete")
                                tmrAuctionGrabber.Enabled = True
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            tmrAuctionGrabber.Enabled = True
        Catch ex As Exception
            'Couldn't process clipboard contents
            tmrAuctionGrabber.Enabled = True
            Try
                ' Content that throws during processing is wiped from the clipboard so the same
                ' failure does not repeat on every tick. AlternateClipboardClear is the fallback
                ' when SetText itself fails.
                Clipboard.SetText("")
            Catch
                AlternateClipboardClear()
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' The eBay item number named in an item URL, or "" when none is found. The auction grabber
    ''' and a drop on the list read URLs through it.
    ''' </summary>
    Private Function AuctionNumberFromURL(ByVal itemNumber As String) As String
        ' The cgi-style checks run first, but the /itm/ and /ebaymotors/ checks below run
        ' afterwards regardless and overwrite id whenever they match.
        Dim temp As Integer
        Dim slashPos As Integer
        Dim id As String = ""

        If InStr(1, itemNumber.ToLower, "cgi.ebay.") > 0 Then
            ' Query form: the number runs from just after "item=" up to the next "&", or to the
            ' end. For "x?item=12&y", "item=" starts at position 3 and "&" sits at 10, so Mid(8,
            ' 10-3-5) gives "12".
            temp = InStr(1, itemNumber, "item=")
            If temp > 0 Then
                Dim temp2 As Integer = InStr(temp, itemNumber, "&")
                If temp2 > 0 Then
                    id = Mid(itemNumber, temp + 5, temp2 - temp - 5)
                Else
                    id = Mid(itemNumber, temp + 5)
                End If
            Else
                ' Older path form: the number sits between "itemZ" and the next "QQ". When no "QQ"
                ' follows, id stays empty.
                temp = InStr(1, itemNumber, "itemZ")
                If temp > 0 Then
                    Dim temp2 As Integer = InStr(temp, itemNumber, "QQ")
                    If temp2 > 0 Then
                        id = Mid(itemNumber, temp + 5, temp2 - temp - 5)
                    End If
                Else
                    'http://cgi.ebay.com?cmd=ViewItem&category=20110&name=American-Eagle-Gold-1-Oz-Bullion&item=200136575137
                    temp = InStr(1, itemNumber, "?cmd=ViewItem&")
                    If temp > 0 Then
                        ' With "?cmd=ViewItem&", the number is the last path segment before the
                        ' "?", found by searching backwards from the "?" for the preceding "/".
                        Dim temp2 As Integer = InStrRev(itemNumber, "/", temp)
                        If temp2 > 0 Then
                            id = Mid(itemNumber, temp2 + 1, temp - temp2 - 1)
                        End If
                    End If
                End If
            End If
        End If
        If InStr(1, itemNumber.ToLower, "/itm/") > 0 Or InStr(1, itemNumber.ToLower, "/ebaymotors/") > 0 Then
            ' The end of the number is marked by the first tracking or category query prefix
            ' found, tried in this order. Failing those, any URL containing "ebay" uses its full
            ' length as the end.
            temp = InStr(1, itemNumber, "?&_trksid=")
            If temp = 0 Then temp = InStr(1, itemNumber, "?_trksid=")
            If temp = 0 Then temp = InStr(1, itemNumber, "?pt=")
            If temp = 0 AndAlso itemNumber.ToLower.Contains("ebay") Then temp = Len(itemNumber)
            If temp > 0 Then
                slashPos = InStrRev(itemNumber, "/", temp)
                If slashPos > 0 Then
                    ' The slice from the last "/" before the marker runs one character past the
                    ' marker position, so it can include the "?". The next lines cut id at the
                    ' first "?". Example: "/itm/-/123?pt=1" slices "123?", which becomes "123".
                    id = Mid(itemNumber, slashPos + 1, temp - slashPos)
                    slashPos = InStr(id, "?")
                    If slashPos > 0 Then
                        id = Mid(id, 1, slashPos - 1)
                    End If
                End If
            Else
                ' "...hash=item1c0a2b3c4d:..." carries the item number in hex between
                ' "hash=item" and the next ":".
                temp = InStrRev(itemNumber, "hash=item")
                If temp > 0 Then
                    Dim temp3 As Integer = InStr(temp, itemNumber, ":")
                    If temp3 > 0 Then
                        id = Mid(itemNumber, temp + 9, temp3 - temp - 9)
                        ' The hex digits are converted to a decimal value, which becomes the
                        ' returned string.
                        id = CDec("&h" & id)
                    End If
                End If
            End If
        End If
        Return id
    End Function

    ''' <summary>
    ''' Fallback clipboard clear: it replaces the content with an empty DataObject and ignores any
    ''' failure, so the grabber's error path cannot throw.
    ''' </summary>
    Private Sub AlternateClipboardClear()
        Try
            Dim temp As New DataObject()
            Clipboard.SetDataObject(temp)
        Catch
        End Try
    End Sub

    Private Sub lstAuctions_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lstAuctions.ColumnWidthChanged
        ' Widths are saved on every change, including each step of a drag resize.
        SaveColumnWidths()
    End Sub

    Private Sub lstAuctions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAuctions.DoubleClick
        ' The GridDoubleClick setting text picks the action. Any other value makes a double-click
        ' do nothing.
        Dim action As String = NordaZoDataset.Tables("Settings").Rows(0).Item("GridDoubleClick").ToString

        Select Case action
            Case "Show Auction Properties"
                AuctionPropertiesToolStripMenuItem_Click(sender, e)
            Case "Open in Web Browser"
                mnuAuctionsViewOneBay_Click(sender, e)
        End Select

    End Sub

    Private Sub lstLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLog.DoubleClick
        Dim temp As String
        Dim pos As Integer
        Dim pos2 As Integer

        ' Only the first selected row is used. Up to three lookups are tried on its second column.
        If lstLog.Items.Count = 0 Then Exit Sub

        Dim selectedItem As Integer = lstLog.SelectedItems(0).Index

        ' First lookup: a "#" followed by a number ending at a space opens that item's page and
        ' stops. For example, "Bid on #1234567890 placed" yields "1234567890". A value that is not
        ' positive falls through to the next lookup.
        pos = InStr(1, lstLog.Items(selectedItem).SubItems.Item(1).Text, "#")
        If pos > 0 Then
            pos2 = InStr(pos + 1, lstLog.Items(selectedItem).SubItems.Item(1).Text, " ")
            If pos2 > 0 Then
                temp = Mid(lstLog.Items(selectedItem).SubItems.Item(1).Text, pos + 1, pos2 - pos - 1)
                If Val(temp) > 0 Then
                    RunProgram("http://cgi." & GetServer("") & "/ws/eBayISAPI.dll?ViewItem&item=" & temp)
                    Exit Sub
                End If
            End If
        End If

        pos = InStr(1, lstLog.Items(selectedItem).SubItems.Item(1).Text.ToLower, "http://")
        If pos > 0 Then
            pos2 = InStr(pos, lstLog.Items(selectedItem).SubItems.Item(1).Text, " ")
            If pos2 > 0 Then
                temp = Mid(lstLog.Items(selectedItem).SubItems.Item(1).Text, pos, pos2 - pos)
            Else
                temp = Mid(lstLog.Items(selectedItem).SubItems.Item(1).Text, pos)
            End If
            RunProgram(temp)
        End If

        'Open log file
        Dim i As Integer
        ' Third lookup: the selected row and the next two, where they exist, are scanned for a
        ' "Logs\...htm" path. Each path found is opened, so one double-click can open several
        ' files.
        For i = selectedItem To selectedItem + 2
            If i <= lstLog.Items.Count - 1 Then
                temp = lstLog.Items(i).SubItems.Item(1).Text
                pos = InStr(1, temp, "Logs\")
                If pos > 0 Then
                    pos2 = InStr(pos, temp, ".htm")
                    If pos2 > 0 Then
                        ' The length adds 4 so the ".htm" extension is kept in the opened path.
                        temp = Mid(temp, pos, pos2 - pos + 4)
                        RunProgram(temp)
                    End If
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' The log list never keeps focus; it is passed straight to the auction list.
    ''' </summary>
    Private Sub lstLog_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLog.GotFocus
        'Remove focus from the other controls
        lstAuctions.Focus()
    End Sub

    ''' <summary>
    ''' Refreshes menu state and clears "changed" markers whenever the auction selection changes.
    ''' SelectingAll skips the whole handler during a select-all, so it does not run once per item.
    ''' Toolbar icons still update before the DisableChanging check.
    ''' </summary>
    Public Sub lstAuctions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAuctions.SelectedIndexChanged
        Dim j As Integer
        Dim temp As Integer
        Dim myArray() As DataRow

        If SelectingAll Then Exit Sub
        SetToolbarIcons()
        If Globals.DisableChanging = True Then Exit Sub

        ' From here on, any runtime error skips only the statement that caused it, so a missing
        ' record does not stop the later menu updates.
        On Error Resume Next
        If Globals.fMain.WindowState = FormWindowState.Minimized Then Exit Sub

        If Globals.fMain.lstAuctions.SelectedItems.Count = 0 Then Exit Sub

        'Get the latest information from the db and update it
        If lstAuctions.SelectedItems.Count = 1 Then
            ' BidLogic applies to a single selection only. An empty BidLogic value disables its
            ' menu item.
            temp = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
            If temp > -1 Then
                If NordaZoDataset.Tables("Auctions").Rows(temp).Item("BidLogic") = "" Then
                    mnuAuctionsBidLogic.Enabled = False
                Else
                    mnuAuctionsBidLogic.Enabled = True
                End If
            End If
        End If

        If lstAuctions.Items.Count > 0 Then
            Dim pos As Integer
            For pos = 0 To lstAuctions.Items.Count - 1
                If lstAuctions.Items(pos).Selected = True Then
                    ' Selected rows showing image 0 have their record's Changed flag cleared and
                    ' the row redrawn, which acknowledges the change once the user has seen it.
                    If lstAuctions.Items(pos).ImageIndex = 0 Then
                        temp = SeekRecord("Auctions", "ItemNumber", lstAuctions.Items(pos).Tag)
                        If temp > -1 Then
                            NordaZoDataset.Tables("Auctions").Rows(temp).Item("Changed") = False
                            DrawGridLine(pos, temp, True)
                        End If
                    End If
                End If
            Next
        End If

        'Adjust the Status menu
        If lstAuctions.Items.Count > 0 Then
            If lstAuctions.SelectedItems.Count = 1 Then
                mnuAuctionsStatus.Enabled = True
                ' The Status submenu is enabled only for a single selection. The entry whose text
                ' equals the record's PurchaseStatus is checked and all other entries are
                ' unchecked.
                myArray = NordaZoDataset.Tables("Auctions").Select("ItemNumber = '" & lstAuctions.SelectedItems(0).Tag & "'")
                If UBound(myArray) > -1 Then
                    For j = 0 To mnuAuctionsStatus.MenuItems.Count - 1
                        If mnuAuctionsStatus.MenuItems.Item(j).Text = myArray(0).Item("PurchaseStatus") Then
                            mnuAuctionsStatus.MenuItems.Item(j).Checked = True
                        Else
                            mnuAuctionsStatus.MenuItems.Item(j).Checked = False
                        End If
                    Next
                End If
            Else
                mnuAuctionsStatus.Enabled = False
            End If
        End If


        If Globals.fMain.lstAuctions.SelectedItems.Count = 1 Then
            temp = SeekRecord("Auctions", "ItemNumber", Globals.fMain.lstAuctions.SelectedItems(0).Tag)
            ' The blacklist menu text toggles on whether the selected row's seller is already
            ' blacklisted. With several rows selected, the menu is disabled.
            If IsBlacklisted(NordaZoDataset.Tables("Auctions").Rows(temp).Item("Seller")) Then
                Globals.fMain.mnuAuctionsAddToBlacklist.Enabled = True
                Globals.fMain.mnuAuctionsAddToBlacklist.Text = "Remove Seller to Blacklist"
            Else
                Globals.fMain.mnuAuctionsAddToBlacklist.Enabled = True
                Globals.fMain.mnuAuctionsAddToBlacklist.Text = "Add Seller to Blacklist"
            End If
        Else
            Globals.fMain.mnuAuctionsAddToBlacklist.Enabled = False
            Globals.fMain.mnuAuctionsAddToBlacklist.Text = "Add Seller to Blacklist"
        End If

    End Sub

    Private Sub mnuLogCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogCopyToClipboard.Click
        Log.CopyToClipboard()
    End Sub

    Private Sub mnuLogClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogClear.Click
        'Remove all items from the list
        Log.Clear()
    End Sub


    Private Sub mnuAuctionsViewOneBay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAuctionsViewOneBay.Click
        'Browse to that item number on OneBay
        If lstAuctions.SelectedItems.Count <> 1 Then Exit Sub
        ' Needs exactly one selected row. The row's Tag holds the item number, which is placed
        ' after "/itm/-/" in the item page URL.
        RunProgram("http://www." & GetViewItemPageServer("") & "/itm/-/" & lstAuctions.Items(GetListViewSelected(lstAuctions)).Tag & "?nordt=true")
    End Sub

    Private Sub lstAuctions_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAuctions.ItemDrag
        Dim lvItem As ListViewItem
        ' The selected items are copied into an array under a custom format name. Tabs_DragEnter
        ' and Tabs_DragDrop look up the same name.
        Dim lvItems(sender.SelectedItems.Count - 1) As ListViewItem
        Dim intCounter As Integer = 0

        For Each lvItem In sender.SelectedItems
            lvItems(intCounter) = lvItem
            intCounter = intCounter + 1
        Next

        sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem()", lvItems), DragDropEffects.Move)
    End Sub

    Private Sub Tabs_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Tabs.DragEnter
        ' Check to see if object is a ListViewItem
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
            ' Only drags carrying that format are accepted as a move. Anything else shows the
            ' no-drop cursor.
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Tabs_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Tabs.DragDrop
        Dim lvItem As ListViewItem
        Dim lvItems() As ListViewItem
        Dim temp As Integer
        Dim newTab As String

        ' The target tab is the one whose header rectangle contains the cursor. The cursor
        ' position is converted to the tab control's client coordinates first, since GetTabRect
        ' uses them.
        lvItems = CType(e.Data.GetData("System.Windows.Forms.ListViewItem()"), ListViewItem())

        Dim j As Integer
        For j = 0 To Tabs.TabCount - 1
            If Tabs.GetTabRect(j).Contains(Tabs.PointToClient(Cursor.Position)) = True Then
                newTab = Tabs.TabPages.Item(j).Text.Trim
                Exit For
            End If
        Next
        'Quit if we are just dragging to the same tab
        If newTab = SelectedTab Then Exit Sub
        'Don't allow moving to the trash can temp folder
        If newTab = "" Then
            ' A tab with blank text is refused with a beep.
            Beep()
            Exit Sub
        End If

        'Move the auctions in the backend data
        For Each lvItem In lvItems
            'Save the new tab for each selected auction
            temp = SeekRecord("Auctions", "ItemNumber", lvItem.Tag)
            ' Each dropped auction's record gets the new tab name. Its row is removed from the
            ' visible list, since that list shows only the current tab.
            NordaZoDataset.Tables("Auctions").Rows(temp).Item("Tab") = newTab
            lvItem.Remove()
        Next
    End Sub

    Private Sub tmrAutomaticUpdates_Tick(sender As System.Object, e As System.EventArgs) Handles tmrAutomaticUpdates.Tick
        Dim interval As Integer

        ' The timer is disabled until the end of the handler, so a long update cannot overlap the
        ' next tick.
        tmrAutomaticUpdates.Enabled = False

        ' The count goes up by one per tick and is compared with the minute value taken from the
        ' setting. An unrecognised setting leaves interval at 0, so every tick qualifies.
        MinutesSinceLastUpdate += 1
        Dim updateType As String = NordaZoDataset.Tables("Settings").Rows(0).Item("UpdateInterval").ToString
        Select Case updateType
            Case "5 minutes"
                interval = 5
            Case "10 minutes"
                interval = 10
            Case "15 minutes"
                interval = 15
            Case "30 minutes"
                interval = 30
            Case "1 hour"
                interval = 60
            Case "2 hours"
                interval = 120
            Case "6 hours"
                interval = 360
            Case "12 hours"
                interval = 720
            Case "1 day"
                interval = 1440
        End Select
        If MinutesSinceLastUpdate >= interval Then
            ' The count is reset even when the checks below block the update, so a skipped update
            ' waits for a full new interval. For example, with "30 minutes", the 30th tick resets
            ' it to 0.
            MinutesSinceLastUpdate = 0
            'Find the next non-updated item
            If Not BusyFlag Then
                If NordaZoDataset.Tables("Settings").Rows(0).Item("AutomaticUpdates") Then
                    If IsConnected() Then
                        If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then

                            UpdateNextAuction()
                        End If
                    End If
                End If
            End If
        End If
        tmrAutomaticUpdates.Enabled = True
    End Sub

    ''' <summary>
    ''' Updates one auction per call, moving round-robin through the table. LastUpdateRecord
    ''' remembers where the last call stopped, and records marked FinalUpdate are passed over.
    ''' </summary>
    Private Sub UpdateNextAuction()
        Dim i As Integer
        Dim found As Boolean

        'Find the next item that needs to be updated among all items
        'Don't update one-time sell items
        'Don't update ones that have already been purchased

        'Make sure there are items that need to be updated
        For i = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
            ' This check guarantees that at least one record is not final, so the Do loop below
            ' always ends.
            If NordaZoDataset.Tables("Auctions").Rows(i).Item("FinalUpdate") = False Then
                found = True
                Exit For
            End If
        Next
        If Not found Then
            Exit Sub
        End If

        Do
            LastUpdateRecord += 1
            ' The index wraps to the start. For example, with 3 rows and LastUpdateRecord at 2, it
            ' steps to 3 and wraps to 0.
            If LastUpdateRecord > NordaZoDataset.Tables("Auctions").Rows.Count - 1 Then LastUpdateRecord = 0
        Loop Until NordaZoDataset.Tables("Auctions").Rows(LastUpdateRecord).Item("FinalUpdate") = False

        UpdateAuction(NordaZoDataset.Tables("Auctions").Rows(LastUpdateRecord).Item("ItemNumber"))
    End Sub


    ''' <summary>
    ''' Unlike the update timer, this handler leaves the timer running. The same minute counting
    ''' applies, and an unrecognised setting again makes interval 0.
    ''' </summary>
    Private Sub tmrAutomaticSyncs_Tick(sender As System.Object, e As System.EventArgs) Handles tmrAutomaticSyncs.Tick
        Dim interval As Integer

        'Sync the clock and sign in the default user if needed

        MinutesSinceLastSync += 1
        Dim updateType As String = NordaZoDataset.Tables("Settings").Rows(0).Item("SyncInterval").ToString
        Select Case updateType
            Case "10 minutes"
                interval = 10
            Case "15 minutes"
                interval = 15
            Case "30 minutes"
                interval = 30
            Case "1 hour"
                interval = 60
            Case "2 hours"
                interval = 120
            Case "6 hours"
                interval = 360
            Case "12 hours"
                interval = 720
            Case "1 day"
                interval = 1440
        End Select
        If MinutesSinceLastSync >= interval Then
            MinutesSinceLastSync = 0
            ' The counter has already been reset, so a busy moment skips this sync until the next
            ' full interval.
            If BusyFlag Then Exit Sub
            If NordaZoDataset.Tables("Settings").Rows(0).Item("AutomaticSyncs") Then
                If IsConnected() Then
                    'Sync clocks
                    If Not AuctionEndingSoon(60, "") Then 'Do not sync during this timeframe
                        SyncClocks()
                    End If

                    'Log in with adult account if the default user has it set
                    Dim userName As String = NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID")
                    ' The default user is signed in again only when that user exists in the Users
                    ' table and has AdultLogin set.
                    Dim temp As Integer = SeekRecord("Users", "UserID", userName)
                    If temp > -1 Then
                        If NordaZoDataset.Tables("Users").Rows(temp).Item("AdultLogin") = True Then
                            SignIn(userName, False)
                        End If
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the contact page for the seller of the first selected auction. It beeps and does
    ''' nothing while busy or when no row is selected.
    ''' </summary>
    Private Sub SendEmail()
        'Open a page to contact the seller of this auction
        If BusyFlag = True Then
            Beep()
            Exit Sub
        End If

        If lstAuctions.SelectedItems.Count = 0 Then
            Beep()
            Exit Sub
        End If

        Dim mySeller As String
        Dim temp As Integer
        temp = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
        ' Nothing opens when the seller is one of the user's own accounts.
        If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(temp).Item("Seller")) = False Then
            mySeller = NordaZoDataset.Tables("Auctions").Rows(temp).Item("Seller")

            RunProgram("http://contact.ebay.com/ws/eBayISAPI.dll?ShowCoreAskSellerQuestion&requested=" & mySeller & "&iid=" & lstAuctions.SelectedItems(0).Tag & "&frm=284&redirect=0&SSPageName=PageAskSellerQuestion_VI")
        End If
    End Sub

    Private Sub mnuAuctionsContactSeller_Click(sender As System.Object, e As System.EventArgs) Handles mnuAuctionsContactSeller.Click
        ' The menu item shares its logic with SendEmail.
        SendEmail()
    End Sub

End Class
