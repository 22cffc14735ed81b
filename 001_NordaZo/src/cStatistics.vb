''' <summary>
''' Shows a dialog of auction statistics built from the Auctions table of the shared dataset, either
''' for every auction or only those on the tab selected in the main window. Loading the form and
''' toggling the all-auctions box both call ShowStats. ShowStats walks every row once and sorts each
''' included auction into won, lost or pending. It writes the counts and percentages into labels and
''' totals the spending on won auctions per currency prefix, with FirstNumber finding where each
''' prefix ends. The form takes its icon from fMain and closes on OK.
''' </summary>
Public Class cStatistics

    Private Const CS_DROPSHADOW As Integer = &H20000
    ''' <summary>
    ''' Adds the drop-shadow class style only when DetectOS reports XP or newer and not Vista;
    ''' otherwise the base parameters are returned unchanged.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' CS_DROPSHADOW
            ' Win 2000 / XP system detection
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            If (DetectOS.RunningXPorNewer() And (Not DetectOS.RunningVista())) Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Private Sub cStatistics_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
        ShowStats()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub ShowStats()
        Dim i As Integer
        Dim iPointer As Integer

        Dim lTotalAuctions As Integer
        Dim lWonAuctions As Integer
        Dim lLostAuctions As Integer
        Dim lPendingAuctions As Integer

        Dim lXPos As Integer
        Dim sTemp As String

        Dim bDutch As Boolean
        Dim bAmount As Boolean

        'New code to add total purchase cost (item price + postage)
        Dim sBidCost() As String
        ' sBidCost and sPostage are parallel arrays: slot n holds a currency prefix and the
        ' running amount spent in that currency, and lArrayCount is the last used index, with -1
        ' meaning empty.
        Dim sPostage() As Double
        Dim lArrayCount As Integer = -1
        Dim lPointer As Integer
        Dim bMatch As Boolean

        Dim bIsClosed As Boolean
        Dim bReserveMet As Boolean
        Dim dPercentage As Double

        If fMain.lstAuctions.Items.Count = 0 Then
            Me.chkAllAuctions.Checked = True
        End If

        If Me.chkAllAuctions.Checked = False Then
            Me.GroupBox.Text = GUI.SelectedTab
        Else
            Me.GroupBox.Text = " All Auctions"
        End If
        For i = 0 To (Databases.NordaZoDataset.Tables("Auctions").Rows.Count - 1)

            ' An auction counts as closed once its Closes time is less than one second away or
            ' already past.
            bIsClosed = DateDiff(DateInterval.Second, Now, CDate(Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Closes"))) < 1

            bAmount = False
            If Me.chkAllAuctions.Checked = True Then
                bAmount = True
            Else
                If Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Tab") = GUI.SelectedTab.Trim Then
                    bAmount = True
                End If
            End If

            If bAmount Then
                lTotalAuctions = lTotalAuctions + 1
                If bIsClosed Then
                    bDutch = False
                    ' For auctions with DutchBidders text the won test is FindDutch on that list;
                    ' otherwise it is IsMyAccount on HighBidder.
                    If Not Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("DutchBidders") = "" Then
                        If FindDutch(Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("DutchBidders")) Then
                            bDutch = True
                        End If
                    Else
                        bDutch = IsMyAccount(Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("HighBidder"))
                    End If

                    ' bReserveMet becomes True when the auction had a reserve that was not met,
                    ' which keeps it out of the won branch and counts it as lost below.
                    bReserveMet = False
                    If Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Reserve") = True Then
                        If Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("ReserveMet") = False Then
                            bReserveMet = True
                            bDutch = True
                        End If
                    End If

                    If bDutch And (Not bReserveMet) Then
                        lWonAuctions = lWonAuctions + 1

                        ' The price is the current bid, or the Buy It Now price when no bid text
                        ' is stored.
                        sTemp = Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("CurrentBid")
                        If sTemp = "" Then
                            sTemp = Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("BuyItNowPrice")
                        End If
                        bMatch = False
                        ' FirstNumber gives the 1-based position of the first digit, and the text
                        ' before it becomes the currency key; for "$12.50" it returns 2 and the
                        ' key is "$", while a price with no digit returns -1 and adds to no total.
                        iPointer = FirstNumber(sTemp)
                        If iPointer > 0 Then
                            If lArrayCount > -1 Then
                                For lPointer = 0 To lArrayCount
                                    If sBidCost(lPointer) = Mid(sTemp, 1, iPointer - 1) Then
                                        ' Text from an embedded "<div" onward is cut before
                                        ' parsing; a parse failure is swallowed so the shipping
                                        ' below is still added.
                                        Try
                                            'Strip off postage from price
                                            lXPos = InStr(1, sTemp, "<div")
                                            If lXPos > 0 Then sTemp = Mid(sTemp, 1, lXPos - 1).Trim
                                            sPostage(lPointer) = sPostage(lPointer) + CDbl(CleanPrice2(sTemp))
                                        Catch
                                        End Try
                                        sTemp = Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Shipping")
                                        ' Shipping containing "free" in any letter case adds
                                        ' nothing, and Val turns empty or non-numeric text into 0.
                                        If sTemp.ToLower.Contains("free") Then sTemp = ""
                                        sPostage(lPointer) = sPostage(lPointer) + Val(CleanPrice2(sTemp))
                                        bMatch = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If bMatch = False Then
                                ' No slot has this prefix yet, so one is appended; lPointer
                                ' already equals the new index because the finished search loop
                                ' left it one past the old last slot, and it is still 0 on the
                                ' first pass.
                                lArrayCount = lArrayCount + 1
                                ReDim Preserve sBidCost(lArrayCount)
                                ReDim Preserve sPostage(lArrayCount)
                                sBidCost(lPointer) = Mid(sTemp, 1, iPointer - 1)
                                sPostage(lPointer) = sPostage(lPointer) + CDbl(CleanPrice3(sTemp))
                                Dim oPostage As Object
                                oPostage = Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Shipping")

                                ' On this path only shipping text exactly equal to "free" is
                                ' treated as zero.
                                If oPostage = "free" Then
                                    oPostage = ""
                                End If

                                sPostage(lPointer) = sPostage(lPointer) + CDbl(CleanPrice3(CStr(oPostage)))
                            End If
                        End If
                    Else
                        ' A closed auction that was not won counts as lost only if BidOnItem2 is
                        ' set, its reserve was not met, or FindBidder accepts the Bidders field;
                        ' other closed auctions count only in the total.
                        If Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("BidOnItem2") = True Or bReserveMet Or FindBidder(Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("Bidders")) Then
                            lLostAuctions = lLostAuctions + 1
                        End If
                    End If
                Else
                    ' Open auctions count as pending only when BidOnItem is set.
                    If Databases.NordaZoDataset.Tables("Auctions").Rows(i).Item("BidOnItem") = True Then
                        lPendingAuctions = lPendingAuctions + 1
                    End If
                End If
            End If
        Next i
        Me.lblTotalAuctions.Text = lTotalAuctions
        Me.lblAuctionsWon.Text = lWonAuctions
        Me.lblAuctionsLost.Text = lLostAuctions
        Me.lblAuctionsPending.Text = lPendingAuctions
        Me.lblTotalCost.Text = ""
        ' Each currency total is shown as prefix plus amount joined by " + ", so "$" with 12.5 and
        ' "EUR " with 3 become "$12.50 + EUR 3.00"; with no priced wins the label shows "-".
        If lArrayCount > -1 Then
            For i = 0 To lArrayCount
                If lblTotalCost.Text = "" Then
                    lblTotalCost.Text = sBidCost(i) + Format(sPostage(i), "#,##0.00")
                Else
                    lblTotalCost.Text = lblTotalCost.Text & " + " & sBidCost(i) + Format(sPostage(i), "#,##0.00")
                End If
            Next
        End If
        If lblTotalCost.Text = "" Then
            lblTotalCost.Text = "-"
        End If
        ' The / operator yields a Double, so 1 lost and 3 won give 25 here and 75 for the won
        ' share; when both counts are 0 the result is NaN, which fails the > 0 test, so no
        ' percentage is appended, as with a 0% share.
        dPercentage = (lLostAuctions / (lLostAuctions + lWonAuctions)) * 100
        dPercentage = Math.Round(dPercentage, 0)
        If dPercentage > 0 Then
            Me.lblAuctionsLost.Text = Me.lblAuctionsLost.Text & " (" & dPercentage.ToString & "%)"
        End If
        dPercentage = (lWonAuctions / (lLostAuctions + lWonAuctions)) * 100
        dPercentage = Math.Round(dPercentage, 0)
        If dPercentage > 0 Then
            Me.lblAuctionsWon.Text = Me.lblAuctionsWon.Text & " (" & dPercentage.ToString & "%)"
        End If

    End Sub

    ''' <summary>
    ''' Recomputes all counts and totals whenever the filter changes.
    ''' </summary>
    Private Sub chkAllAuctions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllAuctions.CheckedChanged
        ShowStats()
    End Sub
    ''' <summary>
    ''' Scans 1-based with Mid$, testing for character codes 48 to 57, the ASCII digits; returns -1
    ''' for empty text or text with no digit.
    ''' </summary>
    Private Function FirstNumber(ByVal text As String) As Integer
        Dim index As Integer

        For index = 1 To text.Length
            If Asc(Mid$(text, index, 1)) >= 48 And Asc(Mid$(text, index, 1)) <= 57 Then
                Return index
            End If
        Next index
        Return -1
    End Function
End Class
