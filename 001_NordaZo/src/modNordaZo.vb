' Manages the tracked eBay items held in the Auctions table of NordaZoDataset. AddAuction and
' UpdateAuction turn a downloaded item page into an Auctions row, first as a new row with user
' defaults and later by overwriting its scraped fields, and both keep fMain.lstAuctions and the
' saved database in step. CheckAuctions is the periodic pass over all rows: it prepares and places
' timed bids, closes ended items by moving them to their tab's ClosedTab and archiving their pages
' through CreateOfflineHTML, and sends won or lost messages by email and SMS. Options come from
' row 0 of Settings throughout, and BusyFlag, set through SetBusy, makes CheckAuctions skip
' download steps while other work runs. The remaining routines decide account ownership, bid-logic
' rules and end-time clashes, export or print the list, poll feedback counts and prune or rebuild
' the files in the Auctions folder.
Imports System.Windows.Forms
Imports System.IO

Module modNordaZo
    ''' <summary>
    ''' Maps a region name to a site domain. DefaultRegionNames and DefaultRegionURLs are parallel
    ''' arrays, so the name found at index i returns the URL at index i. An empty Location first
    ''' falls back to the RegionName option in Settings row 0, and a name found in neither place
    ''' yields the fixed eBay domain at the end. CreateOfflineHTML uses the result to build the host
    ''' of the item page.
    ''' </summary>
    Function GetServer(Optional ByVal Location As String = "") As String

        If Location = "" Then
            Location = NordaZoDataset.Tables("Settings").Rows(0)("RegionName")
        End If

        ' UBound is the last index, so every name is tried in array order and the first equal one
        ' wins; DefaultRegionURLs needs an entry at every index of DefaultRegionNames, or the
        ' lookup ends in an index error.
        For i As Integer = 0 To UBound(DefaultRegionNames)
            If DefaultRegionNames(i) = Location Then
                GetServer = DefaultRegionURLs(i)
                Exit Function
            End If
        Next

        ' Reached only when no name matched, which includes a setting that holds a name missing
        ' from the array.
        GetServer = "ebay.com"

    End Function

    ''' <summary>
    ''' Same parallel-array lookup as GetServer, but over the view-item arrays and the
    ''' ViewItemPageRegionName option, so the view-item host can differ from the region GetServer
    ''' reports. An empty or unknown name again ends at the fixed eBay domain.
    ''' </summary>
    Function GetViewItemPageServer(Optional ByVal Location As String = "") As String

        If Location = "" Then
            Location = NordaZoDataset.Tables("Settings").Rows(0)("ViewItemPageRegionName")
        End If

        For i As Integer = 0 To UBound(DefaultViewItemPageRegionNames)
            If DefaultViewItemPageRegionNames(i) = Location Then
                GetViewItemPageServer = DefaultViewItemPageRegionURLs(i)
                Exit Function
            End If
        Next

        GetViewItemPageServer = "ebay.com"

    End Function


    ''' <summary>
    ''' Saves an item's page as ItemNumber.mht in the Auctions folder beside the executable, gated
    ''' by two options: DownloadMHTFilesSeller for items whose Seller is one of the user's accounts,
    ''' DownloadMHTFilesBuyer for every other item. In this module it is called by AddAuction for
    ''' newly added non-adult items, by CheckAuctions once an item has closed (FinalUpdate True),
    ''' and by RepairArchives for items whose archive is missing. An item number that is not in
    ''' Auctions returns at once.
    ''' </summary>
    Sub CreateOfflineHTML(ByVal ItemNumber As String, Optional ByVal FinalUpdate As Boolean = False)


        Dim tRow As Integer
        Dim tBuyer, tSeller As Boolean
        Dim tWebArchiver As Builder

        tRow = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        If tRow = -1 Then Exit Sub

        ' Ownership picks which of the two options applies, so at most one of tBuyer and tSeller
        ' can become True.
        Dim bIsMyAccount As Boolean = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tRow)("Seller"))

        If NordaZoDataset.Tables("Settings").Rows(0)("DownloadMHTFilesBuyer") = True Then
            If Not bIsMyAccount Then tBuyer = True
        End If

        If NordaZoDataset.Tables("Settings").Rows(0)("DownloadMHTFilesSeller") = True Then
            If bIsMyAccount Then tSeller = True
        End If

        ' Example: buyer option on, seller option off, and an item sold by one of the user's
        ' accounts. tSeller stays False because of the option and tBuyer stays False because the
        ' item is the user's own, so nothing is downloaded.
        If tSeller = False And tBuyer = False Then Exit Sub


        tWebArchiver = New Builder
        tWebArchiver.AllowRecursiveFileRetrieval = False


        ' A final update fetches from a fixed host, while other calls build the host from
        ' GetServer's region. Both write the same ItemNumber.mht path, which DeleteOldAuctions and
        ' RepairArchives look for by that name.
        If FinalUpdate Then
            tWebArchiver.SavePageArchive(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht", Builder.FileStorage.DiskTemporary, "http://cgi.ebay.ca/ws/eBayISAPI.dll?ViewItem&item=" & ItemNumber)
        Else
            tWebArchiver.SavePageArchive(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht", Builder.FileStorage.DiskTemporary, "http://cgi." & GetServer() & "/ws/eBayISAPI.dll?ViewItem&item=" & ItemNumber)
        End If


    End Sub


    ''' <summary>
    ''' Adds one item to Auctions and to the grid, and returns True only when a row was added. A
    ''' caller may pass a structAuction whose Valid is True to skip the download; otherwise
    ''' Ebay.RetrieveEbayAuction fetches the item. False comes back for an item already listed, a
    ''' download that yields an invalid structure, or a No answer to the blacklist or low-feedback
    ''' prompt. On success the row is saved, the page is stored for offline viewing, and the item is
    ''' drawn and selected on its tab.
    ''' </summary>
    Function AddAuction(ByVal ItemNumber As String, ByVal TabName As String, ByVal ShowPropertiesWhenDone As Boolean, ByVal tAuction As Ebay.structAuction) As Boolean

        Dim tAuctionRow As Integer
        Dim tNewRow As DataRow
        Dim tCurrency As String


        ' An empty TabName means the tab currently shown, held in SelectedTab.
        If TabName = "" Then TabName = SelectedTab

        ' tLogID identifies this pending log line, so each later StatusLog call that passes it
        ' finishes this same entry with the outcome instead of starting a new one.
        Dim tLogID As Integer = Log.StatusLog("Adding auction #" & ItemNumber & " to """ & SelectedTab & """... ", LogItem.LogStatus.NormalPending, -1)


        ' Duplicate guard: an item number already present is refused before any download or prompt
        ' happens.
        If SeekRecord("Auctions", "ItemNumber", ItemNumber) > -1 Then
            Log.StatusLog("already in list.", LogItem.LogStatus.Failed, tLogID)
            Return False
        End If


        ' -------------------------------------------------------------------------------

        Dim tAuction2 As Ebay.structAuction

        ' Only the caller's Valid flag is checked. AddAllAuctions hands over structures it never
        ' fills, so its items always take the download path.
        If tAuction.Valid Then
            tAuction2 = tAuction

        Else
            ' This SetBusy(True) is matched by SetBusy(False) on each way out of the download
            ' path: the invalid-page return, both prompt refusals and the success path further
            ' down.
            SetBusy(True)
            tAuction2 = Ebay.RetrieveEbayAuction(ItemNumber)
            If tAuction2.Valid = False Then

                Dim tFilename As String
                ' SaveHTMLDebugFile stores the fetched HTML and returns a name that is then used
                ' relative to the Logs folder. Each parsed field is appended to that same file as
                ' name=value followed by two HTML line breaks, so the parsed values follow
                ' whatever SaveHTMLDebugFile wrote.
                tFilename = SaveHTMLDebugFile("AddAuction", tAuction2.HTML)

                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Valid=" & tAuction2.Valid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ItemNumber=" & tAuction2.ItemNumber & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Title=" & tAuction2.Title & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Closes=" & tAuction2.Closes & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Seller=" & tAuction2.Seller & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "MinimumBid=" & tAuction2.MinimumBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "NumberOfBids=" & tAuction2.NumberOfBids & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "HighBidder=" & tAuction2.HighBidder & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Notes=" & tAuction2.Notes & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "StartDate=" & tAuction2.StartDate & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Duration=" & tAuction2.Duration & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Quantity=" & tAuction2.Quantity & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "BuyItNowPrice=" & tAuction2.BuyItNowPrice & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Shipping=" & tAuction2.Shipping & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "CurrentBid=" & tAuction2.CurrentBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "eBayMotors=" & tAuction2.eBayMotors & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "DutchBidders=" & tAuction2.DutchBidders & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Bidders=" & tAuction2.Bidders & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "StartingBid=" & tAuction2.StartingBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Reserve=" & tAuction2.Reserve & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ReserveMet=" & tAuction2.ReserveMet & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Feedback=" & tAuction2.Feedback & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "FeedbackPositivePercentage=" & tAuction2.FeedbackPositivePercentage & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "CalculateShipping=" & tAuction2.CalculateShipping & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Adult=" & tAuction2.Adult & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ImmediatePaymentRequired=" & tAuction2.ImmediatePaymentRequired & "<br><br>", True)


                Log.StatusLog("#Adding auction #" & ItemNumber & " """ & tAuction2.Title & """ to """ & SelectedTab & """... failed.", LogItem.LogStatus.Failed, tLogID)

                Dim bIsRemovedOrAway As Boolean = False

                ' After a failed download HTML may be Nothing. It is set to an empty string so
                ' that the InStr and ToLower calls below cannot fail on a null reference.
                If tAuction2.HTML Is Nothing Then tAuction2.HTML = ""

                ' The two page markers are tested independently: the removed-item text against the
                ' page as fetched, the seller-away text against the lowercased page. The generic
                ' download-problem message is logged only when neither marker was found.
                If InStr(1, tAuction2.HTML, ">Invalid Item<") > 0 Then
                    Log.StatusLog("This auction has been removed by eBay or is no longer available.", LogItem.LogStatus.Failed, -1)
                    bIsRemovedOrAway = True
                End If

                If InStr(1, tAuction2.HTML.ToLower, ">item unavailable -- seller currently away<") > 0 Then
                    Log.StatusLog("You can't access this item because the seller is currently away.  Please try again later.", LogItem.LogStatus.Failed, -1)
                    bIsRemovedOrAway = True
                End If

                If bIsRemovedOrAway = False Then
                    Log.StatusLog("There has been a problem downloading this item from eBay.", LogItem.LogStatus.Failed, -1)
                End If

                Log.StatusLog("The reason has been saved at Logs\" & tFilename, LogItem.LogStatus.Failed, -1)
                Log.StatusLog("", LogItem.LogStatus.NormalPending, -1)

                ' The alert repeats where the dump was saved, matching the last log line, so the
                ' user can pass the file on.
                Alerts.ShowAlert("There has been a problem downloading item #" & ItemNumber & " from eBay.  Their reason has been saved at Logs\" & tFilename & ".  You can send this to technical support to help diagnose it.", Alerts.alertYellow, 3500)

                SetBusy(False)

                Return False

            End If
        End If


        ' -------------------------------------------------------------------------------


        If IsBlacklisted(tAuction2.Seller) Then
            ' Finds the Blacklist row whose UserID equals the seller, ignoring case, so that its
            ' Reason can be quoted. IsBlacklisted has just matched a row with the same comparison,
            ' so the loop leaves tAuctionRow on that row.
            For tAuctionRow = 0 To NordaZoDataset.Tables("Blacklist").Rows.Count - 1
                If NordaZoDataset.Tables("Blacklist").Rows(tAuctionRow)("UserID").ToString.ToLower = tAuction2.Seller.ToLower Then Exit For
            Next

            Dim MB As New cMessageBox
            MB.DefaultNo = True
            MB.Display("Item #" & tAuction2.ItemNumber & " """ & tAuction2.Title & """ is being offered by " & tAuction2.Seller & ", a seller who is on your blacklist for the following reason: " & NordaZoDataset.Tables("Blacklist").Rows(tAuctionRow)("Reason") & vbCrLf & vbCrLf & "Do you still want to add this item?", vbYesNo, "Blacklist Warning", 30)

            ' The loop keeps processing window messages with Application.DoEvents until the box
            ' reports a non-zero Results. Only vbNo cancels the add; any other answer continues
            ' with the next check.
            Do
                Application.DoEvents()
            Loop Until MB.Results <> 0

            If MB.Results = vbNo Then
                Log.StatusLog("#Adding auction #" & ItemNumber & " """ & tAuction2.Title & """ to """ & SelectedTab & """... blacklisted.", LogItem.LogStatus.Failed, tLogID)
                SetBusy(False)
                Return False
            End If

        End If


        ' -------------------------------------------------------------------------------

        If NordaZoDataset.Tables("Settings").Rows(0)("UseMinimumSellerFeedbackCheck") = True Then


            ' Val yields 0 for an empty or non-numeric percentage, so sellers without a readable
            ' figure skip this check. The test is strictly below the minimum: with
            ' MinimumSellerFeedback 98, a rate of 97.5 prompts and 98 does not.
            If Val(tAuction2.FeedbackPositivePercentage) > 0 Then
                If Val(tAuction2.FeedbackPositivePercentage) < NordaZoDataset.Tables("Settings").Rows(0)("MinimumSellerFeedback") Then

                    Dim MB As New cMessageBox
                    MB.DefaultNo = True
                    MB.Display("Item #" & tAuction2.ItemNumber & " """ & tAuction2.Title & """ is being offered by " & tAuction2.Seller & ", who has a positive feedback rate of " & tAuction2.FeedbackPositivePercentage & "%, below your minimum." & vbCrLf & vbCrLf & "Do you still want to add this item?", vbYesNo, "Low Positive Feedback Ratio", 30)

                    ' Same wait as for the blacklist prompt; a No here ends the add with the
                    ' 'feedback too low' outcome.
                    Do
                        Application.DoEvents()
                    Loop Until MB.Results <> 0

                    If MB.Results = vbNo Then
                        Log.StatusLog("#Adding auction #" & ItemNumber & " """ & tAuction2.Title & """ to """ & SelectedTab & """... feedback too low.", LogItem.LogStatus.Failed, tLogID)
                        SetBusy(False)
                        Return False
                    End If

                End If
            End If
        End If


        ' -------------------------------------------------------------------------------


        If tAuction2.CalculateShipping Then
            ' The computed amount replaces the scraped Shipping. The currency prefix is added
            ' further down, once the currency is known.
            tAuction2.Shipping = Ebay.CalculateShipping(tAuction2.ItemNumber)
        End If


        ' -------------------------------------------------------------------------------


        tNewRow = NordaZoDataset.Tables("Auctions").NewRow()
        ' Scraped fields are copied first. The fields after them are the user's per-item settings
        ' and tracking values, which start from fixed defaults, with the bid timing and the
        ' bidding account taken from DefaultBidSecondsLeft and DefaultUserID in Settings row 0.
        tNewRow("ItemNumber") = tAuction2.ItemNumber
        tNewRow("Title") = tAuction2.Title
        tNewRow("Closes") = tAuction2.Closes
        tNewRow("Seller") = tAuction2.Seller
        tNewRow("MinimumBid") = tAuction2.MinimumBid
        tNewRow("NumberOfBids") = tAuction2.NumberOfBids
        tNewRow("HighBidder") = tAuction2.HighBidder

        ' Notes come only from a caller-supplied structure; a downloaded item starts with empty
        ' notes.
        If tAuction.Valid Then
            tNewRow("Notes") = tAuction2.Notes
        Else
            tNewRow("Notes") = ""
        End If

        tNewRow("BuyItNowPrice") = tAuction2.BuyItNowPrice
        tNewRow("Quantity") = tAuction2.Quantity
        tNewRow("CurrentBid") = tAuction2.CurrentBid
        tNewRow("StartingBid") = tAuction2.StartingBid
        tNewRow("DutchBidders") = tAuction2.DutchBidders
        tNewRow("Bidders") = tAuction2.Bidders
        tNewRow("eBayMotors") = tAuction2.eBayMotors
        tNewRow("Tab") = TabName

        tNewRow("Reserve") = tAuction2.Reserve
        tNewRow("ReserveMet") = tAuction2.ReserveMet
        ' With BidOnItem and PrepareToBid False, CheckAuctions neither prepares nor places a bid
        ' until the user turns bidding on for this item.
        tNewRow("PrepareToBid") = False
        tNewRow("Changed") = False

        tNewRow("ImmediatePaymentRequired") = tAuction2.ImmediatePaymentRequired

        tNewRow("Feedback") = tAuction2.Feedback

        tNewRow("Adult") = tAuction2.Adult

        ' DSTWarning and WarnedEndingSoon start False so that CheckAuctions' refresh about an hour
        ' before the end and its ending-soon warning can each fire once for this item.
        tNewRow("DSTWarning") = False
        tNewRow("MyBidAmount") = ""
        tNewRow("MyBidQuantity") = "1"
        tNewRow("MyBidSecondsLeft") = NordaZoDataset.Tables("Settings").Rows(0)("DefaultBidSecondsLeft")
        tNewRow("BidOnItem") = False
        tNewRow("BidOnItem2") = False
        tNewRow("BidLogic") = ""
        tNewRow("BidLogicUseOr") = False
        tNewRow("WarnedEndingSoon") = False
        ' BiddingAccount is the account CheckAuctions signs in with when it prepares to bid on
        ' this row.
        tNewRow("BiddingAccount") = NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID")
        tNewRow("ShutdownWindows") = False

        tNewRow("SellerName") = ""
        tNewRow("SellerStreetAddress") = ""
        tNewRow("SellerCity") = ""
        tNewRow("SellerState") = "------"
        tNewRow("SellerZIPCode") = ""

        tNewRow("PurchaseStatus") = "New Transaction"
        tNewRow("PurchasePaymentSent") = ""
        tNewRow("PurchaseItemReceived") = ""
        tNewRow("PurchasePaymentMethod") = "(None)"
        tNewRow("PurchaseTrackingNumber") = ""
        tNewRow("PurchaseNotes") = ""

        ' Currency comes from CurrentBid: the text up to and including its first space, plus a '$'
        ' when the character after the space is one. Example: 'C $12.50' has its space at position
        ' 2, Substring(0, 2) gives 'C ', and the next character '$' makes 'C $'. A CurrentBid
        ' without a space keeps the 'US $' default.
        tCurrency = "US $"
        ' tAuctionRow is reused here as a 1-based character position from InStr, not as a row
        ' index. Substring is 0-based, so taking tAuctionRow characters keeps the space.
        tAuctionRow = InStr(1, tAuction2.CurrentBid, " ", CompareMethod.Binary)
        If tAuctionRow > 0 Then
            tCurrency = tAuction2.CurrentBid.Substring(0, tAuctionRow)
            If Mid(tAuction2.CurrentBid, tAuctionRow + 1, 1) = "$" Then tCurrency &= "$"
        End If

        tNewRow("MyBidCurrency") = tCurrency

        ' Calculated shipping always gets the prefix. Other shipping gets it when it is a positive
        ' number that does not yet contain the currency text: with 'US $', '5.00' becomes 'US
        ' $5.00', while 'Free' has Val 0 and stays as it is. A prefixed value has Val 0, so the
        ' second test cannot prefix it again.
        If tAuction2.CalculateShipping And tAuction2.Shipping <> "" Then tAuction2.Shipping = tCurrency & tAuction2.Shipping

        If Val(tAuction2.Shipping) > 0 And InStr(tAuction2.Shipping, tCurrency) <= 0 Then tAuction2.Shipping = tCurrency & tAuction2.Shipping

        ' Shipping can still be Nothing at this point; the column receives an empty string
        ' instead.
        If tAuction2.Shipping Is Nothing Then tAuction2.Shipping = ""
        tNewRow("Shipping") = tAuction2.Shipping


        tNewRow("TrackingNumber") = ""
        tNewRow("TrackingCompany") = "(None)"

        tNewRow("ExpensesQuantity") = ""
        tNewRow("ExpensesInsurance") = ""
        tNewRow("ExpensesSalesTax") = ""

        ' A negative minute difference from now to Closes means the item has already ended. The
        ' row is then created with FinalUpdate True, so CheckAuctions will not close it again, and
        ' the seller contact and expense fields are filled here as UpdateAuction would fill them
        ' at the end.
        If DateDiff(DateInterval.Minute, Now, tAuction2.Closes) < 0 Then

            tNewRow("FinalUpdate") = True

            Dim bIsMyAccount As Boolean = False

            ' The user holds the item when any listed Dutch bidder is one of the user's accounts,
            ' or, when DutchBidders is empty, when HighBidder is. The same holder test recurs in
            ' UpdateAuction, CheckAuctions and CheckBidLogic.
            If tAuction2.DutchBidders <> "" Then
                If FindDutch(tAuction2.DutchBidders) Then bIsMyAccount = True
            Else
                bIsMyAccount = IsMyAccount(tAuction2.HighBidder)
            End If

            ' Only a held item asks Ebay.ConvertUserID for the SellerEmailAddress value; otherwise
            ' the field stays empty.
            If bIsMyAccount Then
                tNewRow("SellerEmailAddress") = Ebay.ConvertUserID(tAuction2.HighBidder, tAuction2.Seller, tAuction2.ItemNumber, True)
            Else
                tNewRow("SellerEmailAddress") = ""
            End If

            ' ExpensesMyBid prefers the cleaned CurrentBid when it is a positive number and
            ' otherwise falls back to BuyItNowPrice, which is stored as scraped. Example: a
            ' CurrentBid of '' and a BuyItNowPrice of 'US $20.00' whose cleaned value is positive
            ' store 'US $20.00'.
            If Val(Ebay.CleanPrice(tAuction2.CurrentBid)) > 0 Then
                tNewRow("ExpensesMyBid") = Ebay.CleanPrice(tAuction2.CurrentBid)
            Else
                If Val(Ebay.CleanPrice(tAuction2.BuyItNowPrice)) > 0 Then
                    tNewRow("ExpensesMyBid") = tAuction2.BuyItNowPrice
                Else
                    tNewRow("ExpensesMyBid") = ""
                End If
            End If

            If Val(tAuction2.Shipping) > 0 Then
                tNewRow("ExpensesShipping") = Ebay.CleanPrice(tAuction2.Shipping)
            Else
                tNewRow("ExpensesShipping") = ""
            End If

        Else
            ' For items still open these stay empty; UpdateAuction fills each one that is still
            ' empty after the item ends.
            tNewRow("SellerEmailAddress") = ""
            tNewRow("ExpensesMyBid") = ""
            tNewRow("ExpensesShipping") = ""
            tNewRow("FinalUpdate") = False
        End If

        ' The row is added before any grid work because DrawGridLine below receives the row index
        ' that SeekRecord finds for it.
        NordaZoDataset.Tables("Auctions").Rows.Add(tNewRow)


        If tAuction2.Valid = True Then

            ' Adult items are saved as ItemNumber.htm straight from the fetched HTML, replacing
            ' any earlier copy, instead of being archived. RepairArchives likewise skips adult
            ' rows, so they get no .mht from either place.
            If tAuction2.Adult = True Then

                Dim tFilestream As FileStream
                Dim tStreamWriter As StreamWriter

                tFilestream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & tAuction2.ItemNumber & ".htm", FileMode.Create, FileAccess.Write)
                tStreamWriter = New StreamWriter(tFilestream)

                tStreamWriter.Write(tAuction2.HTML)
                tStreamWriter.Close()
                tFilestream.Close()

            Else
                CreateOfflineHTML(ItemNumber)

            End If

            SetBusy(False)


        End If

        SaveDatabase()

        ' On the visible tab, a new ListView line is added with one sub-item for each Columns row
        ' after the first, because the item text itself is column one. DrawGridLine fills the line
        ' from the Auctions row, and the new line becomes the only selected one.
        If SelectedTab = TabName Then

            Dim tListItem As ListViewItem
            tListItem = fMain.lstAuctions.Items.Add("")
            For i As Integer = 1 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                tListItem.SubItems.Add("")
            Next
            tAuctionRow = SeekRecord("Auctions", "ItemNumber", tAuction2.ItemNumber)

            DrawGridLine(tListItem.Index, tAuctionRow, True)

            fMain.lstAuctions.SelectedItems.Clear()
            If tListItem.Index > -1 Then
                fMain.lstAuctions.Items(tListItem.Index).Selected = True
            End If

        Else

            ' On another tab, the tab page whose trimmed caption equals TabName is selected, and
            ' lstAuctions is searched for the line whose Tag is the item number, which is then
            ' selected.
            For i As Integer = 0 To fMain.Tabs.TabPages.Count - 1
                If fMain.Tabs.TabPages(i).Text.Trim = TabName Then
                    fMain.Tabs.SelectedIndex = i
                    For j As Integer = 0 To fMain.lstAuctions.Items.Count - 1
                        If fMain.lstAuctions.Items(j).Tag = tAuction2.ItemNumber Then
                            fMain.lstAuctions.Items(j).Selected = True
                            Exit For
                        End If
                    Next

                End If
            Next


        End If

        ' Sorting and the background and time-left refresh run after either branch.
        SortGrid()
        SetBackground(fMain.lstAuctions)

        UpdateTimeLeftColumn()


        Log.StatusLog("#Adding auction #" & ItemNumber & " """ & tAuction2.Title & """ to """ & SelectedTab & """... ok.", LogItem.LogStatus.NormalPending, tLogID)
        If ShowPropertiesWhenDone = True Then
            ShowProperties(tAuction2.ItemNumber, ShowPropertiesWhenDone)
        End If

        Return True


    End Function

    ''' <summary>
    ''' Refreshes an existing row from a new download. It only beeps when any bid-enabled auction
    ''' ends within DefaultBidSecondsLeft + 10 seconds: with the default at 5, an item ending in 1
    ''' to 15 seconds blocks the refresh. A failed download is logged and dumped as in AddAuction
    ''' and leaves the row unchanged. Otherwise scraped fields overwrite the row, new bids are
    ''' logged, closing bookkeeping is filled once the item has ended, the database is saved and the
    ''' grid line is redrawn.
    ''' </summary>
    Sub UpdateAuction(ByVal ItemNumber As String)

        Dim tLogID, tRow, tNewBids As Integer
        Dim tBid As String


        If AuctionEndingSoon(10 + Val(NordaZoDataset.Tables("Settings").Rows(0)("DefaultBidSecondsLeft")), "") Then
            Beep()
            Exit Sub
        End If

        ' The row is found here for the log title and found again after the download, so the field
        ' writes use a fresh index.
        tRow = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        tLogID = Log.StatusLog("Updating auction #" & ItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(tRow)("Title") & """... ", LogItem.LogStatus.NormalPending, -1)

        SetBusy(True)

        ' -------------------------------------------------------------------------------

        Dim tAuction As Ebay.structAuction
        tAuction = Ebay.RetrieveEbayAuction(ItemNumber)

        ' HTML of Nothing is treated as no response at all: only 'failed' is logged, with no dump
        ' file and no alert, unlike the invalid-page branch below.
        If tAuction.HTML Is Nothing Then

            UpdateTimeLeftColumn()
            Log.StatusLog("failed.", LogItem.LogStatus.Failed, tLogID)
            SetBusy(False)
            Exit Sub

        ElseIf tAuction.Valid = False Then

            Log.StatusLog("failed.", LogItem.LogStatus.Failed, tLogID)

            Dim tFilename As String

            ' The dump is wrapped in Try, so a file error is swallowed and the messages below
            ' still appear. tFilename then stays Nothing, which concatenates as an empty string,
            ' so those messages name only the Logs folder.
            Try
                tFilename = SaveHTMLDebugFile("UpdateAuction", tAuction.HTML)

                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Valid=" & tAuction.Valid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ItemNumber=" & tAuction.ItemNumber & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Title=" & tAuction.Title & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Closes=" & tAuction.Closes & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Seller=" & tAuction.Seller & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "MinimumBid=" & tAuction.MinimumBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "NumberOfBids=" & tAuction.NumberOfBids & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "HighBidder=" & tAuction.HighBidder & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Notes=" & tAuction.Notes & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "StartDate=" & tAuction.StartDate & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Duration=" & tAuction.Duration & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Quantity=" & tAuction.Quantity & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "BuyItNowPrice=" & tAuction.BuyItNowPrice & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Shipping=" & tAuction.Shipping & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "CurrentBid=" & tAuction.CurrentBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "eBayMotors=" & tAuction.eBayMotors & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "DutchBidders=" & tAuction.DutchBidders & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Bidders=" & tAuction.Bidders & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "StartingBid=" & tAuction.StartingBid & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Reserve=" & tAuction.Reserve & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ReserveMet=" & tAuction.ReserveMet & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Feedback=" & tAuction.Feedback & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "FeedbackPositivePercentage=" & tAuction.FeedbackPositivePercentage & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "CalculateShipping=" & tAuction.CalculateShipping & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "Adult=" & tAuction.Adult & "<br><br>", True)
                My.Computer.FileSystem.WriteAllText(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & tFilename, "ImmediatePaymentRequired=" & tAuction.ImmediatePaymentRequired & "<br><br>", True)

            Catch

            End Try


            Dim bIsRemovedOrAway As Boolean = False


            ' These are the same marker tests as in AddAuction. Here HTML is already known not to
            ' be Nothing, so no empty-string fallback comes first.
            If InStr(1, tAuction.HTML, ">Invalid Item<") > 0 Then
                Log.StatusLog("This auction has been removed by eBay or is no longer available.", LogItem.LogStatus.Failed, -1)
                bIsRemovedOrAway = True
            End If

            If InStr(1, tAuction.HTML.ToLower, ">item unavailable -- seller currently away<") > 0 Then
                Log.StatusLog("You can't access this item because the seller is currently away.  Please try again later.", LogItem.LogStatus.Failed, -1)
                bIsRemovedOrAway = True
            End If

            If bIsRemovedOrAway = False Then
                Log.StatusLog("There has been a problem downloading this item from eBay.", LogItem.LogStatus.Failed, -1)
            End If

            Log.StatusLog("The reason has been saved at Logs\" & tFilename, LogItem.LogStatus.Failed, -1)
            Log.StatusLog("", LogItem.LogStatus.NormalPending, -1)

            ' The alert takes its item number and title from the stored row rather than from the
            ' rejected download.
            Alerts.ShowAlert("There has been a problem downloading item #" & NordaZoDataset.Tables("Auctions").Rows(tRow)("ItemNumber") & " """ & NordaZoDataset.Tables("Auctions").Rows(tRow)("Title") & """ from eBay.  Their reason has been saved at Logs\" & tFilename & ".", Alerts.alertYellow, 5000)
            SetBusy(False)
            Exit Sub

        End If


        ' -------------------------------------------------------------------------------

        tRow = SeekRecord("Auctions", "ItemNumber", ItemNumber)

        ' A higher scraped bid count marks the row Changed and, when the Val difference is
        ' positive, logs how many bids arrived. Example: a stored 3 and a scraped 5 log 2 new bids
        ' at the scraped CurrentBid, or at the Buy It Now price when no current bid is shown and
        ' the stored row had a Buy It Now price.
        If tAuction.NumberOfBids > NordaZoDataset.Tables("Auctions").Rows(tRow)("NumberOfBids") Then

            tNewBids = Val(tAuction.NumberOfBids) - Val(NordaZoDataset.Tables("Auctions").Rows(tRow)("NumberOfBids"))
            tBid = tAuction.CurrentBid
            If tBid = "" And NordaZoDataset.Tables("Auctions").Rows(tRow)("BuyItNowPrice") <> "" Then tBid = tAuction.BuyItNowPrice


            If tNewBids > 0 Then
                Log.StatusLog("Auction #" & ItemNumber & " has received " & tNewBids.ToString & " bid" & S(tNewBids) & " and is currently at " & Trim(tBid) & ".", LogItem.LogStatus.NormalPending, -1)

                ' The sound plays only for items sold from one of the user's accounts; on items
                ' the user bids on, new bids are only logged.
                If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tRow)("Seller")) = True Then
                    PlayScheme("A bid has been placed")
                End If
            End If

            NordaZoDataset.Tables("Auctions").Rows(tRow)("Changed") = True
        End If


        ' The scraped fields overwrite the row. User-owned values such as Notes, Tab, the MyBid
        ' fields and the Purchase fields are not written here.
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Title") = tAuction.Title
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Closes") = tAuction.Closes
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Seller") = tAuction.Seller
        NordaZoDataset.Tables("Auctions").Rows(tRow)("MinimumBid") = tAuction.MinimumBid
        NordaZoDataset.Tables("Auctions").Rows(tRow)("NumberOfBids") = tAuction.NumberOfBids
        NordaZoDataset.Tables("Auctions").Rows(tRow)("HighBidder") = tAuction.HighBidder

        NordaZoDataset.Tables("Auctions").Rows(tRow)("BuyItNowPrice") = tAuction.BuyItNowPrice
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Quantity") = tAuction.Quantity

        ' With calculated shipping, the stored value that AddAuction computed and prefixed is kept
        ' instead of the scraped text.
        If tAuction.CalculateShipping = False Then
            If tAuction.Shipping Is Nothing Then tAuction.Shipping = ""
            NordaZoDataset.Tables("Auctions").Rows(tRow)("Shipping") = tAuction.Shipping
        End If

        NordaZoDataset.Tables("Auctions").Rows(tRow)("CurrentBid") = tAuction.CurrentBid

        NordaZoDataset.Tables("Auctions").Rows(tRow)("StartingBid") = tAuction.StartingBid
        NordaZoDataset.Tables("Auctions").Rows(tRow)("DutchBidders") = tAuction.DutchBidders
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Bidders") = tAuction.Bidders

        NordaZoDataset.Tables("Auctions").Rows(tRow)("eBayMotors") = tAuction.eBayMotors
        NordaZoDataset.Tables("Auctions").Rows(tRow)("Reserve") = tAuction.Reserve
        NordaZoDataset.Tables("Auctions").Rows(tRow)("ReserveMet") = tAuction.ReserveMet

        NordaZoDataset.Tables("Auctions").Rows(tRow)("Feedback") = tAuction.Feedback

        NordaZoDataset.Tables("Auctions").Rows(tRow)("Adult") = tAuction.Adult

        ' Once the stored end time is less than a second away or already past, the closing
        ' bookkeeping is filled, but only into fields that are still empty. Values set by
        ' AddAuction, by earlier passes or by the user therefore stay as they are.
        If DateDiff(DateInterval.Second, Now, NordaZoDataset.Tables("Auctions").Rows(tRow)("Closes")) < 1 Then

            If NordaZoDataset.Tables("Auctions").Rows(tRow)("SellerEmailAddress") = "" Then

                Dim bIsMyAccount As Boolean = False

                If NordaZoDataset.Tables("Auctions").Rows(tRow)("DutchBidders") <> "" Then
                    If FindDutch(NordaZoDataset.Tables("Auctions").Rows(tRow)("DutchBidders")) Then bIsMyAccount = True
                Else
                    bIsMyAccount = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tRow)("HighBidder"))
                End If

                If bIsMyAccount Then
                    NordaZoDataset.Tables("Auctions").Rows(tRow)("SellerEmailAddress") = Ebay.ConvertUserID(tAuction.HighBidder, tAuction.Seller, tAuction.ItemNumber, True)
                End If

            End If

            ' ExpensesQuantity copies MyBidQuantity when that is a positive number. AddAuction
            ' starts MyBidQuantity at '1', so an untouched row records a quantity of 1.
            If NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesQuantity") = "" Then
                If Val(NordaZoDataset.Tables("Auctions").Rows(tRow)("MyBidQuantity")) > 0 Then
                    NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesQuantity") = NordaZoDataset.Tables("Auctions").Rows(tRow)("MyBidQuantity")
                End If
            End If

            ' Both the current-bid fallback and the Buy It Now fallback store the cleaned price
            ' here. A row whose prices are not positive keeps ExpensesMyBid empty, so a later pass
            ' can still fill it.
            If NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesMyBid") = "" Then
                If Val(Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("CurrentBid"))) > 0 Then
                    NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesMyBid") = Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("CurrentBid"))
                Else
                    If Val(Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("BuyItNowPrice"))) > 0 Then
                        NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesMyBid") = Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("BuyItNowPrice"))
                    End If
                End If
            End If

            If NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesShipping") = "" Then
                If Val(Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("Shipping"))) > 0 Then
                    NordaZoDataset.Tables("Auctions").Rows(tRow)("ExpensesShipping") = Ebay.CleanPrice(NordaZoDataset.Tables("Auctions").Rows(tRow)("Shipping"))
                End If

            End If


        End If


        ' SaveDatabase runs after every field is written and before the grid line is redrawn.
        SaveDatabase()

        Dim tTab As String
        tTab = NordaZoDataset.Tables("Auctions").Rows(tRow)("Tab")


        ' The line is redrawn only when the row's Tab is the tab shown; lines are matched by a Tag
        ' equal to the item number.
        If SelectedTab = tTab Then
            For i As Integer = 0 To fMain.lstAuctions.Items.Count - 1
                If fMain.lstAuctions.Items(i).Tag = ItemNumber Then
                    DrawGridLine(i, tRow, True)
                    Exit For
                End If
            Next
        End If

        UpdateTimeLeftColumn()


        Log.StatusLog("complete.", LogItem.LogStatus.NormalPending, tLogID)
        SetBusy(False)

    End Sub

    ''' <summary>
    ''' Returns True when UserID equals, ignoring case, the UserID of any Users row; an empty table
    ''' gives False at once. Example: 'ABC' matches a stored 'abc'. UserID must not be Nothing,
    ''' since ToLower is called on it for each row.
    ''' </summary>
    Function IsMyAccount(ByVal UserID As String) As Boolean

        If NordaZoDataset.Tables("Users").Rows.Count = 0 Then
            IsMyAccount = False
            Exit Function
        End If

        For i As Integer = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
            Dim tAccount As String = NordaZoDataset.Tables("Users").Rows(i)("UserID")
            tAccount = tAccount.ToLower
            If UserID.ToLower = tAccount Then
                IsMyAccount = True
                Exit Function
            End If
        Next

        IsMyAccount = False

    End Function

    ''' <summary>
    ''' Makes one pass over every Auctions row by index, with four independent checks per row: timed
    ''' bidding for rows with BidOnItem, closing of unfinished rows whose end time has passed, a
    ''' one-time refresh about an hour before the end, and a one-time warning for rows ending soon
    ''' without a bid. Closing messages for rows with a bid amount gather in strAlerts, joined with
    ''' ' ... ', and go out once after the loop by email and by SMS when those options are on.
    ''' </summary>
    Sub CheckAuctions()

        Dim tRow, tTabIndex As Integer
        Dim tTotalSeconds, tMyBidSecondsLeft As Long
        Dim tItemNumber As String
        Dim tStartDate As Date
        Dim tShowed As Boolean
        Dim tAlert As String
        Dim strAlerts As String


        Dim tCurrentRow As Integer

        ' Do...Loop Until runs its body before testing, so an empty table has to be rejected here
        ' or row 0 would be read.
        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then Exit Sub

        Do

            ' Bidding...

            If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("BidOnItem") = True Then


                ' If auction is ending in "MyBidSecondsLeft" seconds, update the auction 3 minutes before hand.

                tItemNumber = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber")
                tStartDate = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Closes")
                tMyBidSecondsLeft = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("MyBidSecondsLeft")


                tTotalSeconds = DateDiff(DateInterval.Second, Now, tStartDate)

                ' Preparation window: more than MyBidSecondsLeft + 15 and less than
                ' MyBidSecondsLeft + 180 seconds before the end. Example: with 8 seconds
                ' configured, the window runs from 187 down to 24 seconds left, and PrepareToBid
                ' makes the preparation happen once per row.
                If tTotalSeconds > tMyBidSecondsLeft + 15 And tTotalSeconds < 180 + tMyBidSecondsLeft Then
                    If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("PrepareToBid") = False Then

                        NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("PrepareToBid") = True
                        Log.StatusLog("Auction #" & tItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title") & """ is ending in " & TimeLeftLong(tTotalSeconds) & ".", LogItem.LogStatus.NormalPending, -1)

                        PlayScheme("An auction is ending soon")

                        ' Dial-up is started only when no connection is detected, and HadToConnect
                        ' records that it was.
                        If modInternet.IsConnected = False Then
                            Log.StatusLog("No internet connection detected, using dialup networking.", LogItem.LogStatus.NormalPending, -1)
                            HadToConnect = True
                            InternetDialer.Dialup("Auto")
                        End If

                        ' Each step checks BusyFlag again, so a step is skipped while other work
                        ' is running. PrepareToBid is already True, so skipped steps are not
                        ' retried on later passes.
                        If BusyFlag = False Then Ebay.SignIn(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("BiddingAccount"), False)
                        If BusyFlag = False Then UpdateAuction(tItemNumber)
                        If BusyFlag = False Then Ebay.SyncClocks()
                    End If
                End If


                ' Bid window: from MyBidSecondsLeft seconds down to 1 second left. Both flags are
                ' cleared before Ebay.BidOnItem is called, so no later pass bids on this row
                ' again, whatever the call does. Example: with 8 configured, a pass that sees 1 to
                ' 8 seconds left places the bid; a row first seen at 0 seconds or after the end
                ' gets no bid.
                If tTotalSeconds > 0 And tTotalSeconds <= tMyBidSecondsLeft Then
                    NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("BidOnItem") = False
                    NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("PrepareToBid") = False
                    Ebay.BidOnItem(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber"))
                End If

            End If


            ' -----

            If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("FinalUpdate") = False Then

                ' Here tRow holds the seconds until the end, not a row index. If DateDiff cannot
                ' use the Closes value, the Catch sets -1, which closes the row below.
                Try
                    tRow = DateDiff(DateInterval.Second, Now, NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Closes"))
                Catch
                    tRow = -1
                End Try

                If tRow > 0 Then

                    ' An open item with no current bid but with a Buy It Now price, which the user
                    ' holds, is taken as bought. Its Closes is set to now and tRow to -1, so the
                    ' item is closed in this same pass.
                    If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("CurrentBid") = "" Then
                        If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("BuyItNowPrice") <> "" Then

                            Dim bIsMyAccount As Boolean = False

                            If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DutchBidders") <> "" Then
                                If FindDutch(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DutchBidders")) Then bIsMyAccount = True
                            Else
                                bIsMyAccount = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("HighBidder"))
                            End If

                            If bIsMyAccount Then
                                NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Closes") = Now
                                tRow = -1
                            End If

                        End If

                    End If

                End If

                ' Closing starts by setting FinalUpdate, which keeps this block from running for
                ' the row again, and then moves the row to its tab's ClosedTab.
                If tRow < 0 Then
                    NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("FinalUpdate") = True

                    ' A Tab value with no matching Tabs row leaves the item where it is, but the
                    ' item is still refreshed and archived below.
                    tTabIndex = SeekRecord("Tabs", "Name", NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Tab"))
                    If tTabIndex > -1 Then

                        Dim tAlreadyAdded As Boolean = False

                        ' ClosedTab must name an existing tab; when it does not, it is set to the
                        ' tab's own name. Example: tab 'Watching' with ClosedTab 'Ended' moves its
                        ' items to 'Ended' when that tab exists, while an empty ClosedTab becomes
                        ' 'Watching' and the items stay put.
                        For i As Integer = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
                            If NordaZoDataset.Tables("Tabs").Rows(i)("Name") = NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("ClosedTab") Then
                                tAlreadyAdded = True
                                Exit For
                            End If
                        Next

                        If tAlreadyAdded = False Then
                            NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("ClosedTab") = NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("Name")
                        End If

                        NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Tab") = NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("ClosedTab")

                        ' If the destination is the tab shown, the item's line is redrawn, or
                        ' added when it is missing; otherwise any line for the item is removed.
                        ' tRow is reused as the ListView index, and Exit For leaves it on the line
                        ' that was found.
                        If NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("ClosedTab") = SelectedTab.Trim Then

                            Dim tFound As Boolean = False

                            If fMain.lstAuctions.Items.Count > 0 Then
                                For tRow = 0 To fMain.lstAuctions.Items.Count - 1
                                    If fMain.lstAuctions.Items(tRow).Tag = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber") Then
                                        tFound = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If tFound = False Then
                                Dim tListItem As ListViewItem
                                tListItem = fMain.lstAuctions.Items.Add("")
                                For i As Integer = 1 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                                    tListItem.SubItems.Add("")
                                Next
                                DrawGridLine(tListItem.Index, tCurrentRow, True)
                            Else
                                DrawGridLine(tRow, tCurrentRow, True)
                            End If


                        End If

                        If NordaZoDataset.Tables("Tabs").Rows(tTabIndex)("ClosedTab") <> SelectedTab.Trim Then
                            For tRow = 0 To fMain.lstAuctions.Items.Count - 1
                                If fMain.lstAuctions.Items(tRow).Tag = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber") Then
                                    fMain.lstAuctions.Items.RemoveAt(tRow)
                                    Exit For
                                End If
                            Next
                        End If

                    End If

                    ' The row is refreshed only when nothing else is busy, and for rows with a
                    ' MyBidAmount the won or lost message is then built from the row as it stands
                    ' after that refresh. The item counts as won when the user is high bidder and
                    ' there is either no reserve or a met one, or when the user is among the Dutch
                    ' bidders regardless of the reserve.
                    If BusyFlag = False Then
                        UpdateAuction(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber"))

                        tShowed = False

                        If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("MyBidAmount") <> "" Then
                            If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("HighBidder")) Then
                                If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Reserve") = True Then
                                    If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ReserveMet") = True Then
                                        tShowed = True
                                    End If
                                Else
                                    tShowed = True
                                End If
                            End If

                            If NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DutchBidders") <> "" Then
                                If FindDutch(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DutchBidders")) Then
                                    tShowed = True
                                End If
                            End If


                            If tShowed = True Then
                                tAlert = "You have won item #" & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber") & " """ & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title") & """ for " & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("CurrentBid")
                            Else
                                tAlert = "You have lost item #" & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber") & " """ & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title") & """ at " & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("CurrentBid")
                            End If

                            ' The ' ... ' separator keeps all messages on one line for SMS; the
                            ' email turns each separator into a line break.
                            If strAlerts = "" Then
                                strAlerts = tAlert
                            Else
                                strAlerts &= " ... " & tAlert
                            End If

                        End If

                    End If

                    ' The final archive is requested even when the refresh was skipped;
                    ' CreateOfflineHTML decides from the download options whether anything is
                    ' saved.
                    CreateOfflineHTML(NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber"), True)

                End If
            End If


            tStartDate = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Closes")
            tRow = DateDiff(DateInterval.Minute, Now, tStartDate)

            Dim tWarnedEndingSoon As Boolean

            tItemNumber = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber")
            tWarnedEndingSoon = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DSTWarning")

            ' tRow now holds the minutes until the end. Strictly between 60 and 75 minutes the row
            ' is refreshed once, with DSTWarning as the once-only flag: 70 minutes left refreshes,
            ' while exactly 60 or 75 does not.
            If tRow > 60 And tRow < 75 Then
                If tWarnedEndingSoon = False Then
                    NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("DSTWarning") = True
                    UpdateAuction(tItemNumber)
                End If
            End If



            ' -------------------------------------

            If NordaZoDataset.Tables("Settings").Rows(0)("WarnIfEndingSoon") = True And NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("WarnedEndingSoon") = False And NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("BidOnItem") = False Then

                ' The warning needs WarnIfEndingSoon, a row not yet warned and no bid configured.
                ' It fires once, when 1 to 599 seconds remain: at 300 seconds it logs, shows the
                ' alert and beeps, and WarnedEndingSoon keeps later passes silent for this row.
                tItemNumber = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("ItemNumber")
                tAlert = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title")
                tStartDate = NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Closes")
                tTotalSeconds = DateDiff(DateInterval.Second, Now, tStartDate)

                If tTotalSeconds < 600 And tTotalSeconds > 0 Then

                    NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("WarnedEndingSoon") = True
                    Log.StatusLog("Auction #" & tItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title") & """ is ending in " & TimeLeftLong(tTotalSeconds) & ", no bid is configured.", LogItem.LogStatus.NormalPending, -1)
                    Alerts.ShowAlert("Auction #" & tItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(tCurrentRow)("Title") & """ is ending in " & TimeLeftLong(tTotalSeconds) & ", no bid is configured.", Alerts.alertGreen, 8000)

                    Beep()

                End If
            End If


            ' The loop bound is read again at each test rather than fixed at the start of the
            ' pass.
            tCurrentRow = tCurrentRow + 1
        Loop Until tCurrentRow > NordaZoDataset.Tables("Auctions").Rows.Count - 1


        If NordaZoDataset.Tables("Settings").Rows(0)("NotifyEmail") = True Then

            If strAlerts <> "" Then

                ' The email carries all the messages in one body, one per line.
                tAlert = Replace(strAlerts, " ... ", vbCrLf)

                Cursor.Current = Cursors.WaitCursor
                SendMail(NordaZoDataset.Tables("Settings").Rows(0)("EmailAddress"), "Dravora NordaZo Bid Results", tAlert)
                Cursor.Current = Cursors.Arrow



            End If
        End If

        If NordaZoDataset.Tables("Settings").Rows(0)("NotifySMS") = True Then

            If strAlerts <> "" Then

                Cursor.Current = Cursors.WaitCursor

                Dim tSMS As New cSMS

                ' SMS sends the joined text in pieces of at most 160 characters and uses up
                ' strAlerts as it goes. Example: 350 characters go out as 160, 160 and 30.
                Do
                    If Len(strAlerts) > 160 Then
                        tAlert = Left(strAlerts, 160)
                        strAlerts = Mid(strAlerts, 161)
                    Else
                        tAlert = strAlerts
                        strAlerts = ""
                    End If

                    tSMS.SendSMS(NordaZoDataset.Tables("Settings").Rows(0)("CellularProvider"), NordaZoDataset.Tables("Settings").Rows(0)("CellularNumber"), NordaZoDataset.Tables("Settings").Rows(0)("CellularEmail"), tAlert)
                Loop Until strAlerts = ""
                Cursor.Current = Cursors.Arrow

            End If
        End If

    End Sub

    ''' <summary>
    ''' Imports every item on one My eBay list, chosen by AuctionType, for a single account into the
    ''' current tab. The account is the only one in Users, or the one picked in a dialog when there
    ''' are several; with none, a message is shown and nothing else happens. After one sign-in,
    ''' pages are fetched one by one and scanned for item numbers, each new number going through
    ''' AddAuction, until a page shows no next-page marker; the number of added items is logged at
    ''' the end.
    ''' </summary>
    Sub AddAllAuctions(ByVal AuctionType As String)

        ' AuctionType = "Selling":
        '     This routine is used for adding all of your currently selling items.

        ' AuctionType = "Bidding":
        '     This is used for adding all of your currently bidding items items.

        ' AuctionType = "Watching":
        '     This is used for adding all of your currently watching items.

        ' AuctionType = "won"
        '     This is used for adding all of the items you have won.

        ' AuctionType = "sold"
        '     This is used for adding all of the items you have sold.

        Dim tIndex As Integer
        Dim strAuctions As String
        Dim strAuctions2 As String
        Dim tAccount As String

        Dim tIndex1, tIndex2, tCount, tPage, i, tLogID As Integer
        Dim tItemNumber As String

        Dim tAudited As Boolean

        Dim CurrentAuction1 As Ebay.structAuction
        Dim CurrentAuction2 As Ebay.structAuction

        ' type only shapes the wording of the log and the dialog, with 'bidding' read as 'bidding
        ' on'; the request URL uses AuctionType exactly as passed.
        Dim type As String = AuctionType.ToLower
        If type = "bidding" Then type = "bidding on"

        ' -------------------------

        If NordaZoDataset.Tables("Users").Rows.Count = 0 Then

            MsgBox("You can't perform this action without any eBay accounts under options.", , "No Accounts")
            Exit Sub

        ElseIf NordaZoDataset.Tables("Users").Rows.Count = 1 Then

            tAccount = NordaZoDataset.Tables("Users").Rows(0)("UserID")

        ElseIf NordaZoDataset.Tables("Users").Rows.Count > 1 Then

            ' With several accounts, a cComboBox lists every UserID and preselects DefaultUserID,
            ' or the first account when DefaultUserID is not among them. An empty Results cancels
            ' before anything is changed.
            Dim MB As New cComboBox

            MB.Text = "Find items you are " & type
            MB.lblTitle.Text = "eBay Account"

            MB.cboAccounts.Items.Clear()

            For i = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                MB.cboAccounts.Items.Add(NordaZoDataset.Tables("Users").Rows(i)("UserID"))
            Next

            For tIndex = 0 To MB.cboAccounts.Items.Count - 1
                If NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID") = MB.cboAccounts.Items(tIndex) Then
                    MB.cboAccounts.SelectedIndex = tIndex
                    tAudited = True
                    Exit For
                End If
            Next

            If tAudited = False Then MB.cboAccounts.SelectedIndex = 0

            MB.ShowDialog()

            If MB.Results = "" Then Exit Sub

            tAccount = MB.Results

        End If


        SetBusy(True)


        tPage = 1

        Dim tOrigAccount As String = NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID")
        ' DefaultUserID is switched to the chosen account during the import, so AddAuction gives
        ' each new row that BiddingAccount. The original value is restored on the sign-in failure
        ' exit and at the end.
        NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID") = tAccount

        Ebay.SignIn(tAccount, False)

        Do

            Log.BlankLine()

            If type.ToLower = "won" Or type.ToLower = "sold" Then
                tLogID = Log.StatusLog("Searching for items you have " & type & "... ", LogItem.LogStatus.NormalPending, -1)
            Else
                tLogID = Log.StatusLog("Searching for items you are " & type & "... ", LogItem.LogStatus.NormalPending, -1)
            End If

            ' Each iteration fetches one page of the list for tAccount; only GotoPage changes from
            ' one page to the next.
            strAuctions = OpenURL("http://my.ebay.com/ws/eBayISAPI.dll?MyEbayBeta&Column=EndTime&ssPageName=STRK:ME:PAGE&CurrentPage=MyeBayNext" & AuctionType & "&ipp=200&FormatFilter=AllFormat&StoreCatFilter=0&SortOrder=ASCEND&View=" & AuctionType & "Next&GotoPage=" & tPage.ToString & "&SubmitAction.ChangePage=x#GoTo240", tAccount)
            strAuctions2 = strAuctions.ToLower

            ' A sign-in prompt in the lowercased page means the request was not signed in. The
            ' import stops there, and items already added from earlier pages stay in the list.
            If InStr(1, strAuctions2, "sign in >") > 0 Then

                Log.StatusLog("failed.", LogItem.LogStatus.Failed, tLogID)
                SetBusy(False)

                NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID") = tOrigAccount

                Exit Sub

            End If

            Log.StatusLog("complete.", LogItem.LogStatus.NormalPending, tLogID)


            Log.BeginUpdate()

            Dim tNewFormat As Boolean = False
            ' The format is detected for each page: pages containing the entryId key are scanned
            ' for that key, and others for '/itm/' links.
            If InStr(1, strAuctions, "entryId"":") > 0 Then tNewFormat = True

            tIndex1 = 1

            If tIndex1 > 0 Then

                Do

                    If tNewFormat Then
                        ' New eBay page uses the string "entryId":<0123456789>,"
                        tIndex1 = InStr(tIndex1 + 1, strAuctions, "entryId"":")
                        If tIndex1 > 0 Then
                            tIndex2 = InStr(tIndex1, strAuctions, ",")
                            If tIndex2 > 0 Then
                                ' The number starts 9 characters after the key, the length of the
                                ' key text including its quote and colon, and ends before the next
                                ' comma. Example: the key at 50 and the comma at 71 give Mid(…,
                                ' 59, 12), a 12-digit number. Values of 999 or less are ignored.
                                tItemNumber = Mid(strAuctions, tIndex1 + 9, tIndex2 - tIndex1 - 9)
                                If Val(tItemNumber) > 999 Then
                                    ' Checking SeekRecord first keeps items that are already
                                    ' tracked, or repeated on the page, from producing
                                    ' AddAuction's 'already in list' failure line; tCount counts
                                    ' only the rows actually added.
                                    If SeekRecord("Auctions", "ItemNumber", tItemNumber) = -1 Then
                                        If AddAuction(tItemNumber, SelectedTab, False, CurrentAuction1) Then
                                            tCount = tCount + 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        tIndex1 = InStr(tIndex1 + 1, strAuctions, "/itm/")
                        If tIndex1 > 0 Then
                            tIndex2 = InStr(tIndex1, strAuctions, "?")
                            If tIndex2 > 0 Then

                                ' The number is the text between '/itm/' and the next '?': '/itm/'
                                ' at 10 with '?' at 21 gives Mid(…, 15, 6). Here any positive Val
                                ' is accepted.
                                tItemNumber = Mid(strAuctions, tIndex1 + 5, tIndex2 - tIndex1 - 5)

                                If Val(tItemNumber) > 0 Then
                                    If SeekRecord("Auctions", "ItemNumber", tItemNumber) = -1 Then
                                        If AddAuction(tItemNumber, SelectedTab, False, CurrentAuction2) Then
                                            tCount = tCount + 1
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If

                Loop Until tIndex1 = 0

            End If

            ' Paging continues while any of three next-page markers appears; otherwise tPage
            ' becomes 0 and the outer loop ends.
            If InStr(1, strAuctions, "Next</a>") > 0 Or InStr(1, strAuctions, "btnsquarertArrow.gif") > 0 Or InStr(1, strAuctions, "title=""Next page"">") > 0 Then
                tPage = tPage + 1
            Else
                tPage = 0
            End If


        Loop Until tPage = 0

        If tCount = 0 Then
            Log.StatusLog("No new auctions were found.", LogItem.LogStatus.NormalOutdent, -1)
        Else
            Log.StatusLog(tCount.ToString & " new auction" & S(tCount) & " " & WasWere(tCount) & " added.", LogItem.LogStatus.NormalOutdent, -1)
        End If

        Log.StatusLog("", LogItem.LogStatus.NormalOutdent, -1)
        Log.EndUpdate()

        SetBusy(False)

        NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID") = tOrigAccount

    End Sub

    ''' <summary>
    ''' Asks for a target file, then writes either the HTML report through PrintAuctions or a CSV of
    ''' 27 Auctions columns. An empty TabName exports every row; otherwise only rows whose trimmed
    ''' Tab equals the trimmed TabName are written. An empty Auctions table or a cancelled dialog
    ''' returns without writing anything.
    ''' </summary>
    Sub ExportAuctions(Optional ByVal TabName As String = "")

        Dim X As Integer
        Dim tFileStream As FileStream
        Dim tStreamWriter As StreamWriter
        Dim tSaveFileDialog As New SaveFileDialog
        Dim tSearchString As String

        TabName = Trim(TabName)

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            MsgBox("You can't perform this action without any auctions in your list.", , "No Auctions")
            Exit Sub
        End If

        If TabName = "" Then
            tSearchString = " NordaZo - All"
        Else
            tSearchString = " NordaZo - " & MakeSafeFilename(TabName)
        End If

        tSaveFileDialog.FileName = tSearchString
        tSaveFileDialog.Filter = "HTML Files (*.htm;*.html)|*.htm;*.html|CSV (Comma delimited) (*.csv)|*.csv"
        tSaveFileDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        If tSaveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub


        ' The format follows the chosen name, not the filter: any name containing '.htm', which
        ' '.html' also does, goes to PrintAuctions, and every other name gets CSV.
        If InStr(tSaveFileDialog.FileName.ToLower, ".htm") > 0 Or InStr(tSaveFileDialog.FileName.ToLower, ".html") > 0 Then

            PrintAuctions(TabName, tSaveFileDialog.FileName)

        Else

            tFileStream = New FileStream(tSaveFileDialog.FileName, FileMode.Create, FileAccess.Write)
            tStreamWriter = New StreamWriter(tFileStream)


            ' The header names and the per-row fields below are in the same order, so a column
            ' added to one list has to be added to the other at the same place.
            tStreamWriter.Write("ItemNumber")
            tStreamWriter.Write(",Title")
            tStreamWriter.Write(",Closes")
            tStreamWriter.Write(",Seller")
            tStreamWriter.Write(",MinimumBid")
            tStreamWriter.Write(",NumberOfBids")
            tStreamWriter.Write(",HighBidder")
            tStreamWriter.Write(",Notes")
            tStreamWriter.Write(",BuyItNowPrice")
            tStreamWriter.Write(",Quantity")
            tStreamWriter.Write(",Shipping")
            tStreamWriter.Write(",CurrentBid")
            tStreamWriter.Write(",StartingBid")
            tStreamWriter.Write(",DutchBidders")
            tStreamWriter.Write(",eBayMotors")
            tStreamWriter.Write(",Tab")
            tStreamWriter.Write(",MyBidAmount")
            tStreamWriter.Write(",MyBidQuantity")
            tStreamWriter.Write(",MyBidSecondsLeft")
            tStreamWriter.Write(",MyBidCurrency")
            tStreamWriter.Write(",BidOnItem")
            tStreamWriter.Write(",ExpensesQuantity")
            tStreamWriter.Write(",ExpensesMyBid")
            tStreamWriter.Write(",ExpensesShipping")
            tStreamWriter.Write(",ExpensesInsurance")
            tStreamWriter.Write(",ExpensesSalesTax")
            tStreamWriter.Write(",PurchaseStatus")
            tStreamWriter.WriteLine()


            For X = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                If TabName = "" Or (Trim(NordaZoDataset.Tables("Auctions").Rows(X)("Tab")) = TabName And TabName <> "") Then

                    ' Every value is wrapped in double quotes, and in Title and Notes embedded
                    ' quotes are doubled, so a title of 2" tape is written as "2"" tape".
                    tStreamWriter.Write(""""c & NordaZoDataset.Tables("Auctions").Rows(X)("ItemNumber") & """"c)
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Title").ToString.Replace("""", """""") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Closes") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Seller") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("MinimumBid") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("NumberOfBids") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("HighBidder") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Notes").ToString.Replace("""", """""") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("BuyItNowPrice") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Quantity") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Shipping") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("CurrentBid") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("StartingBid") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("DutchBidders") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("eBayMotors") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("Tab") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("MyBidAmount") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("MyBidQuantity") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("MyBidSecondsLeft") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("MyBidCurrency") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("BidOnItem") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("ExpensesQuantity") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("ExpensesMyBid") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("ExpensesShipping") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("ExpensesInsurance") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("ExpensesSalesTax") & """")
                    tStreamWriter.Write(",""" & NordaZoDataset.Tables("Auctions").Rows(X)("PurchaseStatus") & """")
                    tStreamWriter.WriteLine()

                End If
            Next

            tStreamWriter.Close()
            tFileStream.Close()
        End If

    End Sub

    ''' <summary>
    ''' Decides from the item's BidLogic whether a bid may go ahead. BidLogic is a comma-separated
    ''' list of 'itemnumber:w' or 'itemnumber:l' rules, each naming another tracked auction that
    ''' must have been won or lost. All rules must hold unless BidLogicUseOr is set, in which case
    ''' one is enough. An ItemNumber that is not in Auctions returns False without logging.
    ''' </summary>
    Function CheckBidLogic(ByVal ItemNumber As String) As Boolean

        Dim X, Y, tIndex As Integer
        Dim Found, Found2, FoundAny As Boolean
        Dim strRules() As String
        Dim strRule() As String
        Dim tOK As Boolean = True


        tIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        If tIndex = -1 Then Exit Function

        ' Each rule must contain a colon, since its second part is read for every auction that is
        ' found.
        strRules = Split(NordaZoDataset.Tables("Auctions").Rows(tIndex)("BidLogic"), ",")

        Log.StatusLog("Checking Bid Logic for auction #" & ItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(tIndex)("Title") & """", LogItem.LogStatus.NormalPending, -1)

        For X = 0 To UBound(strRules)

            strRule = Split(strRules(X), ":")

            ' tIndex is reused for the rule's auction, so the checked item's row is looked up
            ' again after the loop.
            tIndex = SeekRecord("Auctions", "ItemNumber", strRule(0))

            If tIndex = -1 Then
                Log.StatusLog("Auction #" & strRule(0) & " was deleted already and will be skipped.", LogItem.LogStatus.Failed, -1)
                If UBound(strRules) = 0 Then
                    tOK = True
                End If
            End If

            If tIndex > -1 Then

                Found2 = False
                ' The rule's auction counts as won under the same holder test used elsewhere, and
                ' loses that status when it has a reserve that was not met.
                If NordaZoDataset.Tables("Auctions").Rows(tIndex)("DutchBidders") <> "" Then
                    If FindDutch(NordaZoDataset.Tables("Auctions").Rows(tIndex)("DutchBidders")) Then Found2 = True
                Else
                    Found2 = IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(tIndex)("HighBidder"))
                End If

                If NordaZoDataset.Tables("Auctions").Rows(tIndex)("Reserve") = True Then
                    If NordaZoDataset.Tables("Auctions").Rows(tIndex)("ReserveMet") = False Then
                        Found2 = False
                    End If
                End If

                ' Only lower-case 'w' and 'l' are recognised. Example: '111:w,222:l' with both
                ' auctions won logs yes and then no, so the result is False, or True when
                ' BidLogicUseOr is set.
                Select Case strRule(1)

                    Case "w"
                        Y = Log.StatusLog("Auction #" & strRule(0) & " """ & NordaZoDataset.Tables("Auctions").Rows(tIndex)("Title") & """ must have won... ", LogItem.LogStatus.NormalPending, -1)
                        If Found2 Then
                            Found = True
                            FoundAny = True
                        Else
                            Found = False
                        End If

                    Case "l"
                        Y = Log.StatusLog("Auction #" & strRule(0) & " """ & NordaZoDataset.Tables("Auctions").Rows(tIndex)("Title") & """ must have lost... ", LogItem.LogStatus.NormalPending, -1)
                        If Found2 Then
                            Found = False
                        Else
                            Found = True
                            FoundAny = True
                        End If

                End Select

                If Found = True Then
                    Log.StatusLog("yes.", LogItem.LogStatus.NormalPending, Y)
                Else
                    Log.StatusLog("no.", LogItem.LogStatus.NormalPending, Y)
                    tOK = False
                End If

            End If

        Next

        ' The OR mode only needs FoundAny, so a rule naming a deleted auction never counts toward
        ' it.
        tIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)

        If tIndex > -1 Then
            If NordaZoDataset.Tables("Auctions").Rows(tIndex)("BidLogicUseOr") = True Then
                If FoundAny Then tOK = True
            End If
        End If

        If tOK = False Then
            Log.StatusLog("A bid will not be placed on this item since it has not met your specified Bid Logic conditions.", LogItem.LogStatus.Failed, -1)
        Else
            Log.StatusLog("A bid will be placed on this item since it has met your specified Bid Logic conditions.", LogItem.LogStatus.NormalOutdent, -1)
        End If

        CheckBidLogic = tOK

    End Function

    ''' <summary>
    ''' Returns True when any bid-enabled auction other than ExcludeItemNumber ends within the next
    ''' Seconds seconds, counting 1 through Seconds. Example: with Seconds 15, an auction ending in
    ''' 15 seconds gives True, while one ending in 16 or 0 seconds, or one already ended, does not.
    ''' UpdateAuction returns early when this is True.
    ''' </summary>
    Function AuctionEndingSoon(ByVal Seconds As Integer, Optional ByVal ExcludeItemNumber As String = "") As Boolean


        Dim intCount As Integer

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            AuctionEndingSoon = False
            Exit Function
        End If

        Dim tEndDate As Date
        Dim tItemNumber As String
        Dim tDifference As Long


        For intCount = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1

            tEndDate = NordaZoDataset.Tables("Auctions").Rows(intCount)("Closes")
            tItemNumber = NordaZoDataset.Tables("Auctions").Rows(intCount)("ItemNumber")

            If NordaZoDataset.Tables("Auctions").Rows(intCount)("BidOnItem") = True And ExcludeItemNumber <> tItemNumber Then

                tDifference = DateDiff(DateInterval.Second, Now, tEndDate)

                If tDifference <= Seconds And tDifference > 0 Then
                    AuctionEndingSoon = True
                    Exit Function

                End If
            End If

        Next

        AuctionEndingSoon = False

    End Function

    ''' <summary>
    ''' The checked item's row is read without a -1 check, so ItemNumber must exist in Auctions; the
    ''' item itself does not need BidOnItem set.
    ''' </summary>
    Function ItemEndingClose(ByVal ItemNumber As String) As Boolean

        ' Reports back if an item is ending within 10 seconds of another item

        Dim intCount As Integer
        Dim tRow As Integer
        Dim tEndDate, tEndDate2 As Date
        Dim tSeconds, tSeconds2 As Integer

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            ItemEndingClose = False
            Exit Function
        End If

        tRow = SeekRecord("Auctions", "ItemNumber", ItemNumber)

        tEndDate = NordaZoDataset.Tables("Auctions").Rows(tRow)("Closes")
        tSeconds = Val(NordaZoDataset.Tables("Auctions").Rows(tRow)("MyBidSecondsLeft"))

        ' The comparison is between bid moments, each being Closes minus MyBidSecondsLeft, not
        ' between end times. Example: an item ending at 12:00:30 with 8 seconds bids at 12:00:22,
        ' and another ending at 12:00:35 with 5 seconds bids at 12:00:30; they are 8 seconds
        ' apart, so the result is True.
        tEndDate = tEndDate.AddSeconds(-tSeconds)


        For intCount = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1

            If NordaZoDataset.Tables("Auctions").Rows(intCount)("BidOnItem") = True Then
                If NordaZoDataset.Tables("Auctions").Rows(intCount)("ItemNumber") <> ItemNumber Then

                    ' Rows whose values cannot be converted are skipped by the empty Catch instead
                    ' of ending the check.
                    Try

                        tEndDate2 = NordaZoDataset.Tables("Auctions").Rows(intCount)("Closes")
                        tSeconds2 = Val(NordaZoDataset.Tables("Auctions").Rows(intCount)("MyBidSecondsLeft"))

                        tEndDate2 = tEndDate2.AddSeconds(-tSeconds2)

                        ' Math.Abs makes the test symmetric, so the other bid may fall before or
                        ' after this one.
                        If CInt(Math.Abs(DateDiff(DateInterval.Second, tEndDate, tEndDate2))) <= 10 Then
                            ItemEndingClose = True
                            Exit Function

                        End If
                    Catch
                    End Try

                End If
            End If

        Next

        ItemEndingClose = False
    End Function

    ''' <summary>
    ''' Writes the auctions as an HTML page with one bordered table per tab that holds any auction,
    ''' or only for TabName when one is given. Each table has a header row from Columns and one row
    ''' per auction whose trimmed Tab matches, in Auctions table order. With no Filename the page
    ''' goes to print.htm beside the executable and is handed to PrintHTMLfile; with a Filename, as
    ''' ExportAuctions passes, it is only saved.
    ''' </summary>
    Sub PrintAuctions(ByVal TabName As String, Optional ByVal Filename As String = "")

        Dim print_dialog As New PrintPreviewDialog

        Dim tFileStream As FileStream
        Dim tStreamWriter As StreamWriter
        Dim tRowInUse, tFirstTable, tPrinted As Boolean
        Dim tColumn, tRow, tTab As Integer

        tFirstTable = True

        TabName = Trim(TabName)

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            MsgBox("You can't perform this action without any auctions in your list.", , "No Auctions")
            Exit Sub
        End If

        If Filename = "" Then
            tFileStream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "print.htm", FileMode.Create, FileAccess.Write)
        Else
            tFileStream = New FileStream(Filename, FileMode.Create, FileAccess.Write)
        End If

        tStreamWriter = New StreamWriter(tFileStream)

        tStreamWriter.WriteLine("<html>")
        tStreamWriter.WriteLine("<head>")
        tStreamWriter.WriteLine("<title>NordaZo</title>")
        tStreamWriter.WriteLine("</head>")


        For tTab = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            If Trim(NordaZoDataset.Tables("Tabs").Rows(tTab)("Name")) = TabName Or TabName = "" Then


                ' This first scan only decides whether the tab gets a table at all, so tabs
                ' without auctions print nothing.
                tRowInUse = False
                For tRow = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                    If Trim(NordaZoDataset.Tables("Auctions").Rows(tRow)("Tab")) = Trim(NordaZoDataset.Tables("Tabs").Rows(tTab)("Name")) Then tRowInUse = True
                Next


                If tRowInUse = True Then

                    If tFirstTable = False Then
                        tStreamWriter.WriteLine("<br><br>")
                    Else
                        tFirstTable = False
                    End If

                    tStreamWriter.WriteLine("<font face=""Arial"" size=""3""><b>" & NordaZoDataset.Tables("Tabs").Rows(tTab)("Name") & "</font></b><br><br>")

                    ' An outer one-cell table with a black border wraps the inner table, which
                    ' holds the header and the auction rows.
                    tStreamWriter.WriteLine("<table border=""1"" width=""100%"" cellspacing=""0"" cellpadding=""0"" id=""tableb"" bordercolor=""#000000"">")
                    tStreamWriter.WriteLine(vbTab & "<tr>")
                    tStreamWriter.WriteLine("   <td>")

                    tStreamWriter.WriteLine("<table border=""1"" width=""100%"" id=""table1"" bordercolor=""#ECE9D8"" cellspacing=""0"" cellpadding=""3"">")

                    tStreamWriter.WriteLine(vbTab & "<tr>")

                    ' The header and the data rows both skip the column named Status, so they keep
                    ' the same column count.
                    For tColumn = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                        If NordaZoDataset.Tables("Columns").Rows(tColumn)("Name") <> "Status" Then
                            tStreamWriter.WriteLine(vbTab & vbTab & "<td bgcolor=""#E0DCBA""><font face=""Arial"" size=""2"" color=""#000000"">" & NordaZoDataset.Tables("Columns").Rows(tColumn)("Name") & "</font></td>")
                        End If
                    Next

                    tStreamWriter.WriteLine(vbTab & "</tr>")


                    For tRow = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1

                        If Trim(NordaZoDataset.Tables("Auctions").Rows(tRow)("Tab")) = Trim(NordaZoDataset.Tables("Tabs").Rows(tTab)("Name")) Then

                            tStreamWriter.WriteLine(vbTab & "<tr>")

                            For tColumn = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1

                                If NordaZoDataset.Tables("Columns").Rows(tColumn)("Name") <> "Status" Then

                                    tStreamWriter.Write(vbTab & vbTab & "<td bgcolor=""#FFFFFF"">")

                                    ' TableField receives the Columns index and the Auctions row
                                    ' index and supplies the cell text.
                                    tStreamWriter.WriteLine("<font face=""Arial"" size=""2"">" & TableField(tColumn, tRow) & "</font></td>")
                                    tPrinted = True

                                End If

                            Next

                            tStreamWriter.WriteLine(vbTab & "</tr>")

                        End If

                    Next


                    tStreamWriter.WriteLine("</table>")
                    tStreamWriter.WriteLine("</td>")
                    tStreamWriter.WriteLine("</tr>")
                    tStreamWriter.WriteLine("</table>")

                End If

            End If
        Next

        tStreamWriter.WriteLine("</body>")
        tStreamWriter.WriteLine("</html>")

        tStreamWriter.Close()
        tFileStream.Close()


        ' tPrinted stays False when no data cell was written. The file has still been written, but
        ' nothing is printed.
        If tPrinted = False Then
            Beep()
            Exit Sub
        End If

        ' When a Filename is given, the page is only saved.
        If Filename = "" Then

            PrintHTMLfile(AppDomain.CurrentDomain.BaseDirectory & "print.htm")

        End If


    End Sub

    ''' <summary>
    ''' Polls each account's feedback page, compares the Positives and Negatives counts with those
    ''' stored in Users, and stores the new counts so that each rise is reported once. Returns True
    ''' when any account's count rose, after playing the negative-feedback sound if negatives rose
    ''' for any account, or the positive one otherwise.
    ''' </summary>
    Function CheckFeedback() As Boolean

        Dim X, tRow, tPosition As Integer
        Dim tLogID As Integer
        Dim tThis, tFeedback, tPositive, tNegative, tStarColor, tThisFeedback As String
        Dim tFinalResults2 As String = ""
        Dim tNegativeFeedback As Boolean
        Dim tGotFeedback As Boolean

        If NordaZoDataset.Tables("Users").Rows.Count > 0 Then

            For tRow = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1

                ' DBNull values become empty strings, which the test below treats as having no
                ' baseline yet.
                If IsDBNull(NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback")) Then
                    NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback") = ""
                End If

                If IsDBNull(NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback")) Then
                    NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback") = ""
                End If

                tFeedback = OpenURL("http://feedback.ebay.com/ws/eBayISAPI.dll?ViewFeedback&userid=" & NordaZoDataset.Tables("Users").Rows(tRow)("UserID") & "&ssPageName=STRK:ME:UFS", "")

                tFinalResults2 = ""
                tThis = "" : tPositive = "" : tNegative = ""

                ' The score is the text after the first '(' that follows the mbg-l marker, up to
                ' the next '<', trimmed: '(1234 <' gives '1234'.
                tPosition = InStr(1, tFeedback, """mbg-l""")
                If tPosition > 0 Then
                    tPosition = InStr(tPosition, tFeedback, "(")
                    If tPosition > 0 Then
                        X = InStr(tPosition + 1, tFeedback, "<")
                        tThis = Mid(tFeedback, tPosition + 1, X - tPosition - 1)
                        tThis = tThis.Trim
                    End If
                End If

                ' Each count is the text after the 11-character label, '>Positives:' or
                ' '>Negatives:', up to the next '<'. Example: the label at 100 and '<' at 114 give
                ' Mid(…, 111, 3) = ' 57', which is trimmed to '57'.
                tPosition = InStr(1, tFeedback, ">Positives:")
                If tPosition > 0 Then
                    X = InStr(tPosition, tFeedback, "<")
                    If X > 0 Then
                        tPositive = Mid(tFeedback, tPosition + 11, X - tPosition - 11)
                        tPositive = tPositive.Trim
                    End If
                End If

                tPosition = InStr(1, tFeedback, ">Negatives:")
                If tPosition > 0 Then
                    X = InStr(tPosition, tFeedback, "<")
                    If X > 0 Then
                        tNegative = Mid(tFeedback, tPosition + 11, X - tPosition - 11)
                        tNegative = tNegative.Trim
                    End If
                End If


                ' If either stored count is empty there is no baseline yet, so the page values are
                ' stored and nothing is reported.
                If NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback") = "" Or NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback") = "" Then

                    NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback") = tPositive
                    NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback") = tNegative

                Else

                    ' Here tLogID holds the value passed to StatusLog as its second argument: 2,
                    ' or 3 once negatives rose.
                    tLogID = 2

                    If Val(tPositive) > Val(NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback")) Then
                        ' tStarColor holds the rise in positives. Example: a stored 50 and a page
                        ' showing 53 give a line saying the account 'has received 3 positive
                        ' feedback comment' followed by S(3).
                        tStarColor = Val(tPositive) - Val(NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback"))

                        tFinalResults2 = """" & NordaZoDataset.Tables("Users").Rows(tRow)("UserID") & """ has received " & tStarColor & " positive feedback comment" & S(Val(tStarColor))
                    End If

                    If Val(tNegative) > Val(NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback")) Then

                        tLogID = 3

                        tNegativeFeedback = True

                        tThisFeedback = Val(tNegative) - Val(NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback"))

                        ' A rise in negatives either starts the line or is appended to the
                        ' positive part with ' and '.
                        If tFinalResults2 = "" Then
                            tFinalResults2 = """" & NordaZoDataset.Tables("Users").Rows(tRow)("UserID") & """ has received " & tThisFeedback & " negative feedback comment" & S(Val(tThisFeedback))
                        Else
                            tFinalResults2 = tFinalResults2 & " and " & tThisFeedback & " negative feedback comment" & S(Val(tThisFeedback))
                        End If
                    End If

                    ' The total score is appended, and the line logged, only when some count rose.
                    ' A fall leaves no line but still updates the stored counts.
                    If tFinalResults2 <> "" Then
                        tFinalResults2 = tFinalResults2 & ", for a total score of " & tThis & "."

                        Log.BlankLine()
                        Log.StatusLog(tFinalResults2, tLogID, -1)

                        tGotFeedback = True
                    End If

                    ' de-activate feedback notifications
                    NordaZoDataset.Tables("Users").Rows(tRow)("PositiveFeedback") = tPositive
                    NordaZoDataset.Tables("Users").Rows(tRow)("NegativeFeedback") = tNegative
                End If

            Next

        End If

        ' The negative sound is chosen when any account's negatives rose during this call.
        If tGotFeedback Then
            If tNegativeFeedback Then
                PlayScheme("You have received negative feedback")
            Else
                PlayScheme("You have received positive feedback")
            End If
        End If

        CheckFeedback = tGotFeedback

    End Function

    ''' <summary>
    ''' Returns True when any comma-separated name in UserIDs is one of the user's accounts. Names
    ''' are not trimmed, so ' abc' after a comma does not match 'abc'.
    ''' </summary>
    Function FindDutch(ByVal UserIDs As String) As Boolean

        Dim X As Integer
        Dim strNames() As String

        strNames = Split(UserIDs, ",")

        For X = 0 To UBound(strNames)
            If IsMyAccount(strNames(X)) Then
                FindDutch = True
                Exit Function
            End If
        Next

        FindDutch = False
    End Function

    ''' <summary>
    ''' Same test as FindDutch, but returns False at once for an empty list instead of checking one
    ''' empty name.
    ''' </summary>
    Function FindBidder(ByVal UserIDs As String) As Boolean

        Dim X As Integer
        Dim strNames() As String

        If UserIDs = "" Then
            FindBidder = False
            Exit Function
        End If

        strNames = Split(UserIDs, ",")

        For X = 0 To UBound(strNames)
            If IsMyAccount(strNames(X)) Then
                FindBidder = True
                Exit Function
            End If
        Next

        FindBidder = False
    End Function

    ''' <summary>
    ''' Matches Seller, ignoring case, against the UserID column of Blacklist; AddAuction repeats
    ''' this comparison to find the matching Reason.
    ''' </summary>
    Function IsBlacklisted(ByVal Seller As String) As Boolean

        If NordaZoDataset.Tables("Blacklist").Rows.Count > 0 Then

            For tRow As Integer = 0 To NordaZoDataset.Tables("Blacklist").Rows.Count - 1

                If NordaZoDataset.Tables("Blacklist").Rows(tRow)("UserID").ToString.ToLower = Seller.ToLower Then
                    IsBlacklisted = True
                    Exit Function
                End If

            Next

        End If

        IsBlacklisted = False
    End Function

    ''' <summary>
    ''' Derives a search title from an eBay URL by trying, in order, the satitle= parameter, the
    ''' _nkw= parameter, and the first path segment up to '_' with hyphens turned into spaces; an
    ''' empty string is returned when none of these applies. The whole URL is decoded first, and the
    ''' _nkw value is decoded once more.
    ''' </summary>
    Function ExtractTitleFromURL(ByVal URL As String) As String

        Dim tIndex As Integer
        Dim p1 As Integer

        ExtractTitleFromURL = ""

        URL = HTTP.UrlDecode(URL)

        tIndex = InStr(1, URL.ToLower, "http://")
        If tIndex > 0 Then URL = Mid(URL, tIndex + 7)


        ' satitle= is found case-insensitively. Its value starts 8 characters later and runs to
        ' the next '&' or to the end of the URL.
        tIndex = InStr(1, URL.ToLower, "satitle=")

        If tIndex > 0 Then

            p1 = InStr(tIndex, URL, "&")

            If p1 > 0 Then
                ExtractTitleFromURL = Mid(URL, tIndex + 8, p1 - tIndex - 8)
            Else
                ExtractTitleFromURL = Mid(URL, tIndex + 8)
            End If

        Else
            ' _nkw= is matched case-sensitively, and its value is taken only when an '&' follows
            ' it.
            tIndex = InStr(1, URL, "_nkw=")

            If tIndex > 0 Then

                p1 = InStr(tIndex, URL, "&")

                If p1 > 0 Then
                    ExtractTitleFromURL = Mid(URL, tIndex + 5, p1 - tIndex - 5)
                    ExtractTitleFromURL = HTTP.UrlDecode(ExtractTitleFromURL)
                End If

            Else
                ' Example: 'host/red-wool-scarf_123' has '/' at 5 and '_' at 20, which gives
                ' Mid(…, 6, 14) = 'red-wool-scarf' and then 'red wool scarf'.
                tIndex = InStr(1, URL, "/")

                If tIndex > 0 Then

                    p1 = InStr(tIndex, URL, "_")

                    If p1 > 0 Then
                        ExtractTitleFromURL = Mid(URL, tIndex + 1, p1 - tIndex - 1)
                        ExtractTitleFromURL = Replace(ExtractTitleFromURL, "-", " ")
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Deletes the .htm, .mht and .jpg files in the Auctions folder whose base name is not an
    ''' ItemNumber in Auctions. The base name is the file name after the last directory separator
    ''' minus its last four characters, which fits these three extensions: ...\Auctions\123456.mht
    ''' gives '123456'.
    ''' </summary>
    Sub DeleteOldAuctions()

        Dim tIndex As Integer
        Dim tItemNumber As String

        For Each tFile As String In My.Computer.FileSystem.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Auctions", FileIO.SearchOption.SearchTopLevelOnly, "*.htm", "*.mht", "*.jpg")

            tItemNumber = tFile

            tIndex = InStrRev(tItemNumber, Path.DirectorySeparatorChar)
            If tIndex > 0 Then
                tItemNumber = Mid(tItemNumber, tIndex + 1)
            End If

            tItemNumber = Left(tItemNumber, tItemNumber.Length - 4)

            ' Single quotes are doubled so that the name stays one string literal in the
            ' DataTable.Select filter. An empty result array has UBound -1, which means no row
            ' matches.
            If UBound(NordaZoDataset.Tables("Auctions").Select("ItemNumber = '" & tItemNumber.Replace("'", "''") & "'")) = -1 Then
                System.IO.File.Delete(tFile)
            End If

        Next


    End Sub

    ''' <summary>
    ''' Deletes the .mht files in the Auctions folder that hold no web archive, then saves the
    ''' archive again for each item in the Auctions table that has none. Adult items keep their
    ''' .htm page instead.
    ''' </summary>
    Sub RepairArchives()

        Dim tFile As String

        For Each tFile In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Auctions", "*.mht")
            ' An archive counts as valid when its text contains 'multipart/related', ignoring
            ' case; each file is read whole for this test.
            If InStr(1, File.ReadAllText(tFile), "multipart/related", CompareMethod.Text) = 0 Then File.Delete(tFile)
        Next

        For Each tRow As DataRow In NordaZoDataset.Tables("Auctions").Rows
            tFile = AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & tRow("ItemNumber") & ".mht"
            ' This runs after the deletions, so items whose archive was just removed are archived
            ' again. CreateOfflineHTML still applies the buyer and seller download options, so a
            ' file may stay missing.
            If tRow("Adult") = False And File.Exists(tFile) = False Then CreateOfflineHTML(tRow("ItemNumber"))
        Next

    End Sub

End Module
