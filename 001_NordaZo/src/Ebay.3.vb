Imports Microsoft.Win32

Partial Module Ebay
#Region " Variables "


#End Region
#Region " eBay Actions "
    ''' <summary>
    ''' Returns True only when the reply page contains a known confirmation phrase. It signs in as
    ''' the chosen account, pages through the leave-feedback list until it finds an ID for this item
    ''' and user, then submits through one of two request shapes depending on which ID field was
    ''' found. Every return path that is taken calls SetBusy(False) to match the SetBusy(True) at
    ''' the start.
    ''' </summary>
    Public Function SubmitFeedback(ByVal fbUserID As String, ByVal fbItemNumber As String, ByVal fbComment As String, ByVal fbType As String, ByVal PostDSR As Integer) As Boolean
        Dim sHTMLCode, sFeedbackCode As String
        Dim sFileName As String
        Dim iTempPosition1, iTempPosition2, iStop As Integer
        Dim sFeedbackIDFound As String
        Dim sPassword As String
        Dim sSellerPassword As String
        Dim i As Integer
        Dim sEncodedComment, sCommentType As String
        Dim sSeller As String
        Dim aBidders() As String
        Dim sHighBidder As String
        Dim iReturnIndex As Integer
        Dim iSignInAttempts As Integer
        Dim bFeedbackIDFound As Boolean
        Dim IDIsSeller As Boolean  'Are you leaving feedback as the seller?
        Dim iRecord As Integer

        SetBusy(True)

        'URL encode special characters in the comment so it can be posted on eBay
        sEncodedComment = Web.HttpUtility.UrlEncode(fbComment)

        'Find the sign in information if it has been stored
        iRecord = SeekRecord("Auctions", "ItemNumber", fbItemNumber)
        ' The Auctions row index is used without a -1 check, so the item must already be in the
        ' Auctions table. Later matches override earlier ones: seller, then high bidder, then the
        ' first own account in the multi-bidder list.
        If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("Seller")) Then
            sSeller = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("Seller")
            IDIsSeller = True
        End If
        ' IDIsSeller is not reset here, so it stays True when the seller and high bidder are both
        ' own accounts.
        If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("HighBidder")) Then sSeller = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("HighBidder") 'Seller=high bidder for 1-item auctions
        If Not NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("DutchBidders") = "" Then
            ' DutchBidders holds a comma-separated list of user IDs; only the first one that is an
            ' own account is used.
            aBidders = Split(NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("DutchBidders"), ",")
            For i = 0 To UBound(aBidders)
                If IsMyAccount(aBidders(i)) Then
                    sSeller = aBidders(i)
                    Exit For
                End If
            Next
        End If
        ' When none of the auction's parties is an own account, the account that bid is used for
        ' sign-in.
        If sSeller = "" Then 'If you didn't win this auction or sell it
            sSeller = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("BiddingAccount")
        End If

        ' The returned index lets the later "ok." or "failed." be appended to this same log line.
        iReturnIndex = Globals.Log.StatusLog("Posting feedback for """ & fbUserID & """ on auction #" & fbItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("Title") & """... ", 1, -1)

        'Find the password if it has been stored
        iRecord = SeekRecord("Users", "UserID", sSeller)

        ' Without a stored Users record for the account, nothing is fetched and the call logs
        ' "failed." and returns False.
        If Not iRecord = -1 Then
            sPassword = NordaZoDataset.Tables("Users").Rows(iRecord).Item("Password")

            'Decrypt passwords
            sSellerPassword = Globals.Cipher.Decrypt(sSellerPassword)
            sPassword = Globals.Cipher.Decrypt(sPassword)

            SignIn(sSeller, False)

            Dim CurrentFeedbackPage As Integer

            'Find the transaction ID
            CurrentFeedbackPage = 1
            ' Each pass fetches one page of the leave-feedback list for fbUserID. It stops when an
            ' ID is found or when the page has no Next link.
            Do
                If Val(fbUserID) > 0 Then
                    sHTMLCode = OpenURL("http://feedback.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=LeaveFeedback2&lookup_id=" & fbUserID & "&page=" & CStr(CurrentFeedbackPage), sSeller)
                Else
                    sHTMLCode = OpenURL("http://feedback.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=LeaveFeedback2&lookup_id=" & fbUserID & "&page=" & CStr(CurrentFeedbackPage), sSeller)
                End If
                ' A sign-in page means the session lapsed. Attempts 1 and 2 re-sign in and refetch
                ' the same page. On attempt 3 the sign-in page is parsed like any other page,
                ' finds nothing, and normally ends the loop.
                If InStr(1, sHTMLCode, "<title>Sign In</title>") > 0 Then
                    iSignInAttempts += 1
                    SignIn(sSeller, False)
                    If iSignInAttempts < 3 Then Continue Do
                End If
                ' Resetting here makes the limit count consecutive sign-in pages, not sign-ins
                ' over the whole paging run.
                iSignInAttempts = 0

                ' The item number is matched with its surrounding quotes so it only hits an
                ' attribute value, not the same digits inside a longer number.
                iStop = InStr(1, sHTMLCode, """" & fbItemNumber & """")
                If iStop > 0 Then
                    ' The search starts at the item's position, so the user ID must appear after
                    ' the item number. It is matched case-insensitively against a lowercase copy
                    ' of the same length.
                    iStop = InStr(iStop, sHTMLCode.ToLower, fbUserID.ToLower)
                    If iStop > 0 Then
                        iTempPosition1 = InStr(iStop, sHTMLCode, "transactionId") 'Feedback ID
                        If iTempPosition1 > 0 Then
                            iTempPosition1 = InStr(iTempPosition1, sHTMLCode, "value=""")
                            If iTempPosition1 > 0 Then
                                iTempPosition2 = InStr(iTempPosition1, sHTMLCode, """>")
                                ' 7 is the length of value=". Example: if value=" starts at 50 and
                                ' "> at 60, the ID is the 3 characters from 57 to 59.
                                sFeedbackIDFound = Mid$(sHTMLCode, iTempPosition1 + 7, iTempPosition2 - iTempPosition1 - 7)
                                bFeedbackIDFound = True
                            End If
                        End If
                        ' If both fields follow the match, this value replaces the transactionId
                        ' value, but bFeedbackIDFound stays True, so the feedback-ID request below
                        ' is used with it.
                        iTempPosition1 = InStr(iStop, sHTMLCode, "transactid") 'Transaction ID
                        If iTempPosition1 > 0 Then
                            iTempPosition1 = InStr(iTempPosition1, sHTMLCode, "value=""")
                            If iTempPosition1 > 0 Then
                                iTempPosition2 = InStr(iTempPosition1, sHTMLCode, """>")
                                sFeedbackIDFound = Mid$(sHTMLCode, iTempPosition1 + 7, iTempPosition2 - iTempPosition1 - 7)
                            End If
                        End If
                    End If
                End If
                If sFeedbackIDFound = "" And InStr(1, sHTMLCode, ">Next</a>") > 0 Then
                    CurrentFeedbackPage += 1
                Else
                    Exit Do
                End If
            Loop
            ' Only the last page fetched is saved for diagnosis, whether the loop ended with no
            ' Next link or on a sign-in page.
            If sFeedbackIDFound = "" Then
                sFileName = Utilities.SaveHTMLDebugFile("SubmitFeedback", sHTMLCode)
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                Globals.Log.StatusLog("There was a problem preparing to post your comment.", 3, -1)
                Globals.Log.StatusLog("The reason has been saved at Logs\" & sFileName, 3, -1)
                SetBusy(False)
                SubmitFeedback = False
                Exit Function
            End If
            ' A transactid-only match goes to the form post; a transactionId match goes to the
            ' LeaveFeedback2 query string.
            If bFeedbackIDFound = False Then 'This is a transaction ID
                ' Posted as a form, so the password stays out of the URL (and each field is encoded).
                Dim req As New Chilkat.HttpRequest
                req.AddParam("userid", sSeller)
                req.AddParam("pass", sPassword)
                req.AddParam("ouser0", fbUserID)
                req.AddParam("which0", fbType)
                req.AddParam("comment0", fbComment)
                req.AddParam("i0", fbItemNumber)
                ' The raw comment is passed here because the request encodes each field. The
                ' query-string path below uses sEncodedComment instead.
                req.AddParam("transactid0", sFeedbackIDFound)
                req.AddParam("confirm0", "0")
                sHTMLCode = PostURL("https://feedback.ebay.com/ws1/eBayISAPI.dll?MfcISAPICommand=LeaveMultipleFeedback", req, sSeller)
            Else 'This is a feedback ID
                ' "And" is bitwise here. Not IDIsSeller is -1 when leaving feedback as buyer and 0
                ' as seller. Example: PostDSR=1 gives 1 And -1 = 1, so the branch is taken; as
                ' seller it gives 1 And 0 = 0. Detailed ratings of 5 are therefore sent only for a
                ' nonzero PostDSR when not the seller.
                If (PostDSR And (Not IDIsSeller)) Then '<-- no, not that kind of and... ugh
                    sHTMLCode = OpenURL("http://feedback.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=LeaveFeedback2&page=1&is_multitransaction=true&rp=0&overallRatingId0=" & fbType & "&itemId0=" & fbItemNumber & "&toUserName0=" & fbUserID & "&transactionid0=" & sFeedbackIDFound & "&comment0=" & sEncodedComment & "&ItemAsDescribedId0=0&CommResponsivenessId0=5&ShippingTimeId0=5&ShippingHandlingChargesId0=5&submit_save=" & URLEncode("Leave Feedback"), sSeller)
                Else
                    ' All detailed-rating fields are 0 here, which is the request shape used when
                    ' leaving feedback as seller or without detailed ratings.
                    sHTMLCode = OpenURL("http://feedback.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=LeaveFeedback2&page=1&is_multitransaction=true&rp=0&overallRatingId0=" & fbType & "&itemId0=" & fbItemNumber & "&toUserName0=" & fbUserID & "&transactionid0=" & sFeedbackIDFound & "&comment0=" & sEncodedComment & "&ItemAsDescribedId0=0&CommResponsivenessId0=0&ShippingTimeId0=0&ShippingHandlingChargesId0=0&submit_save=" & URLEncode("Leave Feedback"), sSeller)
                End If
            End If

            ' The reply is lowercased before matching, so these phrases must be written in
            ' lowercase.
            If InStr(1, sHTMLCode.ToLower, "thank you. your praise about") > 0 Or
              InStr(1, sHTMLCode.ToLower, "we got your feedback") > 0 Or
              InStr(1, sHTMLCode.ToLower, "your feedback has been left") > 0 Or
              InStr(1, sHTMLCode.ToLower, "you've left feedback for") > 0 Or
              InStr(1, sHTMLCode.ToLower, ">thank you for leaving feedback") > 0 Then
                Globals.Log.StatusLog("ok.", 1, iReturnIndex)
                SetBusy(False)
                SubmitFeedback = True
            ElseIf InStr(1, sHTMLCode, "Item number not valid") > 0 Then
                Globals.Log.StatusLog("already posted for.", 1, iReturnIndex)
                SetBusy(False)
                SubmitFeedback = False
            Else
                sFileName = Utilities.SaveHTMLDebugFile("SubmitFeedback", sHTMLCode)
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                Globals.Log.StatusLog("There has been an error posting your feedback.", 3, -1)
                Globals.Log.StatusLog("The reason has been saved at Logs\" & sFileName, 3, -1)
                SetBusy(False)
                SubmitFeedback = False
                Exit Function
            End If

        Else
            Globals.Log.StatusLog("failed.", 3, iReturnIndex)
            SetBusy(False)
            SubmitFeedback = False
        End If

    End Function

    ''' <summary>
    ''' Works in two requests. The first opens the Buy It Now confirm page and takes the uiid and
    ''' stok tokens from it; the second sends them back to confirm the purchase. An item missing
    ''' from Auctions returns silently, without logging or changing the busy state.
    ''' </summary>
    Public Sub UseBuyItNow(ByVal ItemNumber As String)
        Dim sHTMLCode As String
        Dim sFileName As String
        Dim sPrice As String
        Dim sItemTitle As String
        Dim sFieldValue As String
        Dim sAccount As String
        Dim sUIID As String
        Dim iTempPosition1, iTempPosition2 As Integer
        Dim sSTOK As String
        Dim i, iReturnIndex, iRecord As Integer

        iRecord = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        If Not iRecord = -1 Then
            sItemTitle = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("BuyItNowPrice")
            sPrice = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("Seller")
            sAccount = NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("BiddingAccount")

            SetBusy(True)
            Globals.Log.BlankLine()

            ' The session for the bidding account must be signed in before the confirm page is
            ' fetched, because both requests run under that account.
            SignIn(sAccount, False)

            iReturnIndex = Globals.Log.StatusLog("Preparing to use Buy it Now on auction #" & ItemNumber & " """ & NordaZoDataset.Tables("Auctions").Rows(iRecord).Item("Title") & """... ", 1, -1)
            sHTMLCode = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=BinConfirm&fb=1&co_partnerid=&item=" & ItemNumber & "&quantity=1", sAccount)
            ' .NET ToLower maps character by character, so positions found in the lowercase copy
            ' index the same text in sHTMLCode. Values are cut from the original so their case is
            ' kept.
            Dim sHTML As String = sHTMLCode.ToLower

            ' Three page layouts are tried in order, and a later match overwrites an earlier one:
            ' a <uiid> element, a hidden input with value after the name, and an input with value
            ' before the name.
            sUIID = ""
            iTempPosition1 = InStr(1, sHTML, "<uiid>")
            If iTempPosition1 > 0 Then
                iTempPosition2 = InStr(iTempPosition1, sHTML, "</uiid>")
                If iTempPosition2 > 0 Then
                    ' 6 is the length of <uiid>, so the cut starts just after the opening tag and
                    ' ends before </uiid>.
                    sFieldValue = Mid$(sHTMLCode, iTempPosition1 + 6, iTempPosition2 - iTempPosition1 - 6)
                    sUIID = sFieldValue.Trim()
                End If
            End If
            iTempPosition1 = InStr(1, sHTML, "type=""hidden"" name=""uiid""")
            If iTempPosition1 > 0 Then
                iTempPosition2 = InStr(iTempPosition1, sHTML, "value=")
                If iTempPosition2 > 0 Then
                    i = InStr(iTempPosition2, sHTML, """>")
                    If i > 0 Then
                        ' +7 assumes value is followed by =" so the cut skips value=" and ends
                        ' before the "> that closes the tag.
                        sFieldValue = Mid$(sHTMLCode, iTempPosition2 + 7, i - iTempPosition2 - 7)
                        sUIID = sFieldValue.Trim()
                    End If
                End If
            End If
            iTempPosition1 = InStr(1, sHTML, "name=""uiid"">")
            If iTempPosition1 > 0 Then
                ' In this layout the value attribute comes before name="uiid", so the search goes
                ' backward from the name to the nearest value=.
                iTempPosition2 = InStrRev(sHTML, "value=", iTempPosition1)
                If iTempPosition2 > 0 Then
                    i = InStr(iTempPosition2 + 7, sHTML, """")
                    If i > 0 Then
                        sFieldValue = Mid$(sHTMLCode, iTempPosition2 + 7, i - iTempPosition2 - 7)
                        sUIID = sFieldValue.Trim()
                    End If
                End If
            End If

            'STOK
            sSTOK = ""
            ' stok uses only the value-before-name layout. When it is absent the token stays empty
            ' and is still sent as an empty stok parameter.
            iTempPosition1 = InStr(1, sHTML, "name=""stok"">")
            If iTempPosition1 > 0 Then
                iTempPosition2 = InStrRev(sHTML, "value=", iTempPosition1)
                If iTempPosition2 > 0 Then
                    i = InStr(iTempPosition2 + 7, sHTML, """")
                    If i > 0 Then
                        sFieldValue = Mid$(sHTMLCode, iTempPosition2 + 7, i - iTempPosition2 - 7)
                        sSTOK = sFieldValue.Trim()
                    End If
                End If
            End If


            ' Without a uiid the confirm request cannot be formed, so the step stops after saving
            ' the page for diagnosis.
            If sUIID = "" Then
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                sFileName = Utilities.SaveHTMLDebugFile("UseBuyItNow", sHTMLCode)
                Globals.Log.StatusLog("eBay has reported that your bid isn't valid.", 3, -1)
                Globals.Log.StatusLog("The reason has been saved at Logs\" & sFileName, 3, -1)
                Globals.Log.StatusLog("", 1, -1)
                SetBusy(False)
                Exit Sub

            End If

            Globals.Log.StatusLog("ok.", 1, iReturnIndex)

            iReturnIndex = Globals.Log.StatusLog("Submitting Buy it Now bid for auction #" & ItemNumber & "... ", 1, -1)
            sHTMLCode = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=BinConfirm&uiid=" & sUIID & "&item=" & ItemNumber & "&Quantity=1&javascriptenabled=0&mode=1&stok=" & sSTOK, sAccount)
            sHTML = sHTMLCode.ToLower
            ' Two of the success phrases are checked in the lowercase copy and one in the original
            ' text, so each must be written in the matching case.
            If InStr(1, sHTML, "you bought this item") > 0 Or InStr(1, sHTML, "you just bought this item") > 0 Or InStr(1, sHTMLCode, ">Thanks! Please pay for your item<") > 0 Then
                Globals.Log.StatusLog("ok.", 1, iReturnIndex)
                ' This text appears after a successful purchase when payment is still due, so it
                ' adds a warning rather than turning the result into a failure.
                If InStr(1, sHTMLCode, ">You're almost done!") > 0 Then
                    Globals.Log.StatusLog("You need to pay for this item immediately or it may be purchased by someone else.", 3, -1)
                End If
            Else
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                sFileName = Utilities.SaveHTMLDebugFile("UseBuyItNow", sHTMLCode)
                If InStr(1, sHTMLCode, ">You're almost done!") > 0 Then
                    Globals.Log.StatusLog("You need to purchase this item and pay directly through your web browser.", 3, -1)
                Else
                    Globals.Log.StatusLog("eBay has reported that your bid isn't valid.", 3, -1)
                End If
                Globals.Log.StatusLog("The reason has been saved at Logs\" & sFileName, 3, -1)
                Globals.Log.StatusLog("", 1, -1)
            End If

            SetBusy(False)
        End If

    End Sub

    ''' <summary>
    ''' UseShellExecute must be True for the runas verb to request elevation. If Process.Start
    ''' throws, for example when the elevation prompt is declined, Application.ExitThread ends the
    ''' message loop of the calling thread.
    ''' </summary>
    Private Sub setDate(ByVal dateInYourSystemFormat As String)
        Dim newDate As ProcessStartInfo = New ProcessStartInfo()
        newDate.UseShellExecute = True
        newDate.WorkingDirectory = "C:\Windows\System32"
        newDate.CreateNoWindow = True
        newDate.FileName = "C:\Windows\System32\cmd.exe"
        newDate.Verb = "runas"
        newDate.Arguments = "DIR"

        Try
            Process.Start(newDate)
        Catch
            Application.ExitThread()
        End Try
    End Sub

    ''' <summary>
    ''' Runs "time" through an elevated cmd.exe; /C makes the shell exit after the command. The
    ''' value is rejected before launch if it contains shell control characters or line breaks.
    ''' </summary>
    Private Sub setTime(ByVal timeInYourSystemFormat As String)
        'Refuse anything that the command shell would treat as more than a time value
        If timeInYourSystemFormat Like "*[&|<>^""%()" & vbCr & vbLf & "]*" Then Exit Sub

        Dim newTime As ProcessStartInfo = New ProcessStartInfo()
        newTime.UseShellExecute = True
        newTime.WorkingDirectory = "C:\Windows\System32"
        newTime.CreateNoWindow = True
        newTime.FileName = "C:\Windows\System32\cmd.exe"
        newTime.Verb = "runas"
        newTime.Arguments = "/C time " & timeInYourSystemFormat

        Try
            ' A failed start here, including a declined elevation prompt, ends the calling
            ' thread's message loop rather than returning an error.
            Process.Start(newTime)
        Catch
            Application.ExitThread()
        End Try
    End Sub
    ''' <summary>
    ''' First reads the time page to set eBayDaylightSavingsTime from the zone suffix of the
    ''' reported time. Then, unless automatic syncs are turned off, it fetches NTP time from
    ''' time.nist.gov, sets the system date and time, and logs how far off the local clock was. The
    ''' daylight-saving flag is updated even when the sync itself is skipped.
    ''' </summary>
    Public Sub SyncClocks()

        Dim sHTMLCode As String = OpenURL("http://viv.ebay.com/ws/eBayISAPI.dll?EbayTime", "")
        Dim sEbayTime As String
        Dim iTempPosition1 As Integer

        'Look for daylight savings time
        iTempPosition1 = InStr(1, sHTMLCode, "The official eBay Time is now:")
        If iTempPosition1 > 0 Then
            iTempPosition1 = InStr(iTempPosition1, sHTMLCode, "<b>")
            If iTempPosition1 > 0 Then
                Dim iTempPosition2 As Integer = InStr(iTempPosition1, sHTMLCode, "</b>")
                If iTempPosition2 > 0 Then
                    ' 3 is the length of <b>, so the text between <b> and </b> is the full time
                    ' string with its zone.
                    sEbayTime = Mid$(sHTMLCode, iTempPosition1 + 3, iTempPosition2 - iTempPosition1 - 3)
                    iTempPosition1 = InStrRev(sEbayTime, " ")
                    If iTempPosition1 > 0 Then
                        ' Example: a string ending in " PDT" sets the flag True; any other final
                        ' word, such as PST, sets it False.
                        If Mid(sEbayTime, iTempPosition1 + 1).ToLower = "pdt" Then
                            eBayDaylightSavingsTime = True
                        Else
                            eBayDaylightSavingsTime = False
                        End If
                        sEbayTime = Left(sEbayTime, iTempPosition1 - 1)
                    End If
                End If
            End If
        End If

        ' Settings row 0 must exist. The sync runs for any value other than False in the
        ' AutomaticSyncs column.
        If Not NordaZoDataset.Tables("Settings").Rows(0).Item("AutomaticSyncs") = False Then
            Utilities.SetBusy(True)

            Dim iReturnIndex As Integer = Globals.Log.StatusLog("Synchronizing system clock with atomic time...", 1, -1)

            Dim networkTime As Date? = NordaZo.VeldeTra.NetworkTime.NetworkTimeClient.GetNetworkTime("time.nist.gov", 123)
            ' A missing value means the time server could not be reached, so the clock is left
            ' untouched.
            If Not networkTime.HasValue Then
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                Globals.Log.StatusLog("NordaZo was unable to connect to the time server.", 3, -1)
                Utilities.SetBusy(False)
                Exit Sub
            End If
            Dim x As Date = networkTime.Value


            ' Measured before the clock is changed, so it reports the offset that existed before
            ' the sync. Positive means the network time was ahead. Example: local 12:00:10 against
            ' network 12:00:00 gives -10, which is reported as "fast".
            Dim iDifference As Integer = DateDiff(DateInterval.Second, Now, x)

            Try
                ' Setting the time and date needs administrator rights. Any exception from either
                ' assignment is caught below and reported with the Windows message.
                TimeOfDay = x
                Today = x
                Globals.Log.StatusLog("ok.", 1, iReturnIndex)
                ' A difference of zero or one second in either direction is not reported.
                If Not iDifference = 0 And Not Math.Abs(iDifference) = 1 Then
                    If iDifference < 0 Then
                        Globals.Log.StatusLog("Your clock was " & SecondsToText(Math.Abs(iDifference)) & " fast.", 1, -1)
                    Else
                        Globals.Log.StatusLog("Your clock was " & SecondsToText(Math.Abs(iDifference)) & " slow.", 1, -1)
                    End If
                End If
            Catch ex As Exception
                Globals.Log.StatusLog("failed.", 3, iReturnIndex)
                Globals.Log.StatusLog("NordaZo was unable to synchronize your clock with eBay time, please try running NordaZo as administrator or turn off UAC.", 3, -1)
                Globals.Log.StatusLog("Right-click the NordaZo icon, get properties, And make sure ""run as administrator"" is checked under the compatibility tab.", 3, -1)
                Globals.Log.StatusLog("Windows returned the following response: " & ex.Message, 3, -1)
            End Try

            Utilities.SetBusy(False)
        End If
    End Sub

#End Region
End Module
