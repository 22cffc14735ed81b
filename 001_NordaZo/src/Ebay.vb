' Wraps eBay's web pages for sign-in, date and time conversion, bidder email lookup, shipping
' quotes and price cleanup. Its functions load pages through modInternet.OpenURL and PostURL,
' passing a user ID so each request runs in that account's session, and they find values by plain
' text search in the returned HTML. Account and regional settings come from the Users and Settings
' tables in Databases.NordaZoDataset. SignIn runs DoSignIn once per eBay domain, and DoSignIn
' calls AdultSignIn after a successful eBay.com sign-in. Progress goes to Log, and when a page is
' not recognised it is saved with SaveHTMLDebugFile.
Partial Module Ebay
    ''' <summary>
    ''' Chooses eBay's clock in TimeZoneOffset: True subtracts the Pacific daylight offset (-7) and
    ''' False the standard offset (-8).
    ''' </summary>
    Public eBayDaylightSavingsTime As Boolean = True


    ''' <summary>
    ''' Turns an eBay date that starts with a three-letter month into numeric month/day/year with a
    ''' four-digit year. It expects a two-digit year after the second separator.
    ''' </summary>
    Function ConvertToStandardDate(ByVal text As String) As String
        Dim ch As String
        Dim i As Integer

        ' Dashes become slashes, so both separator styles are handled by the same slash search
        ' below.
        text = Replace(text, "-", "/")

        ' The check ignores case. With any other prefix ch stays unset, so the first three
        ' characters are dropped and nothing replaces them.
        Select Case Left(text, 3).ToLower
            Case "jan" : ch = "01"
            Case "feb" : ch = "02"
            Case "mar" : ch = "03"
            Case "apr" : ch = "04"
            Case "may" : ch = "05"
            Case "jun" : ch = "06"
            Case "jul" : ch = "07"
            Case "aug" : ch = "08"
            Case "sep" : ch = "09"
            Case "oct" : ch = "10"
            Case "nov" : ch = "11"
            Case "dec" : ch = "12"
        End Select

        ' Keeps everything from position 4 on, so "Jan/05/09" becomes "01" & "/05/09" =
        ' "01/05/09".
        text = ch & Mid(text, 4)

        ' The search starts at position 4, past the slash at position 3 that follows the month. It
        ' finds the slash before the year: in "01/05/09" that gives i = 6.
        i = InStr(4, text, "/")

        ' Two-digit years above 50 become 19xx and the rest become 20xx. Mid(text, 7, 2) = "09"
        ' gives 9, so the result is "01/05/2009".
        If Val(Mid(text, i + 1, 2)) > 50 Then
            text = Left(text, i) & "19" & Mid(text, i + 1)
        Else
            text = Left(text, i) & "20" & Mid(text, i + 1)
        End If

        Return text
    End Function


    ''' <summary>
    ''' Returns how many hours local time is ahead of eBay's Pacific time, plus any user correction
    ''' stored in Settings.
    ''' </summary>
    Function TimeZoneOffset() As Single

        ' Only the whole-hours part of the local UTC offset is used, so a zone at UTC+5:30 counts
        ' as 5.
        Dim offset As Single = CType(TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours.ToString, Single)

        ' Subtracting eBay's negative offset gives local minus Pacific. At UTC-5 with daylight
        ' time, -5 - (-7) = 2 hours ahead of eBay.
        If Ebay.eBayDaylightSavingsTime = True Then
            ' eBay uses daylight savings time (PDT)
            offset -= -7
        Else
            ' eBay does NOT use daylight savings time (PST)
            offset -= -8
        End If

        ' The Settings value is added on top of that. With the example above and a setting of 1,
        ' the result is 3.
        If Val(Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("TimeZoneOffset")) <> 0 Then
            offset += Val(Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("TimeZoneOffset"))
        End If

        Return offset
    End Function

    ''' <summary>
    ''' Confirms that the account may view eBay's mature-audience pages. It returns False without
    ''' any request if the user's AdultLogin flag is off.
    ''' </summary>
    Function AdultSignIn(ByVal UserID As String, ByVal Password As String) As Boolean
        Dim i As Integer = Databases.SeekRecord("Users", "UserID", UserID)

        ' The row index comes from SeekRecord on UserID, so the user must already exist in the
        ' Users table.
        If Databases.NordaZoDataset.Tables("Users").Rows(i).Item("AdultLogin") = False Then
            Return False
        End If


        ' Both requests run in UserID's cookie session. The first page is overwritten, and only
        ' the response to the submitted form is checked.
        Dim page As String = modInternet.OpenURL("https://signin.ebay.com/ws/eBayISAPI.dll?AdultSignIn&t=1&", UserID)

        page = modInternet.OpenURL("https://signin.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=AdultSignIn&ru=&Submit=Submit", UserID)

        Dim statusId As Integer = Log.StatusLog("Verifying as an adult account... ")

        Dim success As Boolean = False
        ' Any one of three confirmation texts counts as success. If none appears, the page is
        ' saved for diagnosis and False is returned.
        If InStr(1, page, ">Information Verified<") > 0 Then
            success = True
        End If
        If InStr(1, page, ">Terms of Use accepted<") > 0 Then
            success = True
        End If
        If InStr(1, page, "Thank you! You may now view these pages") > 0 Then
            success = True
        End If

        If success = False Then
            Dim myFilename As String = SaveHTMLDebugFile("AdultSignIn", page)
            Log.StatusLog("failed.", 3, statusId)
            Log.StatusLog("eBay did not recognize your account as verified to access the mature audiences section.", 3)
            Log.StatusLog("The reason has been saved at Logs\" & myFilename, 3)
            Log.BlankLine()

            Return False
        End If

        Log.StatusLog("ok.", 1, statusId)

        Return True
    End Function

    ''' <summary>
    ''' Signs the user into eBay.com and, for the Ireland/Sweden/UK region setting, also into
    ''' eBay.co.uk. It returns True only if every attempted sign-in succeeded.
    ''' </summary>
    Function SignIn(ByVal UserID As String, Optional ByVal Quiet As Boolean = False) As Boolean
        ' we have to sign into both the US site and the Ireland/Sweden/UK site because they don't share passwords

        Dim successUS As Boolean = True
        ' The .com sign-in is always attempted first. Its result is held in successUK, and the
        ' co.uk result is held in successUS.
        Dim successUK As Boolean = DoSignIn(UserID, "com", Quiet)        ' sign into eBay.com

        ' Only this exact region name in Settings adds the second sign-in.
        If Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("RegionName") = "Ireland, Sweden, United Kingdom" Then
            successUS = DoSignIn(UserID, "co.uk", Quiet)        ' sign into eBay.co.uk
        End If

        If successUK = False Or successUS = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scrapes eBay's sign-in form for its hidden tokens, posts them together with the stored
    ''' credentials, and decides from text markers in the reply whether the session is signed in. On
    ''' success for .com it also runs AdultSignIn.
    ''' </summary>
    Function DoSignIn(ByVal UserID As String, ByVal Domain As String, Optional ByVal Quiet As Boolean = False) As Boolean
        ' Signs the specified UserID into eBay

        If IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(UserID)) And Domain <> "co.uk" Then
            ' delete temp cookie files
            Dim s As String
            ' The user's cookie files are cleared before a .com sign-in so it starts fresh, unless
            ' KeepCookies is set. The later co.uk pass keeps the cookies from the .com pass.
            For Each s In IO.Directory.GetFiles(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(UserID), "*.*")
                If KeepCookies = False Then
                    IO.File.Delete(s)
                End If
            Next
        End If

        Dim Password As String

        Dim text As String
        Dim statusId As Integer
        If Domain = "co.uk" Then
            statusId = Log.StatusLog("Signing """ & UserID & """ into eBay.co.uk... ")
        Else
            statusId = Log.StatusLog("Signing """ & UserID & """ into eBay... ")
        End If


        ' The stored password is decrypted with Cipher.Decrypt before use. If no Users row
        ' matches, Password is never assigned.
        Dim i As Integer = Databases.SeekRecord("Users", "UserID", UserID)
        If i > -1 Then
            Password = Databases.NordaZoDataset.Tables("Users").Rows(i).Item("Password")
            Password = Cipher.Decrypt(Password)
        End If


        Dim RegUrl As String

        ' Loading the sign-in page first provides the per-session hidden values that the post must
        ' echo back.
        text = modInternet.OpenURL("https://signin.ebay." & Domain & "/ws/eBayISAPI.dll?SignIn", UserID)


        ' Searches run on the lower-cased copy so they ignore case, but values are cut from the
        ' original text to keep their case. This works because lower-casing leaves the positions
        ' of these characters unchanged.
        Dim page As String = text.ToLower

        Dim i1 As Integer = InStr(1, page, "name=""regurl")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 7, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    RegUrl.Trim()
                End If
            End If
        End If


        Dim midValue As String = ""
        ' Each hidden-field lookup finds the field name, then the next value=, and takes the text
        ' after the 7 characters of value=" up to the next quote. For value="ab" at i1, that is
        ' Mid(text, i1+7, 2).
        i1 = InStr(1, page, "name=""mid"" ")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 7, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    midValue = RegUrl.Trim()
                End If
            End If
        End If
        ' If the page has no input field for mid, the value is taken from a JSON form instead. The
        ' 7 skipped characters there are "mid":".
        If midValue = "" Then
            i1 = InStr(1, page, """mid"":""")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 7, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    midValue = RegUrl.Trim()
                End If
            End If
        End If

        Dim srt As String = ""
        i1 = InStr(1, page, "name=""srt"" ")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 7, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    srt = RegUrl.Trim()
                    ' srt, and rqid below, are URL-encoded before being added as parameters, while
                    ' mid, usid and runId2 are added as scraped.
                    srt = System.Web.HttpUtility.UrlEncode(srt)
                End If
            End If
        End If

        Dim usid As String = ""
        i1 = InStr(1, page, "name=""usid"" ")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                ' The closing-quote search starts one character later here. For an empty value=""
                ' it therefore finds a later quote, and usid starts with a quote character.
                Dim i2 As Integer = InStr(i1 + 8, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    usid = RegUrl.Trim()
                End If
            End If
        End If
        ' An empty usid, or one that starts with a quote, falls back to the text between
        ' session_id= (11 characters) and the next quote.
        If usid = "" Or Left(usid, 1) = """" Then
            i1 = InStr(1, page, "session_id=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 11, i2 - i1 - 11)
                    usid = RegUrl.Trim()
                End If
            End If
        End If

        Dim rqid As String = ""
        i1 = InStr(1, page, "name=""rqid"" ")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 8, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    rqid = RegUrl.Trim()
                    rqid = System.Web.HttpUtility.UrlEncode(rqid)
                End If
            End If
        End If

        Dim runId2 As String = ""
        i1 = InStr(1, page, "name=""runid2"" ")
        If i1 > 0 Then
            i1 = InStr(i1, page, "value=")
            If i1 > 0 Then
                Dim i2 As Integer = InStr(i1 + 8, page, """")
                If i2 > 0 Then
                    RegUrl = Mid(text, i1 + 7, i2 - i1 - 7)
                    runId2 = RegUrl.Trim()
                End If
            End If
        End If


        i1 = InStr(1, page, "placeholder=""email or username"" class=""fld")
        If i1 > 0 Then
            Dim i2 As Integer = InStrRev(page, "name=", i1)
            If i2 > 0 Then
                Dim i3 As Integer = InStr(i2 + 6, page, """")
                If i3 > 0 Then
                    RegUrl = Mid(text, i2 + 6, i3 - i2 - 6)
                    RegUrl.Trim()
                End If
            End If
        End If


        ' Only mid, srt, usid, rqid and runId2 come from the scraped page. The other form fields
        ' are sent with the fixed values shown.
        Dim req As New Chilkat.HttpRequest
        req.AddParam("refId", "")
        req.AddParam("MfcISAPICommand", "SignInWelcome")
        req.AddParam("bhid", "DEF_CI")

        req.AddParam("UsingSSL", "1")
        req.AddParam("inputversion", "2")
        req.AddParam("lse", "false")
        req.AddParam("lsv", "")
        req.AddParam("mid", midValue)
        req.AddParam("kgver", "1")
        req.AddParam("kgupg", "1")
        req.AddParam("kgstate", "")
        req.AddParam("omid", "")
        req.AddParam("hmid", "")
        req.AddParam("rhr", "f")
        req.AddParam("srt", srt)

        req.AddParam("siteid", "0")
        req.AddParam("co_partnerId", "2")
        req.AddParam("ru", "")
        req.AddParam("pp", "")
        req.AddParam("pa1", "")
        req.AddParam("pa2", "")
        req.AddParam("pa3", "")
        req.AddParam("i1", "-1")
        req.AddParam("pageType", "-1")
        req.AddParam("rtmData", "")

        req.AddParam("usid", usid)
        req.AddParam("rqid", rqid)
        req.AddParam("afbpmName", "sess1")
        req.AddParam("kgct", "")
        req.AddParam("userid_otp", "")
        req.AddParam("sgnBt", "Continue")
        req.AddParam("otp", "")
        req.AddParam("keepMeSignInOption3", "1")

        req.AddParam("userid", UserID)
        req.AddParam("runId2", runId2)
        req.AddParam("pass", Password)
        req.AddParam("keepMeSignInOption2", "1")
        req.AddParam("keepMeSignInOption", "1")

        ' If the first post comes back with an Error title, the same request is posted again to
        ' eBay's other sign-in address.
        text = PostURL("https://signin.ebay." & Domain & "/ws/eBayISAPI.dll", req, UserID)

        If InStr(1, text, "<title>Error</title>") > 0 Then
            text = PostURL("https://www.ebay." & Domain & "/signin/s", req, UserID)
        End If


        ' Success is decided by looking for any of several known signed-in, interstitial or prompt
        ' page texts. Any single match is enough.
        Dim success As Boolean = False
        If InStr(1, text, ">Hi (") > 0 Then
            success = True
        End If
        If InStr(1, text, ">eBay: Update your contact info<") > 0 Then
            success = True
        End If
        If InStr(1, text, "Welcome to eBay,") > 0 Then
            success = True
        End If
        If InStr(1, text, "<title>My eBay") > 0 Then
            success = True
        End If
        If InStr(1, text, "<title>Dispute Console") > 0 Then
            success = True
        End If
        If InStr(1, text, "My eBay Selling Manager") > 0 Then
            success = True
        End If
        ' The "If you are seeing this page" text counts only when the page is not the
        ' register-first message.
        If InStr(1, text, ">If you want to sign in, you'll need to register first.<") = 0 And InStr(1, text, "If you are seeing this page") > 0 Then
            success = True
        End If
        If InStr(1, text, "The password you are using can be easily guessed by others") > 0 Then
            success = True
        End If
        If InStr(1, text.ToLower, ">my feed<") > 0 Then
            success = True
        End If
        If InStr(1, text.ToLower, ">daily limit exceeded<") > 0 Then
            success = True
        End If
        If InStr(1, text.ToLower, ">today<") > 0 Then
            success = True
        End If
        If InStr(1, text.ToLower, "pick your secret questions") > 0 Then
            success = True
        End If
        If InStr(1, text.ToLower, ">ebay deals<") > 0 Then
            success = True
        End If
        If InStr(1, text, "Help us protect your account</h1>") > 0 Then
            success = True
        End If

        ' On failure, the reply is saved to a file under Logs and the log names it. The
        ' verification-code page gets its own explanation.
        If success = False Then
            Dim myFilename As String = SaveHTMLDebugFile("SignIn", text)
            Log.StatusLog("failed.", 3, statusId)

            If InStr(1, text, "please enter the verification code hidden in the image.") > 0 Then
                Log.StatusLog("eBay has temporarily disabled software like NordaZo from accessing your account, this usually lasts for 24 hours.", 3)
                Log.StatusLog("They have a page regarding this at http://pages.ebay.com/help/newtoebay/verification-code.html", 3)
                Log.BlankLine()
            Else
                Log.StatusLog("eBay did not recognize your account information.", 3)
                Log.StatusLog("The reason has been saved at Logs\" & myFilename, 3)
                Log.BlankLine()
            End If

            ' Quiet suppresses only the on-screen alert; the log entries above are still written.
            If Quiet = False Then
                Alerts.ShowAlert("There has been a problem signing into eBay.  Their reason has been saved at Logs\" & myFilename & ".  You can send this to technical support to help diagnose it.", Alerts.alertYellow, 3500)
            End If

            Return False
        End If

        ' After the weak-password warning, the welcome page is requested so the sign-in continues
        ' past that interstitial.
        If InStr(1, text, "The password you are using can be easily guessed by others") > 0 Then
            text = modInternet.OpenURL("https://signin.ebay." & Domain & "/ws/eBayISAPI.dll?SignInWelcomePaint", UserID)
        End If

        Log.StatusLog("ok.", 1, statusId)

        ' The result of AdultSignIn does not affect the value returned here.
        If Domain = "com" Then
            AdultSignIn(UserID, Password)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Returns the email address shown for bidder UserID on ItemNumber's bidder-email page, read in
    ''' MyUserID's session. Input that already contains "@" comes back unchanged, and "" means the
    ''' lookup failed.
    ''' </summary>
    Function ConvertUserID(ByVal MyUserID As String, ByVal UserID As String, ByVal ItemNumber As String, Optional ByVal Quiet As Boolean = False) As String
        ' converts the user's user ID to their email address
        Dim statusId As Integer

        If InStr(1, UserID, "@") > 0 Then
            Return UserID               ' already in the desired format
        End If

        If Quiet = False Then
            statusId = Log.StatusLog("Converting """ & UserID & """ to it's corresponding email address... ")
        End If

        CheckCookies(MyUserID)

        Dim page As String

        page = modInternet.OpenURL("https://offer.ebay.com/ws/eBayISAPI.dll?GetBidderEmails&item=" & ItemNumber & "&pagetype=992", MyUserID)

        Dim i As Integer
        ' Finds the bidder's profile link first, then the next mailto: after it, so the address
        ' found belongs to that bidder.
        i = InStr(1, page, "http://myworld.ebay.com/" & UserID)
        If i > 0 Then
            i = InStr(i, page, "mailto:")
            If i > 0 Then
                Dim i2 As Integer = InStr(i, page, """")
                If i2 > 0 Then
                    Dim myText As String
                    ' Skips the 7 characters of "mailto:" and stops before the closing quote of
                    ' the href.
                    myText = Mid(page, i + 7, i2 - i - 7)

                    Return myText
                End If
            End If
        End If


        ' A failure is logged and its page saved only when not Quiet; in every case the caller
        ' gets "".
        If Quiet = False Then
            Dim myFilename As String = SaveHTMLDebugFile("ConvertUserID", page)
            Log.StatusLog("failed", 3, statusId)
            Log.StatusLog("The reason has been saved at Logs\" & myFilename, 3)
        End If

        Return ""
    End Function


    ''' <summary>
    ''' Returns the lowest shipping charge eBay quotes for the item to the ZIP code in Settings, as
    ''' a cleaned number string. It returns "" when no ZIP code is set.
    ''' </summary>
    Function CalculateShipping(ByVal ItemNumber As String) As String
        ' calculates the shipping amount to the buyer's ZIP code according to the seller's shipping settings

        If Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("ZIPCode") = "" Then
            Return ""
        End If


        Dim page As String

        ' The request passes an empty user ID, so it is not tied to any account's cookies.
        page = modInternet.OpenURL("http://payments.ebay.com/ws/eBayISAPI.dll?EmitBuyerShippingCalculator&itemId=" & ItemNumber & "&transactionId=&destinationZipCode=" & Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("ZIPCode") & "&intl=true", "")

        ' Decoding turns "&amp;" into "&", so the literal "Shipping & Handling:" search can match.
        page = System.Web.HttpUtility.HtmlDecode(page)


        Dim temp As String
        Dim i As Integer
        Dim result As String
        Dim i1 As Integer = 1

        ' Each pass finds the next "Shipping & Handling:" label and takes the text of the
        ' following <b> element. The next search starts from that <b>, and the loop ends when a
        ' search returns 0.
        Do
            i1 = InStr(i1, page, "Shipping & Handling:")
            If i1 > 0 Then
                i1 = InStr(i1, page, "<b>")
                If i1 > 0 Then
                    i = InStr(i1, page, "</b>")
                    If i > 0 Then
                        result = Mid(page, i1 + 3, i - i1 - 3)
                        result = CleanPrice(result)

                        ' Keeps the smallest amount by Val. For "$5.00" and then "$3.50", temp
                        ' ends as "3.50". If no label is found, temp stays unset.
                        If temp = "" Then
                            temp = result
                        Else
                            If Val(result) < Val(temp) Then
                                temp = result
                            End If
                        End If
                    End If
                End If
            End If
        Loop While i1 <> 0

        ' make sure the amount is not other text that follows a "Shipping & Handling:" string
        If InStr(1, temp, ">") > 0 Or InStr(1, temp, "<") > 0 Then
            temp = "0"
        End If

        Return temp
    End Function

    ''' <summary>
    ''' Takes the text after the first space, drops a leading "$", and adds ".00" when there is no
    ''' period. "US $12" becomes "12.00" and "$4.5" stays "4.5". Thousands separators are kept.
    ''' </summary>
    Function CleanPrice(ByVal Price As String) As String
        Dim Answer As String = Trim(Price)

        Dim i As Integer = InStr(1, Answer, " ")
        If i > 0 Then
            Answer = Trim(Mid(Answer, i + 1))
        End If


        If Left(Answer, 1) = "$" Then
            Answer = Mid(Answer, 2)
        End If


        Dim Dec As String = "."

        ' if there's no decimal part then add it
        If InStr(1, Answer, Dec) = 0 Then
            Answer += Dec & "00"
        End If

        Return Answer
    End Function

    Function CleanPrice2(ByVal Price As String) As String
        ' removes formatting characters from a price (i.e. 1,234.99 becomes 1234.99)
        Dim Answer As String = Trim(Price)

        Dim i As Integer = InStr(1, Answer, " ")
        If i > 0 Then
            Answer = Trim(Mid(Answer, i + 1))
        End If


        If Left(Answer, 1) = "$" Then
            Answer = Mid(Answer, 2)
        End If


        Dim Dec As String = "."

        ' if there's no decimal part then add it
        If InStr(1, Answer, Dec) = 0 Then
            Answer += Dec & "00"
        End If


        ' The thousands separator is read from the current user's regional settings, with "," used
        ' if the key or value cannot be read.
        Dim Thou As String
        Try
            Dim rkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
            Thou = rkey.GetValue("sMonThousandSep")
            rkey.Close()
        Catch ex As Exception
            Thou = ","
        End Try

        ' When the region uses "." for thousands, "," is removed instead, so the decimal point is
        ' not deleted.
        If Thou = Dec Then Thou = ","
        Answer = Replace(Answer, Thou, "")

        Return Answer
    End Function


    ''' <summary>
    ''' With US settings, "US $1,234.99" becomes "1234.99". With decimal "," and thousands ".",
    ''' "$12.50" becomes "12,50".
    ''' </summary>
    Function CleanPrice3(ByVal Price As String) As String
        ' converts a price to the regional decimal separator and removes the regional thousands separator
        Dim Answer As String = Trim(Price)

        Dim i As Integer = InStr(1, Answer, " ")
        If i > 0 Then
            Answer = Trim(Mid(Answer, i + 1))
        End If

        If Left(Answer, 1) = "$" Then
            Answer = Mid(Answer, 2)
        End If


        Dim Dec As String
        Try
            Dim rkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
            Dec = rkey.GetValue("sMonDecimalSep")
            rkey.Close()
            ' The period is replaced only if the registry read succeeds. Otherwise Dec is "." and
            ' the text is left as it was.
            Answer = Replace(Answer, ".", Dec)
        Catch ex As Exception
            Dec = "."
        End Try

        ' if there's no decimal part then add it
        If InStr(1, Answer, Dec) = 0 Then
            Answer += Dec & "00"
        End If


        Dim Thou As String
        Try
            ' The thousands separator is removed after the decimal point has been converted. So
            ' where "." is the thousands separator, the original decimal point has already become
            ' Dec and survives this step.
            Dim rkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\International", True)
            Thou = rkey.GetValue("sMonThousandSep")
            rkey.Close()
        Catch ex As Exception
            Thou = ","
        End Try

        Answer = Replace(Answer, Thou, "")

        Return Answer
    End Function


End Module
