Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Adding Auctions"
    ''' <summary>
    ''' Adds the item number, or the item an eBay URL names, to the current tab, as the Add dialog's
    ''' caller does. The toolbar box and a drop on the list come here.
    ''' </summary>
    Private Sub AddAuctionFromText(ByVal Text As String)
        Dim Auction As Ebay.structAuction

        Text = Text.Trim
        If Not OnlyNumbers(Text) Then Text = AuctionNumberFromURL(Text)
        If BusyFlag = True Or Text = "" Then
            Beep()

            Exit Sub
        End If

        modNordaZo.AddAuction(Text, SelectedTab, NordaZoDataset.Tables("Settings").Rows(0).Item("ShowProperties"), Auction)
    End Sub

    Private Sub AddAuctionNumberToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAuctionNumberToolStripButton.Click
        AddAuctionFromText(ToolStripTextBoxAddAuction.Text)
    End Sub

    ''' <summary>
    ''' The box starts with a grey hint, which goes on the first click. Mono's ToolStripTextBox
    ''' does not pass on its text box's Click, so the box's Enter clears it too.
    ''' </summary>
    Private Sub ToolStripTextBoxAddAuction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBoxAddAuction.Click, ToolStripTextBoxAddAuction.Enter
        If ToolStripTextBoxAddAuction.ForeColor = SystemColors.GrayText Then
            ToolStripTextBoxAddAuction.Text = ""
            ToolStripTextBoxAddAuction.ForeColor = SystemColors.WindowText
        End If
    End Sub

    Private Sub ToolStripTextBoxAddAuction_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBoxAddAuction.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            AddAuctionNumberToolStripButton_Click(sender, e)
        End If
    End Sub

    Private Sub lstAuctions_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAuctions.DragEnter
        ' Text only: rows dragged out of the list itself carry ListViewItems and go to the tabs.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lstAuctions_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAuctions.DragDrop
        AddAuctionFromText(e.Data.GetData(DataFormats.Text).ToString)
    End Sub

    Private Sub lstAuctions_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstAuctions.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Escape)
                SetUpdatingAuctions(False)
            Case ChrW(Keys.Enter)
                lstAuctions_DoubleClick(sender, e)
        End Select
    End Sub
#End Region

