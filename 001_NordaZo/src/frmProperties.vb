Imports System.IO

Partial Public Class frmProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be called before the form is shown, because Load, Row and every button handler find the
    ''' auction through the ItemNumber stored here.
    ''' </summary>
    Public Sub ShowItemNumber(ByVal ItemNumber As String)
        Me.ItemNumber = ItemNumber
    End Sub

    ''' <summary>
    ''' Looks the row up again on each call and returns the live row in NordaZoDataset, so anything
    ''' written to it changes the data that SaveDatabase later stores.
    ''' </summary>
    Private Function Row() As DataRow
        Return NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber))
    End Function

    Private Sub frmProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = fMain.Icon
        fMain.Cursor = Cursors.Default
        ' The copy puts the row back on Cancel, after the buttons here have written into it.
        OriginalDataset = NordaZoDataset.Copy

        Dim i As Integer
        cboUsers.Items.Clear()
        For i = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
            cboUsers.Items.Add(NordaZoDataset.Tables("Users").Rows(i).Item("UserID"))
        Next
        cboTab.Items.Clear()
        For i = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            cboTab.Items.Add(NordaZoDataset.Tables("Tabs").Rows(i).Item("Name"))
        Next
        ' The order of these entries matters: the status handler enables the two date pickers by
        ' index (2 and up, 3 and up), so inserting an entry would shift those thresholds.
        cboPurchaseStatus.Items.AddRange(New String() {"New Transaction", "Waiting for payment instructions", "Waiting for item to arrive", "Waiting to post follow-up feedback", "Completed"})
        ' Index 0, "(None)", is where FillFields lands when the stored method is blank or not in
        ' this list.
        cboPurchasePaymentMethod.Items.AddRange(New String() {"(None)", "BidPay", "PayPal", "VISA", "MasterCard", "American Express", "Check", "Money order", "Cash"})
        ' States are kept after a leading space, as the classic import stores them.
        cboSellerState.Items.Add("------")
        For Each tState As String In Split("AL AK AZ AR CA CO CT DE DC FL GA HI ID IL IN IA KS KY LA ME MD MA MI MN MS MO MT NE NV NH NJ NM NY NC ND OH OK OR PA RI SC SD TN TX UT VT VA WA WV WI WY", " ")
            cboSellerState.Items.Add(" " & tState)
        Next

        ' FillFields turns PropertiesLoading on and off itself, so the change handlers below stay
        ' quiet while the boxes are filled.
        FillFields()

        ' The auction counts as closed when less than one second is left; a Closes value equal to
        ' Now gives 0, which is under 1. A closed auction keeps its purchase and notes fields
        ' editable but loses every bidding control.
        AuctionClosed = DateDiff(DateInterval.Second, Now(), Row()("Closes")) < 1
        If AuctionClosed Then
            GroupBox2.Enabled = False
            GroupBox4.Enabled = False
            cmdVerifyBid.Enabled = False
            cmdPlaceBidNow.Enabled = False
            cmdBuyItNow.Enabled = False
            cmdTestBidLogic.Enabled = False
        End If
        PropertiesLoading = False
    End Sub

    Private Sub FillFields()
        ' While this flag is set, the bid-amount and Use Or handlers skip their work, so filling
        ' the boxes neither writes back to the row nor flips the Bid on item box.
        PropertiesLoading = True
        Dim r As DataRow = Row()

        lblItemNumber.Text = r("ItemNumber")
        lblDescription.Text = r("Title")
        lblHighBidder.Text = ShowBlank(r("HighBidder") & "")
        ' The raw high bidder is kept here apart from the label; cmdOK writes it back only in
        ' EditMode.
        txtHighBidder.Text = r("HighBidder") & ""
        lblSeller.Text = r("Seller")
        lblFeedback.Text = IIf(r("Feedback") & "" = "", "", "(" & r("Feedback") & ")")
        lblCurrentBid.Text = ShowBlank(r("CurrentBid") & "")
        lblStartingBid.Text = ShowBlank(r("StartingBid") & "")
        lblAuctionCloses.Text = Format(r("Closes"), "MMM-dd-yy h:mm:ss tt") & " (" & TimeLeft(r("Closes")) & ")"
        lblTotalBids.Text = ShowBlank(r("NumberOfBids") & "")
        lblShipping.Text = ShowBlank(r("Shipping") & "")
        lblQuantity.Text = ShowBlank(r("Quantity") & "")
        lblBuyItNowPrice.Text = ShowBlank(r("BuyItNowPrice") & "")
        ' An unknown or blank tab leaves no selection, and cmdOK then keeps the row's tab rather
        ' than clearing it.
        cboTab.SelectedIndex = cboTab.Items.IndexOf(r("Tab") & "")
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") Then
            ' The jpg is read into memory before it becomes an image, so the file on disk is not
            ' held open while the picture is shown.
            picThumbnail.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")))
        End If

        lblMinimumBid.Text = ShowBlank(r("MinimumBid") & "")
        lblCurrency.Text = r("MyBidCurrency") & ""
        txtMyBidAmount.Text = r("MyBidAmount") & ""
        txtMyBidQuantity.Text = r("MyBidQuantity") & ""
        txtMyBidSecondsLeft.Text = r("MyBidSecondsLeft") & ""
        cboUsers.SelectedIndex = cboUsers.Items.IndexOf(r("BiddingAccount") & "")
        ' When the stored bidding account is not in the list, the first account is shown instead;
        ' the row changes only when SaveBid runs.
        If cboUsers.SelectedIndex = -1 And cboUsers.Items.Count > 0 Then cboUsers.SelectedIndex = 0
        ' Setting this raises chkBidOnItem_CheckedChanged, which may clear Shutdown Windows, so
        ' the shutdown value must be set after it, as the next line does.
        chkBidOnItem.Checked = r("BidOnItem")
        chkShutdownWindows.Checked = r("ShutdownWindows")
        chkShutdownWindows.Enabled = chkBidOnItem.Checked
        chkBidLogicUseOr.Checked = r("BidLogicUseOr")
        lstBidLogic.Items.Clear()
        ' BidLogic is a comma list such as "123:w,456:l", which becomes "#123 was won: …" and
        ' "#456 was lost: …"; empty pieces are skipped, so a blank column gives an empty list.
        For Each tRule As String In Split(r("BidLogic") & "", ",")
            If tRule <> "" Then lstBidLogic.Items.Add(LogicText(tRule))
        Next

        txtSellerName.Text = r("SellerName") & ""
        txtSellerStreetAddress.Text = r("SellerStreetAddress") & ""
        txtSellerCity.Text = r("SellerCity") & ""
        cboSellerState.SelectedIndex = cboSellerState.Items.IndexOf(r("SellerState") & "")
        txtSellerZIPCode.Text = r("SellerZIPCode") & ""
        txtSellerEmailAddress.Text = r("SellerEmailAddress") & ""
        cmdEmailSeller.Enabled = txtSellerEmailAddress.Text <> ""
        ' Setting the index raises cboPurchaseStatus_SelectedIndexChanged, which enables the date
        ' pickers that cmdOK later checks when it saves the dates.
        cboPurchaseStatus.SelectedIndex = Math.Max(0, cboPurchaseStatus.Items.IndexOf(r("PurchaseStatus") & ""))
        cboPurchasePaymentMethod.SelectedIndex = Math.Max(0, cboPurchasePaymentMethod.Items.IndexOf(r("PurchasePaymentMethod") & ""))
        ' When the stored value is not a date, the picker keeps whatever value it already had.
        If IsDate(r("PurchasePaymentSent") & "") Then DatePurchasePaymentSent.Value = CDate(r("PurchasePaymentSent"))
        If IsDate(r("PurchaseItemReceived") & "") Then datePurchaseItemReceived.Value = CDate(r("PurchaseItemReceived"))
        txtPurchaseTrackingNumber.Text = r("PurchaseTrackingNumber") & ""
        cmdTrackPackage.Enabled = txtPurchaseTrackingNumber.Text <> ""
        txtPurchaseNotes.Text = r("PurchaseNotes") & ""
        txtExpensesQuantity.Text = r("ExpensesQuantity") & ""
        txtExpensesMyBid.Text = r("ExpensesMyBid") & ""
        txtExpensesShipping.Text = r("ExpensesShipping") & ""
        txtExpensesInsurance.Text = r("ExpensesInsurance") & ""
        txtExpensesSalesTax.Text = r("ExpensesSalesTax") & ""

        txtNotes.Text = r("Notes") & ""
        PropertiesLoading = False
    End Sub

    ' Writes the bid boxes into the row, where PrepareBid, BidOnItem and UseBuyItNow read them.
    Private Sub SaveBid()
        Dim r As DataRow = Row()
        r("MyBidAmount") = Trim(txtMyBidAmount.Text)
        r("MyBidQuantity") = Trim(txtMyBidQuantity.Text)
        r("MyBidSecondsLeft") = Trim(txtMyBidSecondsLeft.Text)
        r("BiddingAccount") = cboUsers.Text
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If chkBidOnItem.Checked Then
            ' Checked only when bidding is on. A blank or zero quantity fails Val(...) < 1, and a
            ' non-numeric seconds value or no account also stops the save.
            If Val(CleanPrice(txtMyBidAmount.Text)) = 0 Or Val(txtMyBidQuantity.Text) < 1 Or Not IsNumeric(txtMyBidSecondsLeft.Text) Or cboUsers.Text = "" Then
                MsgBox("Please enter your bid amount, quantity, seconds left and eBay account.", MsgBoxStyle.Exclamation, "Auction Properties")
                Tabs.SelectedTab = TabPage6
                txtMyBidAmount.Focus()
                Exit Sub
            End If
        End If

        ' The bid boxes are saved even when bidding is off, so an amount typed for later is kept.
        SaveBid()
        Dim r As DataRow = Row()
        ' The old tab is kept so a change of tab can be told apart below: a moved item needs the
        ' whole grid rebuilt, while an unmoved one needs only its own line redrawn.
        Dim tOldTab As String = r("Tab") & ""
        r("BidOnItem") = chkBidOnItem.Checked
        r("ShutdownWindows") = chkShutdownWindows.Checked
        If EditMode Then r("HighBidder") = txtHighBidder.Text
        If cboTab.Text <> "" Then r("Tab") = cboTab.Text
        r("Notes") = txtNotes.Text
        r("SellerName") = txtSellerName.Text
        r("SellerStreetAddress") = txtSellerStreetAddress.Text
        r("SellerCity") = txtSellerCity.Text
        r("SellerState") = cboSellerState.Text
        r("SellerZIPCode") = txtSellerZIPCode.Text
        r("SellerEmailAddress") = txtSellerEmailAddress.Text
        r("PurchaseStatus") = cboPurchaseStatus.Text
        r("PurchasePaymentMethod") = cboPurchasePaymentMethod.Text
        ' A date is stored as a short date string only while its picker is enabled, that is,
        ' status index 2 or higher for payment sent and 3 or higher for item received; otherwise
        ' "" clears any earlier date.
        r("PurchasePaymentSent") = IIf(DatePurchasePaymentSent.Enabled, DatePurchasePaymentSent.Value.ToShortDateString, "")
        r("PurchaseItemReceived") = IIf(datePurchaseItemReceived.Enabled, datePurchaseItemReceived.Value.ToShortDateString, "")
        r("PurchaseTrackingNumber") = txtPurchaseTrackingNumber.Text
        r("PurchaseNotes") = txtPurchaseNotes.Text
        r("ExpensesQuantity") = txtExpensesQuantity.Text
        r("ExpensesMyBid") = txtExpensesMyBid.Text
        r("ExpensesShipping") = txtExpensesShipping.Text
        r("ExpensesInsurance") = txtExpensesInsurance.Text
        r("ExpensesSalesTax") = txtExpensesSalesTax.Text
        ' Also stores the values written earlier by the Bid Logic buttons and the Use Or box,
        ' since those go straight into the row.
        SaveDatabase()

        If r("Tab") <> tOldTab Then
            LoadGrid()
        Else
            For i As Integer = 0 To fMain.lstAuctions.Items.Count - 1
                ' Grid lines are matched by their Tag against this item, and each match is redrawn
                ' from the row's current position.
                If fMain.lstAuctions.Items(i).Tag = ItemNumber Then DrawGridLine(i, SeekRecord("Auctions", "ItemNumber", ItemNumber), True)
            Next
        End If
        SetToolbarIcons()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Copies the snapshot's values back over this row only. This undoes the writes made since
        ' the last snapshot by SaveBid, SaveBidLogic and the Use Or box. It relies on the copy
        ' keeping the same row order, which DataSet.Copy does, so the index found here fits both
        ' datasets.
        Row().ItemArray = OriginalDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber)).ItemArray
        Me.Close()
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        ' After the auction is refreshed, a new snapshot is taken so Cancel won't undo the
        ' refresh; FillFields then replaces anything typed but not yet saved.
        UpdateAuction(ItemNumber)
        OriginalDataset = NordaZoDataset.Copy
        FillFields()
    End Sub

    Private Sub Tabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.SelectedIndexChanged
        ' The archive loads only on the first visit to TabPage4; GotWebPage keeps later visits
        ' from navigating again.
        If Tabs.SelectedTab IsNot TabPage4 Or GotWebPage Then Exit Sub
        GotWebPage = True
        Dim tFile As String = AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht"
        If File.Exists(tFile) Then
            lblArchive.Visible = False
            AxWebBrowser.Visible = True
            AxWebBrowser.Navigate(tFile)
        Else
            ' The label stays visible in this case and now carries the message instead of the
            ' browser.
            lblArchive.Text = "There is no archive of this auction."
            cmdViewMHT.Enabled = False
        End If
    End Sub

    Private Sub cmdViewMHT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewMHT.Click
        RunProgram(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht")
    End Sub

#Region "My Bid"
    Private Sub chkBidOnItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBidOnItem.CheckedChanged
        ' Shutdown Windows only makes sense with a scheduled bid, so turning bidding off also
        ' unticks it.
        chkShutdownWindows.Enabled = chkBidOnItem.Checked
        If Not chkBidOnItem.Checked Then chkShutdownWindows.Checked = False
    End Sub

    Private Sub chkBidLogicUseOr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBidLogicUseOr.CheckedChanged
        ' Written to the row at once rather than on OK, so Cancel's restore undoes it; the guard
        ' stops FillFields from writing while it loads the box.
        If Not PropertiesLoading Then Row()("BidLogicUseOr") = chkBidLogicUseOr.Checked
    End Sub

    Private Sub txtMyBidAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMyBidAmount.TextChanged
        If PropertiesLoading Then Exit Sub
        ' With AutosetSnipe on, typing an amount ticks Bid on item and clearing the amount unticks
        ' it, which in turn clears Shutdown Windows.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("AutosetSnipe") = True Then chkBidOnItem.Checked = Trim(txtMyBidAmount.Text) <> ""
    End Sub

    ' A condition reads "#item was won: title"; the row keeps it as "item:w".
    Private Function LogicText(ByVal Rule As String) As String
        Dim tPart() As String = Split(Rule, ":")
        Dim tRow As Integer = SeekRecord("Auctions", "ItemNumber", tPart(0))
        ' For example, "123:w" becomes "#123 was won: " followed by the title of auction 123.
        Return "#" & tPart(0) & IIf(tPart(1) = "w", " was won: ", " was lost: ") & IIf(tRow = -1, "", NordaZoDataset.Tables("Auctions").Rows(tRow).Item("Title"))
    End Function

    Private Sub SaveBidLogic()
        Dim tRules As String = ""
        For Each tText As String In lstBidLogic.Items
            Dim tPart() As String = Split(tText, " ")
            ' Reverses LogicText by splitting on spaces: "#123 was lost: Lamp" gives tPart(0)
            ' "#123" and tPart(2) "lost:", stored as "123:l". Only the first three words are read,
            ' so spaces in the title don't matter.
            tRules &= IIf(tRules = "", "", ",") & Mid(tPart(0), 2) & ":" & Strings.Left(tPart(2), 1)
        Next
        Row()("BidLogic") = tRules
    End Sub

    ' Asks for a condition on another auction in the list; "" when cancelled.
    Private Function AskCondition(ByVal Selected As String) As String
        Dim ComboBox As New cComboBox
        ComboBox.Text = "Bid Logic"
        ComboBox.lblTitle.Text = "Bid on this item if..."
        For Each r As DataRow In NordaZoDataset.Tables("Auctions").Rows
            ' The auction itself is left out, so a condition can't refer to its own result.
            If r("ItemNumber") <> ItemNumber Then
                ComboBox.cboAccounts.Items.Add(LogicText(r("ItemNumber") & ":w"))
                ComboBox.cboAccounts.Items.Add(LogicText(r("ItemNumber") & ":l"))
            End If
        Next
        ' With no other auction in the list there is nothing to choose, so the user hears a beep
        ' and nothing is added.
        If ComboBox.cboAccounts.Items.Count = 0 Then
            Beep()
            Return ""
        End If
        ' When modifying, the existing condition is preselected; when adding, or when the text is
        ' not found, the first entry is.
        ComboBox.cboAccounts.SelectedIndex = Math.Max(0, ComboBox.cboAccounts.Items.IndexOf(Selected))
        ComboBox.ShowDialog()
        Return ComboBox.Results
    End Function

    Private Sub cmdAddCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddCondition.Click
        Dim tText As String = AskCondition("")
        If tText = "" Then Exit Sub
        lstBidLogic.Items.Add(tText)
        SaveBidLogic()
    End Sub

    Private Sub cmdModifyCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifyCondition.Click
        If lstBidLogic.SelectedIndex = -1 Then Exit Sub
        Dim tText As String = AskCondition(lstBidLogic.SelectedItem)
        If tText = "" Then Exit Sub
        lstBidLogic.Items(lstBidLogic.SelectedIndex) = tText
        SaveBidLogic()
    End Sub

    Private Sub cmdRemoveCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveCondition.Click
        If lstBidLogic.SelectedIndex = -1 Then Exit Sub
        lstBidLogic.Items.RemoveAt(lstBidLogic.SelectedIndex)
        SaveBidLogic()
    End Sub

    Private Sub cmdTestBidLogic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestBidLogic.Click
        ' A blank line in the log keeps this test's output apart from earlier entries.
        Log.BlankLine()
        If CheckBidLogic(ItemNumber) Then
            MsgBox("The Bid Logic conditions are met; a bid would be placed on this item.", MsgBoxStyle.Information, "Test Bid Logic")
        Else
            MsgBox("The Bid Logic conditions are not met; no bid would be placed on this item.", MsgBoxStyle.Information, "Test Bid Logic")
        End If
    End Sub

    Private Sub cmdVerifyBid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerifyBid.Click
        ' While BusyFlag is set, the bidding and feedback buttons only beep.
        If BusyFlag = True Then
            Beep()
            Exit Sub
        End If
        ' The boxes are saved first because PrepareBid reads the bid from the row, not from the
        ' form.
        SaveBid()
        Ebay.PrepareBid(ItemNumber, True)
    End Sub

    Private Sub cmdPlaceBidNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlaceBidNow.Click
        ' Checks less than OK does: only the busy flag, the amount and the account.
        If BusyFlag = True Or Val(CleanPrice(txtMyBidAmount.Text)) = 0 Or cboUsers.Text = "" Then
            Beep()
            Exit Sub
        End If
        If MsgBox("This will immediately place a bid for the price of " & lblCurrency.Text & Trim(txtMyBidAmount.Text) & ".  Do you wish to continue?", MsgBoxStyle.YesNo, "Bid Now") <> MsgBoxResult.Yes Then Exit Sub

        SaveBid()
        ' Unticking the box also clears Shutdown Windows through chkBidOnItem_CheckedChanged.
        chkBidOnItem.Checked = False
        Row()("BidOnItem") = False  'Turn it off so we dont trigger a bid event in other logic
        ' Signs in with the chosen account before the bid is sent.
        SignIn(cboUsers.Text, False)
        BidOnItem(ItemNumber)
        ' A new snapshot keeps Cancel from undoing the bid's results and the BidOnItem = False
        ' written above.
        OriginalDataset = NordaZoDataset.Copy
    End Sub

    Private Sub cmdBuyItNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyItNow.Click
        If BusyFlag = True Or cboUsers.Text = "" Then
            Beep()
            Exit Sub
        End If

        SaveBid()
        Ebay.UseBuyItNow(ItemNumber)
        ' As after a bid, a new snapshot keeps Cancel from rolling back what UseBuyItNow wrote.
        OriginalDataset = NordaZoDataset.Copy
    End Sub
#End Region

#Region "My Purchase"
    Private Sub cboPurchaseStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPurchaseStatus.SelectedIndexChanged
        ' Payment is sent once the buyer waits for the item; it is received after that.
        DatePurchasePaymentSent.Enabled = cboPurchaseStatus.SelectedIndex >= 2
        datePurchaseItemReceived.Enabled = cboPurchaseStatus.SelectedIndex >= 3
    End Sub

    Private Sub txtSellerEmailAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSellerEmailAddress.TextChanged
        cmdEmailSeller.Enabled = txtSellerEmailAddress.Text <> ""
    End Sub

    Private Sub cmdEmailSeller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmailSeller.Click
        ' Only the subject is escaped, so "#" in the subject becomes "%23"; the address is added
        ' as typed.
        RunProgram("mailto:" & txtSellerEmailAddress.Text & "?subject=" & Uri.EscapeDataString("eBay item #" & ItemNumber))
    End Sub

    Private Sub txtPurchaseTrackingNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPurchaseTrackingNumber.TextChanged
        cmdTrackPackage.Enabled = txtPurchaseTrackingNumber.Text <> ""
    End Sub

    Private Sub cmdTrackPackage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTrackPackage.Click
        ' No carrier is kept, so the number goes to a web search, which names the carrier.
        RunProgram("http://www.google.com/search?q=" & URLEncode(Trim(txtPurchaseTrackingNumber.Text)))
    End Sub

    Private Sub cmdPostFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPostFeedback.Click
        If BusyFlag = True Then
            Beep()
            Exit Sub
        End If
        Dim PostFeedback As New cPostFeedback
        PostFeedback.ShowDialog()
        ' cPostFeedback reports a cancelled dialog with the Comment "CANCEL".
        If PostFeedback.Comment = "CANCEL" Then Exit Sub

        fMain.PostFeedbackOn(ItemNumber, PostFeedback)
    End Sub

    Private Sub txtExpenses_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExpensesQuantity.GotFocus, txtExpensesMyBid.GotFocus, txtExpensesShipping.GotFocus, txtExpensesInsurance.GotFocus, txtExpensesSalesTax.GotFocus
        ' Selecting the whole value on focus lets typing replace it instead of adding to it.
        CType(sender, TextBox).SelectAll()
    End Sub

    ' Total = Qty x My Bid + Shipping + Insurance + Sales Tax, as the boxes are laid out.
    Private Sub txtExpenses_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExpensesQuantity.TextChanged, txtExpensesMyBid.TextChanged, txtExpensesShipping.TextChanged, txtExpensesInsurance.TextChanged, txtExpensesSalesTax.TextChanged
        ' Val reads only a leading number, so a blank box counts as 0 and a leading currency sign
        ' also gives 0. For example, quantity 2, bid 10 and shipping 5 with the other boxes blank
        ' gives "25.00".
        txtExpensesTotal.Text = Format(Val(txtExpensesQuantity.Text) * Val(txtExpensesMyBid.Text) + Val(txtExpensesShipping.Text) + Val(txtExpensesInsurance.Text) + Val(txtExpensesSalesTax.Text), "0.00")
    End Sub
#End Region

#Region "Links"
    ''' <summary>
    ''' A click on either the item number or the thumbnail opens the item's page.
    ''' </summary>
    Private Sub OpenItem(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblItemNumber.Click, picThumbnail.Click
        RunProgram("http://cgi." & GetServer("") & "/ws/eBayISAPI.dll?ViewItem&item=" & ItemNumber)
    End Sub

    Private Sub lblHighBidder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHighBidder.Click
        ' "-" and "Dutch" are not user IDs, so no feedback page is opened for them.
        If lblHighBidder.Text = "-" Or lblHighBidder.Text = "Dutch" Then Exit Sub
        RunProgram("http://feedback." & GetServer("") & "/ws/eBayISAPI.dll?ViewFeedback&userid=" & lblHighBidder.Text)
    End Sub

    ''' <summary>
    ''' WinForms raises Click before DoubleClick, so a double click opens the feedback page as well
    ''' as the bid list.
    ''' </summary>
    Private Sub lblHighBidder_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHighBidder.DoubleClick
        If lblHighBidder.Text = "-" Or lblHighBidder.Text = "Dutch" Then Exit Sub
        RunProgram("http://cgi6.ebay.com/ws/eBayISAPI.dll?ViewBidItems&userid=" & lblHighBidder.Text & "&rows=200&page=1")
    End Sub
#End Region

End Class
