''' <summary>
''' The jobs the main window's menus, toolbar, timers and list start (frmMain.7.vb and its
''' neighbours), each through the control the user works.
''' </summary>
Public Class MainWindowTests

    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    ' An empty data file, its tabs, columns and grid built as frmMain_Load builds them.
    Private Shared Sub Fresh()
        File.Delete(Base & "NordaZo.xml")
        OpenDatabase()
        Directory.CreateDirectory(Base & "Backups")
        BusyFlag = False
        ShowTabs()
        ShowColumns()
        SelectedTab = fMain.Tabs.TabPages(0).Text.Trim
        LoadGrid()
    End Sub

    ' An open auction put in the list the way AddAuction stores one it was handed.
    Private Shared Sub Seed(ByVal ItemNumber As String, Optional ByVal Seller As String = "potter")
        Dim tAuction As Ebay.structAuction
        tAuction.Valid = True : tAuction.ItemNumber = ItemNumber : tAuction.Title = "Vase " & ItemNumber
        tAuction.Seller = Seller : tAuction.Closes = Now.AddDays(2) : tAuction.CurrentBid = "US $5.00"
        tAuction.HighBidder = "" : tAuction.Bidders = "" : tAuction.DutchBidders = "" : tAuction.BuyItNowPrice = ""
        tAuction.MinimumBid = "US $5.50" : tAuction.NumberOfBids = "1" : tAuction.Quantity = "1" : tAuction.Shipping = ""
        Assert.True(AddAuction(ItemNumber, "", False, tAuction))
    End Sub

    Private Shared Function Listed() As String()
        Return fMain.lstAuctions.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray()
    End Function

    Private Shared Sub SelectOnly(ByVal ItemNumber As String)
        fMain.lstAuctions.SelectedItems.Clear()
        fMain.lstAuctions.Items.Cast(Of ListViewItem).First(Function(i) i.Tag = ItemNumber).Selected = True
    End Sub

    ' Plays the user in the file dialog a handler opens: types Name and presses Open or Save.
    Private Shared Function AnswerFileDialog(ByVal Name As String) As Timer
        Dim tTimer As New Timer With {.Interval = 300}
        AddHandler tTimer.Tick, Sub()
                                    Dim tForm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible And (f.Text = "Open" Or f.Text = "Save As"))
                                    If tForm Is Nothing Then Exit Sub
                                    tTimer.Stop()
                                    tForm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Name
                                    tForm.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
                                End Sub
        tTimer.Start()
        Return tTimer
    End Function

    Private Shared Function LogText() As String
        Return String.Join(vbLf, fMain.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
    End Function

    ' Starts the eBay stand-in on a free port and points the program's proxy settings at it.
    Private Shared Function StartEbay() As Process
        Dim tListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tListener.Start()
        Dim tPort As Integer = CType(tListener.LocalEndpoint, Net.IPEndPoint).Port
        tListener.Stop()
        Dim tExe As String = Path.GetFullPath(Base & "../../../EbayStandIn/Debug/net48/EbayStandIn.exe")
        Dim tProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & tExe & """ " & tPort) With {.UseShellExecute = False})
        NordaZoDataset.Tables("Settings").Rows(0)("UseProxyServer") = True
        NordaZoDataset.Tables("Settings").Rows(0)("ProxyAddress") = "127.0.0.1"
        NordaZoDataset.Tables("Settings").Rows(0)("ProxyPort") = tPort.ToString
        For i As Integer = 1 To 50
            Try
                Using tClient As New Net.Sockets.TcpClient("127.0.0.1", tPort)
                End Using
                Exit For
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return tProcess
    End Function

    <Fact>
    Public Sub NumberTypedInTheToolbarAndEnterAddsTheAuction()
        Fresh()
        Dim tEbay As Process = StartEbay()
        Try
            fMain.ToolStripTextBoxAddAuction.PerformClick()
            Assert.Equal("", fMain.ToolStripTextBoxAddAuction.Text)
            fMain.ToolStripTextBoxAddAuction.Text = "110000000001"
            ' Enter in the box, as its text box hands the key to the ToolStripTextBox.
            Dim tBox As TextBox = fMain.ToolStripTextBoxAddAuction.TextBox
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tBox, {New KeyPressEventArgs(ChrW(Keys.Enter))})
        Finally
            tEbay.Kill()
        End Try
        Assert.Equal({"110000000001"}, Listed())
        Assert.Equal("Brass ship lantern", NordaZoDataset.Tables("Auctions").Rows(0)("Title"))
    End Sub

    <Fact>
    Public Sub DroppedURLWithTheItemNumberInHexIsAdded()
        Fresh()
        Seed("120429689933")
        Dim tData As New DataObject(DataFormats.Text, "http://www.example.com/itm/Blue-Vase-#ht_500wt_1156&hash=item1c0a2b3c4d:g:abc")
        Dim tDrop As New DragEventArgs(tData, 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(fMain.lstAuctions, {tDrop})
        Assert.Contains("Adding auction #120429689933", LogText())
    End Sub

    <Fact>
    Public Sub CancelSnipeStopsTheSnipe()
        Fresh()
        Seed("130000000002")
        Dim tRow As DataRow = NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "130000000002"))
        tRow("MyBidAmount") = "7.00" : tRow("BidOnItem") = True
        SelectOnly("130000000002")
        Assert.True(fMain.ToolStripButtonCancelmySnipe.Enabled)
        fMain.ToolStripButtonCancelmySnipe.PerformClick()
        Assert.False(tRow("BidOnItem"))
        Assert.False(fMain.ToolStripButtonCancelmySnipe.Enabled)
    End Sub

    <Fact>
    Public Sub UndoBringsARemovedAuctionBack()
        Fresh()
        NordaZoDataset.Tables("Settings").Rows(0)("PromptMode") = False
        Seed("130000000003")
        SelectOnly("130000000003")
        fMain.RemoveAuctionToolStripMenuItem.PerformClick()
        Assert.Empty(Listed())
        fMain.UndoToolStripMenuItem.PerformClick()
        Assert.Equal({"130000000003"}, Listed())
        Assert.True(SeekRecord("Auctions", "ItemNumber", "130000000003") > -1)
        Assert.False(fMain.UndoToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub SelectAllSelectsEveryRow()
        Fresh()
        Seed("130000000004")
        Seed("130000000005")
        fMain.SelectAllToolStripMenuItem.PerformClick()
        Assert.Equal(2, fMain.lstAuctions.SelectedItems.Count)
    End Sub

    <Fact>
    Public Sub FilterHidesWatchedAuctionsUntilShowAll()
        Fresh()
        Seed("130000000006")
        Try
            fMain.mnuFilter.Show(fMain, 0, 0)
            fMain.AuctionsImWatchingToolStripMenuItem1.Select()
            fMain.AuctionsImWatchingToolStripMenuItem1.PerformClick()
            Assert.True(fMain.mnuFilter.Visible)
            fMain.mnuFilter.Close()
            Assert.False(fMain.AuctionsImWatchingToolStripMenuItem1.Checked)
            Assert.Empty(Listed())
        Finally
            fMain.mnuFilter.Show(fMain, 0, 0)
            fMain.ShowAllAuctionsToolStripMenuItem1.PerformClick()
            fMain.mnuFilter.Close()
        End Try
        Assert.Equal({"130000000006"}, Listed())
    End Sub

    <Fact>
    Public Sub BlacklistItemRemovesTheSellerItNames()
        Fresh()
        Seed("130000000007", "shady")
        Dim tBlack As DataRow = NordaZoDataset.Tables("Blacklist").NewRow()
        tBlack("UserID") = "shady" : tBlack("Reason") = "late"
        NordaZoDataset.Tables("Blacklist").Rows.Add(tBlack)
        SelectOnly("130000000007")
        Assert.Equal("Remove Seller to Blacklist", fMain.mnuAuctionsAddToBlacklist.Text)
        fMain.mnuAuctionsAddToBlacklist.PerformClick()
        Assert.False(IsBlacklisted("shady"))
    End Sub

    <Fact>
    Public Sub RestoreBackupBringsTheBackedUpRowsBack()
        Fresh()
        Seed("130000000008")
        File.Copy(Base & "NordaZo.xml", Base & "Backups\test.xml", True)
        NordaZoDataset.Tables("Settings").Rows(0)("PromptMode") = False
        SelectOnly("130000000008")
        fMain.RemoveAuctionToolStripMenuItem.PerformClick()
        Dim tTimer As Timer = AnswerFileDialog(Base & "Backups/test.xml")
        Try
            fMain.RestoreBackupToolStripMenuItem.PerformClick()
        Finally
            tTimer.Stop()
        End Try
        Assert.Equal({"130000000008"}, Listed())
    End Sub

    <Fact>
    Public Sub ImportAuctionsReadsBackTheExportedCSV()
        Fresh()
        Seed("130000000009")
        NordaZoDataset.Tables("Auctions").Rows(0)("MyBidAmount") = "9.50"
        Dim tTimer As Timer = AnswerFileDialog(Base & "export.csv")
        Try
            ExportAuctions("")
            NordaZoDataset.Tables("Auctions").Rows(0).Delete()
            LoadGrid()
            tTimer = AnswerFileDialog(Base & "export.csv")
            fMain.ImportAuctionsToolStripMenuItem.PerformClick()
        Finally
            tTimer.Stop()
        End Try
        Assert.Equal({"130000000009"}, Listed())
        Dim tRow As DataRow = NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "130000000009"))
        Assert.Equal("Vase 130000000009", tRow("Title"))
        Assert.Equal("9.50", tRow("MyBidAmount"))
    End Sub

    <Fact>
    Public Sub MassBidFileArmsTheSnipes()
        Fresh()
        Seed("130000000010")
        File.WriteAllText(Base & "massbid.txt", "130000000010, 11.25" & vbCrLf)
        Dim tTimer As Timer = AnswerFileDialog(Base & "massbid.txt")
        Try
            fMain.AuctionsToolStripMenuItem.PerformClick()
        Finally
            tTimer.Stop()
        End Try
        Dim tRow As DataRow = NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", "130000000010"))
        Assert.Equal("11.25", tRow("MyBidAmount"))
        Assert.True(tRow("BidOnItem"))
    End Sub

    <Fact>
    Public Sub SearchGrabberSavesACopiedSearch()
        Fresh()
        Dim tURL As String = "http://shop.ebay.com/i.html?_nkw=blue+vase&_sacat=0"
        Clipboard.SetText(tURL)
        fMain.tmrSearchGrabber.Enabled = True
        Dim tUntil As Date = Now.AddSeconds(5)
        Do While NordaZoDataset.Tables("Searches").Rows.Count = 0 And Now < tUntil
            Application.DoEvents()
        Loop
        fMain.tmrSearchGrabber.Enabled = False
        Assert.Equal(0, SeekRecord("Searches", "URL", tURL))
        Assert.Equal("blue vase", NordaZoDataset.Tables("Searches").Rows(0)("Name"))
        Assert.Contains(fMain.SearchToolStripMenuItem1.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "blue vase")
    End Sub

    <Fact>
    Public Sub TrayItemTurnsTheAuctionGrabberOnAndOff()
        Fresh()
        Dim tWas As Boolean = fMain.AuctionGrabberToolStripMenuItem.Checked
        fMain.AuctionGrabberToolStripMenuItem.PerformClick()
        Assert.Equal(Not tWas, CBool(NordaZoDataset.Tables("Settings").Rows(0)("UseAuctionGrabber")))
        Assert.Equal(Not tWas, fMain.tmrAuctionGrabber.Enabled)
        fMain.AuctionGrabberToolStripMenuItem.PerformClick()
        Assert.Equal(tWas, fMain.tmrAuctionGrabber.Enabled)
    End Sub

    <Fact>
    Public Sub ReorderedColumnsAreKeptInTheColumnsTable()
        Fresh()
        Seed("130000000011")
        Dim tLast As Integer = fMain.lstAuctions.Columns.Count - 1
        Dim tName As String = NordaZoDataset.Tables("Columns").Rows(tLast)("Name")
        fMain.lstAuctions.Columns(tLast).DisplayIndex = 1
        fMain.tmrSaveColumnOrder.Enabled = True
        Dim tUntil As Date = Now.AddSeconds(5)
        Do While fMain.tmrSaveColumnOrder.Enabled And Now < tUntil
            Application.DoEvents()
        Loop
        Assert.Equal(tName, NordaZoDataset.Tables("Columns").Rows(1)("Name"))
        Assert.Equal(tName, fMain.lstAuctions.Columns(1).Text)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowHidesTheProgramToTheTray()
        Fresh()
        ClosingProgram = False
        fMain.Show()
        fMain.Close()
        Assert.False(fMain.IsDisposed)
        Assert.False(fMain.ShowInTaskbar)
    End Sub

End Class