#Region "Grabbers"
    ''' <summary>
    ''' Like Options, the tray item switches the setting, the check mark and the timer together.
    ''' </summary>
    Private Sub AuctionGrabberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuctionGrabberToolStripMenuItem.Click
        AuctionGrabberToolStripMenuItem.Checked = Not AuctionGrabberToolStripMenuItem.Checked
        NordaZoDataset.Tables("Settings").Rows(0).Item("UseAuctionGrabber") = AuctionGrabberToolStripMenuItem.Checked
        tmrAuctionGrabber.Enabled = AuctionGrabberToolStripMenuItem.Checked
    End Sub

    Private Sub SearchGrabberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchGrabberToolStripMenuItem.Click
        SearchGrabberToolStripMenuItem.Checked = Not SearchGrabberToolStripMenuItem.Checked
        NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber") = SearchGrabberToolStripMenuItem.Checked
        tmrSearchGrabber.Enabled = SearchGrabberToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' An eBay search URL copied to the clipboard is saved in Searches under the title the URL
    ''' holds, once, and the searches menu is redrawn.
    ''' </summary>
    Private Sub tmrSearchGrabber_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSearchGrabber.Tick
        Dim URL As String
        Dim Name As String
        Dim NewRow As DataRow

        If BusyFlag Then Return
        tmrSearchGrabber.Enabled = False
        Try
            URL = Clipboard.GetText().Trim
            If URL <> LastSearchGrabberItemNumber And (URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("https://")) Then
                LastSearchGrabberItemNumber = URL
                If InStr(URL.ToLower, "_nkw=") > 0 Or InStr(URL.ToLower, "satitle=") > 0 Or InStr(URL.ToLower, "search.ebay.") > 0 Or InStr(URL.ToLower, "shop.ebay.") > 0 Then
                    Name = ExtractTitleFromURL(URL)
                    If Name <> "" And SeekRecord("Searches", "URL", URL) = -1 Then
                        NewRow = NordaZoDataset.Tables("Searches").NewRow()
                        NewRow("Name") = Name
                        NewRow("URL") = URL
                        NordaZoDataset.Tables("Searches").Rows.Add(NewRow)
                        DrawSearchesMenu()
                    End If
                End If
            End If
        Catch
        End Try
        tmrSearchGrabber.Enabled = True
    End Sub
#End Region

#Region "Searches and eBay Menus"
    Private Sub AddToSearchesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToSearchesToolStripMenuItem.Click
        Dim URL As String
        Dim Name As String
        Dim NewRow As DataRow

        ' InputBox returns "" on Cancel, so Cancel and blank input both stop here.
        URL = InputBox("Enter the web address of the eBay search:", "Add to Searches")
        If URL = "" Then Exit Sub
        Name = InputBox("Enter the search name:", "Add to Searches", ExtractTitleFromURL(URL))
        If Name = "" Then Exit Sub
        If SeekRecord("Searches", "Name", Name) > -1 Then
            MsgBox("There is already a search by that name in your list.", MsgBoxStyle.OkOnly, "Add to Searches")
            Exit Sub
        End If
        NewRow = NordaZoDataset.Tables("Searches").NewRow()
        NewRow("Name") = Name
        NewRow("URL") = URL
        NordaZoDataset.Tables("Searches").Rows.Add(NewRow)
        DrawSearchesMenu()
    End Sub

    Private Sub OrganizeSearchesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrganizeSearchesToolStripMenuItem.Click
        Dim OrganizeSearches As New cOrganizeSearches

        OrganizeSearches.ShowDialog()
        ' Mono raises FormClosing before the Rename or Delete click that closes the dialog, so the menu is drawn again here.
        DrawSearchesMenu()
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripMenuItem.Click
        RunProgram("http://search." & GetServer("") & "/ws/search/AdvSearch")
    End Sub

    Private Sub SystemAnnouncementsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemAnnouncementsToolStripMenuItem.Click
        RunProgram("http://www2." & GetServer("") & "/aw/announce.shtml")
    End Sub

    Private Sub AuctionStatisticsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuctionStatisticsToolStripMenuItem.Click, StatisticsToolStripButton.Click
        Dim Statistics As New cStatistics

        Statistics.Show()
    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        If CheckForUpdates() = False Then
            MsgBox("There is no newer version of NordaZo than the one you are running.", MsgBoxStyle.Information, "Check for Updates")
        End If
    End Sub

    Private Sub CancelUpdatesTabsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelUpdatesTabsToolStripMenuItem.Click
        SetUpdatingAuctions(False)
    End Sub

    Private Sub ShowEBayResponsesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowEBayResponsesToolStripMenuItem.Click
        ' SaveHTMLDebugFile keeps eBay's pages here.
        RunProgram(AppDomain.CurrentDomain.BaseDirectory & "Logs")
    End Sub
#End Region

#Region "Import and Backups"
    ''' <summary>
    ''' Each line of the file is an item number, then optionally a comma and the amount to snipe
    ''' with. Every item is added to the current tab and the amount arms its snipe.
    ''' </summary>
    Private Sub AuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuctionsToolStripMenuItem.Click
        Dim Auction As Ebay.structAuction
        Dim OpenFileDialog As New OpenFileDialog
        Dim Parts() As String
        Dim Row As Integer

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "Mass-Bid Auctions (*.txt;*.csv)|*.txt;*.csv|All Files (*.*)|*.*"
        OpenFileDialog.ShowDialog()
        If OpenFileDialog.FileName = "" Then Exit Sub

        For Each Line As String In File.ReadAllLines(OpenFileDialog.FileName)
            Parts = Split(Line, ",")
            If Parts(0).Trim <> "" And OnlyNumbers(Parts(0).Trim) Then
                modNordaZo.AddAuction(Parts(0).Trim, SelectedTab, False, Auction)
                Row = SeekRecord("Auctions", "ItemNumber", Parts(0).Trim)
                If Row > -1 And UBound(Parts) > 0 AndAlso IsNumeric(Parts(1).Trim) Then
                    NordaZoDataset.Tables("Auctions").Rows(Row).Item("MyBidAmount") = Parts(1).Trim
                    NordaZoDataset.Tables("Auctions").Rows(Row).Item("BidOnItem") = True
                End If
            End If
        Next

        SaveDatabase()
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Reads back the CSV that ExportAuctions writes: a header of field names, then one quoted row
    ''' per auction in the export's order. Items already listed are skipped; a tab that no longer
    ''' exists gives way to the current one.
    ''' </summary>
    Private Sub ImportAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportAuctionsToolStripMenuItem.Click
        Dim OpenFileDialog As New OpenFileDialog
        Dim Fields() As String
        Dim Values() As String
        Dim TabName As String
        Dim Row As Integer
        Dim i As Integer

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "CSV (Comma delimited) (*.csv)|*.csv"
        OpenFileDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        OpenFileDialog.ShowDialog()
        If OpenFileDialog.FileName = "" Then Exit Sub

        Dim Parser As New FileIO.TextFieldParser(OpenFileDialog.FileName)
        Parser.SetDelimiters(",")
        Parser.HasFieldsEnclosedInQuotes = True
        Fields = Parser.ReadFields()
        Do While Not Parser.EndOfData
            Values = Parser.ReadFields()
            Dim Auction As New Ebay.structAuction
            Auction.Valid = True
            Auction.ItemNumber = Values(0)
            Auction.Title = Values(1)
            Auction.Closes = CDate(Values(2))
            Auction.Seller = Values(3)
            Auction.MinimumBid = Values(4)
            Auction.NumberOfBids = Values(5)
            Auction.HighBidder = Values(6)
            Auction.Notes = Values(7)
            Auction.BuyItNowPrice = Values(8)
            Auction.Quantity = Values(9)
            Auction.Shipping = Values(10)
            Auction.CurrentBid = Values(11)
            Auction.StartingBid = Values(12)
            Auction.DutchBidders = Values(13)
            Auction.Bidders = ""
            Auction.eBayMotors = CBool(Values(14))
            TabName = Values(15)
            If SeekRecord("Tabs", "Name", TabName) = -1 Then TabName = SelectedTab
            If modNordaZo.AddAuction(Auction.ItemNumber, TabName, False, Auction) Then
                ' The rest are the user's own fields: bid, expenses and purchase status.
                Row = SeekRecord("Auctions", "ItemNumber", Auction.ItemNumber)
                For i = 16 To UBound(Fields)
                    If NordaZoDataset.Tables("Auctions").Columns.Contains(Fields(i)) Then NordaZoDataset.Tables("Auctions").Rows(Row).Item(Fields(i)) = Values(i)
                Next
            End If
        Loop
        Parser.Close()

        SaveDatabase()
        LoadGrid()
    End Sub

    ''' <summary>
    ''' The chosen backup is copied over the data file, which is then read again, and the tabs,
    ''' columns, grid and searches menu are rebuilt from it.
    ''' </summary>
    Private Sub RestoreBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreBackupToolStripMenuItem.Click
        Dim OpenFileDialog As New OpenFileDialog

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "Database (*.xml)|*.xml"
        OpenFileDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "Backups"
        OpenFileDialog.ShowDialog()
        If OpenFileDialog.FileName = "" Then Exit Sub

        FileCopy(OpenFileDialog.FileName, AppDomain.CurrentDomain.BaseDirectory & "NordaZo.xml")
        OpenDatabase()
        ShowTabs()
        ShowColumns()
        LoadGrid()
        DrawSearchesMenu()
    End Sub

    Private Sub Repair_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Repair_ToolStripMenuItem.Click
        RepairArchives()
    End Sub
