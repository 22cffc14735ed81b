Option Strict Off
Option Explicit On

Imports System.Web
Imports Microsoft.Win32

Partial Module Ebay

    ''' <summary>
    ''' Trims the text, passes it through CleanPrice, then deletes every occurrence of the current
    ''' user's monetary thousands separator, which is read from the sMonThousandSep value under
    ''' Control Panel\International in the registry. For example, if the separator is "," and the
    ''' cleaned text is "1,234.50", the result is "1234.50". Any runtime error jumps to
    ''' ConvertPrice_Exit, which returns Result as it stood at that moment.
    ''' </summary>
    Public Function ConvertPrice(ByVal Price As String) As String
        ' This function attempts to convert text dollar amounts to numeric values

        On Error GoTo ConvertPrice_Exit

        Dim Result As String
        Dim TempKey As RegistryKey
        Dim OriginalSeperator As String

        Result = CleanPrice(Trim(Price)) ' Temp

        ' The key is opened with write access, although only a read follows. If the key is
        ' missing, TempKey is Nothing and the next line raises an error, so the cleaned text is
        ' returned with its separators left in place.
        TempKey = Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
        OriginalSeperator = CType(TempKey.GetValue("sMonThousandSep"), String)
        TempKey.Close()

        Result = Replace(Result, OriginalSeperator, "")

ConvertPrice_Exit:
        Return Result

    End Function

    ''' <summary>
    ''' Fetches eBay's bid form for this item with the bidding account's session. It scrapes four
    ''' tokens from the page (key, uiid, stok and srt) and writes them into the auction row, where
    ''' BidOnItem reads them back for the confirming request. Because of this, it must run before
    ''' BidOnItem submits.
    ''' </summary>
    Public Function PrepareBid(ByVal ItemNumber As String, Optional ByVal Testing As Boolean = False) As Boolean
        ' Returns True if the bid was prepared successfully and False if not.
        ' Prepare Bid will grab the bid form and attempt to extract the key to send
        ' to eBay to confirm the bid.

        Dim Result As Boolean = False

        Dim TempAccountName As String
        Dim TempAccountPassword As String
        Dim TempBidAmount As String
        Dim TempBidQuantity As String
        Dim TempSecondsLeft As String
        Dim TempeBayMotors As Boolean
        Dim PageData As String

        Dim StatusItemIndex As Integer

        Dim TempKey As String
        Dim TempUiid As String
        Dim TempStok As String
        Dim TempSrt As String

        Dim IsAdult As Boolean
        Dim ValidBid As Boolean = True

        Dim RowIndex As Integer
        Dim InputStart As Integer
        Dim ValueStart As Integer
        Dim DoubleQuoteEnd As Integer
        Dim AuctionIndex As Integer
        Dim TempString As String

        ' Seek to the correct item
        AuctionIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)

        ' An unknown item number returns False without writing anything to the log.
        If AuctionIndex <> -1 Then
            ' copy some variables
            Log.BlankLine()
            ' Both branches differ only in wording. The index StatusLog returns is passed back
            ' later as the third argument, so that "ok." or "failed." is written against this
            ' entry.
            If Testing Then
                StatusItemIndex = Log.StatusLog("Verifying bid on auction #" & ItemNumber & " " & Chr(34) & NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Title") & Chr(34) & "... ", 1, -1)
            Else
                StatusItemIndex = Log.StatusLog("Preparing bid on auction #" & ItemNumber & " " & Chr(34) & NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Title") & Chr(34) & "... ", 1, -1)
            End If
            TempAccountName = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("BiddingAccount"), String)
            TempBidAmount = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidAmount"), String)
            TempBidQuantity = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidQuantity"), String)
            TempSecondsLeft = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidSecondsLeft"), String)
            TempeBayMotors = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("eBayMotors"), Boolean)

            ' Get passwords
            RowIndex = SeekRecord("Users", "UserID", TempAccountName)
            ' If the bidding account has no row in Users, the method falls through and returns
            ' False. The status entry opened above is left without an outcome.
            If RowIndex <> -1 Then
                TempAccountPassword = CType(NordaZoDataset.Tables("Users").Rows(RowIndex)("Password"), String)

                ' decrypt the password
                TempAccountPassword = Cipher.Decrypt(TempAccountPassword)

                ' Fix the password
                TempAccountPassword = HttpUtility.UrlEncode(TempAccountPassword)

                ' Make sure we are logged in
                CheckCookies(TempAccountName)

                Dim Domain As String = "ebay.com"
                ' The region must match this exact text to switch to the UK domain. Every other
                ' region, including an empty one, uses ebay.com.
                If NordaZoDataset.Tables("Settings").Rows(0)("RegionName") = "Ireland, Sweden, United Kingdom" Then
                    Domain = "ebay.co.uk"
                End If

                ' Request the bid page
                If Not TempeBayMotors Then
                    PageData = modInternet.OpenURL("http://offer." & Domain & "/ws/eBayISAPI.dll?MfcISAPICommand=MakeBid&item=" & ItemNumber & "&quant=" & TempBidQuantity & "&maxbid=" & TempBidAmount, TempAccountName)
                Else
                    PageData = modInternet.OpenURL("http://offer." & Domain & "/ebaymotors/ws/eBayISAPI.dll?MfcISAPICommand=MakeBid&item=" & ItemNumber & "&quant=" & TempBidQuantity & "&maxbid=" & TempBidAmount, TempAccountName)
                End If

                ' All searches run on a lowercased copy so markup case does not matter. Values are
                ' cut from the original PageData so tokens keep their case. String.ToLower maps
                ' character by character, so positions in both strings line up.
                Dim LowerPageData As String = PageData.ToLower()

                ' Find our confirmation and uiid data
                ' there is common data and other knocking around so we may pick up bogus keys, don't care
                TempKey = ""
                ' InStr is 1-based and Substring is 0-based. If "<key>" starts at 1-based position
                ' p, its content starts at 0-based p+4, and its length is q-p-5, where q is the
                ' position of "</key>". For "<key>AB</key>", p=1 and q=8, so Substring(5, 2) gives
                ' "AB".
                InputStart = InStr(1, LowerPageData, "<key>")
                If InputStart > 0 Then
                    DoubleQuoteEnd = InStr(InputStart, LowerPageData, "</key>")
                    If DoubleQuoteEnd > 0 Then
                        TempString = PageData.Substring(InputStart + 4, DoubleQuoteEnd - InputStart - 5)
                        TempKey = TempString.Trim()
                    End If
                End If
                ' A hidden input named "key" overrides any <key> tag found above. For value="XY">
                ' with v=1 and the closing quote-bracket at q=10, Substring(v+6, q-v-7) =
                ' Substring(7, 2) gives "XY". This assumes the value is double-quoted and
                ' immediately followed by ">".
                InputStart = InStr(1, LowerPageData, "name=" & Chr(34) & "key" & Chr(34))
                If InputStart > 0 Then
                    ValueStart = InStr(InputStart, LowerPageData, "value=")
                    If ValueStart > 0 Then
                        DoubleQuoteEnd = InStr(ValueStart, LowerPageData, Chr(34) & ">")
                        If DoubleQuoteEnd > 0 Then
                            TempString = PageData.Substring(ValueStart + 6, DoubleQuoteEnd - ValueStart - 7)
                            TempKey = TempString.Trim()
                        End If
                    End If
                End If

                ' Search for Uiid
                TempUiid = ""
                ' "<uiid>" is six characters, so the content starts at 0-based p+5 and is q-p-6
                ' long.
                InputStart = InStr(1, LowerPageData, "<uiid>")
                If InputStart > 0 Then
                    DoubleQuoteEnd = InStr(InputStart, LowerPageData, "</uiid>")
                    If DoubleQuoteEnd > 0 Then
                        TempString = PageData.Substring(InputStart + 5, DoubleQuoteEnd - InputStart - 6)
                        TempUiid = TempString.Trim()
                    End If
                End If

                ' This is the first of two later uiid patterns; whichever matches last wins.
                InputStart = InStr(1, LowerPageData, "type=" & Chr(34) & "hidden" & Chr(34) & " name=" & Chr(34) & "uiid" & Chr(34))
                If InputStart > 0 Then
                    ValueStart = InStr(InputStart, LowerPageData, "value=")
                    If ValueStart > 0 Then
                        DoubleQuoteEnd = InStr(ValueStart, LowerPageData, Chr(34) & ">")
                        If DoubleQuoteEnd > 0 Then
                            TempString = PageData.Substring(ValueStart + 6, DoubleQuoteEnd - ValueStart - 7)
                            TempUiid = TempString.Trim()
                        End If
                    End If
                End If

                ' This handles markup where value= comes before name="uiid">. InStrRev searches
                ' backward from the name to find the nearest value=, and the closing quote is
                ' searched from ValueStart+7, the first character after the opening quote. A match
                ' here marks the page as the adult variant. That variant is judged invalid if the
                ' original-case page contains the error heading.
                InputStart = InStr(1, LowerPageData, "name=" & Chr(34) & "uiid" & Chr(34) & ">")
                If InputStart > 0 Then
                    ValueStart = InStrRev(LowerPageData, "value=", InputStart)
                    If ValueStart > 0 Then
                        DoubleQuoteEnd = InStr(ValueStart + 7, LowerPageData, Chr(34))
                        If DoubleQuoteEnd > 0 Then
                            TempString = PageData.Substring(ValueStart + 6, DoubleQuoteEnd - ValueStart - 7)
                            TempUiid = TempString.Trim()
                            IsAdult = True
                            If InStr(1, PageData, ">Please correct the following errors<") > 0 Then
                                ValidBid = False
                            End If
                        End If
                    End If
                End If

                ' Search for Stok
                TempStok = ""
                ' stok and srt use the same backward-search pattern as the last uiid form. When a
                ' token is absent, it is stored as an empty string and does not by itself fail the
                ' preparation.
                InputStart = InStr(1, LowerPageData, "name=" & Chr(34) & "stok" & Chr(34) & ">")
                If InputStart > 0 Then
                    ValueStart = InStrRev(LowerPageData, "value=", InputStart)
                    If ValueStart > 0 Then
                        DoubleQuoteEnd = InStr(ValueStart + 7, LowerPageData, Chr(34))
                        If DoubleQuoteEnd > 0 Then
                            TempString = PageData.Substring(ValueStart + 6, DoubleQuoteEnd - ValueStart - 7)
                            TempStok = TempString.Trim()
                        End If
                    End If
                End If

                ' Search for SRT
                TempSrt = ""
                InputStart = InStr(1, LowerPageData, "name=" & Chr(34) & "srt" & Chr(34) & ">")
                If InputStart > 0 Then
                    ValueStart = InStrRev(LowerPageData, "value=", InputStart)
                    If ValueStart > 0 Then
                        DoubleQuoteEnd = InStr(ValueStart + 7, LowerPageData, Chr(34))
                        If DoubleQuoteEnd > 0 Then
                            TempString = PageData.Substring(ValueStart + 6, DoubleQuoteEnd - ValueStart - 7)
                            TempSrt = TempString.Trim()
                        End If
                    End If
                End If

                ' Store these for the confirmation post
                AuctionIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)
                If AuctionIndex <> -1 Then
                    NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("ConfirmationKey") = TempKey
                    NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Uiid") = TempUiid
                    NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Stok") = TempStok
                    NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Srt") = TempSrt

                    ' Preparation fails if the page has no uiid. It also fails on a non-adult page
                    ' with no key, or on an adult page showing the error heading. For example, an
                    ' adult page with a uiid, no key and no error passes. A normal page with a key
                    ' but no uiid fails.
                    If (TempKey = "" And Not IsAdult) Or (TempUiid = "") Or (IsAdult And Not ValidBid) Then
                        If Testing = True Then
                            Log.StatusLog("failed.", 3, StatusItemIndex)
                            ' The raw page is saved to a debug file, and the file name it returns
                            ' is logged so the user can inspect eBay's response.
                            TempString = Utilities.SaveHTMLDebugFile("PrepareBid", PageData)
                            Log.StatusLog("eBay has reported that your bid isn't valid.", 3, -1)
                            Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                            Log.StatusLog("", 1, -1)
                        Else
                            Log.StatusLog("failed.", 3, StatusItemIndex)
                            TempString = Utilities.SaveHTMLDebugFile("PrepareBid", PageData)
                            Log.StatusLog("eBay has reported that your bid isn't valid.", 3, -1)
                            Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                            Log.StatusLog("", 1, -1)
                        End If
                        ' Result is still False at this point.
                        Return Result
                    Else
                        Log.StatusLog("ok.", 1, StatusItemIndex)
                        ' A blank separator line is written only in testing mode. In a real bid,
                        ' BidOnItem continues logging under this entry.
                        If Testing = True Then Log.StatusLog("", 1, -1)
                        Result = True
                    End If
                End If
            End If
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Places the stored bid for one item. It optionally gates the bid through CheckBidLogic, then
    ''' calls PrepareBid for fresh tokens and submits them over HTTPS with the account credentials.
    ''' If a warning page appears, it resubmits with the warning's filter id. It then classifies
    ''' eBay's reply by known phrases, reports the outcome, refreshes the auction, and may hang up
    ''' the dial-up connection or shut Windows down. Busy is set on entry, and every exit path
    ''' clears it.
    ''' </summary>
    Public Sub BidOnItem(ByVal ItemNumber As String)
        Dim TempAccountName As String
        Dim TempAccountPassword As String
        Dim TempBidAmount As String
        Dim TempBidQuantity As String
        Dim TempSecondsLeft As String
        Dim TempeBayMotors As Boolean
        Dim TempTitle As String
        Dim TempKey As String
        Dim TempUiid As String
        Dim TempStok As String
        Dim TempSrt As String
        Dim TempShutdown As Boolean
        Dim ReturnBuffer As String
        Dim ReturnBufferLower As String

        Dim RowIndex As Integer
        Dim TempString As String
        Dim InputStart As Integer
        Dim LowestPossible As Integer

        Dim OfferBidValue As String
        Dim ValueEnd As Integer

        Dim FoundConditionMatched As Boolean

        Dim StatusItemIndex As Integer

        Dim AuctionIndex As Integer

        SetBusy(True)

        AuctionIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        ' An unknown item skips straight to the final SetBusy(False).
        If AuctionIndex <> -1 Then
            ' copy some variables
            If Not NordaZoDataset.Tables("Auctions").Rows(AuctionIndex).Item("BidLogic") = "" Then
                Log.BlankLine()
                If Not CheckBidLogic(ItemNumber) Then
                    SetBusy(False)
                    Exit Sub
                End If
            End If
            SetBusy(True) ' no you can't make me
            ' If PrepareBid fails, it has already logged the reason, and control falls to the
            ' final SetBusy(False).
            If PrepareBid(ItemNumber) Then

                ' The row is found again because PrepareBid has just written the tokens into it.
                AuctionIndex = SeekRecord("Auctions", "ItemNumber", ItemNumber)
                If AuctionIndex = -1 Then
                    SetBusy(False)
                    Exit Sub
                End If

                TempAccountName = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("BiddingAccount"), String)
                TempBidAmount = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidAmount"), String)
                TempBidQuantity = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidQuantity"), String)
                TempSecondsLeft = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("MyBidSecondsLeft"), String)
                TempeBayMotors = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("eBayMotors"), Boolean)
                TempTitle = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Title"), String)
                ' These four tokens are the values PrepareBid scraped from the bid form, and they
                ' are sent back unchanged in the submission.
                TempKey = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("ConfirmationKey"), String)
                TempStok = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Stok"), String)
                TempSrt = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Srt"), String)
                TempUiid = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("Uiid"), String)
                TempShutdown = CType(NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("ShutdownWindows"), Boolean)

                ' Get passwords
                RowIndex = SeekRecord("Users", "UserID", TempAccountName)
                If RowIndex = -1 Then
                    SetBusy(False)
                    Exit Sub
                End If
                TempAccountPassword = CType(NordaZoDataset.Tables("Users").Rows(RowIndex)("Password"), String)

                ' decrypt the password
                TempAccountPassword = Cipher.Decrypt(TempAccountPassword)

                ' Fix the password
                TempAccountPassword = HttpUtility.UrlEncode(TempAccountPassword)

                Dim Domain As String = "ebay.com"
                If NordaZoDataset.Tables("Settings").Rows(0)("RegionName") = "Ireland, Sweden, United Kingdom" Then
                    Domain = "ebay.co.uk"
                End If

                ' As in PrepareBid, the returned index lets each outcome branch below append "ok."
                ' or "failed." to this entry.
                StatusItemIndex = Log.StatusLog("Submitting bid for auction #" & ItemNumber & "... ", 1, -1)
                ' BidOnItem2 is set to True before the request is sent, so it is set even when the
                ' submission later fails.
                NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("BidOnItem2") = True

                ' Now submit it
                ReturnBuffer = modInternet.OpenURL("https://offer." & Domain & "/ws/eBayISAPI.dll?MfcISAPICommand=MakeBid&item=" & ItemNumber & "&maxbid=" & TempBidAmount & "&quant=" & TempBidQuantity & "&user=" & TempAccountName & "&pass=" & TempAccountPassword & "&mode=1&uiid=" & TempUiid & "&srt=" & TempSrt & "&fb=2&key=" & TempKey & "&stok=" & TempStok, TempAccountName)
                ' Any of three markers means eBay returned a warning page instead of a result. The
                ' third operand is an InStr position used directly as a Boolean, so any nonzero
                ' position counts as a match. The markers are compared case-sensitively against
                ' the original text.
                If InStr(1, ReturnBuffer, ">Safe Trading Tips") > 0 Or InStr(1, ReturnBuffer, "US Consumer Product Safety Commission") > 0 Or InStr(1, ReturnBuffer, "<title>Attention Buyer</title>") Then
                    ' It submits a new page here which doesn't have the key or anything, 
                    ' just emails the safe trading tips that someone clicked on it.
                    ' You have to submit again without the key to get the actual value for this
                    ' That is what happens with this rigamarole here.
                    ' We can avoid the second if they did "bid on behalf of", but we already reduced the intensity              
                    InputStart = InStr(1, ReturnBuffer, "firedFilterId") ' safe trading and other warnings damnit!
                    ' This finds the warning's firedFilterId field, then searches backward for the
                    ' nearest value=" and forward for the next quote-bracket. For value="12"
                    ' name="firedFilterId">, the cut text is 12" name="firedFilterId, and trimming
                    ' at the first quote leaves "12". If any step fails to match, OfferBidValue
                    ' stays unset and is sent as an empty parameter.
                    If InputStart > 0 Then
                        InputStart = InStrRev(ReturnBuffer, "value=" & Chr(34), InputStart)
                        If InputStart > 0 Then
                            LowestPossible = InStr(InputStart, ReturnBuffer, Chr(34) & ">")
                            If LowestPossible > 0 Then
                                OfferBidValue = ReturnBuffer.Substring(InputStart + 6, LowestPossible - InputStart - 7)
                                ValueEnd = InStr(1, OfferBidValue, Chr(34))
                                If ValueEnd > 0 Then
                                    OfferBidValue = Left(OfferBidValue, ValueEnd - 1)
                                End If
                            End If
                        End If
                    End If
                    ' This is the same submission repeated with firedFilterId appended. The reply
                    ' to this second request replaces the warning page and is the one classified
                    ' below.
                    Log.StatusLog("Bypassing reminder/warning page.", 1, -1)

                    ' submit the bid without the key to send to this other page
                    ReturnBuffer = modInternet.OpenURL("https://offer." & Domain & "/ws/eBayISAPI.dll?MfcISAPICommand=MakeBid&item=" & ItemNumber & "&maxbid=" & TempBidAmount & "&quant=" & TempBidQuantity & "&user=" & TempAccountName & "&pass=" & TempAccountPassword & "&mode=1&uiid=" & TempUiid & "&srt=" & TempSrt & "&fb=2&key=" & TempKey & "&stok=" & TempStok & "&firedFilterId=" & OfferBidValue, TempAccountName)
                End If

                ' Phrase matching uses the lowercase copy, and prices are cut from the original
                ' buffer at the same positions.
                ReturnBufferLower = ReturnBuffer.ToLower()

                ' Hint, hint, nudge, nudge
                If InStr(1, ReturnBufferLower, "you have been outbid by another bidder") > 0 _
                Or InStr(1, ReturnBufferLower, "you've been outbid by another bidder") > 0 _
                Or InStr(1, ReturnBufferLower, "the following must be corrected before continuing:") > 0 _
                Or InStr(1, ReturnBufferLower, "you've just been outbid.") > 0 Then

                    ' Obtaining the high bid so the person knows how much we actually lost by
                    InputStart = InStr(1, ReturnBufferLower, "current bid:</td>")
                    If InputStart > 0 Then
                        InputStart = InStr(InputStart, ReturnBufferLower, "<td>")
                        If InputStart > 0 Then
                            ValueEnd = InStr(InputStart + 1, ReturnBufferLower, "<")
                            If ValueEnd > 0 Then
                                OfferBidValue = ReturnBuffer.Substring(InputStart + 3, ValueEnd - InputStart - 4)
                            End If
                        End If
                    End If

                    ' Rnd()*3 lies in [0, 3), so Int gives 0, 1 or 2, and adding 1 picks one of
                    ' three sound schemes numbered 1 to 3.
                    Dim RandNum As Integer = Int(Rnd() * 3) + 1
                    PlayScheme("You have lost #" & RandNum.ToString())
                    Log.StatusLog("failed.", 3, StatusItemIndex)
                    Log.StatusLog("You have been outbid at " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 3, -1)
                    Alerts.ShowAlert("You have been outbid at " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 1, 3500)
                    FoundConditionMatched = True
                End If

                If Not FoundConditionMatched Then
                    If InStr(1, ReturnBufferLower, "sorry, but the item is no longer available because the auction has ended.") > 0 _
                    Or InStr(1, ReturnBufferLower, ">bidding has ended for this item<") > 0 _
                    Or InStr(1, ReturnBufferLower, ">bidding has ended on this item") > 0 Then

                        Dim RandNum As Integer = Int(Rnd() * 3) + 1
                        PlayScheme("You have lost #" & RandNum.ToString())
                        Log.StatusLog("failed.", 3, StatusItemIndex)
                        Log.StatusLog("Your bid could not be finalized before auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34) & " closed.", 3, -1)
                        Alerts.ShowAlert("Your bid could not be finalized before auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34) & " closed.", 1, 3500)
                        FoundConditionMatched = True
                    End If
                End If

                If Not FoundConditionMatched Then
                    If InStr(1, ReturnBufferLower, "<b>you are the current high bidder") > 0 _
                    Or InStr(1, ReturnBufferLower, "<b>you are the high bidder on all items you bid on</b>") > 0 _
                    Or InStr(1, ReturnBufferLower, "(although you are the current high bidder)") > 0 _
                    Or InStr(1, ReturnBufferLower, "you're the first bidder.") > 0 _
                    Or InStr(1, ReturnBufferLower, "you're currently the highest bidder") > 0 _
                    Or InStr(1, ReturnBufferLower, "you won the item in the last few minutes") > 0 _
                    Or InStr(1, ReturnBufferLower, "you're the high bidder") > 0 _
                    Or InStr(1, ReturnBufferLower, "you're currently the high bidder, but the reserve hasn't been met") > 0 Then

                        ' Here the price ends at the next "<span" rather than the next "<". If a
                        ' "</td>" comes first within that text, the price is cut there.
                        InputStart = InStr(1, ReturnBufferLower, "current bid:</td>")
                        If InputStart > 0 Then
                            InputStart = InStr(InputStart, ReturnBufferLower, "<td>")
                            If InputStart > 0 Then
                                ValueEnd = InStr(InputStart, ReturnBufferLower, "<span")
                                If ValueEnd > 0 Then
                                    OfferBidValue = ReturnBuffer.Substring(InputStart + 3, ValueEnd - InputStart - 4)
                                    ValueEnd = InStr(1, OfferBidValue, "</td>")
                                    If ValueEnd > 0 Then
                                        OfferBidValue = Left(OfferBidValue, ValueEnd - 1)
                                    End If
                                End If
                            End If
                        End If

                        ' This is the only success outcome; it plays a winner scheme and logs
                        ' "ok." against the status entry.
                        Dim RandNum As Integer = Int(Rnd() * 3) + 1
                        PlayScheme("You are the winner #" & RandNum.ToString())
                        Log.StatusLog("ok.", 1, StatusItemIndex)
                        Log.StatusLog("You are high bidder at " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 5, -1)
                        Alerts.ShowAlert("You are the high bidder at " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), Alerts.alertGreen, 3500)
                        FoundConditionMatched = True
                    End If
                End If

                If Not FoundConditionMatched Then
                    ' "your bid must be at least " is 26 characters, so the amount starts at
                    ' 0-based p+25 and runs up to "</div>", giving a length of q-p-26. If "</div>"
                    ' is missing, the failure is still reported with whatever OfferBidValue
                    ' already held.
                    InputStart = InStr(1, ReturnBufferLower, "your bid must be at least ")
                    If InputStart > 0 Then
                        ValueEnd = InStr(InputStart, ReturnBufferLower, "</div>")
                        If ValueEnd > 0 Then
                            OfferBidValue = ReturnBuffer.Substring(InputStart + 25, ValueEnd - InputStart - 26)
                        End If

                        Dim RandNum As Integer = Int(Rnd() * 3) + 1
                        PlayScheme("You have lost #" & RandNum.ToString())
                        Log.StatusLog("failed.", 3, StatusItemIndex)
                        Log.StatusLog("Your bid was below the minimum raise of " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 3, -1)
                        Alerts.ShowAlert("Your bid was below the minimum raise of " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 1, 3500)
                        FoundConditionMatched = True
                    End If

                    ' InputStart is 0 only when the phrase above was absent. In that case a second
                    ' wording, ">enter " (7 characters), is tried, and its text is cut from p+6
                    ' with length q-p-7.
                    If InputStart = 0 Then
                        InputStart = InStr(ReturnBufferLower, ">enter ")
                        If InputStart > 0 Then
                            ValueEnd = InStr(InputStart, ReturnBufferLower, "</div>")
                            If ValueEnd > 0 Then
                                OfferBidValue = ReturnBuffer.Substring(InputStart + 6, ValueEnd - InputStart - 7)
                            End If

                            Dim RandNum As Integer = Int(Rnd() * 3) + 1
                            PlayScheme("You have lost #" & RandNum.ToString())
                            Log.StatusLog("failed.", 3, StatusItemIndex)
                            Log.StatusLog("Your bid was below the minimum raise of " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 3, -1)
                            Alerts.ShowAlert("Your bid was below the minimum raise of " & OfferBidValue & " on auction #" & ItemNumber & " " & Chr(34) & TempTitle & Chr(34), 1, 3500)
                            FoundConditionMatched = True
                        End If
                    End If
                End If

                If Not FoundConditionMatched Then
                    ' Each blocking case below saves the full reply to a debug file and names that
                    ' file in both the log and the alert.
                    If InStr(1, ReturnBufferLower, "<b>transaction blocked</b>") > 0 Then
                        TempString = Utilities.SaveHTMLDebugFile("BidOnItem", ReturnBuffer)
                        Log.StatusLog("failed.", 3, StatusItemIndex)
                        Log.StatusLog("eBay will not allow you to bid on this item, make sure it's not a buy-it-now only item.", 3, -1)
                        Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                        Alerts.ShowAlert("eBay has reported an error bidding on your auction.  Their reason has been saved at Logs\" & TempString & ".  You can send this to technical support to help diagnose it.", 1, 3500)
                        FoundConditionMatched = True
                    End If
                End If

                If Not FoundConditionMatched Then
                    ' The PayPal and credit-card phrases are matched case-sensitively against the
                    ' original reply, not the lowercase copy.
                    If InStr(1, ReturnBuffer, "You either don't have a PayPal account or your PayPal account is not linked to your eBay account.") > 0 Then
                        TempString = Utilities.SaveHTMLDebugFile("BidOnItem", ReturnBuffer)
                        Log.StatusLog("failed.", 3, StatusItemIndex)
                        Log.StatusLog("eBay requires you to have a paypal account on file to purchase this item.", 3, -1)
                        Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                        Alerts.ShowAlert("eBay has reported an error bidding on your auction.  Their reason has been saved at Logs\" & TempString & ".  You can send this to technical support to help diagnose it.", 1, 3500)
                        FoundConditionMatched = True
                    End If
                End If

                If Not FoundConditionMatched Then
                    If InStr(1, ReturnBuffer, "Credit Card Required") > 0 Then
                        TempString = Utilities.SaveHTMLDebugFile("BidOnItem", ReturnBuffer)
                        Log.StatusLog("failed.", 3, StatusItemIndex)
                        Log.StatusLog("eBay requires you to have a credit card on file to purchase this item.", 3, -1)
                        Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                        Alerts.ShowAlert("eBay has reported an error bidding on your auction.  Their reason has been saved at Logs\" & TempString & ".  You can send this to technical support to help diagnose it.", 1, 3500)
                        FoundConditionMatched = True
                    End If
                End If

                ' A reply that matched no known phrase is still treated as a failure, and the page
                ' is saved for diagnosis.
                If Not FoundConditionMatched Then
                    TempString = Utilities.SaveHTMLDebugFile("BidOnItem", ReturnBuffer)
                    Log.StatusLog("failed.", 3, StatusItemIndex)
                    Log.StatusLog("eBay didn't accept your bid for a reason NordaZo doesn't understand.", 3, -1)
                    Log.StatusLog("The reason has been saved at Logs\" & TempString, 3, -1)
                    Alerts.ShowAlert("eBay has reported an error bidding on your auction.  Their reason has been saved at Logs\" & TempString & ".  You can send this to technical support to help diagnose it.", 1, 3500)
                End If

                Log.StatusLog("", 1, -1)

                ' The auction is refreshed after every submitted bid, whatever the outcome.
                UpdateAuction(ItemNumber)

                ' HadToConnect is shared state. When AuctionEndingSoon(600, ItemNumber) returns
                ' True, the dialer hangs up and the flag is cleared, so the hang-up happens at
                ' most once per connection.
                If HadToConnect Then
                    If AuctionEndingSoon(600, ItemNumber) Then
                        Log.StatusLog("No auctions ending within ten minutes, going back offline.", 1, -1)
                        InternetDialer.HangUp()
                        HadToConnect = False
                    End If
                End If

                ' The per-auction ShutdownWindows flag starts "Shutdown /s", runs CleanupOnExit,
                ' then exits the application. Any exception is swallowed; if the process fails to
                ' start, cleanup and exit are skipped and the program keeps running.
                If TempShutdown = True Then
                    Try
                        System.Diagnostics.Process.Start("Shutdown", "/s")
                        CleanupOnExit()
                        Application.Exit()
                    Catch
                    End Try
                End If
            End If
        End If
        ' This is reached on every path that does not exit early, including a failed PrepareBid
        ' and the shutdown path.
        SetBusy(False)
    End Sub

End Module
