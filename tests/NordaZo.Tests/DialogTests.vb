Imports System.Threading

''' <summary>
''' The dialogs whose answer a job reads, opened through their callers in the running program.
''' </summary>
<Collection("Program")>
Public Class DialogTests

    ''' <summary>
    ''' Assigned once by the constructor and used by every test to reach the program's thread.
    ''' </summary>
    Private ReadOnly fx As ProgramFixture

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test and passes in the fixture shared by
    ''' the "Program" collection, so Reset is called before every test.
    ''' </summary>
    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    ' The last line with text: a blank line may follow from other work of the program.
    Private Function LastLogLine() As String
        ' Reads the second column, SubItems(1), of the log list. Last throws
        ' InvalidOperationException if no row has text there, so callers must run a job that has
        ' already logged something.
        Return fx.Run(Function() fMain.lstLog.Items.Cast(Of ListViewItem).Last(Function(i) i.SubItems(1).Text <> "").SubItems(1).Text)
    End Function

    ' Starts work on the program's thread; the event is set when it ends.
    Private Function Start(ByVal work As Action) As ManualResetEvent
        ' The event starts unset. Setting it in the Finally means WaitOne returns even when work
        ' throws, but the exception itself is not caught or handed back here.
        Dim tDone As New ManualResetEvent(False)
        fx.Post(Sub()
                    Try
                        work()
                    Finally
                        tDone.Set()
                    End Try
                End Sub)
        ' Returns as soon as the work is posted, which may be before it has started, so callers
        ' wait on the event rather than on this call.
        Return tDone
    End Function

    <Fact>
    Public Sub BlacklistWarningAnswersNoWhenItsSecondsRunOut()
        ' Declared without New and then filled field by field, so Ebay.structAuction is a
        ' structure. Fields not set here keep their default values.
        Dim tAuction As Ebay.structAuction
        ' The seller is "Crook" and the blacklist row says "crook", so the warning only appears if
        ' the blacklist check ignores case.
        tAuction.Valid = True : tAuction.ItemNumber = "110000000001" : tAuction.Title = "Lamp" : tAuction.Seller = "Crook"
        ' The new row is returned so that the Finally removes exactly this row and leaves any
        ' other blacklist entries alone.
        Dim tBlack As DataRow = fx.Run(Function()
                                           Dim r As DataRow = NordaZoDataset.Tables("Blacklist").NewRow()
                                           r("UserID") = "crook" : r("Reason") = "never shipped"
                                           NordaZoDataset.Tables("Blacklist").Rows.Add(r)
                                           Return r
                                       End Function)
        ' Starts True, so the later Assert.False shows that AddAuction really returned False and
        ' not that the value was never assigned.
        Dim tAdded As Boolean = True
        Dim tStart As Date = Now
        Dim tDone As ManualResetEvent = Start(Sub() tAdded = AddAuction(tAuction.ItemNumber, "", False, tAuction))
        ' tBox is only used in the Finally, where it lets cleanup press No if the box is still
        ' open after a failed wait.
        Dim tBox As cMessageBox = fx.WaitForForm(Of cMessageBox)()

        Try
            ' Nothing in the test presses a button before this wait, so the event is set only if
            ' the warning box closes by itself and AddAuction returns.
            Assert.True(tDone.WaitOne(45000), "the warning did not answer by itself")
        Finally
            fx.Run(Sub()
                       ' No is pressed only when the box is still showing, so a timed-out run does
                       ' not leave a modal box in front of later tests. The blacklist row is
                       ' removed in either case.
                       If Not tBox.IsDisposed Then tBox.cmdNo.PerformClick()
                       NordaZoDataset.Tables("Blacklist").Rows.Remove(tBlack)
                   End Sub)
        End Try

        ' Measures the whole time from the start of the job to its answer. For example, a box that
        ' answers after 30 s passes, and one that closes at once fails.
        Assert.InRange((Now - tStart).TotalSeconds, 29, 40)
        Assert.False(tAdded)
        ' -1 is SeekRecord's result for no matching row, so the refused auction was never stored.
        Assert.Equal(-1, fx.Run(Function() SeekRecord("Auctions", "ItemNumber", tAuction.ItemNumber)))
        Assert.EndsWith("blacklisted.", LastLogLine())
    End Sub

    <Fact>
    Public Sub CancelledDestinationTabEndsTheClassicImport()
        ' Adds an extra tab row before the import starts. The test then expects the import to ask
        ' for a destination tab in a cComboBox.
        Dim tTab As DataRow = fx.Run(Function()
                                         Dim r As DataRow = NordaZoDataset.Tables("Tabs").NewRow()
                                         r("Name") = "Second"
                                         NordaZoDataset.Tables("Tabs").Rows.Add(r)
                                         Return r
                                     End Function)
        ' Collects any exception thrown inside the posted work, which runs away from the test
        ' thread where an Assert could not see it.
        Dim tError As Exception = Nothing
        ' Past the dialog the import would open the file with the Jet engine, which is not here.
        Dim tDone As ManualResetEvent = Start(Sub()
                                                  Try
                                                      Dim tImport As New cClassic
                                                      ' The file does not need to exist, because pressing
                                                      ' Cancel must end the import before it opens the
                                                      ' path.
                                                      tImport.ImportBuyersBook(ProgramFixture.Folder & "none.mdb")
                                                  Catch ex As Exception
                                                      tError = ex
                                                  End Try
                                              End Sub)
        Dim tBox As cComboBox = fx.WaitForForm(Of cComboBox)()

        fx.Run(Sub() tBox.cmdCancel.PerformClick())

        Assert.True(tDone.WaitOne(20000))
        ' The extra tab is removed before tError is checked, so a failed Assert.Null still leaves
        ' Tabs as it was.
        fx.Run(Sub() NordaZoDataset.Tables("Tabs").Rows.Remove(tTab))
        Assert.Null(tError)
    End Sub

    <Fact>
    Public Sub AddDialogItemNumberReachesAddAuction()
        ' An item already in the list stops AddAuction before any download.
        Dim tAuction As Ebay.structAuction
        tAuction.Valid = True : tAuction.ItemNumber = "120000000002" : tAuction.Title = "Vase"
        tAuction.Seller = "potter" : tAuction.HighBidder = "" : tAuction.DutchBidders = "" : tAuction.Closes = Now.AddDays(2)
        tAuction.CurrentBid = "US $5.00"
        ' AddAuction returns True when it stores the structure it was given. This stores the item
        ' first, so the dialog's attempt below finds it already listed.
        Assert.True(fx.Run(Function() AddAuction(tAuction.ItemNumber, "", False, tAuction)))
        Dim tDone As ManualResetEvent = Start(Sub() fMain.AddAnAuctionToolStripMenuItem.PerformClick())
        Dim tBox As cAddAuction = fx.WaitForForm(Of cAddAuction)()

        fx.Run(Sub()
                   ' The spaces around the number check that it is trimmed on its way to
                   ' AddAuction, because the log line shows "#120000000002" with no spaces.
                   tBox.txtItemNumber.Text = " 120000000002 "
                   tBox.cmdOK.PerformClick()
               End Sub)

        Assert.True(tDone.WaitOne(20000))
        Assert.StartsWith("Adding auction #120000000002 to", LastLogLine())
        ' Both assertions read the same last log line, so the "Adding" text and the "already in
        ' list." result must be written as a single line.
        Assert.EndsWith("already in list.", LastLogLine())
        fx.Run(Sub()
                   ' Deletes the item this test added and reloads the grid, so the list view no
                   ' longer shows it for the next test.
                   NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", tAuction.ItemNumber)).Delete()
                   LoadGrid()
               End Sub)
    End Sub

End Class
