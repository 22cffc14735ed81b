Imports System.Threading

''' <summary>
''' The Auction Properties dialog (frmProperties) in the running program, opened as the grid opens
''' it (GUI.ShowProperties); the test plays the user in it.
''' </summary>
<Collection("Program")>
Public Class PropertiesTests

    ''' <summary>
    ''' One running program is shared by every test class in the "Program" collection, so each test
    ''' sees whatever data the tests before it left behind.
    ''' </summary>
    Private ReadOnly fx As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        ' xUnit builds a new instance of the class for each test, so the auctions, busy flags and
        ' confirmation mode are cleared before every test. Users and tabs are kept.
        fx.Reset()
    End Sub

    ' Two accounts, and the auctions put in the list as AddAuction stores those it is handed.
    Private Sub Seed(ByVal ParamArray ItemNumbers() As String)
        ' The dataset and AddAuction belong to the program's UI thread. An Assert that fails
        ' inside this block throws there and reaches the test through EndInvoke.
        fx.Run(Sub()
                   For Each tName As String In {"alice", "bob"}
                       ' Reset does not clear Users, so an account left by an earlier test is
                       ' skipped rather than added twice.
                       If SeekRecord("Users", "UserID", tName) > -1 Then Continue For
                       Dim tUser As DataRow = NordaZoDataset.Tables("Users").NewRow()
                       tUser("UserID") = tName : tUser("Password") = "" : tUser("AdultLogin") = False
                       NordaZoDataset.Tables("Users").Rows.Add(tUser)
                   Next
                   For Each tItem As String In ItemNumbers
                       Dim tAuction As Ebay.structAuction
                       ' The struct is filled in the way a read result would be. Closes two days
                       ' ahead keeps the auction open for the whole test.
                       tAuction.Valid = True : tAuction.ItemNumber = tItem : tAuction.Title = "Clock " & tItem
                       tAuction.Seller = "maker" : tAuction.Closes = Now.AddDays(2) : tAuction.CurrentBid = "US $5.00"
                       tAuction.HighBidder = "" : tAuction.DutchBidders = ""
                       Assert.True(AddAuction(tItem, "", False, tAuction))
                   Next
               End Sub)
    End Sub

    Private Function Open(ByVal ItemNumber As String) As frmProperties
        ' Post is used instead of Run because ShowProperties shows the dialog modally, and Run
        ' would wait until it closed. WaitForForm then polls until the dialog is visible.
        fx.Post(Sub() ShowProperties(ItemNumber))
        Return fx.WaitForForm(Of frmProperties)()
    End Function

    Private Function Cell(ByVal ItemNumber As String, ByVal Column As String) As Object
        ' If the item is missing, SeekRecord gives -1 and Rows(-1) throws. A missing row therefore
        ' fails the test instead of returning a value.
        Return fx.Run(Function() NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber))(Column))
    End Function

    <Fact>
    Public Sub OkSavesTheSnipeIntoTheRow()
        Seed("140000000001")
        Dim f As frmProperties = Open("140000000001")
        ' The typing and the OK click go through in a single UI-thread call, so the dialog sees
        ' every edit before it saves.
        fx.Run(Sub()
                   f.txtMyBidAmount.Text = "12.50"
                   f.txtMyBidSecondsLeft.Text = "7"
                   f.cboUsers.SelectedItem = "bob"
                   f.chkBidOnItem.Checked = True
                   f.cmdOK.PerformClick()
               End Sub)

        Assert.Equal("12.50", Cell("140000000001", "MyBidAmount"))
        Assert.Equal("7", Cell("140000000001", "MyBidSecondsLeft"))
        Assert.Equal("bob", Cell("140000000001", "BiddingAccount"))
        Assert.True(Cell("140000000001", "BidOnItem"))
        ' This shows that OK also writes the data file to disk, not only the in-memory row.
        Assert.Contains("12.50", File.ReadAllText(ProgramFixture.Folder & "NordaZo.xml"))
    End Sub

    <Fact>
    Public Sub CancelPutsTheRowBackAsItWas()
        ' A second auction is seeded so that the bid-logic controls have another auction to refer
        ' to.
        Seed("140000000002", "140000000003")
        ' ItemArray returns a new array, so this is a snapshot of every column taken before the
        ' dialog opens.
        Dim tBefore() As Object = fx.Run(Function() NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "140000000002")).ItemArray)
        Dim f As frmProperties = Open("140000000002")
        ' The "some of the conditions" box writes into the row at once (Test Bid Logic reads it
        ' there); Cancel must undo that as well as leave the typed bid unsaved.
        fx.Run(Sub()
                   f.txtMyBidAmount.Text = "99"
                   f.cboUsers.SelectedItem = "bob"
                   f.chkBidLogicUseOr.Checked = True
                   f.cmdCancel.PerformClick()
               End Sub)

        ' Every column is compared. A field written while the dialog was open and not undone by
        ' Cancel fails the test.
        Assert.Equal(tBefore, fx.Run(Function() NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "140000000002")).ItemArray))
    End Sub

    <Fact>
    Public Sub BidLogicConditionIsStoredAndTested()
        Seed("140000000004", "140000000005")
        Dim f As frmProperties = Open("140000000004")
        ' Add: the list offers "won" and "lost" for each other auction; the first is taken.
        fx.Run(Sub() f.Tabs.SelectedTab = f.TabPage6)
        fx.Post(Sub() f.cmdAddCondition.PerformClick())
        Dim c As cComboBox = fx.WaitForForm(Of cComboBox)()
        fx.Run(Sub()
                   ' Reset left only these two auctions, so 140000000005 is the only other auction
                   ' offered, and its "won" entry comes first.
                   Assert.StartsWith("#140000000005 was won", c.cboAccounts.Items(0))
                   c.cboAccounts.SelectedIndex = 0
                   c.cmdOK.PerformClick()
               End Sub)
        ' One 20-second limit covers both polling loops below.
        Dim tLimit As Date = Now.AddSeconds(20)
        Do Until fx.Run(Function() f.lstBidLogic.Items.Count = 1)
            Assert.True(Now < tLimit, "the condition did not reach the list")
            Thread.Sleep(100)
        Loop
        fx.Post(Sub() f.cmdTestBidLogic.PerformClick())
        Do Until fx.Run(Function()
                            ' Test Bid Logic answers with a window captioned "Test Bid Logic". The
                            ' button's click was posted, so it only finishes once this window is
                            ' closed.
                            Dim m As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Visible And o.Text = "Test Bid Logic")
                            If m IsNot Nothing Then m.Close()
                            Return m IsNot Nothing
                        End Function)
            Assert.True(Now < tLimit, "no answer from Test Bid Logic")
            Thread.Sleep(100)
        Loop
        fx.Run(Sub() f.cmdOK.PerformClick())

        ' The condition is stored as the other item's number followed by ":w" for won.
        Assert.Equal("140000000005:w", Cell("140000000004", "BidLogic"))
        ' Nobody has won the other auction yet, so the condition fails.
        Dim tLog As String = fx.Run(Function() String.Join(vbLf, fMain.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text)))
        Assert.Contains("A bid will not be placed on this item", tLog)
    End Sub

    <Fact>
    Public Sub ExpensesTotalFollowsTheFiveBoxes()
        Seed("140000000006")
        Dim f As frmProperties = Open("140000000006")
        ' The total is read in the same call, right after typing and before OK, so it must update
        ' as the boxes change.
        Dim tTotal As String = fx.Run(Function()
                                          f.txtExpensesQuantity.Text = "2"
                                          f.txtExpensesMyBid.Text = "10.25"
                                          f.txtExpensesShipping.Text = "4"
                                          f.txtExpensesInsurance.Text = "1.5"
                                          f.txtExpensesSalesTax.Text = "0.75"
                                          Return f.txtExpensesTotal.Text
                                      End Function)
        fx.Run(Sub() f.cmdOK.PerformClick())

        ' Here 2 × 10.25 = 20.50, then + 4 + 1.5 + 0.75 = 26.75. The quantity therefore multiplies
        ' only the bid; applied to everything it would give 33.00. Format makes the expected text
        ' follow the current culture's decimal sign.
        Assert.Equal(Format(26.75, "0.00"), tTotal)
        Assert.Equal("10.25", Cell("140000000006", "ExpensesMyBid"))
    End Sub

End Class
