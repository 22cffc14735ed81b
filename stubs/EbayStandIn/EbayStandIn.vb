' EbayStandIn: a stand-in for eBay's web site (and the few other sites NordaZo asks), which can't be reached here.
' A small web server on 127.0.0.1 that works as a forwarding proxy: it takes request lines in absolute form
' (GET http://... and GET https://..., as the Chilkat stand-in sends them) and plain ones with a Host header, and
' answers itself for the eBay hosts NordaZo asks, for www.google.com (connectivity check) and for the maker's
' version and news files; anything else is 404. Its pages carry only the fields and markers NordaZo's code reads,
' and each is made from the store (store.xml, or the file given) and the requests so far: sign-in sessions,
' bids (eBay's proxy bidding), Buy It Now purchases and feedback live in memory while it runs.
' Run: mono EbayStandIn.exe <port> [store file]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web

''' <summary>
''' Serves eBay-like pages from an in-memory model. Main fills the module-level lists from the store
''' file before it starts listening. Each accepted connection is read on a thread-pool thread, but
''' Handle and every page builder it calls run under the single Gate lock, so the lists, sessions
''' and tokens are touched by one request at a time. Handle routes by the host's first label and the
''' eBayISAPI command to the builders, which rebuild an item's price and high bidder from its stored
''' bids through Stand on every request rather than keeping a running total. Bidding and Buy It Now
''' take two requests: the first stores random tokens in Tokens under a key made of the user and the
''' item, and only a second request that echoes them changes the item.
''' </summary>
Module EbayStandIn

    Class Account
        Public User, Password, Email As String
        Public Positive, Negative As Integer
    End Class

    Class Bid
        Public Bidder As String
        Public Max As Decimal
        Public At As DateTime
    End Class

    Class Item
        Public Number, Title, Seller, Shipping As String
        Public Start, Bin, Reserve As Decimal
        Public Quantity As Integer
        Public Ends As DateTime
        Public Bids As New List(Of Bid)
        Public Buyers As New List(Of String)
    End Class

    ''' <summary>What the bids so far make of an item.</summary>
    Class Standing
        Public High As String = ""
        Public HighMax, Price As Decimal
        Public Count As Integer
        Public Maxes As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
    End Class

    Class Feedback
        Public From, Target, Item, Kind As String
    End Class

    Class Reply
        Public Status As Integer = 200
        Public Type As String = "text/html; charset=utf-8"
        Public Body As Byte()
        Public Cookies As New List(Of String)
    End Class

    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Gate As New Object
    ''' <summary>
    ''' Store end times and bid times are seconds counted from this moment, so each run starts its
    ''' listings afresh, unlike eBay, whose listings end at fixed times.
    ''' </summary>
    ReadOnly Started As DateTime = DateTime.UtcNow
    ReadOnly Rnd As New Random
    Const BlankJpeg As String = "/9j/4AAQSkZJRgABAQAAAQABAAD/2wBDABALDA4MChAODQ4SERATGCgaGBYWGDEjJR0oOjM9PDkzODdASFxOQERXRTc4UG1RV19iZ2hnPk1xeXBkeFxlZ2P/wAALCAAIAAgBAREA/8QAFAABAAAAAAAAAAAAAAAAAAAAB//EABQQAQAAAAAAAAAAAAAAAAAAAAD/2gAIAQEAAD8AQH//2Q=="

    Dim Accounts As New List(Of Account)
    Dim Items As New List(Of Item)
    Dim Watches As New List(Of String())
    Dim Given As New List(Of Feedback)
    Dim Version As String = "", News As String = "none"
    ''' <summary>
    ''' Session tokens map to user names with no expiry and no sign-out, so a cookie stays valid
    ''' until the process ends, whereas eBay sessions time out.
    ''' </summary>
    Dim Sessions As New Dictionary(Of String, String)
    Dim Tokens As New Dictionary(Of String, String())
    Dim SignInTokens As New HashSet(Of String)

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: mono EbayStandIn.exe <port> [store file]")
            Environment.Exit(2)
        End If
        LoadStore(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "store.xml")))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("EbayStandIn listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub(o) Serve(CType(o, TcpClient)), client)
        Loop
    End Sub

    Sub LoadStore(file As String)
        Dim doc = XDocument.Load(file)
        For Each a In doc.Root.Elements("account")
            Dim fb = (If(a.@feedback, "0") & "/0").Split("/"c)
            Accounts.Add(New Account With {.User = a.@user, .Password = a.@password, .Email = If(a.@email, ""),
                                           .Positive = CInt(Money(fb(0))), .Negative = CInt(Money(fb(1)))})
        Next
        For Each x In doc.Root.Elements("item")
            Items.Add(New Item With {.Number = x.@number, .Title = x.@title, .Seller = x.@seller, .Start = Money(x.@start),
                .Quantity = Math.Max(1, CInt(Money(If(x.@quantity, "1")))), .Bin = Money(x.@bin), .Shipping = If(x.@shipping, ""),
                .Reserve = Money(x.@reserve), .Ends = Started.AddSeconds(Double.Parse(x.@end, Inv))})
        Next
        For Each b In doc.Root.Elements("bid")
            FindItem(b.@item).Bids.Add(New Bid With {.Bidder = b.@bidder, .Max = Money(b.@max), .At = Started.AddSeconds(Double.Parse(b.@at, Inv))})
        Next
        For Each w In doc.Root.Elements("watch")
            Watches.Add({w.@user, w.@item})
        Next
        If doc.Root.Element("version") IsNot Nothing Then Version = doc.Root.Element("version").Value.Trim
        If doc.Root.Element("news") IsNot Nothing Then News = doc.Root.Element("news").Value.Trim
    End Sub

    ' ---- HTTP ----

    Sub Serve(client As TcpClient)
        Using client
            Try
                Dim st As NetworkStream = client.GetStream()
                st.ReadTimeout = 30000
                Dim head As New List(Of Byte)
                Do
                    Dim b = st.ReadByte()
                    If b < 0 Then Return
                    head.Add(CByte(b))
                    Dim n = head.Count
                    If n >= 4 AndAlso head(n - 4) = 13 AndAlso head(n - 3) = 10 AndAlso head(n - 2) = 13 AndAlso head(n - 1) = 10 Then Exit Do
                Loop
                Dim lines = Encoding.ASCII.GetString(head.ToArray()).Split({vbCrLf}, StringSplitOptions.None)
                Dim first = lines(0).Split(" "c)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each l In lines.Skip(1)
                    Dim c = l.IndexOf(":"c)
                    If c > 0 Then headers(l.Substring(0, c).Trim) = l.Substring(c + 1).Trim
                Next
                Dim body As String = ""
                If headers.ContainsKey("Content-Length") Then
                    Dim buf(Integer.Parse(headers("Content-Length")) - 1) As Byte
                    Dim got = 0
                    While got < buf.Length
                        Dim r = st.Read(buf, got, buf.Length - got)
                        If r <= 0 Then Exit While
                        got += r
                    End While
                    body = Encoding.UTF8.GetString(buf, 0, got)
                End If
                Dim target = first(1)
                If Not target.Contains("://") Then target = "http://" & If(headers.ContainsKey("Host"), headers("Host"), "") & target
                Dim reply As Reply
                SyncLock Gate
                    reply = Handle(first(0).ToUpperInvariant, target, If(headers.ContainsKey("Cookie"), headers("Cookie"), ""), body)
                End SyncLock
                Console.WriteLine(first(0) & " " & target & " " & reply.Status)
                Dim hdr As New StringBuilder("HTTP/1.1 " & reply.Status & If(reply.Status = 200, " OK", " Not Found") & vbCrLf)
                hdr.Append("Content-Type: " & reply.Type & vbCrLf & "Content-Length: " & reply.Body.Length & vbCrLf)
                For Each c In reply.Cookies
                    hdr.Append("Set-Cookie: " & c & vbCrLf)
                Next
                hdr.Append("Connection: close" & vbCrLf & vbCrLf)
                Dim h = Encoding.ASCII.GetBytes(hdr.ToString)
                st.Write(h, 0, h.Length)
                st.Write(reply.Body, 0, reply.Body.Length)
                st.Flush()
            Catch ex As Exception
                Console.Error.WriteLine("EbayStandIn: " & ex.Message)
            End Try
        End Using
    End Sub

    Function Html(page As String) As Reply
        Return New Reply With {.Body = Encoding.UTF8.GetBytes(page)}
    End Function

    Function Text(s As String) As Reply
        Return New Reply With {.Type = "text/plain; charset=utf-8", .Body = Encoding.UTF8.GetBytes(s)}
    End Function

    Function NotFound() As Reply
        Return New Reply With {.Status = 404, .Body = Encoding.ASCII.GetBytes("<html><body>Not Found</body></html>")}
    End Function

    Function Handle(method As String, url As String, cookie As String, body As String) As Reply
        Dim rest = url.Substring(url.IndexOf("://") + 3)
        Dim slash = rest.IndexOf("/"c)
        Dim host = If(slash < 0, rest, rest.Substring(0, slash)).Split(":"c)(0).ToLowerInvariant
        Dim pathQuery = If(slash < 0, "/", rest.Substring(slash))
        Dim qm = pathQuery.IndexOf("?"c)
        Dim path = If(qm < 0, pathQuery, pathQuery.Substring(0, qm))
        Dim query = If(qm < 0, "", pathQuery.Substring(qm + 1))
        Dim q = HttpUtility.ParseQueryString(query)
        ' eBayISAPI.dll takes its command as MfcISAPICommand=X or as a bare first word (?ViewBids&item=...).
        Dim cmd = If(q("MfcISAPICommand"), If(query.Split("&"c)(0).Contains("="), "", query.Split("&"c)(0)))
        Dim user = SessionUser(cookie)

        ' The same small page comes back for any path, method or query, unlike the real site.
        If host = "www.google.com" Then Return Html(Page("Google", "<p>Google Search</p>"))
        If host = "www.galvaza.example" Then
            If path = "/nordazo/currentversion8.txt" Then Return Text(Version)
            If path = "/nordazo/news.txt" Then Return Text(News)
            Return NotFound()
        End If
        ' Every ebayimg.com request gets this one fixed image whatever its path, whereas eBay's
        ' image servers return each listing's own picture.
        If host.EndsWith("ebayimg.com") Then Return New Reply With {.Type = "image/jpeg", .Body = Convert.FromBase64String(BlankJpeg)}
        Dim label = host.Split("."c)(0)
        Dim site = If(host.Contains("."), host.Substring(label.Length + 1), "")
        ' Only these three eBay domains are answered, so any other eBay country domain gets a 404
        ' here even though the real site exists.
        If site <> "ebay.com" AndAlso site <> "ebay.ca" AndAlso site <> "ebay.co.uk" Then Return NotFound()

        Select Case label
            Case "signin"
                If method = "POST" Then Return SignIn(site, HttpUtility.ParseQueryString(body))
                If cmd = "SignIn" Then Return Html(SignInPage(""))
                If cmd = "AdultSignIn" Then Return Html(If(user = "", SignInPage(""), Page("Information Verified", "<h1>Information Verified</h1>")))
            Case "www"
                If method = "POST" AndAlso path = "/signin/s" Then Return SignIn(site, HttpUtility.ParseQueryString(body))
                If path.StartsWith("/itm/") Then Return Html(ItemPage(path.Substring(path.LastIndexOf("/"c) + 1), user))
            Case "cgi", "cgi6"
                If cmd = "ViewItem" Then Return Html(ItemPage(q("item"), user))
                If cmd = "ViewSellersOtherItems" Then
                    Return Html(ItemList("Items for sale by " & q("userid"), Items.Where(Function(i) Same(i.Seller, q("userid")) AndAlso Not IsEnded(i)),
                        q("rows"), q("page"), "http://cgi6.ebay.com/ws/eBayISAPI.dll?ViewSellersOtherItems&amp;userid=" & q("userid") & "&amp;rows=" & q("rows") & "&amp;page="))
                End If
            Case "offer"
                If cmd = "ViewBids" OrElse cmd = "ViewBidsLogin" Then Return Html(ViewBids(q("item")))
                If cmd = "MakeBid" Then Return Html(MakeBid(q, user))
                If cmd = "BinConfirm" Then Return Html(BinConfirm(q, user))
                If cmd = "GetBidderEmails" Then Return Html(BidderEmails(q("item"), user))
            Case "feedback"
                If cmd = "ViewFeedback" Then Return Html(ViewFeedback(q("userid")))
                If cmd = "LeaveFeedback2" Then
                    If user = "" Then Return Html(SignInPage(""))
                    If q("itemId0") IsNot Nothing Then Return Html(LeaveFeedback(user, q("toUserName0"), q("itemId0"), q("transactionid0"), q("overallRatingId0")))
                    Return Html(FeedbackForm(user, q("lookup_id"), q("page")))
                End If
                If cmd = "LeaveMultipleFeedback" Then
                    If method = "POST" Then q = HttpUtility.ParseQueryString(body)
                    If user = "" OrElse Not Same(q("userid"), user) OrElse FindAccount(user).Password <> q("pass") Then Return Html(SignInPage(""))
                    Return Html(LeaveFeedback(user, q("ouser0"), q("i0"), q("transactid0"), q("which0")))
                End If
            Case "my"
                If cmd = "MyEbayBeta" Then Return Html(MyEbay(q, user))
            Case "payments"
                If cmd = "EmitBuyerShippingCalculator" AndAlso FindItem(q("itemId")) IsNot Nothing Then
                    Dim ship = FindItem(q("itemId")).Shipping.ToLowerInvariant
                    Return Html(Page("Shipping calculator", "<p>Shipping &amp; Handling: <b>" & US(If(ship.StartsWith("calc"), Money(ship), If(ship = "free", 0D, Money(ship)))) & "</b></p>"))
                End If
            Case "viv"
                If cmd = "EbayTime" Then Return Html(EbayTime())
            Case "myworld"
                Dim member = FindAccount(path.Trim("/"c))
                If member IsNot Nothing Then
                    Return Html(Page("Member profile", "<h1>" & member.User & "</h1><a href=""http://feedback.ebay.com/ws/eBayISAPI.dll?ViewFeedback&amp;userid=" &
                        member.User & """>Feedback score " & (ScoreOf(member.User)(0) - ScoreOf(member.User)(1)) & "</a>"))
                End If
        End Select
        Return NotFound()
    End Function

    ' ---- helpers ----

    Function Page(title As String, body As String) As String
        Return "<html><head><title>" & title & "</title></head><body>" & body & "</body></html>"
    End Function

    Function Enc(s As String) As String
        Return HttpUtility.HtmlEncode(s)
    End Function

    Function Same(a As String, b As String) As Boolean
        Return a IsNot Nothing AndAlso b IsNot Nothing AndAlso String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    Function Money(s As String) As Decimal
        Dim d As Decimal
        Decimal.TryParse(New String(If(s, "").Where(Function(c) Char.IsDigit(c) OrElse c = "."c).ToArray()), NumberStyles.Number, Inv, d)
        Return d
    End Function

    Function US(d As Decimal) As String
        Return "US $" & d.ToString("0.00", Inv)
    End Function

    Function NewToken(length As Integer) As String
        Const chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Dim sb As New StringBuilder
        For i = 1 To length
            sb.Append(chars(Rnd.Next(chars.Length)))
        Next
        Return sb.ToString
    End Function

    Function Hidden(name As String, value As String) As String
        Return "<input type=""hidden"" name=""" & name & """ value=""" & value & """>"
    End Function

    Function FindItem(number As String) As Item
        Return Items.FirstOrDefault(Function(i) i.Number = number)
    End Function

    Function FindAccount(user As String) As Account
        Return Accounts.FirstOrDefault(Function(a) Same(a.User, user))
    End Function

    Function SessionUser(cookie As String) As String
        For Each c In cookie.Split(";"c)
            Dim kv = c.Trim.Split({"="c}, 2)
            If kv.Length = 2 AndAlso kv(0) = "s" AndAlso Sessions.ContainsKey(kv(1)) Then Return Sessions(kv(1))
        Next
        Return ""
    End Function

    Function IsEnded(it As Item) As Boolean
        Return DateTime.UtcNow >= it.Ends
    End Function

    Function Increment(price As Decimal) As Decimal
        Dim limits = {1D, 5D, 25D, 100D, 250D, 500D, 1000D, 2500D, 5000D}
        Dim steps = {0.05D, 0.25D, 0.5D, 1D, 2.5D, 5D, 10D, 25D, 50D, 100D}
        For i = 0 To limits.Length - 1
            If price < limits(i) Then Return steps(i)
        Next
        Return steps(steps.Length - 1)
    End Function

    Function MinBid(it As Item, s As Standing) As Decimal
        Return If(s.Count = 0, it.Start, s.Price + Increment(s.Price))
    End Function

    ''' <summary>
    ''' Replays the bids placed up to now (and before the end) in time order, by eBay's proxy bidding: a bid below
    ''' the minimum is refused; the highest maximum leads and pays one increment over the second-highest maximum,
    ''' up to his own maximum; a maximum that meets the reserve lifts the price to the reserve.
    ''' </summary>
    Function Stand(it As Item) As Standing
        Dim s As New Standing
        If it.Start = 0 Then Return s
        Dim limit = If(DateTime.UtcNow < it.Ends, DateTime.UtcNow, it.Ends)
        For Each b In it.Bids.Where(Function(x) x.At <= limit).OrderBy(Function(x) x.At)
            If b.Max < MinBid(it, s) Then Continue For
            s.Count += 1
            s.Maxes(b.Bidder) = If(s.Maxes.ContainsKey(b.Bidder), Math.Max(s.Maxes(b.Bidder), b.Max), b.Max)
            If s.High = "" Then
                s.High = b.Bidder : s.HighMax = b.Max : s.Price = it.Start
            ElseIf Same(b.Bidder, s.High) Then
                s.HighMax = Math.Max(s.HighMax, b.Max)
            ElseIf b.Max > s.HighMax Then
                s.Price = Math.Min(b.Max, s.HighMax + Increment(s.HighMax))
                s.High = b.Bidder : s.HighMax = b.Max
            Else
                s.Price = Math.Min(s.HighMax, b.Max + Increment(b.Max))
            End If
            If it.Reserve > 0 AndAlso s.HighMax >= it.Reserve AndAlso s.Price < it.Reserve Then s.Price = it.Reserve
        Next
        Return s
    End Function

    ''' <summary>Who bought or won the item: its Buy It Now buyers, else the high bidder of an ended auction whose reserve is met.</summary>
    Function Winners(it As Item, s As Standing) As List(Of String)
        If it.Buyers.Count > 0 Then Return it.Buyers.Distinct(StringComparer.OrdinalIgnoreCase).ToList
        If IsEnded(it) AndAlso s.Count > 0 AndAlso (it.Reserve = 0 OrElse s.HighMax >= it.Reserve) Then Return New List(Of String) From {s.High}
        Return New List(Of String)
    End Function

    Function BinOpen(it As Item) As Boolean
        Return it.Bin > 0 AndAlso Not IsEnded(it) AndAlso Stand(it).Count = 0 AndAlso it.Buyers.Count < it.Quantity
    End Function

    ''' <summary>Positives and negatives: the store's counts plus the feedback left while running.</summary>
    Function ScoreOf(user As String) As Integer()
        Dim a = FindAccount(user)
        Dim pos = If(a Is Nothing, 0, a.Positive) + Given.Where(Function(f) Same(f.Target, user) AndAlso f.Kind = "positive").Count
        Dim neg = If(a Is Nothing, 0, a.Negative) + Given.Where(Function(f) Same(f.Target, user) AndAlso f.Kind = "negative").Count
        Return {pos, neg}
    End Function

    ' ---- sign-in ----

    Function SignInPage(message As String) As String
        Dim srt = NewToken(16)
        SignInTokens.Add(srt)
        Return Page("Sign In", "<a href=""https://signin.ebay.com/ws/eBayISAPI.dll?SignIn"">Sign in ></a><h1>Sign in</h1>" & message &
            "<form method=""post"" action=""https://signin.ebay.com/ws/eBayISAPI.dll"">" & Hidden("MfcISAPICommand", "SignInWelcome") &
            Hidden("mid", NewToken(12)) & Hidden("srt", srt) & Hidden("usid", NewToken(12)) & Hidden("rqid", NewToken(12)) & Hidden("runId2", NewToken(12)) &
            "<input name=""userid"" type=""text"" placeholder=""Email or username"" class=""fld""><input name=""pass"" type=""password"">" &
            "<input type=""submit"" value=""Sign in""></form>")
    End Function

    Function SignIn(site As String, f As Specialized.NameValueCollection) As Reply
        If f("srt") Is Nothing OrElse Not SignInTokens.Contains(f("srt")) Then Return Html(Page("Error", "<p>Your sign-in page has expired. Please sign in again.</p>"))
        Dim a = FindAccount(f("userid"))
        If a Is Nothing OrElse a.Password <> f("pass") Then Return Html(SignInPage("<p>Oops, that's not a match.</p>"))
        SignInTokens.Remove(f("srt"))
        Dim token = NewToken(32)
        Sessions(token) = a.User
        Dim r = Html(Page("My eBay: Summary", "<span>Hi (" & a.User & ")</span>"))
        r.Cookies.Add("s=" & token & "; Domain=." & site & "; Path=/")
        Return r
    End Function

    ' ---- items ----

    Function ItemPage(number As String, viewer As String) As String
        Dim it = FindItem(number)
        If it Is Nothing Then Return Page("Invalid Item", "<h2>Invalid Item</h2>")
        Dim s = Stand(it), won = Winners(it, s), ended = IsEnded(it)
        Dim sb As New StringBuilder("<html><head><title>" & Enc(it.Title) & " | eBay</title><meta property=""og:site_name"" content=""eBay""></head><body>")
        sb.Append("<div id=""vi-ttbl""><h1 id=""itemTitle"">" & Enc(it.Title) & "</h1></div>")
        If ended Then sb.Append("<div>This listing has ended.</div>")
        If it.Buyers.Any(Function(b) Same(b, viewer)) Then
            sb.Append("<div>You bought this item.</div>")
        ElseIf ended AndAlso won.Any(Function(w) Same(w, viewer)) Then
            sb.Append("<div>You won this auction.</div>")
        ElseIf ended AndAlso won.Count > 0 Then
            sb.Append("<div>Winner: " & won(0) & "</div>")
        End If
        sb.Append("<script>var itm = {""itemId"":" & it.Number & ",""endTime"":" & CLng((it.Ends - New DateTime(1970, 1, 1)).TotalSeconds) &
                  ",""totalQty"":" & it.Quantity & ",""remQty"":" & (it.Quantity - it.Buyers.Count) & ",")
        If it.Start > 0 Then sb.Append("""bidPrice"":""" & US(If(s.Count > 0, s.Price, it.Start)) & """,")
        If it.Start > 0 AndAlso Not ended Then sb.Append("""minToBidPrice"":""" & US(MinBid(it, s)) & """,")
        If BinOpen(it) OrElse it.Buyers.Count > 0 Then sb.Append("""binPrice"":""" & US(it.Bin) & """,")
        sb.Append("""site"":""ebay""};</script>")
        Dim count = s.Count + it.Buyers.Count
        sb.Append("<div><a href=""http://offer.ebay.com/ws/eBayISAPI.dll?ViewBids&amp;item=" & it.Number & """><span id=""vi-bidc"">" &
                  count & If(count = 1, " bid", " bids") & "</span></a></div>")
        If it.Reserve > 0 Then sb.Append(If(s.Count > 0 AndAlso s.HighMax >= it.Reserve, "<span>Reserve met</span>", "<span>Reserve not met</span>"))
        Dim ship = it.Shipping.ToLowerInvariant
        If ship.StartsWith("calc") Then
            sb.Append("<div><span id=""fshippingCost""></span> <a href=""http://payments.ebay.com/ws/eBayISAPI.dll?EmitBuyerShippingCalculator&amp;itemId=" & it.Number & """>Calculate</a></div>")
        Else
            sb.Append("<div><span id=""fshippingCost"">" & If(ship = "" OrElse ship = "free", "FREE", US(Money(ship))) & "</span></div>")
        End If
        Dim score = ScoreOf(it.Seller)
        sb.Append("<div><h2>Seller information</h2><a href=""http://myworld.ebay.com/" & it.Seller & """><b>" & it.Seller & "</b></a> (<a title=""Feedback score of " &
                  (score(0) - score(1)) & """ href=""http://feedback.ebay.com/ws/eBayISAPI.dll?ViewFeedback&amp;userid=" & it.Seller & """>" & (score(0) - score(1)) & "</a>)" &
                  "<div><span>" & If(score(0) + score(1) = 0, 100D, 100D * score(0) / (score(0) + score(1))).ToString("0.0", Inv) & "%&nbsp;positive feedback</span></div></div>")
        sb.Append("<img id=""icImg"" src=""http://i.ebayimg.com/images/g/" & it.Number & "/s-l500.jpg"">")
        Return sb.Append("</body></html>").ToString
    End Function

    Function ViewBids(number As String) As String
        Dim it = FindItem(number)
        If it Is Nothing Then Return Page("Invalid Item", "<h2>Invalid Item</h2>")
        Dim s = Stand(it), won = Winners(it, s)
        Dim high = If(won.Count > 0, won(0), If(Not IsEnded(it) AndAlso s.Count > 0, s.High, ""))
        Dim sb As New StringBuilder("<h1>Bid history</h1><p>" & Enc(it.Title) & "</p><table><tr><th><b>Bidder</b></th><th>Bid amount</th></tr>")
        If high <> "" Then sb.Append("<tr><td colspan=""2"">High bidder: <span class=""ui-text-span__BOLD"">" & high & "</span></td></tr>")
        For Each kv In s.Maxes.OrderByDescending(Function(x) x.Value)
            sb.Append("<tr><td><a class=""onheadnav"" href=""http://myworld.ebay.com/" & kv.Key & """>" & kv.Key & "</a></td><td>" & US(If(Same(kv.Key, s.High), s.Price, kv.Value)) & "</td></tr>")
        Next
        For Each b In it.Buyers
            sb.Append("<tr><td><a class=""onheadnav"" href=""http://myworld.ebay.com/" & b & """>" & b & "</a></td><td>" & US(it.Bin) & "</td></tr>")
        Next
        If s.Count + it.Buyers.Count = 0 Then sb.Append("<tr><td colspan=""2"">No bids yet.</td></tr>")
        Return Page("Bid history", sb.Append("</table>").ToString)
    End Function

    Function ItemList(title As String, list As IEnumerable(Of Item), perPage As String, pageNo As String, nextUrl As String) As String
        Dim per = If(Money(perPage) > 0, CInt(Money(perPage)), 200), p = If(Money(pageNo) > 0, CInt(Money(pageNo)), 1)
        Dim all = list.ToList
        Dim sb As New StringBuilder("<h1>" & Enc(title) & "</h1><table>")
        For Each it In all.Skip((p - 1) * per).Take(per)
            Dim s = Stand(it)
            sb.Append("<tr><td><a href=""http://www.ebay.com/itm/" & it.Number & "?pt=LH"">" & Enc(it.Title) & "</a></td><td>" &
                      US(If(s.Count > 0, s.Price, If(it.Start > 0, it.Start, it.Bin))) & "</td></tr>")
        Next
        sb.Append("</table>")
        If all.Count > p * per Then sb.Append("<a href=""" & nextUrl & (p + 1) & """>Next</a>")
        Return Page(Enc(title), sb.ToString)
    End Function

    Function MyEbay(q As Specialized.NameValueCollection, user As String) As String
        If user = "" Then Return SignInPage("")
        Dim view = If(q("View"), "")
        If view.EndsWith("Next") Then view = view.Substring(0, view.Length - 4)
        Dim list As IEnumerable(Of Item)
        Select Case view.ToLowerInvariant
            Case "bidding" : list = Items.Where(Function(i) Not IsEnded(i) AndAlso Stand(i).Maxes.ContainsKey(user))
            Case "watching" : list = Items.Where(Function(i) Watches.Any(Function(w) Same(w(0), user) AndAlso w(1) = i.Number))
            Case "selling" : list = Items.Where(Function(i) Same(i.Seller, user) AndAlso Not IsEnded(i))
            Case "won" : list = Items.Where(Function(i) Winners(i, Stand(i)).Any(Function(w) Same(w, user)))
            Case "sold" : list = Items.Where(Function(i) Same(i.Seller, user) AndAlso Winners(i, Stand(i)).Count > 0)
            Case Else : list = New List(Of Item)
        End Select
        Return ItemList("My eBay: " & view, list, q("ipp"), q("GotoPage"), "http://my.ebay.com/ws/eBayISAPI.dll?MyEbayBeta&amp;CurrentPage=MyeBayNext" & view &
                        "&amp;ipp=" & q("ipp") & "&amp;View=" & view & "Next&amp;GotoPage=")
    End Function

    ' ---- bidding and buying ----

    Function MakeBid(q As Specialized.NameValueCollection, user As String) As String
        Dim it = FindItem(q("item"))
        If it Is Nothing Then Return Page("Invalid Item", "<h2>Invalid Item</h2>")
        If user = "" Then Return SignInPage("")
        Dim key = user.ToLowerInvariant & "|" & it.Number
        If q("mode") <> "1" Then
            If IsEnded(it) Then Return Page("Place bid", "<h2>Bidding has ended for this item</h2>")
            Dim t = {NewToken(24), NewToken(16), NewToken(16), NewToken(12)}
            Tokens(key) = t
            Return Page("Review and confirm your bid", "<h1>Review and confirm your bid</h1><p>" & Enc(it.Title) & "</p><p>Your maximum bid: " & US(Money(q("maxbid"))) & "</p>" &
                "<form method=""get"" action=""https://offer.ebay.com/ws/eBayISAPI.dll"">" & Hidden("MfcISAPICommand", "MakeBid") & Hidden("item", it.Number) &
                Hidden("maxbid", q("maxbid")) & Hidden("mode", "1") & Hidden("key", t(0)) & Hidden("uiid", t(1)) &
                "<input type=""hidden"" value=""" & t(2) & """ name=""stok""><input type=""hidden"" value=""" & t(3) & """ name=""srt"">" &
                "<input type=""submit"" value=""Confirm bid""></form>")
        End If
        Dim a = FindAccount(user)
        If Not Same(q("user"), user) OrElse a.Password <> q("pass") Then Return SignInPage("<p>Please sign in again to bid.</p>")
        Dim t2 As String() = Nothing
        If Not Tokens.TryGetValue(key, t2) OrElse t2(0) <> q("key") OrElse t2(1) <> q("uiid") OrElse t2(2) <> q("stok") OrElse t2(3) <> q("srt") Then
            Return Page("Error", "<p>Your bid could not be confirmed. Please review your bid again.</p>")
        End If
        If IsEnded(it) Then Return Page("Place bid", "<h2>Bidding has ended for this item</h2>")
        If it.Start = 0 OrElse Same(it.Seller, user) Then Return Page("Place bid", "<p><b>Transaction blocked</b></p><p>You can't bid on this item.</p>")
        Dim s = Stand(it)
        Dim max = Money(q("maxbid")), least = MinBid(it, s)
        If max < least Then Return Page("Place bid", "<div>Your bid must be at least " & US(least) & "</div>")
        it.Bids.Add(New Bid With {.Bidder = a.User, .Max = max, .At = DateTime.UtcNow})
        s = Stand(it)
        Dim result As String
        If Not Same(s.High, user) Then
            result = "You've been outbid by another bidder."
        ElseIf it.Reserve > 0 AndAlso s.HighMax < it.Reserve Then
            result = "You're currently the high bidder, but the reserve hasn't been met."
        Else
            result = "You're currently the highest bidder on this item."
        End If
        Return Page("Bid confirmation", "<h2>" & result & "</h2><table><tr><td>Current bid:</td><td>" & US(s.Price) & "</td></tr><tr><td>Your maximum bid:</td><td>" &
                    US(max) & "</td></tr></table><span>" & s.Count & If(s.Count = 1, " bid", " bids") & "</span>")
    End Function

    Function BinConfirm(q As Specialized.NameValueCollection, user As String) As String
        Dim it = FindItem(q("item"))
        If it Is Nothing Then Return Page("Invalid Item", "<h2>Invalid Item</h2>")
        If user = "" Then Return SignInPage("")
        Dim key = "bin|" & user.ToLowerInvariant & "|" & it.Number
        If Not BinOpen(it) Then Return Page("Buy It Now", "<p>Buy It Now is not available for this item.</p>")
        If q("uiid") Is Nothing Then
            Dim t = {NewToken(16), NewToken(16)}
            Tokens(key) = t
            Return Page("Review and commit to buy", "<h1>Review and commit to buy</h1><p>" & Enc(it.Title) & "</p><p>Price: " & US(it.Bin) & "</p>" &
                "<form method=""get"" action=""http://offer.ebay.com/ws/eBayISAPI.dll"">" & Hidden("MfcISAPICommand", "BinConfirm") & Hidden("item", it.Number) &
                Hidden("mode", "1") & Hidden("uiid", t(0)) & "<input type=""hidden"" value=""" & t(1) & """ name=""stok""><input type=""submit"" value=""Commit to buy""></form>")
        End If
        Dim t2 As String() = Nothing
        If Not Tokens.TryGetValue(key, t2) OrElse t2(0) <> q("uiid") OrElse t2(1) <> q("stok") Then Return Page("Error", "<p>Your purchase could not be confirmed.</p>")
        If Same(it.Seller, user) Then Return Page("Buy It Now", "<p><b>Transaction blocked</b></p><p>You can't buy your own item.</p>")
        it.Buyers.Add(FindAccount(user).User)
        Tokens.Remove(key)
        If it.Buyers.Count >= it.Quantity Then it.Ends = DateTime.UtcNow
        Return Page("Thanks! Please pay for your item", "<h2>You bought this item.</h2><p>" & Enc(it.Title) & "</p><p>Price: " & US(it.Bin) & "</p>")
    End Function

    ''' <summary>The other party's e-mail: the seller sees the buyers or winner, the buyer or winner sees the seller.</summary>
    Function BidderEmails(number As String, user As String) As String
        Dim it = FindItem(number)
        If it Is Nothing Then Return Page("Invalid Item", "<h2>Invalid Item</h2>")
        If user = "" Then Return SignInPage("")
        Dim won = Winners(it, Stand(it))
        Dim others = If(Same(it.Seller, user), won, If(won.Any(Function(w) Same(w, user)), New List(Of String) From {it.Seller}, New List(Of String)))
        Dim sb As New StringBuilder("<h1>Contact information</h1><table>")
        For Each o In others.Select(Function(x) FindAccount(x)).Where(Function(x) x IsNot Nothing)
            sb.Append("<tr><td><a href=""http://myworld.ebay.com/" & o.User & """>" & o.User & "</a></td><td><a href=""mailto:" & o.Email & """>" & o.Email & "</a></td></tr>")
        Next
        If others.Count = 0 Then sb.Append("<tr><td>You have no completed transaction with another member on this item.</td></tr>")
        Return Page("Bidder e-mails", sb.Append("</table>").ToString)
    End Function

    ' ---- feedback ----

    ''' <summary>The user's transactions: {item, other party, transaction id}, for each buyer or winner.</summary>
    Function Transactions(user As String) As List(Of String())
        Dim list As New List(Of String())
        For Each it In Items
            Dim won = Winners(it, Stand(it))
            For k = 0 To won.Count - 1
                Dim tx = "T" & it.Number & "x" & k
                If Same(it.Seller, user) Then list.Add({it.Number, won(k), tx})
                If Same(won(k), user) Then list.Add({it.Number, it.Seller, tx})
            Next
        Next
        Return list
    End Function

    Function FeedbackForm(user As String, lookup As String, pageNo As String) As String
        Dim open = Transactions(user).Where(Function(t) (lookup Is Nothing OrElse Same(t(1), lookup)) AndAlso
                                                Not Given.Any(Function(f) Same(f.From, user) AndAlso f.Item = t(0) AndAlso Same(f.Target, t(1)))).ToList
        Dim p = If(Money(pageNo) > 0, CInt(Money(pageNo)), 1)
        Dim sb As New StringBuilder("<h1>Leave feedback</h1><table>")
        Dim k = 0
        For Each t In open.Skip((p - 1) * 25).Take(25)
            sb.Append("<tr><td>" & Hidden("itemId" & k, t(0)) & Enc(FindItem(t(0)).Title) & "</td><td>" & t(1) & "</td><td>" & Hidden("transactid" & k, t(2)) & "</td></tr>")
            k += 1
        Next
        sb.Append("</table>")
        If open.Count > p * 25 Then sb.Append("<a href=""http://feedback.ebay.com/ws/eBayISAPI.dll?MfcISAPICommand=LeaveFeedback2&amp;lookup_id=" & lookup & "&amp;page=" & (p + 1) & """>Next</a>")
        Return Page("Leave Feedback", sb.ToString)
    End Function

    Function LeaveFeedback(user As String, target As String, item As String, tx As String, kind As String) As String
        Dim ok = Transactions(user).Any(Function(t) t(0) = item AndAlso Same(t(1), target) AndAlso t(2) = tx) AndAlso
                 Not Given.Any(Function(f) Same(f.From, user) AndAlso f.Item = item AndAlso Same(f.Target, target))
        If Not ok Then Return Page("Leave Feedback", "<p>Item number not valid for leaving feedback to this member.</p>")
        kind = If(kind, "").ToLowerInvariant
        Given.Add(New Feedback With {.From = user, .Target = target, .Item = item,
                  .Kind = If(kind.StartsWith("neg"), "negative", If(kind.StartsWith("neu"), "neutral", "positive"))})
        Return Page("Leave Feedback", "<h2>Your feedback has been left.</h2>")
    End Function

    Function ViewFeedback(user As String) As String
        Dim a = FindAccount(user)
        If a Is Nothing Then Return Page("Feedback Profile", "<p>No member has that user ID.</p>")
        Dim score = ScoreOf(a.User)
        Return Page("Feedback Profile", "<h1>Feedback profile: " & a.User & " <span class=""mbg-l"">(" & (score(0) - score(1)) & "</span>)</h1>" &
                    "<table><tr><td>Positives: " & score(0) & "</td></tr><tr><td>Negatives: " & score(1) & "</td></tr></table>")
    End Function

    Function EbayTime() As String
        Dim tz As TimeZoneInfo = Nothing
        For Each id In {"America/Los_Angeles", "Pacific Standard Time"}
            Try
                tz = TimeZoneInfo.FindSystemTimeZoneById(id)
                Exit For
            Catch ex As Exception
            End Try
        Next
        ' This line is reached only when neither zone ID is found. The zone it makes is a fixed
        ' UTC−8 with no daylight rule, so the page then always says PST, while eBay's official
        ' time shows PDT in summer.
        If tz Is Nothing Then tz = TimeZoneInfo.CreateCustomTimeZone("PST", TimeSpan.FromHours(-8), "PST", "PST")
        Dim t = TimeZoneInfo.ConvertTimeFromUtc(DateTime.UtcNow, tz)
        Return Page("eBay Official Time", "<p>The official eBay Time is now:</p><p><b>" & t.ToString("dddd, MMMM dd, yyyy HH:mm:ss", Inv) &
                    If(tz.IsDaylightSavingTime(t), " PDT", " PST") & "</b></p>")
    End Function

End Module
