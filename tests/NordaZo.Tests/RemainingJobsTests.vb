Imports System.Threading

''' <summary>
''' The remaining jobs (My eBay and seller imports, feedback, export and print, statistics, searches,
''' blacklist, grid, log, backups, help), each started from its menu, button or dialog in the running
''' program; the eBay jobs against the eBay stand-in.
''' </summary>
<Collection("Program")>
Public Class RemainingJobsTests

    Private ReadOnly fx As ProgramFixture
    ''' <summary>
    ''' Fixture shared by every class in the "Program" collection. xUnit never runs those classes at
    ''' the same time as one another. Paths are built by appending a bare name to Folder, so it must
    ''' end with a separator.
    ''' </summary>
    Private Shared ReadOnly Base As String = ProgramFixture.Folder

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Reset runs before every test in this class.
    ''' </summary>
    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    ' restbuyer won three of restseller's items, and restseller has two more on sale. restbuyer's password holds a "+",
    ' which a form sends encoded.
    Private Shared Function Store(Optional ByVal Feedback As String = "10") As String
        ' Each pass appends one item and restbuyer's bid on it. With n = "2" the number is
        ' "15000000000" & "2" = 150000000002, so the three items are 150000000001 to 150000000003.
        Dim items As String = ""
        For Each n As String In {"1", "2", "3"}
            items &= "<item number=""15000000000" & n & """ title=""Won box " & n & """ seller=""restseller"" start=""2.00"" shipping=""1.00"" end=""-60"" />" &
                     "<bid item=""15000000000" & n & """ bidder=""restbuyer"" max=""5.00"" at=""-120"" />"
        Next
        ' The two items with end 7200 and no bid are the ones still on sale, numbered 150000000011
        ' and 150000000012.
        items &= "<item number=""150000000011"" title=""Jar 11"" seller=""restseller"" start=""3.00"" end=""7200"" />" &
                 "<item number=""150000000012"" title=""Jar 12"" seller=""restseller"" start=""3.00"" end=""7200"" />"
        ' Feedback becomes restbuyer's feedback attribute, so a test can change the score between
        ' two checks by passing "10" and then "12/1". Each call rewrites rest-store.xml in full,
        ' so only the last call's content is on disk.
        File.WriteAllText(Base & "rest-store.xml", "<store><account user=""restbuyer"" password=""rest+pass"" feedback=""" & Feedback & """ />" &
                          "<account user=""restseller"" password=""sellpass"" email=""restseller@example.com"" />" & items & "</store>")
        Return Base & "rest-store.xml"
    End Function

    ' restbuyer as one of the program's accounts, kept as Options keeps an added one.
    Private Sub Account()
        fx.Run(Sub()
                   ' The row is added only when SeekRecord finds none, so several tests can call
                   ' Account in one run without duplicating the user. The password is kept
                   ' enciphered with Cipher.Encrypt.
                   If SeekRecord("Users", "UserID", "restbuyer") = -1 Then NordaZoDataset.Tables("Users").Rows.Add("restbuyer", Cipher.Encrypt("rest+pass"), "", False, "", "")
               End Sub)
    End Sub

    ' An auction put in the list as AddAuction stores one it is handed.
    Private Sub Seed(ByVal Number As String, ByVal Tab As String, ByVal Closes As Date, Optional ByVal HighBidder As String = "", Optional ByVal Seller As String = "potter")
        fx.Run(Sub()
                   ' Every seeded auction has a current bid of US $4.00 and shipping of US $1.00.
                   ' The statistics test relies on these adding up to US $5.00 for one won item.
                   Dim a As Ebay.structAuction
                   a.Valid = True : a.ItemNumber = Number : a.Title = "Lamp " & Number : a.Seller = Seller : a.Closes = Closes
                   a.CurrentBid = "US $4.00" : a.Shipping = "US $1.00" : a.HighBidder = HighBidder : a.Bidders = "" : a.DutchBidders = ""
                   a.BuyItNowPrice = "" : a.MinimumBid = "" : a.NumberOfBids = "1" : a.Quantity = "1"
                   AddAuction(Number, Tab, False, a)
               End Sub)
    End Sub

    Private Sub SelectOnly(ByVal Number As String)
        fx.Run(Sub()
                   ' The selection is cleared first so grid menu commands act on this one auction
                   ' only. First throws if no row has the number as its Tag, which fails the test
                   ' at once.
                   fMain.lstAuctions.SelectedItems.Clear()
                   fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = Number).Selected = True
               End Sub)
    End Sub

    Private Function Field(ByVal Number As String, ByVal Name As String) As Object
        ' SeekRecord gives a negative index for a missing number, and that gives Nothing here
        ' instead of indexing row -1. The seek is repeated to fetch the row itself.
        Return fx.Run(Function() If(SeekRecord("Auctions", "ItemNumber", Number) < 0, Nothing, NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", Number))(Name)))
    End Function

    Private Shared Function Written(ByVal Name As String) As String
        ' FileShare.ReadWrite lets the read succeed while the program still has the file open for
        ' writing. File.ReadAllText shares only for reading and would fail in that case.
        Using r As New StreamReader(New FileStream(Name, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Forms already typed into are kept here, so a box that is still closing after OK is not
    ''' answered again by the next Answer call.
    ''' </summary>
    Private ReadOnly answered As New List(Of Form)

    ' Plays the user on the next open form with a text box (an input box, a file dialog): types Text, presses OK/Open/Save.
    Private Sub Answer(ByVal Text As String)
        Dim limit As Date = Now.AddSeconds(20)
        ' Polls every 100 ms for up to 20 s, because the box appears only after the posted command
        ' has run.
        Do Until fx.Run(Function()
                            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                ' Captions are compared with their "&" mnemonic markers removed,
                                ' so "&Open" counts as "Open".
                                Dim ok = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) {"OK", "Open", "Save"}.Contains(b.Text.Replace("&", "")))
                                Dim box As Control = f.Controls.OfType(Of TextBox).FirstOrDefault
                                ' A form with no TextBox can still take typed text in a ComboBox
                                ' of DropDown style, which allows typing.
                                If box Is Nothing Then box = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                ' Forms defined in the program's own assembly are skipped, so only
                                ' boxes shown from other libraries are answered. Hidden forms,
                                ' forms lacking a box or an OK-type button, and forms already
                                ' answered are passed over too.
                                If Not f.Visible OrElse f.GetType.Assembly Is GetType(frmMain).Assembly OrElse box Is Nothing OrElse ok Is Nothing OrElse answered.Contains(f) Then Continue For
                                answered.Add(f)
                                box.Text = Text
                                ok.PerformClick()
                                Return True
                            Next
                            Return False
                        End Function)
            If Now > limit Then Throw New TimeoutException("no box to answer " & Text)
            Thread.Sleep(100)
        Loop
    End Sub

    ' Picks restbuyer where the program asks which account (more than one is kept).
    Private Sub ChooseAccountUntil(ByVal Done As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(60)
        ' The account picker can appear more than once while a job runs. Each pass therefore
        ' answers any visible cComboBox, and the loop ends only when Done holds and BusyFlag is
        ' clear, with 60 s as the limit.
        Do Until fx.Run(Function() Done() AndAlso Not BusyFlag)
            fx.Run(Sub()
                       Dim c = Application.OpenForms.OfType(Of cComboBox).FirstOrDefault(Function(f) f.Visible)
                       If c Is Nothing Then Exit Sub
                       ' restbuyer has to be among the combo's items for this selection to take,
                       ' which is why the tests call Account first.
                       c.cboAccounts.SelectedItem = "restbuyer"
                       c.cmdOK.PerformClick()
                   End Sub)
            If Now > limit Then Throw New TimeoutException()
            Thread.Sleep(200)
        Loop
    End Sub

    <Fact>
    Public Sub MyEbayWonItemsAreAddedWithTheSellersEmail()
        Account()
        ' The process serving the store file is killed in Finally, so a failed wait does not leave
        ' it running into the next test.
        Dim standIn As Process = StartEbay(Store())
        Try
            fx.WaitFor(Function() True, 40)
            ' Posted rather than run, so this thread stays free to answer the account picker the
            ' command may show.
            fx.Post(Sub() fMain.IveWonToolStripMenuItem.PerformClick())
            ' The address is read when the item is added closed, or else at its final update.
            ChooseAccountUntil(Function() fx.LogText().Contains("new auctions were added.") AndAlso CStr(Field("150000000001", "SellerEmailAddress")) <> "")
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("Won box 1", Field("150000000001", "Title"))
        Assert.Equal("restbuyer", Field("150000000002", "HighBidder"))
        Assert.Equal("restseller@example.com", Field("150000000001", "SellerEmailAddress"))
    End Sub

    <Fact>
    Public Sub FromSellerAddsTheSellersItemsOnSale()
        Dim standIn As Process = StartEbay(Store())
        Try
            fx.Post(Sub() fMain.FromSellerToolStripMenuItem.PerformClick())
            ' WaitForForm returns the dialog once the posted click has opened it. Its field is
            ' then filled and OK pressed in one posted call.
            Dim d As cSearchBySeller = fx.WaitForForm(Of cSearchBySeller)()
            fx.Post(Sub()
                        d.txtSeller.Text = "restseller"
                        d.cmdOK.PerformClick()
                    End Sub)
            ' The test waits for both the log line and 150000000012, the last of the two items on
            ' sale, so the additions are finished before the title is checked.
            fx.WaitFor(Function() fx.LogText().Contains("Searching for items offered by restseller... complete.") AndAlso SeekRecord("Auctions", "ItemNumber", "150000000012") > -1, 40)
        Finally
            standIn.Kill()
        End Try
        Assert.Equal("Jar 11", Field("150000000011", "Title"))
    End Sub

    <Fact>
    Public Sub FeedbackIsPostedOnWonItemsFromTheGridMenuAndFromProperties()
        Account()
        Dim standIn As Process = StartEbay(Store())
        Try
            ' The two won items are added from a default-valued structure with no tab. The titles
            ' later expected in the log, such as "Won box 2", can therefore only have come from
            ' rest-store.xml.
            Dim blank As Ebay.structAuction
            fx.Run(Sub()
                       AddAuction("150000000002", "", False, blank)
                       AddAuction("150000000003", "", False, blank)
                   End Sub)
            SelectOnly("150000000002")
            fx.WaitFor(Function() True, 40)
            fx.Post(Sub() fMain.mnuAuctionsPostFeedback.PerformClick())
            Dim d As cPostFeedback = fx.WaitForForm(Of cPostFeedback)()
            ' Closed by its window's close box, the dialog posts nothing.
            fx.Run(Sub() d.Close())
            fx.Post(Sub() fMain.mnuAuctionsPostFeedback.PerformClick())
            d = fx.WaitForForm(Of cPostFeedback)()
            ' Only OK on the reopened dialog posts; the log line names the seller and the title
            ' taken from the store file.
            fx.Run(Sub() d.cmdOK.PerformClick())
            fx.WaitFor(Function() fx.LogText().Contains("Posting feedback for ""restseller"" on auction #150000000002 ""Won box 2""... ok."), 40)
            ' Exactly one posting line for 150000000002 shows that the dialog closed by its close
            ' box posted nothing.
            Assert.Single(Split(fx.LogText(), vbLf).Where(Function(l) l.Contains("Posting feedback for ""restseller"" on auction #150000000002")))
            fx.Post(Sub() ShowProperties("150000000003"))
            Dim p As frmProperties = fx.WaitForForm(Of frmProperties)()
            Try
                fx.Run(Sub()
                           Dim page As Control = p.cmdPostFeedback
                           ' Walks up from the button to the TabPage that holds it and selects
                           ' that page. Button.PerformClick raises Click only when the button can
                           ' be selected, and a button on a hidden page cannot be.
                           Do Until TypeOf page Is TabPage : page = page.Parent : Loop
                           CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
                       End Sub)
                fx.Post(Sub() p.cmdPostFeedback.PerformClick())
                d = fx.WaitForForm(Of cPostFeedback)()
                fx.Run(Sub()
                           d.chkUseRandomFeedbackComments.Checked = False
                           d.cboComments.Text = "Quick and well packed"
                           d.cmdOK.PerformClick()
                       End Sub)
                fx.WaitFor(Function() fx.LogText().Contains("Posting feedback for ""restseller"" on auction #150000000003 ""Won box 3""... ok."), 40)
            Finally
                ' Closed in Finally so an open Properties window does not carry into later tests.
                fx.Run(Sub() p.Close())
            End Try
        Finally
            standIn.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub FeedbackCheckLogsTheCountsReceivedSinceTheLastCheck()
        Account()
        ' The stored positive count is cleared so the first of the two checks starts from nothing.
        ' The expected message shows that the second check is compared with the score of 10 seen
        ' by the first.
        fx.Run(Sub() NordaZoDataset.Tables("Users").Rows(SeekRecord("Users", "UserID", "restbuyer"))("PositiveFeedback") = "")
        ' An account after it that eBay doesn't know: its page has no counts, and restbuyer's are not kept for it.
        fx.Run(Sub() NordaZoDataset.Tables("Users").Rows.Add("gonebuyer", Cipher.Encrypt("gonepass"), "", False, "", ""))
        Try
            ' There are two checks in a row, each against a freshly written store file. Going from
            ' 10 to "12/1" gives 12 - 10 = 2 new positives and 1 new negative, and the asserted
            ' total is 12 - 1 = 11.
            For Each score As String In {"10", "12/1"}
                Dim standIn As Process = StartEbay(Store(score))
                Try
                    ' Run, not Post, so the check has finished before the serving process is
                    ' killed.
                    fx.Run(Sub() fMain.CheckForNewFeedbackToolStripMenuItem.PerformClick())
                Finally
                    standIn.Kill()
                End Try
            Next
        Finally
            ' Removed in Finally, because with an extra account kept, later tests would meet the
            ' account picker where they don't expect it.
            fx.Run(Sub() NordaZoDataset.Tables("Users").Rows.RemoveAt(SeekRecord("Users", "UserID", "gonebuyer")))
        End Try
        Assert.DoesNotContain("""gonebuyer"" has received", fx.LogText())
        Assert.Contains("""restbuyer"" has received 2 positive feedback comments and 1 negative feedback comment, for a total score of 11.", fx.LogText())
    End Sub

    <Fact>
    Public Sub ExportOfTheTabAsHTMLAndPrintWriteTheListAsTables()
        Seed("150000000021", "", Now.AddDays(1))
        ' Old output is deleted so the waits below cannot be satisfied by a file from an earlier
        ' run.
        File.Delete(Base & "print.htm")
        File.Delete(Base & "rest-export.htm")
        fx.Post(Sub() fMain.CurrentTabToolStripMenuItem1.PerformClick())
        Answer(Base & "rest-export.htm")
        ' The file is polled until its trimmed text ends with "</html>", so the row is looked for
        ' only after the whole table has been written.
        fx.WaitFor(Function() File.Exists(Base & "rest-export.htm") AndAlso Written(Base & "rest-export.htm").TrimEnd.EndsWith("</html>"), 40)
        Assert.Contains("<td bgcolor=""#FFFFFF""><font face=""Arial"" size=""2"">Lamp 150000000021</font></td>", Written(Base & "rest-export.htm"))
        ' Printing hands print.htm to Windows' rundll32, which this machine lacks.
        Assert.ThrowsAny(Of Exception)(Sub() fx.Run(Sub() fMain.AllAuctionsToolStripMenuItem.PerformClick()))
        ' print.htm is there even though the print hand-off failed, which shows it is written
        ' before rundll32 is called.
        Assert.Contains("Lamp 150000000021", File.ReadAllText(Base & "print.htm"))
    End Sub

    <Fact>
    Public Sub StatisticsCountWonLostAndPendingAuctions()
        Account()
        fx.Run(Sub()
                   ' Adds a Stats tab, sorted ascending by "Auction Ends", only if it is missing.
                   ' ShowTabs then rebuilds the tab pages so the new tab can be selected.
                   If SeekRecord("Tabs", "Name", "Stats") = -1 Then NordaZoDataset.Tables("Tabs").Rows.Add("Stats", "Stats", "Auction Ends", SortOrder.Ascending)
                   ShowTabs()
               End Sub)
        ' Three auctions go into Stats: 031 closed with restbuyer highest, 032 closed with rival
        ' highest, and 033 closing in an hour.
        Seed("150000000031", "Stats", Now.AddHours(-1), "restbuyer")
        Seed("150000000032", "Stats", Now.AddHours(-1), "rival")
        Seed("150000000033", "Stats", Now.AddHours(1))
        fx.Run(Sub()
                   ' Both flags mark the item as bid on. With 031 won by restbuyer this gives 1
                   ' won and 1 lost of the 2 closed auctions (50% each), 1 pending and 3 in total.
                   ' The cost is US $4.00 + US $1.00 = US $5.00 for the single won item.
                   NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "150000000032"))("BidOnItem2") = True
                   NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "150000000033"))("BidOnItem") = True
                   fMain.Tabs.SelectedIndex = fMain.Tabs.TabPages.Cast(Of TabPage).ToList.FindIndex(Function(t) t.Text.Trim = "Stats")
                   fMain.AuctionStatisticsToolStripMenuItem.PerformClick()
               End Sub)
        Dim s As cStatistics = fx.WaitForForm(Of cStatistics)()
        fx.Run(Sub()
                   Assert.Equal("3", s.lblTotalAuctions.Text)
                   Assert.Equal("1 (50%)", s.lblAuctionsWon.Text)
                   Assert.Equal("1 (50%)", s.lblAuctionsLost.Text)
                   Assert.Equal("1", s.lblAuctionsPending.Text)
                   Assert.Equal("US $5.00", s.lblTotalCost.Text)
                   s.Close()
                   ' The first tab is selected again so later tests start on it.
                   fMain.Tabs.SelectedIndex = 0
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedSearchIsAddedRenamedAndDeleted()
        fx.Post(Sub() fMain.AddToSearchesToolStripMenuItem.PerformClick())
        ' Two boxes come in turn: first the search address, then the name the Search menu shows.
        Answer("http://shop.ebay.com/i.html?_nkw=tin+soldier")
        Answer("soldiers")
        fx.WaitFor(Function() fMain.SearchToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem).Any(Function(i) i.Text = "soldiers"), 10)
        fx.Post(Sub() fMain.OrganizeSearchesToolStripMenuItem.PerformClick())
        Dim o As cOrganizeSearches = fx.WaitForForm(Of cOrganizeSearches)()
        fx.Run(Sub() o.lstSearches.SelectedItem = "soldiers")
        ' Posted, since Rename opens a name box that Answer then fills.
        fx.Post(Sub() o.cmdRename.PerformClick())
        Answer("tin soldiers")
        fx.WaitFor(Function() SeekRecord("Searches", "Name", "tin soldiers") > -1, 10)
        ' The address survives the rename; only the name has changed.
        Assert.Equal("http://shop.ebay.com/i.html?_nkw=tin+soldier", fx.Run(Function() NordaZoDataset.Tables("Searches").Rows(SeekRecord("Searches", "Name", "tin soldiers"))("URL")))
        ' Rename and Delete close the dialog (their DialogResult is Cancel), so it is opened again.
        Do While fx.Run(Function() o.Visible)
            Thread.Sleep(100)
        Loop
        fx.Post(Sub() fMain.OrganizeSearchesToolStripMenuItem.PerformClick())
        o = fx.WaitForForm(Of cOrganizeSearches)()
        fx.Run(Sub()
                   o.lstSearches.SelectedItem = "tin soldiers"
                   o.cmdDelete.PerformClick()
               End Sub)
        Dim limit As Date = Now.AddSeconds(5)
        ' Waits up to 5 s for the Search menu to shrink after the delete before the table and the
        ' menu are checked.
        Do While fx.Run(Function() fMain.SearchToolStripMenuItem1.DropDownItems.Count > 3) And Now < limit
            Thread.Sleep(100)
        Loop
        Assert.Equal(-1, fx.Run(Function() SeekRecord("Searches", "Name", "tin soldiers")))
        Assert.DoesNotContain(fx.Run(Function() fMain.SearchToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToList), Function(t) t.Contains("soldiers"))
    End Sub

    <Fact>
    Public Sub SellerBlacklistedFromTheGridIsColouredAndOptionsRemovesIt()
        fx.Run(Sub() NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = False)
        Seed("150000000041", "", Now.AddDays(1), "", "sharpdealer")
        SelectOnly("150000000041")
        fx.Post(Sub() fMain.mnuAuctionsAddToBlacklist.PerformClick())
        ' The reason box takes "never shipped", which the Options blacklist later shows in its
        ' Reason column.
        Answer("never shipped")
        ' The test waits until the grid row's text colour equals the blacklist text colour kept in
        ' Settings.
        fx.WaitFor(Function() fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "150000000041").ForeColor.ToArgb =
                           CInt(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorBlacklist")), 10)
        fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
        Dim f As frmSettings = fx.WaitForForm(Of frmSettings)()
        fx.Run(Sub()
                   f.treeOptions.SelectedNode = f.treeOptions.Nodes("Blacklist")
                   Assert.Equal({"User ID", "Reason"}, f.lstBlacklist.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
                   Assert.Equal("never shipped", f.lstBlacklist.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "sharpdealer").SubItems(1).Text)
                   f.lstBlacklist.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "sharpdealer").Selected = True
                   ' The seller is removed and OK pressed in the same call. The assertion after it
                   ' shows the removal holds once Options is closed with OK.
                   f.cmdBlacklistRemove.PerformClick()
                   f.cmdOK.PerformClick()
               End Sub)
        Assert.False(fx.Run(Function() IsBlacklisted("sharpdealer")))
    End Sub

    <Fact>
    Public Sub FindSelectsTheAuctionWhoseTitleHoldsTheKeyword()
        Seed("150000000051", "", Now.AddDays(1))
        fx.Run(Sub() fMain.FindAuctionsToolStripMenuItem.PerformClick())
        Dim s As cSearch = fx.WaitForForm(Of cSearch)()
        fx.Run(Sub()
                   ' The keyword is in lower case while the seeded title is "Lamp 150000000051",
                   ' so the match ignores case. Exactly that one auction must end up selected.
                   s.cboColumns.SelectedItem = "Description"
                   s.txtKeyword.Text = "lamp 150000000051"
                   s.cmdFindNext.PerformClick()
                   Assert.Equal({"150000000051"}, fMain.lstAuctions.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray)
                   s.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TabAddedAndRenamedInOptionsTakesTheAuctionMovedToIt()
        Seed("150000000061", "Auctions", Now.AddDays(1))
        fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
        Dim f As frmSettings = fx.WaitForForm(Of frmSettings)()
        fx.Run(Sub() f.treeOptions.SelectedNode = f.treeOptions.Nodes("Tabs"))
        ' Posted because Add opens a name box that is answered next. The Tabs row appears before
        ' OK is pressed.
        fx.Post(Sub() f.cmdAddTab.PerformClick())
        Answer("Garage")
        fx.WaitFor(Function() SeekRecord("Tabs", "Name", "Garage") > -1, 10)
        fx.Run(Sub()
                   ' OK closes Options, and the first tab, "Auctions", is selected so the seeded
                   ' auction is in the grid to be selected.
                   f.cmdOK.PerformClick()
                   fMain.Tabs.SelectedIndex = 0
               End Sub)
        SelectOnly("150000000061")
        ' The change-tab menu holds one item per tab, so Garage can be found here only after
        ' Options has added it.
        fx.Run(Sub() fMain.mnuAuctionsChangeTab.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "Garage").PerformClick())
        Assert.Equal("Garage", Field("150000000061", "Tab"))
        fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
        f = fx.WaitForForm(Of frmSettings)()
        fx.Run(Sub()
                   f.treeOptions.SelectedNode = f.treeOptions.Nodes("Tabs")
                   f.lstTabs.SelectedItem = "Garage"
               End Sub)
        ' Modify renames the tab selected in lstTabs; the box is answered with the new name.
        fx.Post(Sub() f.cmdModifyTab.PerformClick())
        Answer("Shed")
        fx.WaitFor(Function() SeekRecord("Tabs", "Name", "Shed") > -1, 10)
        fx.Run(Sub() f.cmdOK.PerformClick())
        ' The auction's Tab field follows the rename from Garage to Shed, and a tab page captioned
        ' Shed exists.
        Assert.Equal("Shed", Field("150000000061", "Tab"))
        Assert.Contains(fx.Run(Function() fMain.Tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim).ToList), Function(t) t = "Shed")
    End Sub

    <Fact>
    Public Sub PictureShowsWhenThePointerRestsOnTheFirstColumn()
        Seed("150000000071", "", Now.AddDays(1))
        ' An 8 by 8 JPEG named after the item number is put in the Auctions folder before the
        ' pointer is moved.
        Directory.CreateDirectory(Base & "Auctions")
        Using b As New Bitmap(8, 8)
            b.Save(Base & "Auctions/150000000071.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        fx.Run(Sub()
                   Dim r As Rectangle = fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "150000000071").Bounds
                   ' OnMouseMove is protected, so it is reached by reflection to feed the grid
                   ' pointer positions without a real mouse.
                   Dim move = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                   ' The pointer is placed first 5 pixels past the first column's width, then 5
                   ' pixels in, both 2 pixels below the row's top. It therefore arrives on the
                   ' first column from another column.
                   For Each x As Integer In {fMain.lstAuctions.Columns(0).Width + 5, 5}
                       move.Invoke(fMain.lstAuctions, {New MouseEventArgs(MouseButtons.None, 0, r.X + x, r.Y + 2, 0)})
                   Next
               End Sub)
        Dim limit As Date = Now.AddSeconds(10)
        ' Polls for up to 10 s for a visible cPictureTooltip, then asserts once more so a timeout
        ' fails the test.
        Do Until fx.Run(Function() Application.OpenForms.OfType(Of cPictureTooltip).Any(Function(p) p.Visible)) Or Now > limit
            Thread.Sleep(100)
        Loop
        Assert.True(fx.Run(Function() Application.OpenForms.OfType(Of cPictureTooltip).Any(Function(p) p.Visible)))
    End Sub

    <Fact>
    Public Sub LogIsCopiedShownInTheEditorFileAndCleared()
        fx.Run(Sub()
                   Log.StatusLog("Log line for the copy.", 1, -1)
                   ' The copy command puts the log on the clipboard, the editor command writes
                   ' ShowLog.txt, and the clear command empties the log, all in one call.
                   fMain.CopyToClipboardToolStripMenuItem.PerformClick()
                   Assert.Contains("Log line for the copy.", Clipboard.GetText())
                   fMain.ShowInTextEditorToolStripMenuItem.PerformClick()
                   fMain.ClearLogToolStripMenuItem.PerformClick()
               End Sub)
        Assert.DoesNotContain("Log line for the copy.", fx.LogText())
        ' ShowLog.txt still holds the line after the clear, so it was written before the log was
        ' emptied.
        Assert.Contains("Log line for the copy.", File.ReadAllText(Base & "ShowLog.txt"))
    End Sub

    <Fact>
    Public Sub BackupsAreMadeEveryThreeDaysAndOnRequest()
        ' Created first because Directory.GetFiles below throws on a missing folder.
        Directory.CreateDirectory(Base & "Backups")
        fx.Run(Sub()
                   NordaZoDataset.Tables("Settings").Rows(0)("UseAutomaticBackups") = True
                   ' A last check four days back is more than three days old, so an automatic
                   ' backup is due and is expected within the 10 s poll.
                   NordaZoDataset.Tables("Settings").Rows(0)("LastBackupCheck") = Now.AddDays(-4)
               End Sub)
        Dim limit As Date = Now.AddSeconds(10)
        Do Until fx.LogText().Contains("A backup of your NordaZo database has automatically been created.") Or Now > limit
            Thread.Sleep(200)
        Loop
        Assert.Contains("A backup of your NordaZo database has automatically been created.", fx.LogText())
        ' Automatic backups are named with " NordaZo.xml" at the end, which this pattern matches.
        Assert.NotEmpty(Directory.GetFiles(Base & "Backups", "* NordaZo.xml"))
        File.Delete(Base & "rest-backup.xml")
        ' Posted, since the command opens a save box that Answer fills with the path.
        fx.Post(Sub() fMain.CreateBackupToolStripMenuItem.PerformClick())
        Answer(Base & "rest-backup.xml")
        fx.WaitFor(Function() File.Exists(Base & "rest-backup.xml"), 40)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsVersion()
        fx.Run(Sub() fMain.AboutNordaZoToolStripMenuItem.PerformClick())
        Dim a As frmAbout = fx.WaitForForm(Of frmAbout)()
        fx.Run(Sub()
                   Assert.Equal("Version " & ProgramVer, a.lblVersion.Text)
                   a.cmdOK.PerformClick()
               End Sub)
    End Sub

End Class
