' Downloads the eBay page for one item number, scrapes it with plain substring searches and
' returns a structAuction holding title, closing time, prices, quantity, seller, bid counts,
' bidders, shipping and a saved picture. The page is fetched through OpenURL under an account
' picked from the Settings, Users and Auctions tables, followed through a "see original listing"
' link when one appears, and copied to Auction.htm. One of two large parsing branches runs, chosen
' by template markers in the page; both fill the same Auction fields and may fetch extra bid
' history pages, which overwrite HTML until it is restored from Auction.HTML. A shared tail then
' fixes the high bidder for won items, closes bought items, prefixes shipping with a currency and
' sets Valid. A failing check sets Valid to False and leaves early, and an adult listing triggers
' one SignIn and a restart from StartOver.
Imports System.IO
Imports System.Web

Partial Module Ebay

  ''' <summary>
  ''' Takes the item number as text and fills a structAuction from the live page; callers should
  ''' test Valid first, because a failed run leaves many fields unset.
  ''' </summary>
  Public Function RetrieveEbayAuction(ByVal ItemNumber As String) As structAuction

    ' Auction starts with default field values, so any field that a branch never reaches keeps its
    ' default rather than an empty string.
    Dim Auction As structAuction
    ' Set only when new-template shipping text contains "GBP "; it then replaces the currency
    ' prefix that the tail puts before a bare shipping number.
    Dim CurrencyCode As String = ""

    ' Val reads only a leading number, so "", "abc" and "0" all give 0 and return here before any
    ' request is made.
    If Val(ItemNumber) = 0 Then
      Auction.Valid = False
      Return Auction
    End If

    ' userID is the account whose session fetches the pages; if the Users table is empty it is
    ' never assigned, and VB then treats it as equal to "" in the adult check below.
    Dim userID As String
    ' The Settings default account is used unless the item already has an Auctions row whose
    ' BiddingAccount is also found in Users; only then is that bidding account used instead.
    If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
      userID = NordaZoDataset.Tables("Settings").Rows(0)("DefaultUserID")

      ' SeekRecord's result is treated as a row index, with a negative value meaning no matching
      ' row.
      Dim AuctionIndex As Integer = SeekRecord("Auctions", "ItemNumber", ItemNumber)
      If AuctionIndex > -1 Then
        Dim UserIndex As Integer = SeekRecord("Users", "UserID", NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("BiddingAccount"))
        If UserIndex <> -1 Then
          userID = NordaZoDataset.Tables("Auctions").Rows(AuctionIndex)("BiddingAccount")
        End If
      End If
    End If

    ' Trimmed here so the URLs built below carry no spaces; the lookups above ran before this
    ' step.
    ItemNumber = ItemNumber.Trim
    ' Limits the adult-listing path to a single sign-in and restart, so a page that still shows
    ' the adult gate afterwards ends the call instead of looping.
    Dim AdultSignInTried As Boolean = False

