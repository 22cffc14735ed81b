''' <summary>
''' The Auction Properties dialog (frmProperties), opened as the grid opens it (GUI.ShowProperties);
''' a timer on the test thread plays the user inside the dialog.
''' </summary>
Public Class PropertiesTests

    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    ' A fresh data file with two accounts and the auctions, put in as AddAuction stores them.
    Private Shared Sub Fresh(ByVal ParamArray ItemNumbers() As String)
        File.Delete(Base & "NordaZo.xml")
        OpenDatabase()
        Directory.CreateDirectory(Base & "Auctions")
        For Each tName As String In {"alice", "bob"}
            Dim tUser As DataRow = NordaZoDataset.Tables("Users").NewRow()
            tUser("UserID") = tName : tUser("Password") = ""
            NordaZoDataset.Tables("Users").Rows.Add(tUser)
        Next
        BusyFlag = False
        ShowTabs()
        ShowColumns()
        SelectedTab = fMain.Tabs.TabPages(0).Text.Trim
        LoadGrid()
        For Each tItem As String In ItemNumbers
            Dim tAuction As Ebay.structAuction
            tAuction.Valid = True : tAuction.ItemNumber = tItem : tAuction.Title = "Clock " & tItem
            tAuction.Seller = "maker" : tAuction.Closes = Now.AddDays(2) : tAuction.CurrentBid = "US $5.00"
            Assert.True(AddAuction(tItem, "", False, tAuction))
        Next
    End Sub

    Private Shared Function Row(ByVal ItemNumber As String) As DataRow
        Return NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber))
    End Function

    ' After Delay ms, runs Act once on the open form of type T whose caption starts with Caption.
    Private Shared Function WhenOpen(Of T As Form)(ByVal Delay As Integer, ByVal Act As Action(Of T), Optional ByVal Caption As String = "") As Timer
        Dim tTimer As New Timer With {.Interval = Delay}
        AddHandler tTimer.Tick, Sub()
                                    Dim tForm As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible And f.Text.StartsWith(Caption))
                                    If tForm Is Nothing Then Exit Sub
                                    tTimer.Stop()
                                    Act(tForm)
                                End Sub
        tTimer.Start()
        Return tTimer
    End Function

    ' Opens the dialog on ItemNumber and runs Act in it; Act ends by closing it.
    Private Shared Sub InDialog(ByVal ItemNumber As String, ByVal Act As Action(Of frmProperties))
        Dim tTimer As Timer = WhenOpen(Of frmProperties)(300, Act)
        Try
            ShowProperties(ItemNumber)
        Finally
            tTimer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub OkSavesTheSnipeIntoTheRow()
        Fresh("140000000001")
        InDialog("140000000001", Sub(f)
                                     f.txtMyBidAmount.Text = "12.50"
                                     f.txtMyBidSecondsLeft.Text = "7"
                                     f.cboUsers.SelectedItem = "bob"
                                     f.chkBidOnItem.Checked = True
                                     f.cmdOK.PerformClick()
                                 End Sub)

        Dim tRow As DataRow = Row("140000000001")
        Assert.Equal("12.50", tRow("MyBidAmount"))
        Assert.Equal("7", tRow("MyBidSecondsLeft"))
        Assert.Equal("bob", tRow("BiddingAccount"))
        Assert.True(tRow("BidOnItem"))
        ' OK saves the data file as well.
        Assert.Contains("12.50", File.ReadAllText(Base & "NordaZo.xml"))
    End Sub

    <Fact>
    Public Sub CancelPutsTheRowBackAsItWas()
        Fresh("140000000002", "140000000003")
        Dim tBefore() As Object = Row("140000000002").ItemArray
        ' The "some of the conditions" box writes into the row at once (Test Bid Logic reads it
        ' there); Cancel must undo that as well as leave the typed bid unsaved.
        InDialog("140000000002", Sub(f)
                                     f.txtMyBidAmount.Text = "99"
                                     f.cboUsers.SelectedItem = "bob"
                                     f.chkBidLogicUseOr.Checked = True
                                     f.cmdCancel.PerformClick()
                                 End Sub)

        Assert.Equal(tBefore, Row("140000000002").ItemArray)
    End Sub

    <Fact>
    Public Sub BidLogicConditionIsStoredAndTested()
        Fresh("140000000004", "140000000005")
        InDialog("140000000004", Sub(f)
                                     ' Add: the condition list offers "won" and "lost" for the other auction.
                                     Dim tPick As Timer = WhenOpen(Of cComboBox)(200, Sub(c)
                                                                                          c.cboAccounts.SelectedIndex = 0
                                                                                          c.cmdOK.PerformClick()
                                                                                      End Sub)
                                     f.Tabs.SelectedTab = f.TabPage6
                                     f.cmdAddCondition.PerformClick()
                                     Dim tAnswer As Timer = WhenOpen(Of Form)(300, Sub(m)
                                                                                       m.Close()
                                                                                   End Sub, "Test Bid Logic")
                                     f.cmdTestBidLogic.PerformClick()
                                     f.cmdOK.PerformClick()
                                 End Sub)

        Assert.Equal("140000000005:w", Row("140000000004")("BidLogic"))
        ' Nobody has won the other auction yet, so the condition fails.
        Assert.Contains("A bid will not be placed on this item", String.Join(vbLf, fMain.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text)))
    End Sub

    <Fact>
    Public Sub ExpensesTotalFollowsTheFiveBoxes()
        Fresh("140000000006")
        Dim tTotal As String = ""
        InDialog("140000000006", Sub(f)
                                     f.txtExpensesQuantity.Text = "2"
                                     f.txtExpensesMyBid.Text = "10.25"
                                     f.txtExpensesShipping.Text = "4"
                                     f.txtExpensesInsurance.Text = "1.5"
                                     f.txtExpensesSalesTax.Text = "0.75"
                                     tTotal = f.txtExpensesTotal.Text
                                     f.cmdOK.PerformClick()
                                 End Sub)

        Assert.Equal(Format(26.75, "0.00"), tTotal)
        Assert.Equal("10.25", Row("140000000006")("ExpensesMyBid"))
    End Sub

End Class
