Imports System.Threading

''' <summary>
''' The jobs that read eBay (accounts and sign-in, adding, updating, clock sync, updates and news), each
''' started from the control the user works, against the eBay stand-in started by the test.
''' </summary>
<Collection("Program")>
Public Class ReadingJobsTests

    Private ReadOnly fx As ProgramFixture
    ''' <summary>
    ''' This is the same folder as ProgramFixture.Folder, where the program keeps its data, cookies
    ''' and pictures.
    ''' </summary>
    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    ' Writes a store for the stand-in: its accounts, the given items and bids, the maker's version and news.
    Private Shared Function Store(ByVal Items As String, Optional ByVal Version As String = "8.2.200:Jan 1, 2024", Optional ByVal News As String = "none") As String
        File.WriteAllText(Base & "reading-store.xml", "<store><account user=""readbuyer"" password=""readpass"" /><account user=""readseller"" password=""sellpass"" feedback=""40"" />" &
                          "<account user=""readrival"" password=""rivalpass"" />" & Items & "<version>" & Version & "</version><news>" & News & "</news></store>")
        Return Base & "reading-store.xml"
    End Function

    Private Shared Function Item(ByVal Number As String, ByVal Title As String, ByVal Ends As Integer, Optional ByVal BidAt As Integer = -1) As String
        ' A BidAt below zero writes no bid. Otherwise the rival bids up to 8.00, and since this is
        ' the only bid the price stays at the 5.00 start. Ends of 7200 later shows about two hours
        ' left, so both times count in seconds.
        Return "<item number=""" & Number & """ title=""" & Title & """ seller=""readseller"" start=""5.00"" shipping=""6.00"" end=""" & Ends & """ />" &
               If(BidAt < 0, "", "<bid item=""" & Number & """ bidder=""readrival"" max=""8.00"" at=""" & BidAt & """ />")
    End Function

    Private Function Field(ByVal Number As String, ByVal Name As String) As String
        Return fx.Run(Function()
                          ' Nothing comes back when the item is not in the list, which lets a test
                          ' assert that an item was never added.
                          Dim r As Integer = SeekRecord("Auctions", "ItemNumber", Number)
                          Return If(r < 0, Nothing, CStr(NordaZoDataset.Tables("Auctions").Rows(r)(Name)))
                      End Function)
    End Function

    Private Function GridText(ByVal Number As String) As String
        ' Cells are joined with "|" so assertions can match a whole cell, such as "|Copper
        ' kettle|". First throws if no grid row carries that item number as its Tag.
        Return fx.Run(Function() String.Join("|", fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = Number).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
    End Function

    ' Plays the user on the next input box: types the text and presses OK.
    Private Sub Answer(ByVal Text As String)
        fx.WaitFor(Function()
                       For Each f As Form In Application.OpenForms
                           Dim box = f.Controls.OfType(Of TextBox).FirstOrDefault
                           ' The "&" is removed so an OK button with a mnemonic, "&OK", still
                           ' matches.
                           Dim ok = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                           ' frmSettings has a text box and an OK button of its own, so it is
                           ' skipped to avoid typing into the Options dialog behind the input box.
                           If Not f.Visible OrElse TypeOf f Is frmSettings OrElse box Is Nothing OrElse ok Is Nothing Then Continue For
                           box.Text = Text
                           ok.PerformClick()
                           Return True
                       Next
                       Return False
                   End Function, , False)
    End Sub

    ' Waits for a message box (MsgBox) and closes it; returns its caption.
    Private Function CloseMessageBox() As String
        Dim caption As String = Nothing
        Dim limit As Date = Now.AddSeconds(30)
        ' After 30 seconds this gives Nothing instead of throwing, and the caller's assertion on
        ' the caption fails.
        Do While caption Is Nothing And Now < limit
            Thread.Sleep(100)
            caption = fx.Run(Function()
                                 Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Visible And o.GetType.Name = "MessageBoxForm")
                                 If f Is Nothing Then Return Nothing
                                 f.Close()
                                 Return f.Text
                             End Function)
        Loop
        Return caption
    End Function

    <Fact>
    Public Sub AccountsAddedInOptionsSignInAndAreSetAsDefaultAndRemoved()
        Dim standIn As Process = StartEbay(Store(""))
        Try
            fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
            Dim f As frmSettings = fx.WaitForForm(Of frmSettings)()
            fx.Run(Sub() f.treeOptions.SelectedNode = f.treeOptions.Nodes("eBay Accounts"))
            fx.Post(Sub() f.cmdAccountAdd.PerformClick())
            ' The account is asked for in two input boxes in turn: first the user ID, then the
            ' password.
            Answer("readbuyer") : Answer("readpass")
            Assert.Equal("Test Account", CloseMessageBox())
            fx.Post(Sub() f.cmdAccountAdd.PerformClick())
            ' A wrong password is given, so the second sign-in must fail.
            Answer("readseller") : Answer("wrongpass")
            Assert.Equal("Test Account", CloseMessageBox())
            Assert.Contains("Signing ""readbuyer"" into eBay... ok.", fx.LogText())
            Assert.Contains("Signing ""readseller"" into eBay... failed.", fx.LogText())
            ' A successful sign-in leaves a cookie file in the account's own folder.
            Assert.True(File.Exists(Base & "Cookies/readbuyer/ebay_com.xml"))
            fx.Run(Sub()
                       f.lsteBayAccounts.SelectedItem = "readseller"
                       f.cmdSetAsDefault.PerformClick()
                       ' The default is checked before the same account is removed.
                       Assert.Equal("readseller", NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID"))
                       f.cmdAccountRemove.PerformClick()
                       Assert.Equal(-1, SeekRecord("Users", "UserID", "readseller"))
                       f.cmdOK.PerformClick()
                   End Sub)
        Finally
            standIn.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AddDialogPutsTheItemInTheDefaultTabAndSavesItsPicture()
        Dim standIn As Process = StartEbay(Store(Item("120000000001", "Copper kettle", 7200)))
        Try
            fx.Run(Sub()
                       ' Reset does not clear Tabs, so the tab is added only when it is missing.
                       ' ShowTabs then redraws the tab strip with it.
                       If SeekRecord("Tabs", "Name", "Kitchen") = -1 Then NordaZoDataset.Tables("Tabs").Rows.Add("Kitchen", "Kitchen", "Auction Ends", SortOrder.Ascending)
                       NordaZoDataset.Tables("Settings").Rows(0)("DefaultTab") = "Kitchen"
                       ShowTabs()
                   End Sub)
            fx.Post(Sub() fMain.AddAnAuctionToolStripMenuItem.PerformClick())
            Dim d As cAddAuction = fx.WaitForForm(Of cAddAuction)()
            fx.Run(Sub()
                       Assert.Equal("Kitchen", d.cboTab.Text)
                       d.txtItemNumber.Text = "120000000001"
                       ' The box is unchecked so no Properties dialog opens after the item is
                       ' added, which would block the test.
                       d.chkShowProperties.Checked = False
                       d.cmdOK.PerformClick()
                   End Sub)
            fx.WaitFor(Function() SeekRecord("Auctions", "ItemNumber", "120000000001") > -1)
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("Kitchen", Field("120000000001", "Tab"))
        ' The Kitchen tab is selected so the grid lists the new item for GridText below.
        fx.Run(Sub() fMain.Tabs.SelectedIndex = fMain.Tabs.TabPages.Cast(Of TabPage).ToList.FindIndex(Function(t) t.Text.Trim = "Kitchen"))
        Assert.Equal("readseller", Field("120000000001", "Seller"))
        Assert.Equal("US $6.00", Field("120000000001", "Shipping"))
        Assert.Equal("0", Field("120000000001", "NumberOfBids"))
        Assert.Contains("|Copper kettle|", GridText("120000000001"))
        Assert.Contains("|US $5.00|", GridText("120000000001"))
        ' With 7200 seconds left when read, the last cell shows "0d 2h 0m" or, once a minute has
        ' passed, "0d 1h 59m". The wait allows for that cell filling in later.
        fx.WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(GridText("120000000001"), "\|0d (1h 59|2h 0)m$"))
        Assert.True(File.Exists(Base & "Auctions/120000000001.jpg"))
        ' The first tab is put back for the tests that follow.
        fx.Run(Sub() fMain.Tabs.SelectedIndex = 0)
    End Sub

    <Fact>
    Public Sub CopiedItemURLIsAddedByTheAuctionGrabber()
        Dim standIn As Process = StartEbay(Store(Item("120000000002", "Copper lamp", 7200)))
        Try
            fx.Run(Sub()
                       ' The grabber's Properties dialog is switched off; the copied link carries
                       ' the item number in its path.
                       NordaZoDataset.Tables("Settings").Rows(0)("ShowPropertiesAuctionGrabber") = False
                       Clipboard.SetText("http://www.ebay.com/itm/Copper-lamp-/120000000002?pt=LH_DefaultDomain_0")
                       fMain.tmrAuctionGrabber.Enabled = True
                   End Sub)
            fx.WaitFor(Function() SeekRecord("Auctions", "ItemNumber", "120000000002") > -1)
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("Copper lamp", Field("120000000002", "Title"))
    End Sub

    <Fact>
    Public Sub UnknownItemTypedInTheToolbarIsLoggedAsRemoved()
        Dim standIn As Process = StartEbay(Store(""))
        Try
            fx.Run(Sub()
                       fMain.ToolStripTextBoxAddAuction.PerformClick()
                       fMain.ToolStripTextBoxAddAuction.Text = "129999999999"
                       ' Protected OnKeyPress is called through reflection to raise KeyPress as if
                       ' Enter had been typed into the toolbar box.
                       GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fMain.ToolStripTextBoxAddAuction.TextBox, {New KeyPressEventArgs(ChrW(Keys.Enter))})
                   End Sub)
        Finally
            standIn.Kill()
        End Try
        Assert.Contains("This auction has been removed by eBay or is no longer available.", fx.LogText())
        ' Nothing here means the item never entered the Auctions table.
        Assert.Null(Field("129999999999", "Title"))
    End Sub

    <Fact>
    Public Sub UpdatingTheCurrentTabShowsANewBid()
        Dim started As Date = Now
        Dim standIn As Process = StartEbay(Store(Item("120000000011", "Brass bell", 7200, 6)))
        Try
            Dim blank As Ebay.structAuction
            ' An empty structAuction leaves Valid False. The zero-bid check below shows the item
            ' was read before the rival's bid.
            fx.Run(Sub() AddAuction("120000000011", "", False, blank))
            Assert.Equal("0", Field("120000000011", "NumberOfBids"))
            ' Math.Max keeps the sleep at zero if seven seconds have already passed.
            Thread.Sleep(Math.Max(0, 7000 - (Now - started).TotalMilliseconds))
            fx.Run(Sub() fMain.ToolStripButtonUpdateCurrentTab.PerformClick())
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("1", Field("120000000011", "NumberOfBids"))
        Assert.Contains("|readrival|", GridText("120000000011"))
        Assert.Contains("Auction #120000000011 has received 1 bid and is currently at US $5.00.", fx.LogText())
    End Sub

    <Fact>
    Public Sub UpdatingASelectedEndedAuctionShowsItClosedWithItsWinner()
        Dim started As Date = Now
        ' The item ends at 5 seconds with a bid at 3, so by the 6-second mark it has closed with
        ' the rival as winner.
        Dim standIn As Process = StartEbay(Store(Item("120000000012", "Tin soldier", 5, 3)))
        Try
            Dim blank As Ebay.structAuction
            fx.Run(Sub() AddAuction("120000000012", "", False, blank))
            Thread.Sleep(Math.Max(0, 6000 - (Now - started).TotalMilliseconds))
            fx.Run(Sub()
                       ' The old selection is cleared so only this row is selected for the update.
                       fMain.lstAuctions.SelectedItems.Clear()
                       fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "120000000012").Selected = True
                       fMain.SelectedAuctionsToolStripMenuItem.PerformClick()
                   End Sub)
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("readrival", Field("120000000012", "HighBidder"))
        Assert.Contains("|Closed.", GridText("120000000012"))
    End Sub

    <Fact>
    Public Sub CancelStopsAnUpdateOfAllTabs()
        Dim standIn As Process = StartEbay(Store(Item("120000000013", "Oak stool", 7200) & Item("120000000014", "Pine stool", 7200)))
        Try
            Dim blank As Ebay.structAuction
            fx.Run(Sub()
                       AddAuction("120000000013", "", False, blank)
                       AddAuction("120000000014", "", False, blank)
                   End Sub)
            Dim lines As Integer = fx.Run(Function() fMain.lstLog.Items.Count)
            fx.Run(Sub()
                       ' The cancel is queued from the UI thread itself, so it runs only once the
                       ' update of all tabs hands control back to the message loop. At most one
                       ' "Updating auction #" line can come before it.
                       fMain.BeginInvoke(Sub() fMain.CancelUpdatesTabsToolStripMenuItem.PerformClick())
                       fMain.AuctionsOnAllTabsToolStripMenuItem.PerformClick()
                   End Sub)
            ' Skip(lines) counts only the log lines written by this attempt.
            Assert.True(fx.Run(Function() fMain.lstLog.Items.Cast(Of ListViewItem).Skip(lines).Count(Function(i) i.SubItems(1).Text.StartsWith("Updating auction #"))) <= 1)
            ' A second update of all tabs, not cancelled, must then read both items.
            fx.Run(Sub() fMain.AuctionsOnAllTabsToolStripMenuItem.PerformClick())
        Finally
            standIn.Kill()
        End Try
        Assert.Contains("Updating auction #120000000013 ""Oak stool""... complete.", fx.LogText())
        Assert.Contains("Updating auction #120000000014 ""Pine stool""... complete.", fx.LogText())
    End Sub

    <Fact>
    Public Sub AutomaticUpdatesRunAtTheSetInterval()
        Dim standIn As Process = StartEbay(Store(Item("120000000015", "Clay jug", 7200, 3)))
        Try
            Dim blank As Ebay.structAuction
            fx.Run(Sub()
                       AddAuction("120000000015", "", False, blank)
                       NordaZoDataset.Tables("Settings").Rows(0)("AutomaticUpdates") = True
                       NordaZoDataset.Tables("Settings").Rows(0)("UpdateInterval") = "5 minutes"
                       ' The timer is shortened so a tick comes quickly. Finally restores the
                       ' timer and the interval setting so automatic updates do not run during
                       ' later tests.
                       fMain.tmrAutomaticUpdates.Interval = 200
                   End Sub)
            fx.WaitFor(Function() Field("120000000015", "NumberOfBids") = "1", 60)
        Finally
            fx.Run(Sub()
                       fMain.tmrAutomaticUpdates.Interval = 60000
                       NordaZoDataset.Tables("Settings").Rows(0)("UpdateInterval") = "15 minutes"
                   End Sub)
            standIn.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ClockSyncReadsEbayTimeAndLogsTheUnreachableTimeServer()
        Dim pacific As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById("America/Los_Angeles")
        ' Whether Pacific time is now in daylight saving time is what the sync should set.
        Dim summer As Boolean = pacific.IsDaylightSavingTime(TimeZoneInfo.ConvertTimeFromUtc(DateTime.UtcNow, pacific))
        Dim standIn As Process = StartEbay(Store(""))
        Try
            fx.Run(Sub()
                       ' The flag is set to the opposite value, so the assertion only passes if
                       ' the sync set it from eBay's time.
                       Ebay.eBayDaylightSavingsTime = Not summer
                       fMain.SynchronizeWithEBayTimeToolStripMenuItem.PerformClick()
                   End Sub)
        Finally
            standIn.Kill()
        End Try
        Assert.Equal(summer, Ebay.eBayDaylightSavingsTime)
        ' No time server is reachable in the tests, so the failure must be logged rather than stop
        ' the job.
        Assert.Contains("NordaZo was unable to connect to the time server.", fx.LogText())
    End Sub

    <Fact>
    Public Sub CheckForUpdatesOffersANewerVersion()
        ' The newer version is dated two days before today, written in the invariant "MMM d, yyyy"
        ' form. That makes the message say "2 days ago" on any culture.
        Dim standIn As Process = StartEbay(Store("", "8.3.0:" & Today.AddDays(-2).ToString("MMM d, yyyy", Globalization.CultureInfo.InvariantCulture)))
        Try
            fx.Post(Sub() fMain.CheckForUpdatesToolStripMenuItem.PerformClick())
            Dim box As cMessageBox = fx.WaitForForm(Of cMessageBox)()
            Assert.StartsWith("NordaZo has found that a new version, v8.3.0, has become available 2 days ago.", fx.Run(Function() box.lblMessage.Text))
            ' No declines the update and closes the box.
            fx.Run(Sub() box.cmdNo.PerformClick())
        Finally
            standIn.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub CheckForUpdatesOfTheSameVersionSaysThereIsNone()
        Dim standIn As Process = StartEbay(Store(""))
        Try
            fx.Post(Sub() fMain.CheckForUpdatesToolStripMenuItem.PerformClick())
            ' The default version from Store is answered with a plain message box captioned "Check
            ' for Updates".
            Assert.Equal("Check for Updates", CloseMessageBox())
        Finally
            standIn.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub NewsPostedSinceTheLastCheckIsShown()
        Dim posted As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' The news is posted at the current time, so it is newer than any earlier check.
        Dim standIn As Process = StartEbay(Store("", , posted & vbLf & "Spring sale" & vbLf & "Half price for a week." & vbLf & "#"))
        Try
            ' Shortening the update-check timer makes the news check run soon instead of after its
            ' usual wait.
            fx.Run(Sub() fMain.tmrUpdateCheck.Interval = 100)
            Dim news As cNews = fx.WaitForForm(Of cNews)(30)
            Assert.Contains("Spring sale", fx.Run(Function() news.txtNews.Text))
            fx.Run(Sub() news.Close())
        Finally
            standIn.Kill()
        End Try
        fx.WaitFor(Function() True) ' the news check leaves the program idle again
    End Sub

End Class
