Imports System.Net

''' <summary>
''' Remote Access: the built-in web server (TCPServer.HTTPServer) as StartWebServer starts it, asked
''' from 127.0.0.1 the way a browser asks.
''' </summary>
<Collection("Program")>
Public Class WebServerTests

    Private ReadOnly fx As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    <Fact>
    Public Sub BrowserGetsStartPageAndAfterLoginTheAuctions()
        ' Port 0 lets the system pick a free port, which is read and then released for the web
        ' server to use.
        Dim tFree As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tFree.Start()
        Dim tPort As Integer = CType(tFree.LocalEndpoint, IPEndPoint).Port
        tFree.Stop()
        fx.Run(Sub()
                   Dim tSettings As DataRow = NordaZoDataset.Tables("Settings").Rows(0)
                   ' Settings keep the port as text and the password enciphered.
                   tSettings("WebServerPort") = CStr(tPort)
                   tSettings("WebServerUsername") = "remote"
                   tSettings("WebServerPassword") = Cipher.Encrypt("s3cret")
                   Dim tAuction As Ebay.structAuction
                   tAuction.Valid = True : tAuction.ItemNumber = "140000000011" : tAuction.Title = "Pewter jug"
                   tAuction.Seller = "smith" : tAuction.Closes = Now.AddDays(2) : tAuction.CurrentBid = "US $3.00"
                   tAuction.HighBidder = "" : tAuction.Bidders = "" : tAuction.DutchBidders = "" : tAuction.BuyItNowPrice = ""
                   tAuction.MinimumBid = "US $3.50" : tAuction.NumberOfBids = "1" : tAuction.Quantity = "1" : tAuction.Shipping = ""
                   ' Added under the name of the first tab.
                   AddAuction("140000000011", NordaZoDataset.Tables("Tabs").Rows(0)("Name"), False, tAuction)
                   StartWebServer()
               End Sub)
        Try
            ' Turned off so WebClient's form posts go out without an "Expect: 100-continue" header
            ' and the wait for an interim reply.
            ServicePointManager.Expect100Continue = False
            Dim tBrowser As New WebClient
            Dim tStart As String = tBrowser.DownloadString("http://127.0.0.1:" & tPort & "/")
            Assert.Contains("Remote Access Sign-in", tStart)
            ' The image must come back byte for byte as the file in the Web Server folder.
            Assert.Equal(File.ReadAllBytes(ProgramFixture.Folder & "Web Server/top.gif"), tBrowser.DownloadData("http://127.0.0.1:" & tPort & "/top.gif"))
            ' The data file beside the exe is outside the server's folder.
            Using tRaw As New Sockets.TcpClient("127.0.0.1", tPort), tReader As New StreamReader(tRaw.GetStream())
                ' Sent over a raw socket because System.Uri would drop the "/../" segment before a
                ' WebClient request left.
                Dim tAsk() As Byte = Text.Encoding.ASCII.GetBytes("GET /../NordaZo.xml HTTP/1.1" & vbCrLf & vbCrLf)
                tRaw.GetStream().Write(tAsk, 0, tAsk.Length)
                ' Only the status line is read; a 404 shows the request was not served from
                ' outside the server's folder.
                Assert.Equal("HTTP/1.1 404 Not Found", tReader.ReadLine())
            End Using

            tBrowser.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            ' The login fields are posted the way a browser posts a form. The main page lists the
            ' auction by its number as an option value.
            Dim tMain As String = tBrowser.UploadString("http://127.0.0.1:" & tPort & "/", "remoteaccess=&username=remote&password=s3cret&submit=Login")
            Assert.Contains("value=""140000000011""", tMain)
            Assert.Contains("Pewter jug", tMain)
            ' A number no longer in the list is answered with the main page.
            Assert.Contains("Pewter jug", tBrowser.UploadString("http://127.0.0.1:" & tPort & "/", "auctions=140000000099&submit=Delete+Auction"))
            ' A password holding "&" and "=" comes URL-encoded, as a browser sends it, and signs in.
            fx.Run(Sub() NordaZoDataset.Tables("Settings").Rows(0)("WebServerPassword") = Cipher.Encrypt("s3&c=ret"))
            Assert.Contains("Pewter jug", tBrowser.UploadString("http://127.0.0.1:" & tPort & "/", "remoteaccess=&username=remote&password=s3%26c%3Dret&submit=Login"))
        Finally
            fx.Run(Sub()
                       ' Runs even when an assertion fails, so the server is stopped and the
                       ' auction removed before the next test.
                       WebServer.cServer.StopServer()
                       DeleteRecord("Auctions", "ItemNumber", "140000000011")
                   End Sub)
        End Try
    End Sub

End Class