#End Region

#Region "Auction List"
    ''' <summary>
    ''' SelectingAll keeps lstAuctions_SelectedIndexChanged from running once per row; it runs once
    ''' at the end instead.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        SelectingAll = True
        For Each Item As ListViewItem In lstAuctions.Items
            Item.Selected = True
        Next
        SelectingAll = False
        lstAuctions_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Puts the rows of the last removal back into Auctions. Undo then stays off until the next
    ''' removal.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        If UndoDelete Is Nothing Then Exit Sub

        For Each Row As DataRow In UndoDelete.Rows
            NordaZoDataset.Tables("Auctions").ImportRow(Row)
        Next
        UndoDelete = Nothing
        UndoToolStripMenuItem.Enabled = False
        UndoToolStripMenuItem.Text = "Can't &Undo"

        SaveDatabase()
        LoadGrid()
    End Sub

    ''' <summary>
    ''' The snipe stops on every selected auction; its amount stays for later use.
    ''' </summary>
    Private Sub ToolStripButtonCancelmySnipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCancelmySnipe.Click, mnuAuctionsCancelBid.Click
        Dim i As Integer
        Dim Row As Integer

        ' Backwards, because a redrawn row that the filter hides leaves the list.
        For i = lstAuctions.SelectedItems.Count - 1 To 0 Step -1
            Row = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(i).Tag)
            If Row > -1 Then
                NordaZoDataset.Tables("Auctions").Rows(Row).Item("BidOnItem") = False
                NordaZoDataset.Tables("Auctions").Rows(Row).Item("PrepareToBid") = False
                DrawGridLine(lstAuctions.SelectedItems(i).Index, Row, True)
            End If
        Next
        SetToolbarIcons()
    End Sub

    ''' <summary>
    ''' Adds the seller to the blacklist or removes it, the way the item's label reads
    ''' (lstAuctions_SelectedIndexChanged sets it from IsBlacklisted).
    ''' </summary>
    Private Sub mnuAuctionsAddToBlacklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsAddToBlacklist.Click
        Dim Seller As String
        Dim NewRow As DataRow

        If lstAuctions.SelectedItems.Count <> 1 Then Exit Sub

        Seller = NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)).Item("Seller")
        If IsBlacklisted(Seller) Then
            DeleteRecord("Blacklist", "UserID", Seller)
        Else
            NewRow = NordaZoDataset.Tables("Blacklist").NewRow()
            NewRow("UserID") = Seller
            NewRow("Reason") = InputBox("Please enter the reason for the blacklisting (optional)", "Add Seller to Blacklist")
            NordaZoDataset.Tables("Blacklist").Rows.Add(NewRow)
        End If

        ' Every row of this seller changes colour and filter group.
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Posts feedback, as cPostFeedback sets it, on each selected auction.
    ''' </summary>
    Public Sub mnuAuctionsPostFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsPostFeedback.Click
        Dim i As Integer

        If BusyFlag = True Or lstAuctions.SelectedItems.Count = 0 Then
            Beep()

            Exit Sub
        End If

        Dim PostFeedback As New cPostFeedback
        PostFeedback.ShowDialog()
        If PostFeedback.Comment = "CANCEL" Then Exit Sub

        For i = 0 To lstAuctions.SelectedItems.Count - 1
            PostFeedbackOn(lstAuctions.SelectedItems(i).Tag, PostFeedback)
        Next
    End Sub

    ''' <summary>
    ''' Posts cPostFeedback's comment, or a random one from Comments, on one auction: to the high
    ''' bidder where the user sold it, else to the seller. Auction Properties posts through it too.
    ''' </summary>
    Friend Sub PostFeedbackOn(ByVal ItemNumber As String, ByVal PostFeedback As cPostFeedback)
        Dim Row As Integer = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        Dim UserID As String = NordaZoDataset.Tables("Auctions").Rows(Row).Item("Seller")
        Dim Comment As String = PostFeedback.Comment

        If IsMyAccount(UserID) Then UserID = NordaZoDataset.Tables("Auctions").Rows(Row).Item("HighBidder")
        If PostFeedback.UseRandom And NordaZoDataset.Tables("Comments").Rows.Count > 0 Then
            Comment = NordaZoDataset.Tables("Comments").Rows(Int(Rnd() * NordaZoDataset.Tables("Comments").Rows.Count)).Item("Comment")
        End If
        Ebay.SubmitFeedback(UserID, ItemNumber, Comment, PostFeedback.Type, PostFeedback.PostDSR)
    End Sub

    ''' <summary>
    ''' ColumnReordered comes before the list applies the new order, so the order is read a moment
    ''' later by tmrSaveColumnOrder. The Status column stays first, where DrawGridLine draws it.
    ''' </summary>
    Private Sub lstAuctions_ColumnReordered(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnReorderedEventArgs) Handles lstAuctions.ColumnReordered
        If e.OldDisplayIndex = 0 Or e.NewDisplayIndex = 0 Then
            e.Cancel = True
        Else
            tmrSaveColumnOrder.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A Columns row's position is its column and subitem index, so the rows are put in the order
    ''' shown and the columns and grid are built again from them.
    ''' </summary>
    Private Sub tmrSaveColumnOrder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSaveColumnOrder.Tick
        Dim Ordered As DataTable = NordaZoDataset.Tables("Columns").Clone
        Dim d As Integer

        tmrSaveColumnOrder.Enabled = False
        SaveColumnWidths()
        For d = 0 To lstAuctions.Columns.Count - 1
            For Each Header As ColumnHeader In lstAuctions.Columns
                If Header.DisplayIndex = d Then Ordered.ImportRow(NordaZoDataset.Tables("Columns").Rows(Header.Index))
            Next
        Next
        NordaZoDataset.Tables("Columns").Rows.Clear()
        For Each Row As DataRow In Ordered.Rows
            NordaZoDataset.Tables("Columns").ImportRow(Row)
        Next
        ShowColumns()
        LoadGrid()
    End Sub
