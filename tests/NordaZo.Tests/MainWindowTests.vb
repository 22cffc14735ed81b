''' <summary>
''' The jobs the main window's menus, toolbar, timers and list start (frmMain.7.vb and its
''' neighbours), each through the control the user works, in the running program.
''' </summary>
<Collection("Program")>
Public Class MainWindowTests

    ''' <summary>
    ''' The test assembly's folder. NordaZo.xml, the Backups folder and the exported files are read
    ''' and written here.
    ''' </summary>
    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly P As ProgramFixture

    ''' <summary>
    ''' xUnit makes a fresh instance for each test, so Reset runs before every test in this class.
    ''' </summary>
    Public Sub New(ByVal Fixture As ProgramFixture)
        P = Fixture
        P.Reset()
    End Sub

    ' The running program with no auctions.
    Private Shared Sub Fresh()
        ' Clears the Auctions rows and resets PromptMode and BusyFlag, then LoadGrid rebuilds the
        ' list view from the emptied table. Tests call this first, inside P.Run.
        NordaZoDataset.Tables("Auctions").Rows.Clear()
        NordaZoDataset.Tables("Settings").Rows(0)("PromptMode") = False
        BusyFlag = False
        LoadGrid()
    End Sub

    ' An open auction put in the list the way AddAuction stores one it was handed.
    Private Shared Sub Seed(ByVal ItemNumber As String, Optional ByVal Seller As String = "potter")
        ' Every string field is set, including the empty ones, so none of them is left at its
        ' default when AddAuction stores the structure.
        Dim tAuction As Ebay.structAuction
        tAuction.Valid = True : tAuction.ItemNumber = ItemNumber : tAuction.Title = "Vase " & ItemNumber
        tAuction.Seller = Seller : tAuction.Closes = Now.AddDays(2) : tAuction.CurrentBid = "US $5.00"
        tAuction.HighBidder = "" : tAuction.Bidders = "" : tAuction.DutchBidders = "" : tAuction.BuyItNowPrice = ""
        tAuction.MinimumBid = "US $5.50" : tAuction.NumberOfBids = "1" : tAuction.Quantity = "1" : tAuction.Shipping = ""
        ' The assertion sits inside the helper, so a failed add stops the test here instead of at
        ' a later, less clear check.
        Assert.True(AddAuction(ItemNumber, "", False, tAuction))
    End Sub

    Private Shared Function Row(ByVal ItemNumber As String) As DataRow
        ' SeekRecord gives -1 for an unknown number, and Rows(-1) throws IndexOutOfRangeException,
        ' so this only works for items already seeded.
        Return NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber))
    End Function

    Private Shared Function Listed() As String()
        ' Relies on each list item's Tag holding its auction's item number.
        Return fMain.lstAuctions.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray()
    End Function

    Private Shared Sub SelectOnly(ByVal ItemNumber As String)
        fMain.lstAuctions.SelectedItems.Clear()
        ' Clears the selection first so that exactly one row is selected. First throws if no list
        ' item carries that number.
        fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) i.Tag = ItemNumber).Selected = True
    End Sub

    ' Plays the user in the next file dialog: types Name and presses Open or Save.
    Private Shared Function AnswerFileDialog(ByVal Name As String) As Timer
        ' The timer ticks while the modal dialog runs its own message loop, which lets it answer
        ' the dialog while PerformClick is still blocked. It looks every 300 ms for a visible form
        ' titled Open or Save As.
        Dim tTimer As New Timer With {.Interval = 300}
        AddHandler tTimer.Tick, Sub()
                                    Dim tForm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible And (f.Text = "Open" Or f.Text = "Save As"))
                                    If tForm Is Nothing Then Exit Sub
                                    ' Stops before answering, so each timer answers at most one
                                    ' dialog.
                                    tTimer.Stop()
                                    ' The editable combo box, with DropDown style, takes the typed
                                    ' name. The dialog is only found if it is a Form listed in
                                    ' Application.OpenForms with these child controls.
                                    tForm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Name
                                    tForm.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
                                End Sub
        tTimer.Start()
        Return tTimer
    End Function

    ' Pumps the program's messages until Done or five seconds.
    Private Shared Sub PumpUntil(ByVal Done As Func(Of Boolean))
        Dim tUntil As Date = Now.AddSeconds(5)
        ' DoEvents runs the waiting messages, including timer ticks. Reaching the five-second
        ' limit raises no error, so the caller's assertions report the failure.
        Do Until Done() Or Now > tUntil
            Application.DoEvents()
        Loop
    End Sub

    <Fact>
    Public Sub NumberTypedInTheToolbarAndEnterAddsTheAuction()
        P.Run(Sub()
                  Fresh()
                  NordaZoDataset.Tables("Settings").Rows(0)("ShowProperties") = False
              End Sub)
        ' The process is killed in the Finally, so it ends even when adding fails. The assertions
        ' after it only read what was stored.
        Dim tEbay As Process = StartEbay()
        Try
            P.Run(Sub()
                      fMain.ToolStripTextBoxAddAuction.PerformClick()
                      Assert.Equal("", fMain.ToolStripTextBoxAddAuction.Text)
                      fMain.ToolStripTextBoxAddAuction.Text = "110000000001"
                      ' Enter in the box, as its text box hands the key to the ToolStripTextBox.
                      Dim tBox As TextBox = fMain.ToolStripTextBoxAddAuction.TextBox
                      ' OnKeyPress is Protected on Control, so reflection with Instance and
                      ' NonPublic is used to call it. ChrW(Keys.Enter) is character 13, the
                      ' carriage return that typing Enter produces.
                      GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tBox, {New KeyPressEventArgs(ChrW(Keys.Enter))})
                  End Sub)
        Finally
            tEbay.Kill()
        End Try
        P.Run(Sub()
                  Assert.Equal({"110000000001"}, Listed())
                  ' The title comes from the store served by StartEbay; the test never supplies
                  ' it.
                  Assert.Equal("Brass ship lantern", Row("110000000001")("Title"))
              End Sub)
    End Sub

    <Fact>
    Public Sub DroppedURLWithTheItemNumberInHexReachesAddAuction()
        P.Run(Sub()
                  Fresh()
                  Seed("120429689933")
                  ' The hash holds "item1c0a2b3c4d". Hex 1C0A2B3C4D is 120429689933, the number
                  ' seeded above, so that number in the log shows the hex was read.
                  Dim tData As New DataObject(DataFormats.Text, "http://www.example.com/itm/Blue-Vase-#ht_500wt_1156&hash=item1c0a2b3c4d:g:abc")
                  Dim tDrop As New DragEventArgs(tData, 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy)
                  ' Raises DragDrop on the auction list through the Protected OnDragDrop, with
                  ' Copy both allowed and chosen.
                  GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fMain.lstAuctions, {tDrop})
                  ' Listed already, so AddAuction stops before asking eBay.
                  Assert.Contains("Adding auction #120429689933 to", P.LogText())
              End Sub)
    End Sub

    <Fact>
    Public Sub CancelSnipeStopsTheSnipe()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000002")
                  ' Setting a bid amount and BidOnItem arms a snipe, which enables the cancel
                  ' button once the row is selected.
                  Row("130000000002")("MyBidAmount") = "7.00"
                  Row("130000000002")("BidOnItem") = True
                  SelectOnly("130000000002")
                  Assert.True(fMain.ToolStripButtonCancelmySnipe.Enabled)
                  fMain.ToolStripButtonCancelmySnipe.PerformClick()
                  Assert.False(Row("130000000002")("BidOnItem"))
                  ' After cancelling, the selected row has no snipe left, and the button is
                  ' expected to turn off.
                  Assert.False(fMain.ToolStripButtonCancelmySnipe.Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub UndoBringsARemovedAuctionBack()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000003")
                  SelectOnly("130000000003")
                  fMain.RemoveAuctionToolStripMenuItem.PerformClick()
                  Assert.Empty(Listed())
                  fMain.UndoToolStripMenuItem.PerformClick()
                  Assert.Equal({"130000000003"}, Listed())
                  Assert.Equal("Vase 130000000003", Row("130000000003")("Title"))
                  ' Once the removal is undone, the Undo item is disabled.
                  Assert.False(fMain.UndoToolStripMenuItem.Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllSelectsEveryRow()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000004")
                  Seed("130000000005")
                  fMain.SelectAllToolStripMenuItem.PerformClick()
                  Assert.Equal(2, fMain.lstAuctions.SelectedItems.Count)
              End Sub)
    End Sub

    <Fact>
    Public Sub FilterHidesWatchedAuctionsUntilShowAll()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000006")
                  Try
                      ' The filter item is clicked while the menu is showing, and the menu must
                      ' still be open afterwards.
                      fMain.mnuFilter.Show(fMain, 0, 0)
                      fMain.AuctionsImWatchingToolStripMenuItem1.Select()
                      fMain.AuctionsImWatchingToolStripMenuItem1.PerformClick()
                      Assert.True(fMain.mnuFilter.Visible)
                      fMain.mnuFilter.Close()
                      ' After the click the Watching item is unchecked, and the only seeded
                      ' auction, which has no snipe, leaves the list.
                      Assert.False(fMain.AuctionsImWatchingToolStripMenuItem1.Checked)
                      Assert.Empty(Listed())
                  Finally
                      ' Show All runs in the Finally so that a failed check does not leave the
                      ' list filtered for later tests.
                      fMain.mnuFilter.Show(fMain, 0, 0)
                      fMain.ShowAllAuctionsToolStripMenuItem1.PerformClick()
                      fMain.mnuFilter.Close()
                  End Try
                  Assert.Equal({"130000000006"}, Listed())
              End Sub)
    End Sub

    <Fact>
    Public Sub BlacklistItemRemovesTheSellerItNames()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000007", "shady")
                  Dim tBlack As DataRow = NordaZoDataset.Tables("Blacklist").NewRow()
                  tBlack("UserID") = "shady" : tBlack("Reason") = "late"
                  NordaZoDataset.Tables("Blacklist").Rows.Add(tBlack)
                  SelectOnly("130000000007")
                  ' With the seller already blacklisted, the menu item reads as a removal.
                  ' Pressing it takes the seller off the list, so the test does not remove the row
                  ' itself.
                  Assert.Equal("Remove Seller to Blacklist", fMain.mnuAuctionsAddToBlacklist.Text)
                  fMain.mnuAuctionsAddToBlacklist.PerformClick()
                  Assert.False(IsBlacklisted("shady"))
              End Sub)
    End Sub

    <Fact>
    Public Sub RestoreBackupBringsTheBackedUpRowsBack()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000008")
                  ' The copy is made after Seed, so the test depends on NordaZo.xml already
                  ' holding the seeded row when it is copied.
                  File.Copy(Base & "NordaZo.xml", Base & "Backups/test.xml", True)
                  SelectOnly("130000000008")
                  fMain.RemoveAuctionToolStripMenuItem.PerformClick()
                  ' The timer is started before the click because the click blocks in the modal
                  ' dialog. It is stopped in the Finally in case no dialog appeared.
                  Dim tTimer As Timer = AnswerFileDialog(Base & "Backups/test.xml")
                  Try
                      fMain.RestoreBackupToolStripMenuItem.PerformClick()
                  Finally
                      tTimer.Stop()
                  End Try
                  Assert.Equal({"130000000008"}, Listed())
              End Sub)
    End Sub

    <Fact>
    Public Sub ImportAuctionsReadsBackTheExportedCSV()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000009")
                  Row("130000000009")("MyBidAmount") = "9.50"
                  ' The note contains a comma and quote marks, so in the CSV it must be quoted
                  ' with its quotes doubled, and reading it back must give the same text.
                  Row("130000000009")("Notes") = "12"" tall, ""as new"""
                  ' Deleted first so that the import cannot read an older export.
                  File.Delete(Base & "export.csv")
                  Dim tTimer As Timer = AnswerFileDialog(Base & "export.csv")
                  Try
                      ExportAuctions("")
                      Fresh()
                      ' The first timer stopped itself after answering the save dialog, so a new
                      ' one is needed for the open dialog. Only this second timer is stopped in
                      ' the Finally.
                      tTimer = AnswerFileDialog(Base & "export.csv")
                      fMain.ImportAuctionsToolStripMenuItem.PerformClick()
                  Finally
                      tTimer.Stop()
                  End Try
                  Assert.Equal({"130000000009"}, Listed())
                  Assert.Equal("Vase 130000000009", Row("130000000009")("Title"))
                  Assert.Equal("9.50", Row("130000000009")("MyBidAmount"))
                  Assert.Equal("12"" tall, ""as new""", Row("130000000009")("Notes"))
              End Sub)
    End Sub

    <Fact>
    Public Sub MassBidFileArmsTheSnipes()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000010")
                  ' One line per item: the item number, a comma, then the bid amount.
                  File.WriteAllText(Base & "massbid.txt", "130000000010, 11.25" & vbCrLf)
                  Dim tTimer As Timer = AnswerFileDialog(Base & "massbid.txt")
                  Try
                      fMain.AuctionsToolStripMenuItem.PerformClick()
                  Finally
                      tTimer.Stop()
                  End Try
                  Assert.Equal("11.25", Row("130000000010")("MyBidAmount"))
                  Assert.True(Row("130000000010")("BidOnItem"))
              End Sub)
    End Sub

    <Fact>
    Public Sub SearchGrabberSavesACopiedSearch()
        P.Run(Sub()
                  Dim tURL As String = "http://shop.ebay.com/i.html?_nkw=blue+vase&_sacat=0"
                  Clipboard.SetText(tURL)
                  fMain.tmrSearchGrabber.Enabled = True
                  ' Each tick of tmrSearchGrabber can read the clipboard. The pump runs until a
                  ' Searches row with this URL exists, and the name "blue vase" comes from
                  ' _nkw=blue+vase with + read as a space.
                  PumpUntil(Function() SeekRecord("Searches", "URL", tURL) > -1)
                  fMain.tmrSearchGrabber.Enabled = False
                  Assert.Equal("blue vase", NordaZoDataset.Tables("Searches").Rows(SeekRecord("Searches", "URL", tURL))("Name"))
                  Assert.Contains(fMain.SearchToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "blue vase")
              End Sub)
    End Sub

    <Fact>
    Public Sub TrayItemTurnsTheAuctionGrabberOnAndOff()
        P.Run(Sub()
                  ' Toggled twice so the grabber ends as it began. The setting is checked after
                  ' the first click only.
                  Dim tWas As Boolean = fMain.AuctionGrabberToolStripMenuItem.Checked
                  fMain.AuctionGrabberToolStripMenuItem.PerformClick()
                  Assert.Equal(Not tWas, CBool(NordaZoDataset.Tables("Settings").Rows(0)("UseAuctionGrabber")))
                  Assert.Equal(Not tWas, fMain.tmrAuctionGrabber.Enabled)
                  fMain.AuctionGrabberToolStripMenuItem.PerformClick()
                  Assert.Equal(tWas, fMain.tmrAuctionGrabber.Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub ReorderedColumnsAreKeptInTheColumnsTable()
        P.Run(Sub()
                  Fresh()
                  Seed("130000000011")
                  ' A copy of the Columns table is kept so the Finally can put the original order
                  ' back.
                  Dim tColumns As DataTable = NordaZoDataset.Tables("Columns").Copy()
                  Dim tLast As Integer = fMain.lstAuctions.Columns.Count - 1
                  ' Assumes row tLast of the Columns table describes the list's last column.
                  Dim tName As String = tColumns.Rows(tLast)("Name")
                  Try
                      fMain.lstAuctions.Columns(tLast).DisplayIndex = 1
                      fMain.tmrSaveColumnOrder.Enabled = True
                      ' The pump waits until the save timer turns itself off, which the test takes
                      ' as the new order having been saved.
                      PumpUntil(Function() Not fMain.tmrSaveColumnOrder.Enabled)
                      Assert.Equal(tName, NordaZoDataset.Tables("Columns").Rows(1)("Name"))
                      Assert.Equal(tName, fMain.lstAuctions.Columns(1).Text)
                  Finally
                      ' Clear and Merge restore the saved rows. ShowColumns and LoadGrid then
                      ' rebuild the headers and the list.
                      NordaZoDataset.Tables("Columns").Rows.Clear()
                      NordaZoDataset.Tables("Columns").Merge(tColumns)
                      ShowColumns()
                      LoadGrid()
                  End Try
              End Sub)
    End Sub

End Class
