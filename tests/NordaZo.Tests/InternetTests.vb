Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' The classic transport (clsWebRequest through OpenURL_Classic) and the .mht archives of the
''' running program, against small servers on 127.0.0.1.
''' </summary>
<Collection("Program")>
Public Class InternetTests

    Private ReadOnly fx As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        ' xUnit creates this class again for every test, so the fixture is reset before each one.
        fx.Reset()
    End Sub

    ' Answers each connection with Answer(request line); returns the port.
    Private Shared Function Serve(ByVal Answer As Func(Of String, Byte())) As Integer
        ' Port 0 lets the operating system choose a free loopback port, which is read back from
        ' LocalEndpoint at the end.
        Dim tListener As New TcpListener(IPAddress.Loopback, 0)
        tListener.Start()
        ' Accepts one connection at a time, without end. Only the request line reaches Answer, and
        ' any request body is never read.
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Using tClient = tListener.AcceptTcpClient(), tStream = tClient.GetStream()
                                                  Dim tReader As New StreamReader(tStream)
                                                  Dim tLine As String = tReader.ReadLine()
                                                  ' Skips the header lines up to the blank line. At
                                                  ' the end of the stream ReadLine gives Nothing, and
                                                  ' VB compares Nothing as equal to "", so the loop
                                                  ' also stops on a closed connection.
                                                  Do While tReader.ReadLine() <> "" : Loop
                                                  Dim tBytes() As Byte = Answer(tLine)
                                                  tStream.Write(tBytes, 0, tBytes.Length)
                                              End Using
                                          Loop
                                      End Sub)
        ' A background thread, so the endless accept loop does not keep the test process alive
        ' after the tests finish.
        t.IsBackground = True
        t.Start()
        Return CType(tListener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Shared Function Reply(ByVal Body() As Byte, ByVal Type As String, Optional ByVal Extra As String = "") As Byte()
        ' Extra is inserted as it stands between the headers, so it must end with its own vbCrLf.
        ' Content-Length is the byte count of Body, and Connection: close ends the exchange after
        ' one reply.
        Dim tHead() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: " & Type & vbCrLf & Extra &
                                                      "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Return tHead.Concat(Body).ToArray()
    End Function

    ' Runs work through the classic transport on the program's UI thread, as an update does.
    Private Function Classic(ByVal URL As String, ByVal UserID As String) As String
        ' ClassicInternet is True only for this one call and is reset in the Finally, so a
        ' throwing OpenURL_Classic does not leave the classic path switched on for other tests.
        Return fx.Run(Function()
                          ClassicInternet = True
                          Try
                              Return OpenURL_Classic(URL, UserID)
                          Finally
                              ClassicInternet = False
                          End Try
                      End Function)
    End Function

    <Fact>
    Public Sub ClassicRequestKeepsCookiesAndReturnsPage()
        Dim tUser As DataRow = NordaZoDataset.Tables("Users").NewRow()
        ' Cookies starts empty, so whatever is stored after the call comes only from this reply.
        tUser("UserID") = "classic" : tUser("Cookies") = "" : tUser("AdultLogin") = False
        NordaZoDataset.Tables("Users").Rows.Add(tUser)
        ' One Set-Cookie header carries two cookies separated by a comma, each with a Domain. The
        ' expected value "s=SESSION1;ebay=%5Esbf" keeps both name=value pairs, drops the Domain
        ' parts, joins them with ";" and lists them in the reverse of their order in the header.
        Dim tPort As Integer = Serve(Function(l) Reply(Encoding.ASCII.GetBytes("<html>item page</html>"), "text/html",
                                                       "Set-Cookie: ebay=%5Esbf; Domain=.ebay.com,s=SESSION1; Domain=.ebay.com" & vbCrLf))
        Try
            Assert.Equal("<html>item page</html>", Classic("http://127.0.0.1:" & tPort & "/itm", "classic"))
            Assert.Equal("s=SESSION1;ebay=%5Esbf", tUser("Cookies"))
        Finally
            NordaZoDataset.Tables("Users").Rows.Remove(tUser)
        End Try
    End Sub

    <Fact>
    Public Sub ClassicRequestToRefusedPortIsLoggedOnce()
        Dim tListener As New TcpListener(IPAddress.Loopback, 0)
        tListener.Start()
        Dim tPort As Integer = CType(tListener.LocalEndpoint, IPEndPoint).Port
        ' The port was free a moment ago and now has no listener, so connecting to it is refused.
        tListener.Stop()

        ' A second failure in a row adds no second line.
        Assert.Equal("", Classic("http://127.0.0.1:" & tPort & "/itm", ""))
        ' The line count is taken after the first failure. Line tLines - 1 is therefore the
        ' message that failure added, and the count must stay the same after the second call.
        Dim tLines As Integer = fx.Run(Function() fMain.lstLog.Items.Count)
        Assert.Equal("", Classic("http://127.0.0.1:" & tPort & "/itm", ""))
        Assert.Equal(tLines, fx.Run(Function() fMain.lstLog.Items.Count))
        Assert.Equal("Unable to communicate with eBay.", fx.Run(Function() fMain.lstLog.Items(tLines - 1).SubItems(1).Text))
    End Sub

    ' An item in the program's list whose eBay pages come through the default proxy, here a
    ' server on this machine. Returns the path of its archive.
    Private Item As DataRow

    Private Function ArchiveItem(ByVal ItemNumber As String, ByVal Picture() As Byte, ByVal Page() As Byte) As String
        ' Item is kept in a field so that the calling test's Finally can remove this row.
        Item = NordaZoDataset.Tables("Auctions").NewRow()
        Item("ItemNumber") = ItemNumber : Item("Seller") = "someone" : Item("Adult") = False
        NordaZoDataset.Tables("Auctions").Rows.Add(Item)
        ' Because it is used as a proxy, the server receives absolute URLs in the request line.
        ' The i.ebayimg.com picture address therefore matches "/p.jpg", and every other request
        ' gets the page.
        Dim tPort As Integer = Serve(Function(l) If(l.Contains("/p.jpg"), Reply(Picture, "image/jpeg"), Reply(Page, "text/html")))
        ' DefaultWebProxy applies to the whole process, which is why each caller saves the old
        ' value and restores it in its Finally.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", tPort)
        ' The archive for an item is expected at Auctions\ItemNumber.mht inside the fixture's
        ' folder.
        Return ProgramFixture.Folder & "Auctions\" & ItemNumber & ".mht"
    End Function

    <Fact>
    Public Sub OfflineArchiveHoldsPageAndPicture()
        Dim tPage() As Byte = Encoding.ASCII.GetBytes("<html><img src=""http://i.ebayimg.com/p.jpg""></html>")
        Dim tPicture() As Byte = {255, 216, 255, 224, 1, 2, 3, 255, 217}
        Dim tOldProxy As IWebProxy = WebRequest.DefaultWebProxy
        Dim tFile As String = ArchiveItem("7001", tPicture, tPage)
        Try
            CreateOfflineHTML("7001")
        Finally
            WebRequest.DefaultWebProxy = tOldProxy
            NordaZoDataset.Tables("Auctions").Rows.Remove(Item)
        End Try

        Dim tText As String = File.ReadAllText(tFile)
        ' The archive is a MIME multipart/related file with base64 parts, so the test looks for
        ' the exact base64 text of the page bytes and of the picture bytes.
        Assert.Contains("multipart/related", tText)
        Assert.Contains(Convert.ToBase64String(tPage), tText)
        Assert.Contains(Convert.ToBase64String(tPicture), tText)
    End Sub

    <Fact>
    Public Sub RepairArchivesMenuSavesBrokenArchiveAgain()
        Dim tOldProxy As IWebProxy = WebRequest.DefaultWebProxy
        Dim tFile As String = ArchiveItem("7002", {1, 2, 3}, Encoding.ASCII.GetBytes("<html>repaired</html>"))
        ' Overwrites the archive with plain HTML so that the repair has a broken file to replace.
        File.WriteAllText(tFile, "<html>not an archive</html>")
        Try
            fx.Run(Sub() fMain.Repair_ToolStripMenuItem.PerformClick())
        Finally
            WebRequest.DefaultWebProxy = tOldProxy
            NordaZoDataset.Tables("Auctions").Rows.Remove(Item)
        End Try

        ' Finding the new page's base64 text shows the file was written again from the server's
        ' reply.
        Assert.Contains(Convert.ToBase64String(Encoding.ASCII.GetBytes("<html>repaired</html>")), File.ReadAllText(tFile))
    End Sub

    <Fact>
    Public Sub StartCleanupKeepsListedItemsFiles()
        Dim tFolder As String = ProgramFixture.Folder & "Auctions\"
        Dim tRow As DataRow = NordaZoDataset.Tables("Auctions").NewRow()
        tRow("ItemNumber") = "7003"
        NordaZoDataset.Tables("Auctions").Rows.Add(tRow)
        File.WriteAllText(tFolder & "7003.jpg", "x") : File.WriteAllText(tFolder & "7004.jpg", "x")
        Try
            ' Only 7003 has an Auctions row, so its picture stays and 7004.jpg is deleted. The row
            ' is removed before the assertions because only the files are checked.
            DeleteOldAuctions()
        Finally
            NordaZoDataset.Tables("Auctions").Rows.Remove(tRow)
        End Try

        Assert.True(File.Exists(tFolder & "7003.jpg"))
        Assert.False(File.Exists(tFolder & "7004.jpg"))
    End Sub

End Class