#End Region

#Region "Filter Menu"
    Private Sub mnuFilter_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilter.Opened
        FilterChanged = False
    End Sub

    ''' <summary>
    ''' A click on a filter toggles it and keeps the menu open, so several can be changed; the grid
    ''' is loaded again under DrawGridLine's rules once the menu closes.
    ''' </summary>
    Private Sub mnuFilter_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles mnuFilter.Closing
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            e.Cancel = True
            For Each Item As ToolStripItem In mnuFilter.Items
                If Item.Selected And Item.Text.StartsWith("Auctions") Then
                    CType(Item, ToolStripMenuItem).Checked = Not CType(Item, ToolStripMenuItem).Checked
                    FilterChanged = True
                End If
            Next
        ElseIf FilterChanged Then
            FilterChanged = False
            LoadGrid()
        End If
    End Sub

    Private Sub mnuFilter_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilter.MouseLeave
        mnuFilter.Close()
    End Sub

    Private Sub ShowAllAuctionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllAuctionsToolStripMenuItem1.Click, HideAllAuctionsToolStripMenuItem1.Click
        For Each Item As ToolStripItem In mnuFilter.Items
            If Item.Text.StartsWith("Auctions") Then CType(Item, ToolStripMenuItem).Checked = (sender Is ShowAllAuctionsToolStripMenuItem1)
        Next
        FilterChanged = True
    End Sub