' Everything from here down runs again after an adult sign-in, including the region choice, the
' redirect check and the saved copy of the page.
StartOver:

    Dim HTML As String
    Dim Exchange2007 As Boolean

    Dim Redirect As String = ""

    ' Only the "United States" setting uses the .com host with Exchange2007 False; every other
    ' region, Australia included, uses the .ca host with Exchange2007 True, which later selects
    ' extra hour shifts and different closing-time searches.
    Select Case NordaZoDataset.Tables("Settings").Rows(0)("RegionName")
      Case "United States"
        HTML = OpenURL("http://www.ebay.com/itm/-/" & ItemNumber & "?nordt=true", userID)
        Exchange2007 = False

      Case "Australia"
        HTML = OpenURL("http://www.ebay.ca/itm/-/" & ItemNumber & "?nordt=true", userID)
        Exchange2007 = True

      Case Else
        HTML = OpenURL("http://www.ebay.ca/itm/-/" & ItemNumber & "?nordt=true", userID)
        Exchange2007 = True
    End Select

    ' An empty or missing response means the fetch failed, so nothing can be parsed.
    If String.IsNullOrEmpty(HTML) Then
      Auction.Valid = False
      Return Auction
    End If

    'Sometimes eBay.com will redirect to eBay.ca
    Dim i As Integer = InStr(1, HTML.ToLower, Chr(34) & ">see original listing</a>")
    ' The link is found by working back from the marker text to the nearest href=". For example
    ' `href="U" class="c">see original listing</a>` first yields `U" class="c` by skipping the six
    ' characters of href=", and cutting at `" class=` leaves U.
    If i > 0 Then
      Dim k As Integer = InStrRev(HTML.ToLower, "href=" & Chr(34), i)
      If k > 0 Then
        Redirect = Mid(HTML, k + 6, i - k - 6)
        k = InStr(1, Redirect, Chr(34) & " class=")
        If k > 0 Then
          Redirect = Mid(Redirect, 1, k - 1).Trim
        End If
        ' The redirect target replaces HTML entirely; this fetch may come back empty or as
        ' Nothing, which the checks below catch.
        HTML = OpenURL(Redirect, userID)
      End If
    End If

    ' Writes a copy of the final page to Auction.htm beside the program, overwriting the previous
    ' one; any error is swallowed so a failed write never stops the parse.
    Try
      Dim FileStream As New FileStream(AppDomain.CurrentDomain.BaseDirectory & "Auction.htm", FileMode.Create, FileAccess.Write)
      Dim StreamWriter As New StreamWriter(FileStream)
      StreamWriter.Write(HTML)
      StreamWriter.Close()
      FileStream.Close()
    Catch ex As Exception

    End Try

    ' Catches a redirect fetch that returned Nothing, which the empty test before the redirect
    ' could not see.
    If HTML Is Nothing Then
      HTML = ""
      Auction.Valid = False
      Return Auction
    End If

    ' Searches run on this lowercase copy, while values are cut from HTML at the same positions,
    ' so both strings must line up character for character.
    Dim HTMLInLowercase As String = HTML.ToLower
    ' Keeps the item page, because HTML is later overwritten by bid history pages and is restored
    ' from this field before the final checks.
    Auction.HTML = HTML

    If HTML = "" Then
      Auction.Valid = False
      Return Auction
    End If

    ' Each marker in this run of checks is a page eBay shows for an item that cannot be parsed;
    ' any one of them ends the call with Valid False.
    If InStr(1, HTMLInLowercase, "<h2>invalid item</h2>") > 0 Then
      Auction.Valid = False
      Return Auction
    End If

    If InStr(1, HTMLInLowercase, ">page not responding<") > 0 Then
      Auction.Valid = False
      Return Auction
    End If

    'This auction is temporarily sidelined seller currently away'

    If InStr(1, HTMLInLowercase, ">item unavailable -- seller currently away<") > 0 Then
      Auction.Valid = False
      Return Auction
    End If

    If InStr(1, HTMLInLowercase, " has been removed, or this item is not available.<") > 0 Then
      Auction.Valid = False
      Return Auction
    End If

    If InStr(1, HTMLInLowercase, ">this item is not available for purchase on ebay") > 0 Then
      Log.StatusLog("eBay is blocking this auction from your region due to payment requirements.", 3, -1)
      Auction.Valid = False
      Return Auction
    End If

    ' This search is case sensitive and runs on HTML, unlike most checks here.
    If InStr(1, HTML, "http://pages.ebay.com/liveauctions") > 0 Then
      Log.StatusLog("NordaZo does not support eBay Live Auctions.", 3, -1)
      Auction.Valid = False
      Return Auction
    End If

    ' Reset before detection, because after a restart from StartOver the flag would otherwise keep
    ' the previous pass's value.
    Auction.Adult = False

    'Is this an adult auction
    If InStr(1, HTMLInLowercase, "<b>adult login</b>") > 0 Or _
       InStr(1, HTML, "Terms of Use: Mature Audiences Category") > 0 Or _
       InStr(1, HTML, "Terms of use for Adult Only category") > 0 Then

      Auction.Adult = True

      ' Without an account there is no session to sign in with, so the adult listing cannot be
      ' read.
      If userID = "" Then
        Auction.Valid = False
        Return Auction
      End If

      ' Turns on AdultLogin for the account's row when it is off and logs that once; the change is
      ' made in the dataset only.
      Dim RowIndex As Integer = SeekRecord("Users", "UserID", userID)
      If RowIndex > -1 AndAlso NordaZoDataset.Tables("Users").Rows(RowIndex)("AdultLogin") = False Then
        NordaZoDataset.Tables("Users").Rows(RowIndex)("AdultLogin") = True
        Log.StatusLog("You have requested an auction in the mature audiences section, automatically enabling adult logins.", 1, -1)
      End If

      ' Reaching the adult marker again after one sign-in means the page is still gated, so the
      ' call gives up rather than loop.
      If AdultSignInTried Then
        Auction.Valid = False
        Return Auction
      End If
      ' The flag must be set before SignIn and the jump, otherwise the restarted pass would sign
      ' in again.
      AdultSignInTried = True
      SignIn(userID, False)
      GoTo StartOver
    End If

    ' A category breadcrumb marks the listing adult without any sign-in, since the page was
    ' already readable.
    If InStr(1, HTML, "Everything Else > Mature Audiences >") > 0 Or InStr(1, HTML, "Everything Else , Mature Audiences") > 0 Then
      Auction.Adult = True
    End If

    Auction.ItemNumber = ItemNumber

    ' Either logo image marks a motors listing; both are checked, so one found alone is enough.
    Auction.eBayMotors = False
    If InStr(1, HTMLInLowercase, "motorslogo_170x35.gif") > 0 Then
      Auction.eBayMotors = True
    End If
    If InStr(1, HTMLInLowercase, "/aw/pics/motors2/images/imglogo.gif") > 0 Then
      Auction.eBayMotors = True
    End If

    ' Closes is a scratch string reused for many values besides closing time; i2, i3, i4 and j are
    ' search positions shared across the blocks below.
    Dim Closes As String
    Dim i2, i3, i4, j As Integer

    ' Any of these markers selects the newer parsing branch; a page with none of them falls to the
    ' older branch further down.
    If InStr(1, HTMLInLowercase, "id=""vi-ttbl""") > 0 Or InStr(1, HTMLInLowercase, "ebay""></meta>") > 0 Or InStr(1, HTMLInLowercase, "meta  content=""ebay") > 0 Or InStr(1, HTMLInLowercase, "meta content=""ebay") > 0 Or InStr(1, HTMLInLowercase, "content=""ebay") > 0 Or InStr(1, HTMLInLowercase, "content=""main") > 0 Then

      Dim newTemplate As Boolean = False
      ' newTemplate changes where the seller, current bid, shipping and starting bid are searched
      ' for in this branch.
      If InStr(1, HTMLInLowercase, "mainimghldr") > 0 Then
        newTemplate = True
      End If

      Auction.Title = ""
      i = InStr(1, HTMLInLowercase, "<title>")
      ' InStr never returns a negative value, so this block always runs, and a missing title tag
      ' makes the search start at the first character.
      If i >= 0 Then
        If i = 0 Then
          i = 1
        End If
        ' The longer " - ebay (item " suffix is tried first; a match more than 1000 characters
        ' past the title start is discarded so text elsewhere on the page is not taken.
        i2 = InStr(i, HTMLInLowercase, " - ebay (item ")
        If i2 > i + 1000 Then i2 = 0
        If i2 = 0 Then
          i2 = InStr(i, HTMLInLowercase, " - ebay ")
          If i2 > i + 1000 Then i2 = 0
        End If
        If i2 > 0 Then
          ' Skips the seven characters of "<title>"; with "<title>" at 1 and " - ebay" at 12,
          ' Mid(HTML, 8, 4) gives the four title characters.
          Auction.Title = Mid(HTML, i + 7, i2 - i - 7)

          ' The end time is searched only after the title suffix, first as " end time " and then
          ' as "(end time ".
          i4 = InStr(i2, HTMLInLowercase, " end time ")
          If i4 = 0 Then
            i4 = InStr(i2, HTMLInLowercase, "(end time ")
          End If
          i2 = i4

          If i2 > 0 Then
            i4 = InStr(i2, HTMLInLowercase, ")</title>")
            If i4 > 0 Then
              i4 = InStrRev(HTMLInLowercase, " ", i4)
              If i4 > 0 Then
                ' Skips the ten characters of the end time marker and stops at the last space
                ' before ")</title>", so the final word in the brackets is left out of the date
                ' text.
                Closes = Mid(HTML, i2 + 10, i4 - i2 - 10)
                Closes = Closes.Trim
                Try
                  ' With AsianSupport on, the text goes through ConvertToStandardDate instead of
                  ' CDate; a parse failure from either ends the call as invalid.
                  If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                    Auction.Closes = ConvertToStandardDate(Closes)
                  Else
                    Auction.Closes = CDate(Closes)
                  End If
                  ' TimeZoneOffset is added to every parsed closing time, and pages fetched with
                  ' Exchange2007 True are moved three more hours back.
                  Auction.Closes = Auction.Closes.AddHours(TimeZoneOffset)
                  If Exchange2007 = True Then
                    Auction.Closes = Auction.Closes.AddHours(-3)
                  End If
                Catch
                  Auction.Valid = False
                  Return Auction
                End Try
              End If
            End If
          End If
        Else
          ' Reached when the title tag has no eBay suffix; each candidate below is tried only
          ' while i2 is still 0, so the first marker found wins.
          Closes = ""
          ' Every candidate leaves i2 so that i2 + 7 is the first title character; `
          ' id="itemtitle">` is 16 characters, so adding 9 here and 7 in the shared cut skips
          ' exactly past it.
          i2 = InStr(1, HTMLInLowercase, " id=""itemtitle"">")
          If i2 > 0 Then
            i4 = InStr(i2, HTMLInLowercase, "</h1>")
            i2 = i2 + 9
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "ebaytritemtitle=")
            If i2 > 0 Then
              i4 = InStr(i2, HTMLInLowercase, Chr(34) & ";")
              i2 = i2 + 10
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "titleh1"">")
            If i2 > 0 Then
              i4 = InStr(i2, HTMLInLowercase, "</h1>")
              i2 = i2 + 2
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "<span itemprop=""name"">")
            If i2 > 0 Then
              i4 = InStr(i2, HTMLInLowercase, "</span>")
              i2 = i2 + 9 + 6
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "itemprop=""name"">")
            If i2 > 0 Then
              i4 = InStr(i2, HTMLInLowercase, "</h1>")
              i2 = i2 + 9
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "-ithd"">")
            If i2 > 0 Then
              i4 = InStr(i2, HTMLInLowercase, "</")
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "t-ttl"" ")
            If i2 > 0 Then
              i2 = InStr(i2, HTMLInLowercase, ">")
              If i2 > 0 Then
                i4 = InStr(i2, HTMLInLowercase, "</")
              End If

              ' Subtracting 6 from the position of ">" means the shared cut at i2 + 7 starts one
              ' character after that ">".
              i2 = i2 - 6
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "t-ttl"">")
            If i2 > 0 Then
              i4 = InStr(i2 + 7, HTMLInLowercase, "</")
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "t-ttl-v")
            If i2 > 0 Then
              i2 = InStr(i2, HTMLInLowercase, ">")
              If i2 > 0 Then
                i4 = InStr(i2, HTMLInLowercase, "</")
              End If

              i2 = i2 - 6
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "tleh1"">")
            If i2 > 0 Then
              i4 = InStr(i2 + 7, HTMLInLowercase, "</")
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "id6=""vi-ttblc1""")
            If i2 > 0 Then
              i2 = InStr(i2, HTMLInLowercase, "title=" & Chr(34))
              i4 = InStr(i2, HTMLInLowercase, Chr(34) & ">")
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(1, HTMLInLowercase, "mainimghldr")
            If i2 > 0 Then
              i2 = InStr(i2, HTMLInLowercase, "title=""")
              If i2 > 0 Then
                i4 = InStr(i2 + 7, HTMLInLowercase, Chr(34) & ">")
              End If
            End If
          End If

          ' One cut serves every candidate: it runs from i2 + 7 up to the end marker each
          ' candidate stored in i4.
          If i2 > 0 AndAlso i4 > 0 Then
            Auction.Title = Mid(HTML, i2 + 7, i4 - i2 - 7)

            ' When the cut text still holds a "details about" label span, everything up to the end
            ' of that span is dropped.
            i4 = InStr(1, Auction.Title.ToLower, Chr(34) & ">details about")
            If i4 > 0 Then
              i4 = InStr(i4, Auction.Title.ToLower, "</span>")
              If i4 > 0 Then
                Auction.Title = Mid(Auction.Title, i4 + 7)
              End If
            End If

            ' Anything from a following span tag on is trimmed away.
            i4 = InStr(1, Auction.Title.ToLower, "<span class=")
            If i4 > 0 Then
              Auction.Title = Left(Auction.Title, i4 - 1)
            End If

            ' Skips the 22 characters of the itemprop name span when the cut began in front of it.
            i4 = InStr(1, Auction.Title.ToLower, "<span itemprop=""name"">")
            If i4 > 0 Then
              Auction.Title = Mid(Auction.Title, i4 + 22)
            End If

            ' Reads the bracketed date shown after "time left:"; "<span>(" is seven characters, so
            ' the cut starts just inside the bracket.
            i4 = InStr(1, HTMLInLowercase, ">time left:<")
            If i4 > 0 Then
              i4 = InStr(i4, HTMLInLowercase, "<span>(")
              If i4 > 0 Then
                Dim i5 As Integer = InStr(i4, HTMLInLowercase, ")</span>")
                If i5 > 0 Then
                  Closes = Mid(HTML, i4 + 7, i5 - i4 - 7)
                End If
              End If
            End If

            ' With Exchange2007 the "ended:" label is searched from the page start, otherwise only
            ' from the title position.
            If Exchange2007 = True Then
              i4 = InStr(1, HTMLInLowercase, ">ended:<")
            Else
              i4 = InStr(i, HTMLInLowercase, ">ended:<")
            End If

            If i4 > 0 Then
              ' The 24 characters of `<span class="vi-is1-dt">` are skipped before looking for the
              ' next ">", and the date runs to the double closing span.
              Dim i5 As Integer = InStr(i4, HTMLInLowercase, "<span class=" & Chr(34) & "vi-is1-dt" & Chr(34) & ">")
              If i5 > 0 Then
                i4 = InStr(i5 + 24, HTMLInLowercase, ">")
                If i4 > 0 Then
                  Dim i6 As Integer = InStr(i4, HTMLInLowercase, "</span></span>")
                  If i6 > 0 Then
                    Closes = Mid(HTML, i4 + 1, i6 - i4 - 1)
                  End If
                End If
              Else
                ' Older layout: the date part sits after `bb_tlft">` (nine characters) and the
                ' time in the following span; the two are joined with a space.
                i4 = InStr(i, HTMLInLowercase, ">ended:<")
                If i4 > 0 Then
                  i5 = InStr(i4, HTMLInLowercase, "bb_tlft"">")
                  If i5 > 0 Then
                    Dim i6 As Integer = InStr(i5, HTMLInLowercase, "<span")
                    Dim FinalDate As String
                    If i6 > 0 Then
                      FinalDate = Mid(HTMLInLowercase, i5 + 9, i6 - i5 - 9)
                    End If

                    i4 = InStr(i5, HTMLInLowercase, "<span>")
                    If i4 > 0 Then
                      i6 = InStr(i5, HTMLInLowercase, "</span>")
                      If i6 > 0 And i6 > i4 Then
                        Closes = Mid(HTML, i4 + 6, i6 - i4 - 6)
                        Closes = FinalDate & " " & Closes
                        Closes = Closes.Trim
                      Else
                        ' A closing span found before the opening one means the layout is not the
                        ' expected one, so no date is taken.
                        Closes = ""
                      End If
                    End If
                  Else
                    i4 = InStr(i4, HTMLInLowercase, "<span>")
                    If i4 > 0 Then
                      i5 = InStr(i4, HTMLInLowercase, "</span>")
                      If i5 > 0 Then
                        Closes = Mid(HTML, i4 + 6, i5 - i4 - 6)
                      End If
                    End If
                  End If
                End If
              End If
            End If

            ' Becomes True when the closing time comes from a numeric timestamp; the text parsing
            ' further down is then skipped.
            Dim TimeZoneHasBeenSet As Boolean = False

            If Closes = "" Then
              ' `"endtime":` is ten characters, so the next ten characters are read as whole
              ' seconds after the base date; Val stops at the first non-digit. A value of 7200
              ' gives two hours past the base before the shifts below.
              i4 = InStr(1, HTMLInLowercase, Chr(34) & "endtime" & Chr(34) & ":")
              If i4 > 0 Then
                Dim strTime As String = ""
                strTime = Mid(HTMLInLowercase, i4 + 10, 10)
                Dim dtsttime As DateTime
                dtsttime = Nothing
                dtsttime = New DateTime(1970, 1, 1, 0, 0, 0)
                dtsttime = dtsttime.AddSeconds(Val(strTime))

                Dim i6 As Integer
                ' The timestamp is moved back seven hours when eBayDaylightSavingsTime is set and
                ' eight otherwise, then TimeZoneOffset and, for Exchange2007, three more hours are
                ' applied.
                If eBayDaylightSavingsTime = True Then
                  i6 = -7
                Else
                  i6 = -8
                End If

                dtsttime = dtsttime.AddHours(i6)
                Auction.Closes = dtsttime.AddHours(TimeZoneOffset)
                If Exchange2007 = True Then
                  Auction.Closes = Auction.Closes.AddHours(-3)
                End If

                TimeZoneHasBeenSet = True
              End If
            End If

            If TimeZoneHasBeenSet = False AndAlso Closes = "" Then
              ' Same conversion as the block above, tried only when that one found nothing;
              ' `timems="` is eight characters and the ten that follow are read as seconds.
              i4 = InStr(1, HTMLInLowercase, "timems=" & Chr(34))
              If i4 > 0 Then
                Dim strTime As String = ""
                strTime = Mid(HTMLInLowercase, i4 + 8, 10)
                Dim dtsttime As DateTime
                dtsttime = Nothing
                dtsttime = Date.Parse("January 1 1970 12:00:00 am")
                dtsttime = dtsttime.AddSeconds(Val(strTime))

                Dim i6 As Integer
                If eBayDaylightSavingsTime = True Then
                  i6 = -7
                Else
                  i6 = -8
                End If

                dtsttime = dtsttime.AddHours(i6)
                Auction.Closes = dtsttime.AddHours(TimeZoneOffset)
                If Exchange2007 = True Then
                  Auction.Closes = Auction.Closes.AddHours(-3)
                End If

                TimeZoneHasBeenSet = True
              End If
            End If


            If TimeZoneHasBeenSet = False Then
              If Closes <> "" Then
                ' Strips the span tags and tabs that surround the date in the different layouts,
                ' leaving plain date text.
                Closes = Replace(Closes, "</span><span class=""vi-is1-t"">", " ")
                Closes = Replace(Closes, "</span>", "")
                Closes = Replace(Closes, "<span>", "")
                Closes = Replace(Closes, "<span class=" & Chr(34) & "endedDate" & Chr(34) & ">", "")
                Closes = Replace(Closes, vbTab, "")

                ' Drops the last space-separated word before parsing, as for the title end time
                ' above.
                i = InStrRev(Closes, " ")
                If i > 0 Then
                  Closes = Left(Closes, i - 1)
                End If
                Try
                  If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                    Auction.Closes = ConvertToStandardDate(Closes)
                  Else
                    Auction.Closes = CDate(Closes)
                  End If
                  Auction.Closes = Auction.Closes.AddHours(TimeZoneOffset)
                  If Exchange2007 = True Then
                    Auction.Closes = Auction.Closes.AddHours(-3)
                  End If
                Catch
                  Auction.Valid = False
                  Return Auction
                End Try
              Else
                'mainly for blocked auctions where the date is not able to be determined
                Auction.Closes = Now.AddDays(30)
                ' Any of these ended-listing markers replaces the 30-day default with the current
                ' time.
                If InStr(1, HTML, ">Sold For:<") > 0 Then
                  Auction.Closes = Now
                End If
                If InStr(1, HTML, ">This listing has ended.") > 0 Then
                  Auction.Closes = Now
                End If
                If InStr(1, HTML, ">You won this auction.") > 0 Then
                  Auction.Closes = Now
                End If
              End If
            End If
          End If

        End If


      End If

      ' Titles in some layouts carry an inline image after the text; everything from it on is
      ' removed.
      i = InStr(1, Auction.Title, "<img src=")
      If i > 0 Then
        Auction.Title = Left(Auction.Title, i - 1)
      End If

      Auction.Title = Auction.Title.Trim



      ' HTML entities are decoded first, then URL encoding, so an encoded entity is handled by
      ' both steps in turn.
      Auction.Title = HttpUtility.HtmlDecode(Auction.Title)
      Auction.Title = HttpUtility.UrlDecode(Auction.Title)


      Auction.Title = Replace(Auction.Title, vbCrLf, "")
      Auction.Title = Replace(Auction.Title, vbTab, "")

      Auction.Title = Replace(Auction.Title, "eBay Motors: ", "")
      Auction.Title = Replace(Auction.Title, "<wbr/>", "")


      ' Keeps only the first letter upper case; "NEW Lamp" becomes "New lamp". Titles of two
      ' characters or fewer are left as found.
      If NordaZoDataset.Tables("Settings").Rows(0)("ConvertTitlesToLowercase") = True AndAlso Len(Auction.Title) > 2 Then
        Dim firstLetter As String = UCase(Mid(Auction.Title, 1, 1))
        Auction.Title = firstLetter & LCase(Mid(Auction.Title, 2))
      End If

      Dim AvailableQty As Integer = 0
      ' `"totalqty":` is eleven characters, so the number runs from there to the next comma; a
      ' missing field leaves 0.
      i = InStr(1, HTMLInLowercase, Chr(34) & "totalqty" & Chr(34) & ":")
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, ",")
        If i2 > 0 Then
          AvailableQty = Val(Mid(HTMLInLowercase, i + 11, i2 - i - 11))
        End If
      End If

      ' Quantity defaults to 1 and is later compared as a number, so the text and numbers assigned
      ' to it are converted implicitly.
      Auction.Quantity = "1"
      ' `"remqty":` is nine characters; `"remqty":3,` gives 3.
      i = InStr(1, HTMLInLowercase, Chr(34) & "remqty" & Chr(34) & ":")
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, ",")
        If i2 > 0 Then
          Auction.Quantity = Val(Mid(HTMLInLowercase, i + 9, i2 - i - 9))
        End If
      End If

      ' i is still 0 only when the remqty field was absent, so the visible "quantity:" label is
      ' parsed instead.
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">quantity:<")
        If i > 0 Then
          i2 = InStr(1, HTMLInLowercase, "vi-is1-mqtydiv")
          If i2 = 0 Then
            i = InStr(i, HTMLInLowercase, "</span>")
            If i > 0 Then
              i2 = InStrRev(HTMLInLowercase, ">", i)
              If i2 > 0 Then
                Auction.Quantity = Mid(HTML, i2 + 1, i - i2 - 1)
                Auction.Quantity = Replace(Auction.Quantity, " available", "")
                ' The "More than 10" wording is turned into 10 before Val, because Val of that
                ' text would give 0.
                If Auction.Quantity = "More than 10" Then
                  Auction.Quantity = 10
                End If
                Auction.Quantity = Val(Auction.Quantity)
              End If
            End If
          Else
            i = i2

            i = InStr(i, HTMLInLowercase, Chr(34) & ">")
            If i > 0 Then
              i2 = InStr(i, HTMLInLowercase, " available")
              If i2 > 0 Then
                Auction.Quantity = Mid(HTML, i + 2, i2 - i - 2).Trim
                If Auction.Quantity = "More than 10" Then
                  Auction.Quantity = 10
                End If
                Auction.Quantity = Val(Auction.Quantity)
              End If
            End If
          End If
        End If
      End If

      Auction.Seller = ""
      ' The seller labels are tried in this order and the first one found wins; the seller name is
      ' then searched from that position.
      i = InStr(1, HTMLInLowercase, ">meet the seller<")
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">seller info<")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">top-rated seller<")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, "> top-rated seller <")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">seller:<")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, "<h2>seller information</h2>")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, "seller information</")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">on ebay<")
      End If
      If i > 0 Then
        If newTemplate = True Then
          ' `<span class="mbg-nw">` is 21 characters, so the cut starts at the name and ends at
          ' the next closing tag.
          i = InStr(i, HTMLInLowercase, "<span class=" & Chr(34) & "mbg-nw" & Chr(34) & ">")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</")
            Auction.Seller = Mid(HTML, i + 21, i2 - i - 21)
            Auction.Seller = HttpUtility.HtmlDecode(Auction.Seller)
            Auction.Seller = HttpUtility.UrlDecode(Auction.Seller)
            Auction.Seller = Auction.Seller.Replace("Member ID:", "")
            ' The name is decoded twice and stripped of the "Member ID:" label and of the
            ' non-breaking space character left by the decoding.
            Auction.Seller = Auction.Seller.Replace(Chr(160), "") 'the space in non breaking space
          End If
        Else
          ' Older layout: the name is in bold, and when the bold text holds a link, only the link
          ' text after `">` is kept.
          i = InStr(i, HTMLInLowercase, "<b>")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</b>")
            If i2 > 0 Then
              Auction.Seller = Mid(HTML, i + 3, i2 - i - 3)
              i = InStr(1, Auction.Seller, Chr(34) & ">")
              If i > 0 Then
                i2 = InStr(i, Auction.Seller, "</")
                If i2 > 0 Then
                  Auction.Seller = Mid(Auction.Seller, i + 2, i2 - i - 2)
                End If
              End If

              Auction.Seller = HttpUtility.HtmlDecode(Auction.Seller)
              Auction.Seller = HttpUtility.UrlDecode(Auction.Seller)
              Auction.Seller = Auction.Seller.Replace("Member ID:", "")
              Auction.Seller = Auction.Seller.Replace(Chr(160), "") 'the space in non breaking space
            End If
          End If
        End If


      End If

      Auction.Feedback = ""

      ' The feedback search relies on i2 still holding the position where the seller name ended;
      ' i3 keeps it for the second marker.
      i3 = i2
      If i2 > 0 Then
        ' Both markers are 19 characters long including the leading quote or `e="`, so one cut of
        ' i2 + 19 works for either, ending at the next quote.
        i2 = InStr(i2, HTMLInLowercase, Chr(34) & "feedback score of ")
        If i2 = 0 Then
          i2 = InStr(i3 + 1, HTMLInLowercase, "e=" & Chr(34) & "feedback score: ")
        End If

        If i2 > 0 Then
          i3 = InStr(i2 + 3, HTMLInLowercase, Chr(34))
          If i3 > 0 Then
            Auction.Feedback = Mid(HTML, i2 + 19, i3 - i2 - 19)
          End If
        End If
      End If

      Auction.FeedbackPositivePercentage = ""
      ' ">positive feedback:" is 19 characters; the cut starts one character later and ends at
      ' "%<span>".
      i = InStr(1, HTMLInLowercase, ">positive feedback:")
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, "%<span>")
        If i2 > 0 Then
          Auction.FeedbackPositivePercentage = Mid(HTML, i + 20, i2 - i - 20)
          Auction.FeedbackPositivePercentage = HttpUtility.HtmlDecode(Auction.FeedbackPositivePercentage)
          Auction.FeedbackPositivePercentage = HttpUtility.UrlDecode(Auction.FeedbackPositivePercentage)
        End If
      End If

      ' When this later label exists it replaces the value above. For example
      ' ">99.8%&nbsp;positive feedback<" gives "99.8%&nbsp;positive feedback", which is cut after
      ' the "%" and read as 99.8.
      i = InStr(1, HTMLInLowercase, ";positive feedback<")
      If i > 0 Then
        i = InStrRev(HTMLInLowercase, ">", i)
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</")
          If i2 > 0 Then
            Auction.FeedbackPositivePercentage = Mid(HTML, i + 1, i2 - i - 1)

            i = InStr(1, Auction.FeedbackPositivePercentage, "%")
            If i > 0 Then
              Auction.FeedbackPositivePercentage = Left(Auction.FeedbackPositivePercentage, i)
            End If
            Auction.FeedbackPositivePercentage = Replace(Auction.FeedbackPositivePercentage, "%", "")
            Auction.FeedbackPositivePercentage = Val(Auction.FeedbackPositivePercentage)
          End If
        End If
      End If



      Auction.MinimumBid = ""

      ' `"minToBidPrice":"` is 17 characters, so the price runs to the next `",`.
      i = InStr(1, HTML, Chr(34) & "minToBidPrice" & Chr(34) & ":" & Chr(34))
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, Chr(34) & "," & "")
        If i2 > 0 Then
          Auction.MinimumBid = Mid(HTML, i + 17, i2 - i - 17)
        End If
      End If

      If Auction.MinimumBid = "" Then
        ' ">(enter more than " is 18 characters; the amount runs to the closing bracket and span.
        i = InStr(1, HTMLInLowercase, ">(enter more than ")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, ")</span>")
          If i2 > 0 Then
            Auction.MinimumBid = Mid(HTML, i + 18, i2 - i - 18)
            Auction.MinimumBid = Replace(Auction.MinimumBid, "</font>", "")
            Auction.MinimumBid = Replace(Auction.MinimumBid, vbCrLf, " ")
          End If
        End If
      End If

      If Auction.MinimumBid = "" Then
        ' The four markers are tried in order; each leaves the amount 17 characters after its
        ' start, and the "more than " and " or more" words are removed afterwards.
        i = InStr(1, HTMLInLowercase, "vi-c-fsmt" & Chr(34) & ">" & "(enter")
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, "vi-c-fsmt" & Chr(34) & ">" & "enter ")
        End If
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, Chr(34) & "top:-8px" & Chr(34) & ">enter ")
        End If
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, " bid-note" & Chr(34) & ">enter ")
        End If
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, " or more")
          If i2 > 0 Then
            ' When the placeholder text appears just before " or more" on an older layout, the
            ' amount is taken up to the closing span instead.
            If InStr(i2 - 5, HTMLInLowercase, "##1##") <> 0 AndAlso newTemplate = False Then
              i2 = InStr(i, HTMLInLowercase, "</span>")
            End If
          End If

          If i2 = 0 Then
            i2 = InStr(i, HTMLInLowercase, "</span>")
          End If

          If i2 > 0 Then
            Auction.MinimumBid = Mid(HTML, i + 17, i2 - i - 17)
            Auction.MinimumBid = Replace(Auction.MinimumBid, "more than ", "")
            Auction.MinimumBid = Replace(Auction.MinimumBid, " or more", "")
            Auction.MinimumBid = Replace(Auction.MinimumBid, "</font>", "")
            Auction.MinimumBid = Replace(Auction.MinimumBid, vbCrLf, " ")

            ' Anything from a closing div on is cut, for layouts where the amount shares a block
            ' with other text.
            i2 = InStr(Auction.MinimumBid, "</div>")
            If i2 > 0 Then
              Auction.MinimumBid = Mid(Auction.MinimumBid, 1, i2 - 1)
            End If
          End If
        End If
      End If

      Auction.BuyItNowPrice = ""

      ' The Buy It Now price is taken in three steps, each overwriting the last: the labelled
      ' span, then the binprice field, then the price label below.
      i = InStr(1, HTMLInLowercase, ">buy it now:<")
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "<span>")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</span>")
          If i2 > 0 Then
            Auction.BuyItNowPrice = Mid(HTML, i + 6, i2 - i - 6).Trim
          End If
        End If
      End If

      ' `binprice":"` is eleven characters.
      i = InStr(1, HTMLInLowercase, "binprice" & Chr(34) & ":" & Chr(34))
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, Chr(34) & "," & "")
        If i2 > 0 Then
          Auction.BuyItNowPrice = Mid(HTML, i + 11, i2 - i - 11)
        End If
      End If

      i = InStr(1, HTMLInLowercase, ">price:<")
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, "saledscprc")
      End If

      ' j is an itemprop price marker found after the price label, or after the page start when
      ' there is no label.
      j = InStr(i + 1, HTMLInLowercase, ("itemprop=" & Chr(34) & "price" & Chr(34) & ">"))

      ' Without a price label, the itemprop marker counts only when the page also shows a Buy It
      ' Now button; otherwise j is cleared.
      If i = 0 Then
        If InStr(1, HTMLInLowercase, ">buy it now</a>") > 0 Or InStr(1, HTMLInLowercase, ("<i>buy it now</i>")) > 0 Then
          i = j
        Else
          j = 0
        End If
      End If

      ' The later of the label and the itemprop marker is used, and the price is the text between
      ' the preceding `">` and the next closing span.
      If j > i Then i = j

      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "</span>")
        If i > 0 Then
          j = InStrRev(HTMLInLowercase, Chr(34) & ">", i)
          If j > 0 Then
            Closes = Mid(HTML, j + 2, i - j - 2).Trim

            ' Placeholder wording in place of an amount leaves the earlier price unchanged.
            If InStr(1, Closes, "See price at checkout") = 0 And InStr(1, Closes, "See details") = 0 Then
              Auction.BuyItNowPrice = Closes
            End If

            'new Exchange 2013 method 
            If InStr(Auction.BuyItNowPrice, "Discounted price") > 0 Then
              ' From the closing span after the price, the text up to the next div is reduced to
              ' what follows its first ">", stops at the next closing span and is cut before any
              ' HTML comment.
              j = InStr(j, HTML, "</span>")
              If j > 0 Then
                i = InStr(j, HTML, "</div>")
                If i > 0 Then
                  Auction.BuyItNowPrice = Mid(HTML, j + 7, i - j - 7)
                  j = InStr(Auction.BuyItNowPrice, ">")
                  If j > 0 Then
                    Auction.BuyItNowPrice = Mid(Auction.BuyItNowPrice, j + 1)
                  End If
                  j = InStr(Auction.BuyItNowPrice, "</span>")
                  If j > 0 Then
                    Auction.BuyItNowPrice = Mid(Auction.BuyItNowPrice, 1, j - 1)
                  End If
                  Auction.BuyItNowPrice = Replace(Auction.BuyItNowPrice, "</span>", "")
                  j = InStr(1, Auction.BuyItNowPrice, "<" & "!--")
                  If j > 0 Then
                    Auction.BuyItNowPrice = Auction.BuyItNowPrice.Substring(0, j - 1).Trim
                  End If
                End If
              End If
            End If


            ' When the price text is the original price, the discounted price block is read
            ' instead and its label text removed.
            If InStr(Auction.BuyItNowPrice, "Original price</b>") > 0 Then
              i = InStr(1, HTMLInLowercase, ">discounted price</b>")
              If i > 0 Then
                i = InStr(i, HTMLInLowercase, "</span>")
                If i > 0 Then
                  j = InStrRev(HTMLInLowercase, Chr(34) & ">", i)
                  If j > 0 Then
                    Auction.BuyItNowPrice = Mid(HTML, j + 2, i - j - 2).Trim
                    Auction.BuyItNowPrice = Replace(Auction.BuyItNowPrice, "</font>", "")
                    Auction.BuyItNowPrice = Replace(Auction.BuyItNowPrice, vbCrLf, " ")

                    Auction.BuyItNowPrice = Replace(Auction.BuyItNowPrice, "Discounted price</b>", "")
                  End If
                End If
              End If
            End If


          End If
        End If
      End If

      Auction.CurrentBid = ""

      ' `"bidprice":"` is twelve characters; the visible labels below are used only when this
      ' field is absent.
      i = InStr(1, HTMLInLowercase, Chr(34) & "bidprice" & Chr(34) & ":" & Chr(34))
      If i > 0 Then
        i2 = InStr(i, HTMLInLowercase, Chr(34) & "," & "")
        If i2 > 0 Then
          Auction.CurrentBid = Mid(HTML, i + 12, i2 - i - 12)
        End If
      End If

      If Auction.CurrentBid = "" Then
        If newTemplate = True Then
          i = InStr(1, HTMLInLowercase, ">sold for:<")
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">winning bid:<")
          End If

          i2 = InStr(1, HTMLInLowercase, ">current bid:<")

          ' "current bid:" is preferred when it appears before the sold or winning label, so the
          ' earliest of the two is used.
          If i > i2 And i2 <> 0 Then i = i2

          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "bidprice" & Chr(34))

            If i2 = 0 Then
              i2 = InStr(i, HTMLInLowercase, Chr(34) & "prcisum" & Chr(34) & ">")
            End If

            If i2 = 0 Then
              i2 = InStr(i, HTMLInLowercase, "cvipprice" & Chr(34) & ">")
            End If

            If i2 > 0 Then
              i = InStr(i2, HTMLInLowercase, "</span>")
              If i > 0 Then
                ' Skips ten characters past the price marker, then keeps only the text after the
                ' first ">" left in the cut.
                Auction.CurrentBid = Mid(HTML, i2 + 10, i - i2 - 10)
                i = InStr(Auction.CurrentBid, ">")
                If i > 0 Then
                  Auction.CurrentBid = Mid(Auction.CurrentBid, i + 1)
                End If
              End If
            ElseIf i2 = 0 Then
              ' Used only when none of the three price markers follows the label; the amount sits
              ' between the next `">` and closing span.
              i2 = InStr(i, HTMLInLowercase, "vi-price")
              If i2 > 0 Then
                i2 = InStr(i2 + 13, HTMLInLowercase, Chr(34) & ">")
                If i2 > 0 Then
                  i = InStr(i2, HTMLInLowercase, "</span>")
                  If i > 0 Then
                    Auction.CurrentBid = Mid(HTML, i2 + 2, i - i2 - 2)
                    i = InStr(Auction.CurrentBid, ">")
                    If i > 0 Then
                      Auction.CurrentBid = Mid(Auction.CurrentBid, i + 1)
                    End If
                  End If
                End If
              End If
            End If
          End If
        Else
          ' Older layout within this branch: the label is followed by a price element, and the
          ' amount is the text before its closing span.
          i = InStr(1, HTMLInLowercase, ">current bid:<")
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">winning bid:<")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">sold for:")
          End If

          If i > 0 Then

            Dim i6 As Integer = i
            i = InStr(i, HTMLInLowercase, "-prcp")
            If i = 0 Then
              i = InStr(i6, HTMLInLowercase, "cvipprice")
            End If
            If i > 0 Then
              i = InStr(i, HTMLInLowercase, "</span>")
              If i > 0 Then
                i6 = InStrRev(HTMLInLowercase, Chr(34) & ">", i)
                If i6 > 0 Then
                  Auction.CurrentBid = Mid(HTML, i6 + 2, i - i6 - 2).Trim
                  Auction.CurrentBid = Replace(Auction.CurrentBid, "</font>", "")
                  Auction.CurrentBid = Replace(Auction.CurrentBid, vbCrLf, " ")

                  ' A price shown as "original price" is replaced by the text of the discounted
                  ' price span that follows.
                  If InStr(1, Auction.CurrentBid.ToLower, "original price") > 0 Then
                    i = InStr(i, HTMLInLowercase, ">discounted price<")
                    If i > 0 Then
                      i = InStr(i + 1, HTMLInLowercase, ">")
                      If i > 0 Then
                        i6 = InStr(i, HTMLInLowercase, "</span>")

                        If i > 0 Then
                          Auction.CurrentBid = Mid(HTML, i + 1, i6 - i - 1).Trim
                          Auction.CurrentBid = Replace(Auction.CurrentBid, "</font>", "")
                          Auction.CurrentBid = Replace(Auction.CurrentBid, vbCrLf, " ")
                        End If
                      End If
                    End If

                  End If

                End If
              End If


            End If
          End If

        End If
      End If

      ' A finished Buy It Now listing has no running bid, so any amount found above is cleared.
      If InStr(1, HTML, ">This Buy It Now listing has ended.") > 0 Then
        Auction.CurrentBid = ""
      End If

      Auction.NumberOfBids = 0
      ' A link to the bid history marks a listing with bids; the count is then read from the
      ' element after it.
      i = InStr(1, HTML, "http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids")
      If i = 0 Then
        i = InStr(1, HTML, "http://offer.ebay.ca/ws/eBayISAPI.dll?ViewBids")
      End If
      If i = 0 Then
        i = InStr(1, HTML, "/viewbids/")
      End If

      If i > 0 Then
        i2 = i
        i = InStr(i, HTMLInLowercase, "vi-bidc")
        If i = 0 Then
          i = InStr(i2, HTMLInLowercase, "v4-36")
        End If
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</span>")
          If i2 > 0 Then
            ' The count text is cut after the first ">", before any closing link, freed of two
            ' span tags and cut at its first space, so "5 bids" gives 5.
            Closes = Mid(HTML, i + 2, i2 - i - 2)
            i = InStr(Closes, "</a>")
            If i > 0 Then
              Closes = Left(Closes, i - 1)
            End If
            i = InStr(1, Closes, ">")
            If i > 0 Then
              Closes = Mid(Closes, i + 1)
            End If

            Closes = Replace(Closes, "<span id=" & Chr(34) & "qty-test" & Chr(34) & ">", "")
            Closes = Replace(Closes, "<span id=" & Chr(34) & Chr(34) & ">", "")
            i = InStr(1, Closes, " ")
            If i > 0 Then
              Closes = Left(Closes, i - 1)
            End If
            Auction.NumberOfBids = Val(Closes)
          End If
        End If

      Else
        ' Without a bid history link, the count is the text between the `">` before "> <span>bid"
        ' and the next closing tag.
        i = InStr(1, HTMLInLowercase, "> <span>bid")
        If i > 0 Then
          i2 = InStrRev(HTMLInLowercase, Chr(34) & ">", i)
          If i2 > 0 Then
            i3 = InStr(i2, HTMLInLowercase, "</")
            If i3 > 0 Then
              Auction.NumberOfBids = Mid(HTML, i2 + 2, i3 - i2 - 2)
            End If
          End If
        End If
      End If

      Auction.HighBidder = ""
      If InStr(1, HTML, ">This is a private listing and your identity") > 0 Then
        Auction.HighBidder = "Private"
      End If

      ' An accepted offer counts as one bid, so the bid history page below is still fetched.
      If InStr(1, HTML, " accepted your offer of ") > 0 Then
        Auction.NumberOfBids = 1
      End If

      ' The bid history page is fetched under the same account as the item page; a private listing
      ' notice sets the high bidder to "Private".
      If Auction.NumberOfBids > 0 Then
        Dim HTML2 As String
        HTML2 = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids&item=" & ItemNumber, userID)
        If InStr(1, HTML2, "private listing - bidders' identities protected<") > 0 Then
          Auction.HighBidder = "Private"
        End If

        i = InStr(1, HTML2, ">Bidder<")
        If i = 0 Then
          i = InStr(1, HTML2, ">Offer history<")
        End If
        If i = 0 Then
          i = InStr(1, HTML2, ">Bid history<")
        End If
        If i > 0 Then

          i3 = i
          i = InStr(i, HTML2, "cc-text-spans--BOLD")
          If i = 0 Then
            i = InStr(i3, HTML2, Chr(34) & "ui-text-span__BOLD")
          End If
          If i > 0 Then
            i2 = InStr(i, HTML2, "</span>")
            If i2 > 0 Then
              ' The bidder name starts 21 characters past the bold marker and runs to the closing
              ' span, keeping only what follows any `">` inside.
              Closes = Mid(HTML2, i + 21, i2 - i - 21).Trim
              i2 = InStr(1, Closes, Chr(34) & ">")

              If i2 > 0 Then
                Closes = Mid(Closes, i2 + 2)
              End If
              Auction.HighBidder = HttpUtility.HtmlDecode(Closes)
              Auction.HighBidder = HttpUtility.UrlDecode(Auction.HighBidder)
            End If
          End If
        End If
      End If

      Auction.DutchBidders = ""
      Auction.Bidders = ""
      ' A remaining or total quantity above 1 marks a multi-item listing; its high bidder is
      ' always "Dutch" and the bid count is cleared before it is recounted below.
      If Auction.Quantity > 1 Or Val(AvailableQty) > 1 Then
        'if this is a dutch auction the high bidder, no matter what, is going to equal "dutch"
        Auction.HighBidder = "Dutch"
        Auction.NumberOfBids = ""
        ' When the seller is one of the stored accounts, the bid page is fetched under the
        ' seller's own session with CheckCookies run first.
        If IsMyAccount(Auction.Seller) Then
          Dim AuctionOwner As String = Auction.Seller

          CheckCookies(AuctionOwner)
          HTML = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBidsLogin&item=" & ItemNumber, AuctionOwner)
          If HTML = "" Or HTML Is Nothing Then
            Auction.Valid = False
            Exit Function
          End If

          If InStr(1, HTML, "private listing - bidders' identities protected<") > 0 Then
            Auction.HighBidder = "Private"
          End If

          HTMLInLowercase = HTML.ToLower

          Dim Bidders As Integer
          i = InStr(1, HTMLInLowercase, "<b>bidder</b>")
          If i = 0 Then
            i = InStr(1, HTML, ">Buyers History</td>")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">purchase history<")
          End If

          Bidders = 0
          If i > 0 Then
            ' Each "onheadnav" anchor after the bidder header adds one name, taken as the link
            ' text before "</a>", to the comma-separated DutchBidders list.
            Do
              i = InStr(i + 1, HTMLInLowercase, Chr(34) & "onheadnav" & Chr(34))
              If i > 0 Then
                i = InStr(i, HTMLInLowercase, "</a>")
                If i > 0 Then
                  i2 = InStrRev(HTMLInLowercase, ">", i)
                  If i2 > 0 Then
                    Closes = Mid(HTML, i2 + 1, i - i2 - 1).Trim
                    Closes = HttpUtility.HtmlDecode(Closes)
                    Closes = HttpUtility.UrlDecode(Closes)

                    Bidders = Bidders + 1
                    If Auction.DutchBidders = "" Then
                      Auction.DutchBidders = Closes
                    Else
                      Auction.DutchBidders = Auction.DutchBidders & "," & Closes
                    End If
                  End If
                End If
              End If
            Loop Until i = 0

            If Bidders > 0 Then
              Auction.NumberOfBids = Bidders
            End If

          End If
        ElseIf NordaZoDataset.Tables("Users").Rows.Count > 0 Then
          ' Otherwise each stored user fetches the public bid history in turn; the list is rebuilt
          ' from empty for each user.
          For RowIndex As Integer = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
            Auction.DutchBidders = ""

            Dim AuctionOwner As String = NordaZoDataset.Tables("Users").Rows(RowIndex)("UserID")
            Dim HistoryHTML As String
            Dim HTMLLowercase As String

            CheckCookies(AuctionOwner)
            HistoryHTML = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids&item=" & ItemNumber, AuctionOwner)
            If HistoryHTML = "" Or HistoryHTML Is Nothing Then
              Auction.Valid = False
              Exit Function
            End If

            If InStr(1, HistoryHTML, "private listing - bidders' identities protected<") > 0 Then
              Auction.HighBidder = "Private"
            End If

            HTMLLowercase = HistoryHTML.ToLower

            Dim Bidders As Integer
            i = InStr(1, HTMLLowercase, ">buyers history<")
            If i = 0 Then
              i = InStr(1, HTMLLowercase, "<b>bidder</b>")
            End If
            If i = 0 Then
              i = InStr(1, HTMLLowercase, ">purchase history<")
            End If
            ' i4 marks where the offer history starts; when it is absent it is set to the page
            ' length so no name lies beyond it.
            i4 = InStr(1, HistoryHTML, ">Offer history<")
            If i4 = 0 Then
              i4 = Len(HistoryHTML)
            End If

            Bidders = 0
            If i > 0 Then
              Do
                Closes = ""
                i = InStr(i + 1, HTMLLowercase, Chr(34) & "onheadnav" & Chr(34))
                If i > 0 Then
                  i = InStr(i, HTMLLowercase, "</a>")
                  If i > 0 Then
                    i2 = InStrRev(HTMLLowercase, ">", i)
                    If i2 > 0 Then
                      Closes = Mid(HistoryHTML, i2 + 1, i - i2 - 1).Trim
                      Closes = HttpUtility.HtmlDecode(Closes)
                      Closes = HttpUtility.UrlDecode(Closes)

                      ' A name found past the offer history start counts only if its table row
                      ' contains "accepted".
                      If i > i4 Then
                        i2 = InStr(i2, HistoryHTML, "</tr>")
                        If i2 > 0 Then
                          Dim strJunk As String = Mid(HistoryHTML, i, i2 - i).ToLower

                          If InStr(1, strJunk, "accepted") = 0 Then
                            Closes = ""
                          End If
                        End If
                      End If

                      If Closes <> "" Then
                        Bidders = Bidders + 1
                        If Auction.DutchBidders = "" Then
                          Auction.DutchBidders = Closes
                        Else
                          Auction.DutchBidders = Auction.DutchBidders & "," & Closes
                        End If
                      End If

                    End If
                  End If
                End If
              Loop Until i = 0

              If Bidders > 0 Then
                Auction.NumberOfBids = Bidders
              End If

              ' The loop stops at the first user for whom FindDutch accepts the collected list,
              ' leaving that user's list in DutchBidders.
              If FindDutch(Auction.DutchBidders) Then
                Exit For
              End If
            End If
          Next
        End If

      End If

      Auction.Notes = ""

      ' This branch never reads a start date, so StartDate is the time of the call and Duration
      ' stays empty.
      Auction.StartDate = Now
      Auction.Duration = ""
      Auction.Shipping = ""

      ' Only this exact region text takes shipping from the separate UK shipping request, made
      ' without any account.
      If NordaZoDataset.Tables("Settings").Rows(0)("RegionName") = "Ireland, Sweden, United Kingdom" Then
        Dim ShippingHTML As String
        ShippingHTML = OpenURL("http://frame.ebay.co.uk/ws/eBayISAPI.dll?NextGenGetItemShippingCost&quantity=1&country=3&item=" & ItemNumber & "&mode=1&btn=shGetRates&zipCode=&_", "")

        ShippingHTML = HttpUtility.HtmlDecode(ShippingHTML)

        ' Free postage leaves Shipping empty; otherwise the first pound sign after the service
        ' label starts the amount.
        i = InStr(1, ShippingHTML, ">Free P&P<")
        If i > 0 Then Auction.Shipping = ""

        If i = 0 Then
          i = InStr(1, ShippingHTML, ">Service<")
          If i > 0 Then
            i = InStr(i, ShippingHTML, "£")
            If i > 0 Then
              ' The response escapes the slash in the closing div, so the amount ends at that
              ' escaped tag and is prefixed with "GBP " before CleanPrice.
              i2 = InStr(i, ShippingHTML, "<\/div")
              If i2 > 0 Then
                Closes = Mid(ShippingHTML, i + 1, i2 - i - 1).Trim
                Closes = "GBP " & Closes
                Auction.Shipping = CleanPrice(Closes)
              End If
            End If
          End If
        End If

      Else
        ' Any of the three markers confirms a shipping cost on the page; the new template then
        ' reads from the fshippingcost marker itself.
        i = InStr(1, HTMLInLowercase, "vi-is1-sh-srvccost")
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, ">shipping:</td>")
        End If
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, Chr(34) & "fshippingcost" & Chr(34))
        End If
        If i > 0 Then

          If newTemplate = True Then
            i = InStr(1, HTMLInLowercase, Chr(34) & "fshippingcost" & Chr(34))
            If i > 0 Then
              i = InStr(i, HTMLInLowercase, "<span>")
              If i > 0 Then
                i2 = InStr(i, HTMLInLowercase, "</span>")
                If i2 > 0 Then
                  Closes = Mid(HTML, i + 6, i2 - i - 6)
                  i = InStr(1, Closes, " --") 'This is for orders outside the US, we want to ignore this
                  If i > 0 Then
                    Closes = Mid(Closes, 1, i - 1)
                  End If

                  ' Text starting with "check" is not an amount and leaves Shipping empty; an
                  ' empty cut means the cost must be calculated.
                  If Closes <> "" Then
                    If Left(Closes.ToLower, 5) = "check" Then
                      Closes = "" 'Lets do a blank
                    Else
                      If Closes.Contains("GBP ") Then
                        CurrencyCode = "GBP "
                      End If

                      Auction.Shipping = CleanPrice(Closes)
                      Auction.Shipping = Replace(Auction.Shipping, "</font>", "")
                      Auction.Shipping = Replace(Auction.Shipping, vbCrLf, " ")

                      ' CleanPrice output "FREE" is stored as "free".
                      If Auction.Shipping = "FREE" Then
                        Auction.Shipping = "free"
                      End If
                    End If
                  Else
                    Auction.CalculateShipping = True
                    Auction.Shipping = ""
                  End If
                End If
              End If
            End If
          Else
            ' Older layout: the amount is the text between the first ">" at least 15 characters
            ' past the marker and the next "<".
            i = InStr(i + 15, HTMLInLowercase, ">")
            If i > 0 Then
              i2 = InStr(i + 1, HTMLInLowercase, "<")
              If i2 > 0 Then
                Closes = Mid(HTML, i + 1, i2 - i - 1)
                i = InStr(1, Closes, " --") 'This is for orders outside the US, we want to ignore this
                If i > 0 Then
                  Closes = Mid(Closes, 1, i - 1)
                End If

                If Closes <> "" Then
                  If Left(Closes.ToLower, 5) = "check" Then
                    Closes = "" 'Lets do a blank
                  Else
                    Auction.Shipping = CleanPrice(Closes)
                    Auction.Shipping = Replace(Auction.Shipping, "</font>", "")
                    Auction.Shipping = Replace(Auction.Shipping, vbCrLf, " ")
                  End If
                Else
                  Auction.CalculateShipping = True
                  Auction.Shipping = ""
                End If

              End If
            End If
          End If
        End If
      End If

      ' A Calculate link with no amount found also marks shipping as calculated.
      If Auction.Shipping = "" AndAlso InStr(1, HTMLInLowercase, ">calculate</a>") > 0 Then
        Auction.CalculateShipping = True
      End If

      Auction.StartingBid = ""
      i = InStr(1, HTMLInLowercase, ">starting bid:<")
      i2 = i
      ' The starting bid is read from the price element after its label and is copied into
      ' CurrentBid, replacing any current bid found above.
      If i > 0 Then
        If newTemplate = False Then
          i = InStr(i, HTMLInLowercase, "-prcp")
        Else
          i = InStr(i, HTMLInLowercase, "id=" & Chr(34) & "prcisum_bidprice")
        End If
        If i = 0 Then
          i = InStr(i2, HTMLInLowercase, "vi-price")
        End If
        If i > 0 Then
          i = InStr(i, HTMLInLowercase, "</span>")
          If i > 0 Then
            i2 = InStrRev(HTMLInLowercase, Chr(34) & ">", i)
            If i2 > 0 Then
              Auction.StartingBid = Mid(HTML, i2 + 2, i - i2 - 2).Trim
              Auction.StartingBid = Replace(Auction.StartingBid, "</font>", "")
              Auction.StartingBid = Replace(Auction.StartingBid, vbCrLf, " ")
              Auction.CurrentBid = Auction.StartingBid
            End If
          End If
        End If
      End If


      ' Both reserve checks can match; the "not met" check runs last, so it wins when both appear.
      If InStr(1, HTMLInLowercase, ">reserve met<") > 0 Then
        Auction.Reserve = True
        Auction.ReserveMet = True
      End If

      If InStr(1, HTMLInLowercase, ">reserve not met<") > 0 Or InStr(1, HTML, ">Reserve <b class=" & Chr(34) & "g-hdn" & Chr(34) & ">price</b>not met</a>") > 0 Then
        Auction.Reserve = True
        Auction.ReserveMet = False
      End If

      Auction.ImmediatePaymentRequired = False
      ' Set only when a download is attempted and does not throw; each later picture source is
      ' tried only while it is still False.
      Dim AuctionImageSaved As Boolean = False
      Dim strPicture As String

      ' Three preview markers are tried, then element ids numbered 10 to 50; i stays at the first
      ' match because later ids are searched only while it is 0.
      i = InStr(1, Auction.HTML, "class=" & Chr(34) & "ItemPreviewBox_img" & Chr(34))

      If i = 0 Then
        i = InStr(1, Auction.HTML, " ItemPreviewBox_img" & Chr(34))
      End If

      If i = 0 Then
        i = InStr(1, Auction.HTML, "id=" & Chr(34) & "vv4-27_a" & Chr(34) & " href=" & Chr(34) & "javascript:;" & Chr(34))
      End If

      For j = 10 To 50
        If i = 0 Then
          i = InStr(1, Auction.HTML, "id=" & Chr(34) & "vv4-" & j & "_a" & Chr(34) & " href=" & Chr(34) & "javascript:;" & Chr(34))
        End If
      Next j

      If i > 0 Then
        ' `<img src="` is ten characters, so the address runs from there to the next quote.
        i = InStr(i, Auction.HTML, "<img src=" & Chr(34) & "")
        If i > 0 Then
          i2 = InStr(i + 10, Auction.HTML, Chr(34))
          If i2 > 0 Then
            strPicture = Mid(Auction.HTML, i + 10, i2 - i - 10)
          End If
        End If

        ' Downloads only http addresses and only when the item's picture file is not already in
        ' the Auctions folder; download errors are swallowed.
        If Left(strPicture, 7).ToLower = "http://" AndAlso File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
          Try
            DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
            AuctionImageSaved = True
          Catch
          End Try
        End If
      End If

      If AuctionImageSaved = False Then
        ' The main image element is used next, accepting https as well; `src="` is five
        ' characters.
        i = InStr(1, Auction.HTML, "<img id=" & Chr(34) & "icImg")
        If i > 0 Then
          i = InStr(i, Auction.HTML, "src=" & Chr(34))
          If i > 0 Then
            i2 = InStr(i + 5, Auction.HTML, Chr(34))
            If i2 > 0 Then
              strPicture = Mid(Auction.HTML, i + 5, i2 - i - 5)

              If Left(strPicture, 7).ToLower = "http://" Or Left(strPicture, 8).ToLower = "https://" Then
                If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                  Try
                    DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                    AuctionImageSaved = True
                  Catch
                  End Try
                End If
              End If
            End If
          End If
        End If
      End If

      If AuctionImageSaved = False Then
        ' `og:image" content="` is 19 characters, so the cut starts at the image address and ends
        ' at `">`.
        i = InStr(1, Auction.HTML, "og:image" & Chr(34) & " content=" & Chr(34) & "http://i.ebayimg.com")
        If i > 0 Then
          i2 = InStr(i, Auction.HTML, Chr(34) & ">")
          If i2 > 0 Then
            strPicture = Mid(Auction.HTML, i + 19, i2 - i - 19)

            If Left(strPicture, 7).ToLower = "http://" Then
              If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                Try
                  DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                  AuctionImageSaved = True
                Catch
                End Try
              End If
            End If
          End If
        End If

      End If

      If AuctionImageSaved = False Then
        ' `itemprop="image" src="` is 22 characters.
        i = InStr(1, Auction.HTML, "itemprop=" & Chr(34) & "image" & Chr(34) & " src=" & Chr(34))
        If i > 0 Then
          i2 = InStr(i + 22, Auction.HTML, Chr(34))
          If i2 > 0 Then
            strPicture = Mid(Auction.HTML, i + 22, i2 - i - 22)

            If Left(strPicture, 7).ToLower = "http://" Then
              If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                Try
                  DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                  AuctionImageSaved = True
                Catch
                End Try
              End If
            End If
          End If
        End If
      End If

      If AuctionImageSaved = False Then
        ' Image hosts numbered 0 to 99 are tried and the loop stops at the first one present in
        ' the page.
        For i2 = 0 To 99
          i = InStr(1, Auction.HTML, "og:image" & Chr(34) & " content=" & Chr(34) & "http://i" & i2 & ".ebayimg.com")
          If i > 0 Then
            Exit For
          End If
        Next i2

        If i > 0 Then
          i2 = InStr(i, Auction.HTML, Chr(34) & ">")
          If i2 > 0 Then
            strPicture = Mid(Auction.HTML, i + 19, i2 - i - 19)

            If Left(strPicture, 7).ToLower = "http://" Then
              If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                Try
                  DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                  AuctionImageSaved = True
                Catch
                End Try
              End If
            End If
          End If
        End If
      End If


      If AuctionImageSaved = False Then
        i = InStr(1, Auction.HTML, "<img src=" & Chr(34) & "http://i.ebayimg.com")

        If i = 0 Then
          j = 0
          ' This loop has no exit, so when several numbered hosts appear, the highest-numbered one
          ' found is used.
          For i2 = 0 To 100
            j = InStr(1, Auction.HTML, "<img src=" & Chr(34) & "http://i" & i2 & ".ebayimg.com")
            If j > 0 Then
              i = j
            End If
          Next i2
        End If

        If i > 0 Then
          ' The address ends at a quote followed by a space, the end of the src attribute in this
          ' layout.
          i2 = InStr(i, Auction.HTML, Chr(34) & " ")
          If i2 > 0 Then
            strPicture = Mid(Auction.HTML, i + 10, i2 - i - 10)

            If Left(strPicture, 7).ToLower = "http://" Then
              If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                Try
                  DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                  AuctionImageSaved = True
                Catch
                End Try
              End If
            End If
          End If
        End If
      End If

    Else
      ' Older page layout, used when none of the template markers matched; it fills the same
      ' fields with different markers.
      Auction.Title = ""

      ' The second itemtitle element holds the title; `class="itemtitle">` is 18 characters.
      i = InStr(1, HTMLInLowercase, "class=" & Chr(34) & "itemtitle" & Chr(34) & ">")
      If i > 0 Then
        i = InStr(i + 1, HTMLInLowercase, "class=" & Chr(34) & "itemtitle" & Chr(34) & ">")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</")
          If i2 > 0 Then
            Auction.Title = Mid(HTML, i + 18, i2 - i - 18)
            Auction.Title = Auction.Title.Trim

            Auction.Title = HttpUtility.HtmlDecode(Auction.Title)
            Auction.Title = HttpUtility.UrlDecode(Auction.Title)

            Auction.Title = Replace(Auction.Title, vbCrLf, "")
            Auction.Title = Replace(Auction.Title, vbTab, "")
          End If
        End If
      End If
      If Auction.Title = "" Then
        ' Fallback when no title was found: the page title span's text after its last `">`.
        i = InStr(1, HTMLInLowercase, "<span class=" & Chr(34) & "pagetitle" & Chr(34) & ">")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</span>")
          If i2 > 0 Then
            j = InStrRev(HTMLInLowercase, Chr(34) & ">", i2)
            If j > 0 Then
              Auction.Title = Mid(HTML, j + 2, i2 - j - 2)
              Auction.Title = Auction.Title.Trim

              Auction.Title = HttpUtility.HtmlDecode(Auction.Title)
              Auction.Title = HttpUtility.UrlDecode(Auction.Title)

              Auction.Title = Replace(Auction.Title, vbCrLf, "")
              Auction.Title = Replace(Auction.Title, vbTab, "")
            End If

          End If
        End If
      End If

      If NordaZoDataset.Tables("Settings").Rows(0)("ConvertTitlesToLowercase") = True AndAlso Len(Auction.Title) > 2 Then
        Dim firstLetter As String = UCase(Mid(Auction.Title, 1, 1))
        Auction.Title = firstLetter & LCase(Mid(Auction.Title, 2))
      End If

      Closes = ""

      ' Without Exchange2007 the closing time is taken from the time-left span, ending at the
      ' first time zone abbreviation found.
      If Exchange2007 = False Then

        i = InStr(1, HTML, "id=" & Chr(34) & "DetailsTimeLeft" & Chr(34) & ">")
        If i > 0 Then
          j = InStr(i, HTML, "</span>")

          If j > 0 Then
            Dim temp As String = Mid(HTML, i, j - i)
            i2 = InStr(temp, "PDT)")

            If i2 = 0 Then
              i2 = InStr(temp, "PDT<")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "PST)")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "PST<")
            End If


            If i2 = 0 Then
              i2 = InStr(temp, "EST<")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "EST)")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "EDT<")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "EDT)")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "AEST<")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "AEST)")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "MESZ<")
            End If

            If i2 = 0 Then
              i2 = InStr(temp, "MESZ)")
            End If

            If i2 > 0 Then

              j = InStrRev(temp, ">", i2)

              If j > 0 Then
                ' The cut runs from after the last ">" to two characters past the abbreviation's
                ' start; with ">" at 20 and "PDT)" at 45, Mid(temp, 21, 27) ends at "T" and
                ' excludes the bracket.
                Closes = Mid(temp, j + 1, i2 - j + 2)

                If Left(Closes, 1) = "(" Then
                  Closes = Mid(Closes, 2)
                End If

                If Right(Closes, 1) = ")" Then
                  Closes = Left(Closes, Len(Closes) - 1)
                End If
              End If
            End If
          End If
        Else
          ' With no time-left span, a titled page that shows an ended marker closes now, and any
          ' other titled page closes in 30 days.
          If Auction.Title <> "" Then
            If InStr(1, HTML, "This item has ended.") > 0 Or InStr(1, HTML, ">This item has ended with Buy it Now.<") > 0 Or InStr(1, HTML, "This listing has ended.") > 0 Or InStr(1, HTML, ">You won this auction.") > 0 Then
              Auction.Closes = Now
            Else
              Auction.Closes = Now.AddDays(30)
            End If
          End If

        End If

        If Closes <> "" Then
          ' The last word, the zone abbreviation, is dropped before parsing, and TimeZoneOffset is
          ' added to the result.
          i = InStrRev(Closes, " ")
          If i > 0 Then
            Closes = Left(Closes, i - 1)

            Try
              If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                Auction.Closes = ConvertToStandardDate(Closes)
              Else
                Auction.Closes = CDate(Closes)
              End If
              Auction.Closes = Auction.Closes.AddHours(TimeZoneOffset)

            Catch
              Auction.Valid = False
              Return Auction
            End Try

          End If
        End If

      End If

      Closes = ""

      If Exchange2007 = True Then

        i = InStr(1, HTML, "id=" & Chr(34) & "DetailsTimeLeft" & Chr(34) & ">")
        If i > 0 Then
          j = InStr(i, HTML, "</span>")

          If j > 0 Then
            Dim temp As String = Mid(HTML, i, j - i)

            ' With Exchange2007 the date is read from the nobr element, bracketed or not depending
            ' on whether a section title is present, then passed through DateFromText.
            If InStr(1, temp, "sectiontitle") > 0 Then
              i = InStr(1, temp, "<nobr>")
              If i > 0 Then
                i2 = InStr(i, temp, "</nobr>")
                If i2 > 0 Then
                  Closes = Mid(temp, i + 6, i2 - i - 6)
                End If
              End If
            Else
              i = InStr(1, temp, "<nobr>(")
              If i > 0 Then
                i2 = InStr(i, temp, ")</nobr>")
                If i2 > 0 Then
                  Closes = Mid(temp, i + 7, i2 - i - 7)
                End If
              End If
            End If


            Closes = DateFromText(Closes)


            ' Unlike the other closing-time parses, no TimeZoneOffset is added here.
            Try
              If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                Auction.Closes = ConvertToStandardDate(Closes)
              Else
                Auction.Closes = CDate(Closes)
              End If
            Catch
              Auction.Valid = False
              Return Auction
            End Try

          End If
        End If

      End If

      Auction.Quantity = "1"

      ' Quantity text after "More than " is taken, then cut at its first space, so "More than 10
      ' available" gives "10".
      i = InStr(1, HTMLInLowercase, "quantity:</span>")
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, Chr(34) & ">")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</td>")
          If i2 > 0 Then
            Auction.Quantity = Mid(HTML, i + 2, i2 - i - 2)

            i = InStr(Auction.Quantity, "More than ")
            If i > 0 Then
              Auction.Quantity = Mid(Auction.Quantity, i + 10)
            End If

            i = InStr(1, Auction.Quantity, " ")
            If i > 0 Then
              Auction.Quantity = Left(Auction.Quantity, i - 1)
            End If
          End If
        End If
      Else
        ' Alternative layout where the label ends a line and the value sits in the next table
        ' cell.
        i = InStr(1, HTMLInLowercase, "quantity:" & vbCr)
        If i > 0 Then
          i = InStr(i, HTMLInLowercase, "<td>")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</td>")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 4, i2 - i - 4)
              i = InStr(1, Closes, " ")
              If i > 0 Then
                Auction.Quantity = Left(Closes, i - 1)
              End If
            End If
          End If
        End If
      End If

      Auction.Quantity = Replace(Auction.Quantity, "<nobr>", "")

      Auction.Seller = ""
      ' i2 is reset so the feedback blocks below run only when a seller link was actually found.
      i2 = 0
      i = InStr(1, HTMLInLowercase, "<b>seller information</b>")
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, "meet the seller</")
      End If
      If i = 0 Then
        i = InStr(1, HTMLInLowercase, ">seller info<")
      End If

      If i > 0 Then
        ' The seller name is the text of the first profile link after the seller label.
        i = InStr(i, HTMLInLowercase, "http://myworld.ebay.com")
        If i > 0 Then
          i = InStr(i, HTMLInLowercase, ">")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</a>")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 1, i2 - i - 1)

              Auction.Seller = HttpUtility.HtmlDecode(Closes)
              Auction.Seller = HttpUtility.UrlDecode(Auction.Seller)
            End If
          End If
        End If
      End If

      Auction.Feedback = ""
      If i2 > 0 Then
        ' The feedback score is the text of the link whose address contains the seller's name,
        ' between `">` and the next "<".
        i = InStr(i2, HTML, "userid=" & Auction.Seller)
        If i > 0 Then
          i = InStr(i, HTML, Chr(34) & ">")
          If i > 0 Then
            i2 = InStr(i, HTML, "<")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 2, i2 - i - 2)
              Auction.Feedback = Closes
            End If
          End If
        End If
      End If

      Auction.FeedbackPositivePercentage = ""
      If i2 > 0 Then
        ' The percentage runs from just inside the strong tag to "% Positive", and Val turns it
        ' into a number.
        i = InStr(i2, HTML, ">Feedback:<")
        If i > 0 Then
          i = InStr(i, HTML, "<strong>")
          If i > 0 Then
            i2 = InStr(i, HTML, "% Positive")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 8, i2 - i - 8)
              Auction.FeedbackPositivePercentage = Val(Closes)
            End If
          End If
        End If
      End If

      Auction.MinimumBid = ""

      i = InStr(1, HTMLInLowercase, ">place a bid<")
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "your maximum bid:<")
        If i > 0 Then
          ' The minimum bid runs from after "(enter " up to the next bold tag.
          i = InStr(i, HTMLInLowercase, "(enter ")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "<b>")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 7, i2 - i - 7)
              Auction.MinimumBid = Closes.Trim
            End If
          End If
        End If
      End If

      Auction.BuyItNowPrice = ""

      ' The price is searched after the Buy It Now button image, under one of three label
      ' spellings, and taken from the next bold text.
      i2 = InStr(1, HTMLInLowercase, "alt=" & Chr(34) & "buy it now" & Chr(34))
      If i2 > 0 Then
        i = InStr(i2, HTMLInLowercase, vbTab & "price")
        If i = 0 Then
          i = InStr(i2, HTMLInLowercase, "price:")
        End If

        If i = 0 Then
          i = InStr(i2, HTMLInLowercase, ">" & " price:<")
        End If

        If i > 0 Then
          i = InStr(i, HTMLInLowercase, "<b>")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</b>")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 3, i2 - i - 3)
              ' Bold text containing "sale" is a sale notice, so the price is read instead from
              ' the nearest section title before it.
              If InStr(1, Closes.ToLower, "sale") > 0 Then
                i = InStrRev(HTMLInLowercase, Chr(34) & "sectiontitle" & Chr(34), i)
                If i > 0 Then
                  i = InStr(i, HTMLInLowercase, Chr(34) & ">")
                  If i > 0 Then
                    i2 = InStr(i, HTMLInLowercase, "</")
                    Closes = Mid(HTML, i + 2, i2 - i - 2)
                    Auction.BuyItNowPrice = Closes.Trim
                  End If
                End If
              Else
                Auction.BuyItNowPrice = Closes.Trim
              End If

              ' A cut that is itself a bold tag means the price sits in the preceding span.
              If Closes = "<b>" Then
                i = InStrRev(HTMLInLowercase, "<span>", i)
                If i > 0 Then
                  i2 = InStr(i, HTMLInLowercase, "</span>")
                  Closes = Mid(HTML, i + 6, i2 - i - 6)
                  Auction.BuyItNowPrice = Closes.Trim
                End If
              End If
            End If
          End If
        End If
      End If

      ' A multi-item Buy It Now listing has no current bid.
      If Auction.BuyItNowPrice <> "" And Val(Auction.Quantity) > 1 Then
        Auction.CurrentBid = ""
      Else

        Auction.CurrentBid = ""
        ' Labels are tried in order and the first bold text after a match becomes CurrentBid; the
        ' starting bid labels come last.
        i = InStr(1, HTMLInLowercase, (Chr(9) & "winning bid:"))
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, ">winning bid:")
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, ">current bid:")
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, ">sold for:")
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, (Chr(9) & "current bid:"))
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, (Chr(9) & "sold for:"))
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, "nowrap>starting bid:</td>")
        End If

        If i = 0 Then
          i = InStr(1, HTMLInLowercase, "titlepurchase" & Chr(34) & ">" & "starting bid")
        End If

        If i > 0 Then
          i = InStr(i, HTMLInLowercase, "<b>")
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "</b>")
            If i2 > 0 Then
              Closes = Mid(HTML, i + 3, i2 - i - 3)
              Auction.CurrentBid = Closes

            End If
          End If
        Else
          i = InStr(1, HTMLInLowercase, "titlepurchase" & Chr(34) & ">" & "starting bid:</span>")
        End If

        ' On pages without the make-offer button, a best offer amount replaces the current bid.
        If InStr(1, HTML, "MakeOfferSubmitButton") = 0 Then
          i = InStr(1, HTMLInLowercase, "alt=" & Chr(34) & "best offer" & Chr(34))
          If i > 0 Then
            i = InStr(i, HTMLInLowercase, "<b>")
            If i > 0 Then
              i2 = InStr(i, HTMLInLowercase, "</b>")
              If i2 > 0 Then
                Closes = Mid(HTML, i + 3, i2 - i - 3)
                Auction.CurrentBid = Closes

              End If
            End If
          End If
        End If
      End If

      Auction.NumberOfBids = ""
      ' Pages with a purchases link carry no bid count; otherwise the count is the first word of
      ' the history link text, and "Bidders" counts as none.
      If InStr(1, HTMLInLowercase, ">purchases</a>") = 0 Then
        i = InStr(1, HTMLInLowercase, ">history:<")
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, (Chr(9) & "history:"))
        End If
        If i > 0 Then
          i = InStr(i, HTMLInLowercase, "item=")
          If i > 0 Then
            i = InStr(i, HTMLInLowercase, ">")
            If i > 0 Then
              i2 = InStr(i, HTMLInLowercase, " ")
              If i2 > 0 Then
                Closes = Mid(HTML, i + 1, i2 - i - 1)
                If Closes = "Bidders" Then
                  Closes = ""
                End If
                Auction.NumberOfBids = Closes
              End If
            End If
          End If
        End If
      End If

      ' InStr results act as True when nonzero here, so a quantity above 1 or either "available"
      ' marker makes the listing "Dutch".
      If (Val(Auction.Quantity) > 1 Or InStr(1, HTMLInLowercase, ">0 available") > 0) Or InStr(1, HTMLInLowercase, ">1 available") Then
        'if this is a dutch auction the high bidder, no matter what, is going to equal "dutch"
        Auction.HighBidder = "Dutch"

      Else
        Auction.HighBidder = ""
        ' A private bidder stays "Private" unless the page offers order details, which means the
        ' calling account is the buyer.
        If InStr(1, HTMLInLowercase, ">user id kept private<") Then
          Auction.HighBidder = "Private"
          If InStr(1, HTMLInLowercase, ">view order details</") > 0 Then
            If userID <> "" Then
              Auction.HighBidder = userID
            End If
          End If
        End If

        If Auction.HighBidder = "" Then
          i = InStr(1, HTMLInLowercase, (Chr(9) & "winning bidder:"))
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">winning bidder:")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">high bidder:</td>")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, "high bidder:" & vbCrLf)
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">high bidder:</span>")
          End If

          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">buyer:</")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, "buyer:</td>")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, (Chr(9) & "buyer:"))
          End If

          ' The bidder name is the text of a bidder profile link, or failing that the userid value
          ' in the next link after the label.
          If i > 0 Then
            i2 = InStr(i, HTMLInLowercase, "pagebidderprofileviewbids_none_viewitemlink")
            If i2 = 0 Then
              i2 = InStr(i, HTMLInLowercase, "pagebidderprofileviewbids_bidder_viewitemlink")
            End If

            If i2 > 0 Then
              i2 = InStr(i2, HTMLInLowercase, ">")
              If i2 > 0 Then
                i3 = InStr(i2, HTMLInLowercase, "<")
                Closes = Mid(HTML, i2 + 1, i3 - i2 - 1)

                Auction.HighBidder = Closes.Trim
                Auction.HighBidder = HttpUtility.HtmlDecode(Auction.HighBidder)
                Auction.HighBidder = HttpUtility.UrlDecode(Auction.HighBidder)
              End If

            Else
              If InStr(i, HTMLInLowercase, "userid=") > 0 Then
                i = InStr(i, HTMLInLowercase, "userid=")

                i2 = InStr(i, HTMLInLowercase, "&")
                i3 = InStr(i, HTMLInLowercase, Chr(34))
                ' The name ends at "&" or at the closing quote, whichever comes first when "&"
                ' lies beyond the quote.
                If i2 > i3 Then
                  i2 = i3
                End If

                If i2 > 0 Then
                  Closes = Mid(HTML, i + 7, i2 - i - 7)
                  Auction.HighBidder = Closes.Trim

                  Auction.HighBidder = HttpUtility.HtmlDecode(Auction.HighBidder)
                  Auction.HighBidder = HttpUtility.UrlDecode(Auction.HighBidder)
                End If

              End If
            End If

          End If
        End If
      End If

      Auction.Notes = ""

      ' The start date cell's last word is dropped before parsing; TimeZoneOffset is added only on
      ' the non-AsianSupport path.
      i = InStr(1, HTMLInLowercase, "start time:" & Chr(13))
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "<td>")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</td>")
          If i2 > 0 Then
            Closes = Mid(HTML, i + 4, i2 - i - 4)
            i = InStrRev(Closes, " ")
            If i > 0 Then
              Try
                If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                  Auction.StartDate = CDate(ConvertToStandardDate(Left(Closes, i - 1)))
                Else
                  Auction.StartDate = CDate(Left(Closes, i - 1))
                  Auction.StartDate = Auction.StartDate.AddHours(TimeZoneOffset)
                End If
              Catch
                Auction.Valid = False
                Return Auction
              End Try

            End If
          End If
        End If
      End If

      i = InStr(1, HTMLInLowercase, "starting time:<")
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "nowrap>")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</td>")
          If i2 > 0 Then
            Closes = Mid(HTML, i + 7, i2 - i - 7)
            i = InStrRev(Closes, " ")
            If i > 0 Then
              Try
                If NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = True Then
                  Auction.StartDate = CDate(ConvertToStandardDate(Left(Closes, i - 1)))
                Else
                  Auction.StartDate = CDate(Left(Closes, i - 1))
                  Auction.StartDate = Auction.StartDate.AddHours(TimeZoneOffset)
                End If
              Catch
                Auction.Valid = False
                Return Auction
              End Try

            End If
          End If
        End If
      End If


      Auction.Duration = ""
      Dim dtStartDate As System.DateTime = Auction.StartDate
      Dim dtClosingDate As System.DateTime = Auction.Closes
      ' Whole days between start and close; a start of now and a close seven days later give "7".
      Auction.Duration = CStr(DateDiff(DateInterval.Day, dtStartDate, dtClosingDate))

      Auction.Shipping = ""
      ' Reset here so the calculate flag reflects only this layout's shipping text.
      Auction.CalculateShipping = False
      i = InStr(1, HTMLInLowercase, "shipping costs:" & Chr(13))
      If i > 0 Then
        i = InStr(i, HTMLInLowercase, "<td>")
        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "</td>")
          If i2 > 0 Then
            Closes = Mid(HTML, i + 4, i2 - i - 4)
            ' The amount ends before " -", and it is kept only when ConvertPrice gives a value
            ' above 0.
            i = InStr(1, Closes, " -")
            If i > 0 Then
              Closes = Left(Closes, i - 1)
              If Val(ConvertPrice(Closes)) > 0 Then
                Auction.Shipping = Closes.Trim
              End If
            End If

            If InStr(1, Closes, ">Calculate<") > 0 Then
              Auction.CalculateShipping = True
              Auction.Shipping = ""
            End If

          End If
        End If
      Else
        i = InStr(1, HTMLInLowercase, "titlepurchase" & Chr(34) & ">shipping:</span></td>")
        If i = 0 Then
          i = InStr(1, HTMLInLowercase, "titlepurchase" & Chr(34) & ">postage:</span></td>")
        End If


        If i > 0 Then
          i2 = InStr(i, HTMLInLowercase, "<b>")
          If i2 > 0 Then
            i3 = InStr(i, HTMLInLowercase, "</b>")
            If i3 > 0 Then
              Closes = Mid(HTML, i2 + 3, i3 - i2 - 3)
              If Val(ConvertPrice(Closes)) > 0 Then
                Auction.Shipping = Closes.Trim
              End If

              If InStr(1, HTML, ">Calculate</a>") > 0 Then
                Auction.CalculateShipping = True
                Auction.Shipping = ""
              End If

            End If
          End If
        Else
          ' A free shipping notice leaves Shipping empty; otherwise the amount follows the
          ' shipping section marker, 30 characters in.
          If InStr(1, HTMLInLowercase, "#ff9900" & Chr(34) & ">free shipping</font>") <> 0 Then
            Auction.Shipping = ""
          Else
            i = InStr(1, HTMLInLowercase, "sectiontitle" & Chr(34) & ">shipping and handling<")
            If i > 0 Then
              i = InStr(i, HTMLInLowercase, "class=" & Chr(34) & "vishipsectdleftborder" & Chr(34) & ">u")
              If i > 0 Then
                i2 = InStr(i, HTMLInLowercase, "<")
                If i2 > 0 Then
                  Closes = Replace(Mid(HTML, i + 30, i2 - i - 30), vbCrLf, "")
                  Auction.Shipping = Closes.Trim
                End If
              End If
            End If
          End If
        End If
      End If

      If Auction.Shipping Is Nothing Then
        Auction.Shipping = True
      End If


      Auction.StartingBid = ""
      ' The starting bid is either the bracketed amount before "starting bid)" or the cell after
      ' the "starting bid:" label, preferring its bold text.
      i2 = InStr(1, HTMLInLowercase, "starting bid)</span></td>")
      If i2 > 0 Then
        i = InStrRev(HTMLInLowercase, Chr(9) & "(", i2)
        If i > 0 Then
          Closes = Mid(HTML, i + 2, i2 - i - 2)
          Auction.StartingBid = Closes.Trim
        End If
      Else
        i2 = InStr(1, HTMLInLowercase, "starting bid:</span></td>")
        If i2 > 0 Then
          i2 = InStr(i2, HTML, Chr(34) & ">")
          If i2 > 0 Then
            i3 = InStr(i2, HTML, "</td>")
            If i3 > 0 Then
              Closes = Mid(HTML, i2 + 2, i3 - i2 - 2)
              i2 = InStr(Closes, "<b>")
              If i2 > 0 Then
                i3 = InStr(i2, Closes, "</b>")
                If i3 > 0 Then
                  Closes = Mid(Closes, i2 + 3, i3 - i2 - 3)
                End If
              End If

              Auction.StartingBid = Closes.Trim
            End If
          End If
        End If
      End If

      ' When the label appears in tab-indented form, the current bid found above also serves as
      ' the starting bid.
      If InStr(1, HTMLInLowercase, (Chr(9) & "starting bid:")) > 0 Then
        Auction.StartingBid = Auction.CurrentBid
      End If

      If InStr(1, HTMLInLowercase, ">reserve met<") > 0 Then
        Auction.Reserve = True
        Auction.ReserveMet = True
      End If

      If InStr(1, HTMLInLowercase, ">reserve not met<") > 0 Then
        Auction.Reserve = True
        Auction.ReserveMet = False
      End If

      If InStr(1, HTMLInLowercase, ">immediate payment required<") > 0 Then
        Auction.ImmediatePaymentRequired = True
      Else
        Auction.ImmediatePaymentRequired = False
      End If

      Auction.DutchBidders = ""
      Auction.Bidders = ""

      ' Dutch listings rebuild DutchBidders from profile links on the bid page, under the seller's
      ' session when the seller is a stored account.
      If Auction.HighBidder = "Dutch" Then
        Auction.NumberOfBids = ""
        If IsMyAccount(Auction.Seller) Then
          Dim AuctionOwner As String = Auction.Seller

          CheckCookies(AuctionOwner)
          HTML = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBidsLogin&item=" & ItemNumber, AuctionOwner)
          If HTML = "" Or HTML Is Nothing Then
            Auction.Valid = False
            Exit Function
          End If

          If InStr(1, HTML, "private listing - bidders' identities protected<") > 0 Then
            Auction.HighBidder = "Private"
          End If
          HTMLInLowercase = HTML.ToLower

          i = InStr(1, HTMLInLowercase, "<b>bidder</b>")
          If i = 0 Then
            i = InStr(1, HTML, ">Buyers History</td>")
          End If
          If i = 0 Then
            i = InStr(1, HTMLInLowercase, ">purchase history<")
          End If

          Dim Bidders As Integer = 0
          If i > 0 Then
            Do
              i = InStr(i + 1, HTMLInLowercase, "http://myworld.ebay.com")
              If i > 0 Then
                i = InStr(i, HTMLInLowercase, Chr(34) & ">")
                If i > 0 Then
                  i2 = InStr(i, HTMLInLowercase, "</a>")
                  If i2 > 0 Then
                    Closes = Mid(HTML, i + 2, i2 - i - 2)
                    Closes = HttpUtility.HtmlDecode(Closes)
                    Closes = HttpUtility.UrlDecode(Closes)

                    Bidders = Bidders + 1
                    If Auction.DutchBidders = "" Then
                      Auction.DutchBidders = Closes
                    Else
                      Auction.DutchBidders = Auction.DutchBidders & "," & Closes
                    End If
                  End If
                End If
              End If
            Loop Until i = 0

            If Bidders > 0 Then
              Auction.NumberOfBids = Bidders
            End If
          End If
        ElseIf NordaZoDataset.Tables("Users").Rows.Count > 0 Then
          ' Otherwise the stored users are tried in turn, and the loop ends after the first user
          ' whose page shows a bidder list.
          For i2 = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
            Dim AuctionOwner As String = NordaZoDataset.Tables("Users").Rows(i2)("UserID")

            CheckCookies(AuctionOwner)
            HTML = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids&item=" & ItemNumber, AuctionOwner)
            If HTML = "" Or HTML Is Nothing Then
              Auction.Valid = False
              Exit Function
            End If

            If InStr(1, HTML, "private listing - bidders' identities protected<") > 0 Then
              Auction.HighBidder = "Private"
            End If
            HTMLInLowercase = HTML.ToLower

            i = InStr(1, HTMLInLowercase, ">buyers history<")
            If i = 0 Then
              i = InStr(1, HTMLInLowercase, "<b>bidder</b>")
            End If

            If i = 0 Then
              i = InStr(1, HTMLInLowercase, ">purchase history<")
            End If

            Dim Bidders As Integer = 0
            If i > 0 Then
              Do
                i = InStr(i + 1, HTMLInLowercase, "http://myworld.ebay.com")
                If i > 0 Then
                  i = InStr(i, HTMLInLowercase, Chr(34) & ">")
                  If i > 0 Then
                    i2 = InStr(i, HTMLInLowercase, "</a>")
                    If i2 > 0 Then
                      Closes = Mid(HTML, i + 2, i2 - i - 2)
                      Closes = HttpUtility.HtmlDecode(Closes)
                      Closes = HttpUtility.UrlDecode(Closes)

                      Bidders = Bidders + 1
                      If Auction.DutchBidders = "" Then
                        Auction.DutchBidders = Closes
                      Else
                        Auction.DutchBidders = Auction.DutchBidders & "," & Closes
                      End If
                    End If
                  End If
                End If
              Loop Until i = 0

              If Bidders > 0 Then
                Auction.NumberOfBids = Bidders
              End If
              Exit For
            End If

          Next
        End If
      Else
        ' Single-item listings fetch the public bid history without an account and collect bidder
        ' names into Bidders.
        HTML = OpenURL("http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids&item=" & ItemNumber, "")
        If HTML = "" Or HTML Is Nothing Then
          Auction.Valid = False
          Exit Function
        End If

        If InStr(1, HTML, "private listing - bidders' identities protected<") > 0 Then
          Auction.HighBidder = "Private"
        End If
        HTMLInLowercase = HTML.ToLower

        Dim Bidders As Integer
        i = InStr(1, HTMLInLowercase, "<b>bidder</b>")
        If i > 0 Then
          Do
            i = InStr(i + 1, HTMLInLowercase, "http://myworld.ebay.com")
            If i > 0 Then
              i = InStr(i, HTMLInLowercase, Chr(34) & ">")
              If i > 0 Then
                i2 = InStr(i, HTMLInLowercase, "<")
                If i2 > 0 Then
                  Closes = Mid(HTML, i + 2, i2 - i - 2)
                  Closes = HttpUtility.HtmlDecode(Closes)
                  Closes = HttpUtility.UrlDecode(Closes)

                  Bidders = Bidders + 1
                  If Auction.Bidders = "" Then
                    Auction.Bidders = Closes
                  Else
                    ' A name is added only when it is not already in the comma list, so "a,b" plus
                    ' "a" stays "a,b".
                    Dim arrayBidders() As String
                    Dim match As Boolean = False
                    arrayBidders = Split(Auction.Bidders, ",")
                    For i2 = 0 To UBound(arrayBidders)
                      If arrayBidders(i2) = Closes Then
                        match = True
                        Exit For
                      End If
                    Next
                    If match = False Then
                      Auction.Bidders = Auction.Bidders & "," & Closes
                    End If
                  End If
                End If
              End If
            End If
          Loop Until i = 0
        End If
      End If

      ' Bid history pages replaced HTML above, so the item page is restored before the final
      ' checks.
      HTML = Auction.HTML
      HTMLInLowercase = HTML.ToLower

      ' The picture address is the first quoted string inside the image URL array, with double
      ' quotes turned into single quotes before the search.
      i = InStr(1, Auction.HTML, "ss0ImageUrls")
      If i > 0 Then
        Closes = Mid(Auction.HTML, i)
        i2 = InStr(1, Closes, "]")
        If i2 > 0 Then
          Closes = Mid(Closes, 1, i2 - 1)
          i = 1
        End If

        Closes = Replace(Closes, Chr(34), "'")

        i = InStr(i, Closes, "'")
        If i > 0 Then
          i2 = InStr(i + 1, Closes, "'")
          If i2 > 0 Then
            Dim strPicture As String = Mid(Closes, i + 1, i2 - i - 1)

            If Left(strPicture, 7).ToLower = "http://" Then
              If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg") = False Then
                Try
                  DownloadFile(strPicture, AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".jpg")
                Catch
                End Try
              End If
            End If
          End If
        End If
      End If
    End If


    ' Runs after either branch: a bought or won notice makes the calling account the high bidder.
    If InStr(1, HTMLInLowercase, ">you bought this item") > 0 Or InStr(1, HTMLInLowercase, "> you bought this item.") > 0 Or InStr(1, HTML, ">You won this auction.") > 0 Then
      Auction.HighBidder = userID
    End If

    Try
      ' A listing still open with no current bid but a Buy It Now price is treated as closed now
      ' when one of the stored accounts holds it; any error in this test leaves Closes unchanged.
      If CInt(DateDiff(DateInterval.Second, Now, Auction.Closes)) > 0 AndAlso Auction.CurrentBid = "" AndAlso Auction.BuyItNowPrice <> "" Then
        Dim boolMyBid As Boolean = False
        If Auction.HighBidder = "Dutch" Then
          'if the listing is a dutch auction, it's ok to say that we've bought them as long as we executed one
          If FindDutch(Auction.DutchBidders) = True Then
            boolMyBid = True
          End If
        Else
          boolMyBid = IsMyAccount(Auction.HighBidder)
        End If

        If boolMyBid = True Then
          Auction.Closes = Now
        End If
      End If
    Catch
    End Try

    ' When no high bidder was found, the buyer name is read from the "requested=" value before the
    ' Contact buyer link, cut at "&iid=".
    If Auction.HighBidder = "" Then
      i = InStr(1, HTML, ">Contact buyer<")
      If i > 0 Then

        i = InStrRev(HTML, "requested=", i)
        If i > 0 Then
          i2 = InStr(i, HTML, Chr(34) & ">")
          If i2 > 0 Then
            Dim UserName As String = Mid(HTML, i + 10, i2 - i - 10)
            i2 = InStr(UserName, "&iid=")
            If i2 > 0 Then
              UserName = Left(UserName, i2 - 1)
            End If

            Auction.HighBidder = HttpUtility.HtmlDecode(UserName)
            Auction.HighBidder = HttpUtility.UrlDecode(Auction.HighBidder)
          End If
        End If
      End If
    End If

    ' The currency prefix defaults by region and is replaced by the current bid's text up to its
    ' first space, plus "$" if that follows; "AU $12.50" gives "AU $".
    Closes = "US $"
    If NordaZoDataset.Tables("Settings").Rows(0)("RegionName") = "Ireland, Sweden, United Kingdom" Then
      Closes = "GBP "
    End If

    i = InStr(1, Auction.CurrentBid, " ")
    If i > 0 Then
      Closes = Auction.CurrentBid.Substring(0, i)
      If Mid(Auction.CurrentBid, i + 1, 1) = "$" Then
        Closes = Closes & "$"
      End If
    End If


    ' Calculated shipping that still has an amount receives the prefix.
    If Auction.CalculateShipping And Auction.Shipping <> "" Then
      Auction.Shipping = Closes & Auction.Shipping
    End If

    ' Only a bare number gets a prefix: Val("4.50") is 4.5 so it becomes "US $4.50", while Val of
    ' "US $4.50" is 0 and it is left alone; CurrencyCode, when set, replaces the prefix.
    If Val(Auction.Shipping) > 0 And InStr(Auction.Shipping, Closes) <= 0 Then
      If CurrencyCode <> "" Then
        Closes = CurrencyCode
      End If
      Auction.Shipping = Closes & Auction.Shipping
    End If

    If Auction.Shipping Is Nothing Then
      Auction.Shipping = ""
    End If

    ' A listing ended early by the seller closes now, whatever closing time was parsed.
    If InStr(1, Auction.HTML, "listing early because the item is no longer available for sale.") > 0 Or InStr(1, Auction.HTML, ">This listing was ended by the seller") Then
      Auction.Closes = Now
    End If

    ' A closing value equal to the literal here marks the auction invalid; any other value returns
    ' it as valid.
    If Auction.Closes = "#12:00:00 AM#" Then
      Auction.Valid = False
      Return Auction

    Else
      Auction.Valid = True
      Return Auction
    End If


  End Function

End Module
