Imports System.Threading

''' <summary>
''' The bidding jobs (snipe, bid now, verify bid, Buy It Now) and the alerts on their results, each
''' started where the user starts it, against the eBay stand-in and Debian's aiosmtpd (the mail
''' server), both started by the test.
''' </summary>
<Collection("Program")>
Public Class BiddingJobsTests

    ''' <summary>
    ''' Shared program fixture from the "Program" collection; every UI and dataset access goes
    ''' through its Run, Post and WaitFor.
    ''' </summary>
    Private ReadOnly fx As ProgramFixture
    ''' <summary>
    ''' Test output directory; the store file and the sound scheme folder are written under it.
    ''' </summary>
    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Reset runs before every test and each starts
    ''' from the fixture's reset state.
    ''' </summary>
    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    ''' <summary>
    ''' Writes the server's store file with four accounts, splices the given item and bid elements
    ''' in before the version and news elements, and returns the path for StartEbay; each call
    ''' overwrites the same file.
    ''' </summary>
    Private Shared Function Store(ByVal Items As String) As String
        File.WriteAllText(Base & "bidding-store.xml", "<store><account user=""bidbuyer"" password=""buypass"" /><account user=""bidother"" password=""otherpass"" />" &
                          "<account user=""bidseller"" password=""sellpass"" /><account user=""bidrival"" password=""rivalpass"" />" & Items &
                          "<version>8.2.200:Jan 1, 2024</version><news>none</news></store>")
        Return Base & "bidding-store.xml"
    End Function

    ' An item of bidseller's ending Ends seconds after the stand-in starts; a rival maximum bids at once.
    Private Shared Function Item(ByVal Number As String, ByVal Title As String, ByVal Ends As Integer, Optional ByVal Start As String = "10.00",
                                 Optional ByVal Bin As String = "", Optional ByVal RivalMax As String = "") As String
        ' Start and Bin go in as given, so an empty Start (as in the Buy It Now test) yields an
        ' empty start attribute; the rival's bid element appears only when RivalMax is not empty.
        Return "<item number=""" & Number & """ title=""" & Title & """ seller=""bidseller"" start=""" & Start & """ bin=""" & Bin & """ shipping=""4.00"" end=""" & Ends & """ />" &
               If(RivalMax = "", "", "<bid item=""" & Number & """ bidder=""bidrival"" max=""" & RivalMax & """ at=""0"" />")
    End Function

    ' Debian's aiosmtpd on a free port, the mail and text-message settings pointed at it, as Options
    ' sets them; Output collects what it prints of each message.
    Private Function StartMail(ByVal Output As Text.StringBuilder) As Process
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' aiosmtpd can bind that same port next.
        Dim tListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tListener.Start()
        Dim tPort As Integer = CType(tListener.LocalEndpoint, Net.IPEndPoint).Port
        tListener.Stop()
        ' -u keeps Python's output unbuffered, so each printed line of a received message reaches
        ' the handler promptly.
        Dim tProcess As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & tPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler tProcess.OutputDataReceived, Sub(s, e)
                                                    ' The handler runs on a reader thread while the test
                                                    ' thread reads Output, hence the lock.
                                                    SyncLock Output
                                                        Output.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
        ' Asynchronous reading starts only after the handler is attached, so no early line is
        ' missed.
        tProcess.BeginOutputReadLine()
        ' Polls up to 50 times, 100 ms apart (about five seconds), until a connection succeeds; if
        ' none does, the loop just ends and the settings are still written.
        For i As Integer = 1 To 50
            Try
                Using tClient As New Net.Sockets.TcpClient("127.0.0.1", tPort)
                End Using
                Exit For
            Catch
                Thread.Sleep(100)
            End Try
        Next
        ' SSL is turned off because aiosmtpd, started this way, accepts plain SMTP.
        fx.Run(Sub()
                   With NordaZoDataset.Tables("Settings").Rows(0)
                       .Item("DisplayName") = "Bid Tester" : .Item("EmailAddress") = "bidder@example.com"
                       .Item("MailServer") = "127.0.0.1" : .Item("MailServerPort") = tPort.ToString
                       .Item("EmailUsername") = "" : .Item("MailEnableSSL") = False
                       .Item("CellularProvider") = "T-Mobile" : .Item("CellularNumber") = "(555) 123-4567" : .Item("CellularEmail") = ""
                   End With
               End Sub)
        Return tProcess
    End Function

    ' The accounts, signed in against this stand-in.
    Private Sub Accounts(ByVal ParamArray Names() As String)
        fx.Run(Sub()
                   For Each tName As String In Names
                       ' SeekRecord gives -1 for a missing row; only missing users are added, so
                       ' calling Accounts again for a name adds no duplicate.
                       If SeekRecord("Users", "UserID", tName) = -1 Then
                           Dim tUser As DataRow = NordaZoDataset.Tables("Users").NewRow()
                           ' bidbuyer gets its own store password; any other name gets bidother's,
                           ' so only those two names match the store.
                           tUser("UserID") = tName : tUser("Password") = Cipher.Encrypt(If(tName = "bidbuyer", "buypass", "otherpass"))
                           tUser("Cookies") = "" : tUser("AdultLogin") = False
                           NordaZoDataset.Tables("Users").Rows.Add(tUser)
                       End If
                       ' Every name is signed in, including ones already in the Users table.
                       Ebay.SignIn(tName, True)
                   Next
               End Sub)
    End Sub

    Private Sub Add(ByVal ParamArray Numbers() As String)
        ' One default auction structure serves as the last argument of every AddAuction call.
        Dim blank As Ebay.structAuction
        For Each tNumber As String In Numbers
            fx.Run(Sub() AddAuction(tNumber, "", False, blank))
        Next
    End Sub

    Private Function Open(ByVal Number As String) As frmProperties
        ' Posted instead of run, so the test thread is not held while the form opens; WaitForForm
        ' then picks it up.
        fx.Post(Sub() ShowProperties(Number))
        Dim f As frmProperties = fx.WaitForForm(Of frmProperties)()
        fx.Run(Sub()
                   ' Every bidding test then works on this tab, with bidbuyer as the account and a
                   ' quantity of 1.
                   f.Tabs.SelectedTab = f.TabPage6
                   f.cboUsers.SelectedItem = "bidbuyer"
                   f.txtMyBidQuantity.Text = "1"
               End Sub)
        Return f
    End Function

    Private Function Field(ByVal Number As String, ByVal Name As String) As Object
        ' Reads the column on the UI thread; an item number not in the table makes SeekRecord
        ' return -1 and the row lookup throw.
        Return fx.Run(Function() NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", Number))(Name))
    End Function

    ' Presses the button of the next message box (MsgBox).
    Private Sub Press(ByVal Button As String)
        fx.WaitFor(Function()
                       ' WaitFor keeps retrying until a visible message box form is open.
                       Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Visible And o.GetType.Name = "MessageBoxForm")
                       If f Is Nothing Then Return False
                       ' Ampersands are stripped so an accelerator caption such as "&Yes" matches
                       ' "Yes".
                       f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Button).PerformClick()
                       Return True
                   End Function)
    End Sub

    Private Function Colour(ByVal Number As String) As Integer
        ' Finds the list row whose Tag is the item number and returns its text colour as an ARGB
        ' integer, comparable with the stored colour settings.
        Return fx.Run(Function() fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = Number).ForeColor.ToArgb())
    End Function

    ''' <summary>
    ''' Arms snipes 5 seconds before the end on two items that close 17 and 40 seconds after the
    ''' server starts, so the bids go in at about 12 and 35 seconds.
    ''' </summary>
    <Fact>
    Public Sub SnipeBidsAtItsSecondsAndAlertsTheWinAndTheLoss()
        ' The rival's item closes first, so its final update is not held back by the other armed item.
        Dim standIn As Process = StartEbay(Store(Item("150000000002", "Wall clock", 17, , , "60.00") & Item("150000000001", "Copper kettle", 40)))
        ' Collects everything the mail server prints, for both the e-mail and the text-message
        ' alerts.
        Dim mail As New Text.StringBuilder
        Dim smtp As Process = StartMail(mail)
        Try
            fx.Run(Sub()
                       NordaZoDataset.Tables("Settings").Rows(0)("NotifyEmail") = True
                       NordaZoDataset.Tables("Settings").Rows(0)("NotifySMS") = True
                       NordaZoDataset.Tables("Settings").Rows(0)("UseDesktopAlerts") = True
                   End Sub)
            Accounts("bidbuyer")
            Add("150000000002", "150000000001")
            ' Each pair is an item number and the maximum bid armed on it.
            For Each tArm As String() In {New String() {"150000000002", "25.00"}, New String() {"150000000001", "20.00"}}
                Dim f As frmProperties = Open(tArm(0))
                fx.Run(Sub()
                           f.txtMyBidAmount.Text = tArm(1)
                           f.txtMyBidSecondsLeft.Text = "5"
                           f.chkBidOnItem.Checked = True
                           f.cmdOK.PerformClick()
                       End Sub)
            Next
            ' Waits, with a longer limit of 60, until the later item's final update is recorded
            ' and the win mail has arrived.
            fx.WaitFor(Function() Field("150000000001", "FinalUpdate") And mail.ToString.Contains("You have won"), 60)
        Finally
            ' Both processes are killed in Finally, so a failed wait leaves no server running for
            ' the next test.
            standIn.Kill()
            smtp.Kill()
        End Try

        ' The rival's 60.00 maximum beats the 25.00 bid, so bidbuyer is shown outbid at 26.00, one
        ' step above that bid.
        Assert.Contains("You have been outbid at US $26.00 on auction #150000000002 ""Wall clock""", fx.LogText())
        ' With no rival on this item, bidbuyer leads at the 10.00 start price rather than the
        ' 20.00 maximum.
        Assert.Contains("You are high bidder at US $10.00 on auction #150000000001 ""Copper kettle""", fx.LogText())
        ' The desktop popup holds the last alert shown, the win, and words it "the high bidder",
        ' unlike the log.
        Assert.Equal("You are the high bidder at US $10.00 on auction #150000000001 ""Copper kettle""", fx.Run(Function() fMain.DesktopPopup.Text))
        Assert.Equal("bidbuyer", Field("150000000001", "HighBidder"))
        ' The win and loss are shown by the list row colours taken from the settings.
        Assert.Equal(CInt(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorWon")), Colour("150000000001"))
        Assert.Equal(CInt(NordaZoDataset.Tables("Settings").Rows(0)("GridTextColorLost")), Colour("150000000002"))
        Dim tMail As String = mail.ToString
        Assert.Contains("You have lost item #150000000002 ""Wall clock"" at US $26.00", tMail)
        Assert.Contains("You have won item #150000000001 ""Copper kettle"" for US $10.00", tMail)
        Assert.Contains("To: bidder@example.com", tMail)
        ' The text-message address is built from the cellular number's digits only: "(555)
        ' 123-4567" becomes 5551234567.
        Assert.Contains("To: 5551234567@tmomail.net", tMail)
    End Sub

    <Fact>
    Public Sub BidNowOnTheToolbarBidsWithTheAccountChosen()
        Dim standIn As Process = StartEbay(Store(Item("150000000003", "Pocket knife", 600, "8.00")))
        Try
            Accounts("bidbuyer", "bidother")
            Add("150000000003")
            fx.Run(Sub()
                       ' The maximum is set straight in the table, and selecting only this row
                       ' makes the toolbar act on it.
                       NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "150000000003"))("MyBidAmount") = "12.00"
                       fMain.lstAuctions.SelectedItems.Clear()
                       fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "150000000003").Selected = True
                   End Sub)
            ' Posted because the click opens a confirmation that Press then answers.
            fx.Post(Sub() fMain.ToolStripButtonBidImmediately.PerformClick())
            Press("Yes")
            ' An account picker follows, and bidother is chosen instead of bidbuyer.
            Dim c As cComboBox = fx.WaitForForm(Of cComboBox)()
            fx.Run(Sub()
                       c.cboAccounts.SelectedItem = "bidother"
                       c.cmdOK.PerformClick()
                   End Sub)
            ' The bid placed by bidother is confirmed by the item's HighBidder field.
            fx.WaitFor(Function() Field("150000000003", "HighBidder") = "bidother")
        Finally
            standIn.Kill()
        End Try
        ' With no rival, the lead is at the 8.00 start price, not the 12.00 maximum.
        Assert.Contains("You are high bidder at US $8.00 on auction #150000000003 ""Pocket knife""", fx.LogText())
    End Sub

    <Fact>
    Public Sub PropertiesVerifiesTheBidThenPlacesItNow()
        Dim standIn As Process = StartEbay(Store(Item("150000000004", "Brass bell", 600, "5.00")))
        Try
            Accounts("bidbuyer")
            Add("150000000004")
            Dim f As frmProperties = Open("150000000004")
            fx.Run(Sub()
                       f.txtMyBidAmount.Text = "7.00"
                       f.cmdVerifyBid.PerformClick()
                   End Sub)
            ' Verifying checks the bid and logs the result without placing it, so the bid count
            ' stays "0".
            Assert.Contains("Verifying bid on auction #150000000004 ""Brass bell""... ok.", fx.LogText())
            Assert.Equal("0", Field("150000000004", "NumberOfBids"))
            ' Posted because placing the bid asks for a Yes/No confirmation first.
            fx.Post(Sub() f.cmdPlaceBidNow.PerformClick())
            Press("Yes")
            fx.WaitFor(Function() Field("150000000004", "HighBidder") = "bidbuyer")
            fx.Run(Sub() f.cmdOK.PerformClick())
        Finally
            standIn.Kill()
        End Try
        ' The lead is at the 5.00 start price, not the 7.00 maximum entered.
        Assert.Contains("You are high bidder at US $5.00 on auction #150000000004 ""Brass bell""", fx.LogText())
    End Sub

    <Fact>
    Public Sub BuyItNowBuysTheItemAndItEnds()
        ' No start price is given; 15.00 is the Buy It Now price.
        Dim standIn As Process = StartEbay(Store(Item("150000000005", "Teapot", 600, "", "15.00")))
        Try
            Accounts("bidbuyer")
            Add("150000000005")
            Dim f As frmProperties = Open("150000000005")
            fx.Post(Sub() f.cmdBuyItNow.PerformClick())
            ' Waits only for the start of the log line; the " ok." ending is checked after the
            ' update.
            fx.WaitFor(Function() fx.LogText().Contains("Submitting Buy it Now bid for auction #150000000005... "))
            fx.Run(Sub()
                       ' Updating from the first tab reloads the item, so HighBidder,
                       ' BuyItNowPrice and Closes reflect the purchase.
                       f.Tabs.SelectedIndex = 0
                       f.cmdUpdate.PerformClick()
                   End Sub)
            fx.Run(Sub() f.cmdOK.PerformClick())
        Finally
            standIn.Kill()
        End Try
        Assert.Contains("Submitting Buy it Now bid for auction #150000000005... ok.", fx.LogText())
        Assert.Equal("bidbuyer", Field("150000000005", "HighBidder"))
        Assert.Equal("US $15.00", Field("150000000005", "BuyItNowPrice"))
        ' The item counts as ended if its closing time is less than a second ahead of now, or any
        ' time in the past.
        Assert.True(DateDiff(DateInterval.Second, Now, Field("150000000005", "Closes")) < 1)
    End Sub

    <Fact>
    Public Sub OptionsTestButtonsSendMailAndTextMessage()
        Dim mail As New Text.StringBuilder
        Dim smtp As Process = StartMail(mail)
        Try
            fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
            Dim f As frmSettings = fx.WaitForForm(Of frmSettings)()
            ' Posted because each test button shows a message box that Press closes.
            fx.Post(Sub()
                        f.treeOptions.SelectedNode = f.treeOptions.Nodes("Email")
                        f.cmdTestMailServer.PerformClick()
                    End Sub)
            Press("OK")
            fx.Post(Sub()
                        f.treeOptions.SelectedNode = f.treeOptions.Nodes("Text Messaging")
                        f.cmdTestSMS.PerformClick()
                    End Sub)
            Press("OK")
            fx.Run(Sub() f.cmdOK.PerformClick())
            ' The two buttons send mail with different subjects; the wait covers one, and the
            ' checks below cover the other and both recipients.
            fx.WaitFor(Function() mail.ToString.Contains("Subject: Test message from NordaZo"))
        Finally
            smtp.Kill()
        End Try
        Assert.Contains("Subject: Dravora NordaZo Test Message", mail.ToString)
        Assert.Contains("To: bidder@example.com", mail.ToString)
        Assert.Contains("To: 5551234567@tmomail.net", mail.ToString)
    End Sub

    <Fact>
    Public Sub OptionsListsTheSoundSchemesInTheSoundsFolderAndTheirEvents()
        ' The scheme's name is its folder name; the folder holds a scheme.xml with one event and
        ' an empty sound location.
        Directory.CreateDirectory(Base & "Sounds/Bid Beeps")
        File.WriteAllText(Base & "Sounds/Bid Beeps/scheme.xml", "<Scheme><Sound><Name>A bid has been placed</Name><Location /></Sound></Scheme>")
        fx.Run(Sub() fMain.OptionsToolStripMenuItem.PerformClick())
        Dim f As frmSettings = fx.WaitForForm(Of frmSettings)()
        Try
            ' The scheme combo box lists the folders found under the Sounds folder.
            Assert.Contains("Bid Beeps", fx.Run(Function() f.cboSoundsScheme.Items.Cast(Of String).ToList()))
            fx.Run(Sub()
                       f.cboSoundsScheme.SelectedItem = "Bid Beeps"
                       ' The first column holds the sound's icon, the second the event's name.
                       Assert.Equal(2, f.lstSoundsProgramEvents.Columns.Count)
                       Assert.Equal("A bid has been placed", f.lstSoundsProgramEvents.Items(0).SubItems(1).Text)
                   End Sub)
        Finally
            ' Cancel runs in Finally, so the settings form closes even when a check fails and the
            ' next test does not find it still open.
            fx.Run(Sub() f.cmdCancel.PerformClick())
        End Try
    End Sub

End Class