#End Region

#Region "Tray and Closing"
    ''' <summary>
    ''' Set by the first frmMain_Load.
    ''' </summary>
    Private Loaded As Boolean

    ''' <summary>
    ''' The reverse of HideProgram.
    ''' </summary>
    Private Sub ShowProgram()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Activate()
    End Sub

    ''' <summary>
    ''' A double-click on the tray icon shows the window again, as its balloon says. Clicks in the
    ''' next few seconds, while tmrTrayIconClickDelay runs, are ignored.
    ''' </summary>
    Private Sub appIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles appIcon.MouseDoubleClick
        If tmrTrayIconClickDelay.Enabled Then Exit Sub
        tmrTrayIconClickDelay.Enabled = True
        ShowProgram()
    End Sub

    Private Sub tmrTrayIconClickDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTrayIconClickDelay.Tick
        tmrTrayIconClickDelay.Enabled = False
    End Sub

    Private Sub DesktopPopup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DesktopPopup.Click
        ShowProgram()
    End Sub

    ''' <summary>
    ''' Closing the window only hides the program to the tray; Exit (ClosingProgram) or Windows
    ''' ending it saves and ends it. A copy that found another one running ends without saving.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ClosingBecauseAlreadyRunning Then Exit Sub

        If Not ClosingProgram And e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            HideProgram()
            Exit Sub
        End If

        ' The counterpart of ToolStripManager.LoadSettings in frmMain_Load.
        Try
            ToolStripManager.SaveSettings(Me)
        Catch
        End Try
        CleanupOnExit()
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "running.tmp") Then File.Delete(AppDomain.CurrentDomain.BaseDirectory & "running.tmp")
    End Sub

    ''' <summary>
    ''' Puts back the toolbar layout frmMain_Load saved under "RESET" before loading the user's.
    ''' </summary>
    Private Sub ResetButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButtonsToolStripMenuItem.Click
        ToolStripManager.LoadSettings(Me, "RESET")
    End Sub
#End Region

End Class
