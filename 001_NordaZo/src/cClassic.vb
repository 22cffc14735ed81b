' Imports auction records from an external Jet database file into the program's Auctions table,
' with one routine for each source table layout. Both routines follow the same path: open a log
' batch, optionally ask which tab receives the items, read every row with an OleDb data reader,
' skip item numbers that SeekRecord already finds, build an Ebay.structAuction for AddAuction,
' then log a count. ImportSnipe prefers live data from Ebay.RetrieveEbayAuction and falls back to
' file columns. ImportBuyersBook always builds from the file, then refreshes or copies a saved
' page and writes seller, purchase and expense columns straight into the dataset row before
' saving.
Imports System.Data.OleDb
Imports NordaZo.Utilities

Public Class cClassic

    ''' <summary>
    ''' Reads the source table Auctions by column ordinal, where column 0 holds the item number used
    ''' for both duplicate checks and online lookup.
    ''' </summary>
    Public Sub ImportSnipe(ByVal Filename As String)
        Dim Index, TabIndex, Count As Integer
        Dim Auction As Ebay.structAuction
        Dim AccountName As String
        Dim ProgressPtr As Long

        ' Each exit path after this call (cancel, query failure, loop failure and normal end)
        ' calls Log.EndUpdate, so the batch is closed again.
        Log.BeginUpdate()

        ' The destination prompt appears only when more than one tab exists, and the chosen tab
        ' name is handed to AddAuction.
        If Databases.NordaZoDataset.Tables("Tabs").Rows.Count > 1 Then
            Dim fComboBox As New cComboBox

            fComboBox.Text = "Import Auctions"
            fComboBox.lblTitle.Text = "Destination Tab"
            fComboBox.cboAccounts.Items.Clear()

            For TabIndex = 0 To Databases.NordaZoDataset.Tables("Tabs").Rows.Count - 1
                fComboBox.cboAccounts.Items.Add(Databases.NordaZoDataset.Tables("Tabs").Rows(TabIndex).Item("Name"))
            Next
            fComboBox.cboAccounts.SelectedIndex = 0

            fComboBox.ShowDialog()
            ' An empty result is treated as a cancel. Log.EndUpdate runs before the exit so the
            ' batch opened above is still closed.
            If fComboBox.Results = "" Then Log.EndUpdate() : Exit Sub

            AccountName = fComboBox.Results
        Else
            ' With zero or one tab rows, an empty name is passed on to AddAuction.
            AccountName = ""
        End If

        Log.BlankLine()

        ' The value returned here is passed back to StatusLog at the end together with
        ' "complete.".
        ProgressPtr = Log.StatusLog("Importing Snipe auctions... ", 1, -1)

        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" + Filename

        Dim queryCommand As New OleDbCommand

        With queryCommand
            .Connection = New OleDbConnection(connectionString)
            .Connection.Open()
            .CommandText = "Select * From Auctions"

            Dim reader As OleDbDataReader
            ' Only a failure to run the query, such as a file without this table, gets the message
            ' box. The connection is closed before leaving.
            Try
                reader = .ExecuteReader()
            Catch
                .Connection.Close()
                Log.EndUpdate()
                MsgBox("NordaZo is unable to import your database.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Import Database")
                Exit Sub
            End Try

            ' An exception inside the loop closes the log batch and is rethrown, and the Finally
            ' block closes the reader and connection on both normal and failing paths.
            Try
            While reader.Read()
                ' A result of -1 means the item number is not in the local Auctions table. Items
                ' already present are skipped and not counted.
                If SeekRecord("Auctions", "ItemNumber", reader.GetValue(0)) = -1 Then
                    Auction = Ebay.RetrieveEbayAuction(reader.GetValue(0))
                    ' The live lookup wins when it returns a valid auction, and file columns are
                    ' used only when it does not.
                    If Auction.Valid = False Then
                        Auction.Valid = True
                        Auction.ItemNumber = reader.GetValue(0)
                        Auction.Title = reader.GetValue(3)
                        If Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("ConvertTitlesToLowercase") = True Then
                            ' Titles longer than two characters become first letter upper and the
                            ' rest lower, e.g. "BIG LOT" becomes "Big lot". Shorter titles are
                            ' left as read.
                            If Len(Auction.Title) > 2 Then Auction.Title = UCase(Mid(Auction.Title, 1, 1)) & LCase(Mid(Auction.Title, 2))
                        End If
                        ' Column 2 (date) and column 1 (time) are joined with a space and
                        ' converted to a Date on assignment, then shifted by Ebay.TimeZoneOffset
                        ' hours.
                        Auction.Closes = reader.GetValue(2) & " " & reader.GetValue(1)
                        Auction.Closes = Auction.Closes.AddHours(Ebay.TimeZoneOffset)
                        Auction.Seller = reader.GetValue(7)
                        Auction.MinimumBid = reader.GetValue(5)
                        ' "n/a" becomes empty. Any other text gets a currency prefix, e.g. "12.50"
                        ' becomes "US $12.50".
                        If Auction.MinimumBid = "n/a" Then
                            Auction.MinimumBid = ""
                        Else
                            Auction.MinimumBid = "US $" & Auction.MinimumBid
                        End If
                        Auction.NumberOfBids = reader.GetValue(8)
                        Auction.HighBidder = reader.GetValue(6)
                        If InStr(1, Auction.HighBidder, "Dutch Auction") > 0 Then Auction.HighBidder = "Dutch"
                        ' A null note becomes an empty string so the text field never holds
                        ' DBNull.
                        If reader.IsDBNull(20) Then
                            Auction.Notes = ""
                        Else
                            Auction.Notes = reader.GetValue(20)
                        End If

                        ' The source has no column for these fields, so they get fixed defaults,
                        ' with quantity assumed to be "1".
                        Auction.Bidders = ""
                        Auction.BuyItNowPrice = ""
                        Auction.Quantity = "1"
                        Auction.Shipping = ""
                        Auction.CurrentBid = "US $" & reader.GetValue(4)
                        Auction.StartingBid = ""
                        If reader.IsDBNull(24) Then Auction.DutchBidders = "" Else Auction.DutchBidders = reader.GetValue(24)

                        ' A " (eBayMotors)" suffix sets the flag and is cut off, e.g. "Red Car
                        ' (eBayMotors)" gives Index 8 and the title "Red Car".
                        Index = InStr(1, Auction.Title, " (eBayMotors)")
                        If Index > 0 Then
                            Auction.eBayMotors = True
                            Auction.Title = Left(Auction.Title, Index - 1)
                        Else
                            Auction.eBayMotors = False
                        End If

                        ' Column 9 is read through Val on its string form, so 0 means no reserve,
                        ' 1 means a reserve not met and 2 means a reserve met. Other values leave
                        ' both flags unchanged.
                        Select Case Val(reader.GetValue(9).ToString)
                            Case 0
                                Auction.Reserve = False
                                Auction.ReserveMet = False
                            Case 1
                                Auction.Reserve = True
                                Auction.ReserveMet = False
                            Case 2
                                Auction.Reserve = True
                                Auction.ReserveMet = True
                        End Select

                    End If

                    ' Items from the live lookup and items built from the file are both added and
                    ' counted.
                    AddAuction(Auction.ItemNumber, AccountName, False, Auction)
                    Count += 1

                End If
            End While
            Catch
                Log.EndUpdate()
                Throw
            Finally
                reader.Close()
                .Connection.Close()
            End Try
        End With

        Log.StatusLog("complete.", 1, ProgressPtr)
        ' A zero count gets its own message, and otherwise the count is put into a summary line.
        If Count = 0 Then
            Log.StatusLog("No auctions were found.", 2, -1)
        Else
            Log.StatusLog(Count.ToString & " new auction" & S(Count) & " " & WasWere(Count) & " added.", 2, -1)
        End If

        Log.BlankLine()
        Log.EndUpdate()

    End Sub

    ''' <summary>
    ''' Reads the source table Sale by column ordinal, where column 15 holds the item number. Unlike
    ''' ImportSnipe, it always builds the auction from file columns and saves the database at the
    ''' end.
    ''' </summary>
    Public Sub ImportBuyersBook(ByVal Filename As String)
        Dim Auction As Ebay.structAuction
        Dim Index, TabIndex, Count As Integer
        Dim AccountName As String
        Dim ProgressPtr As Long

        Log.BeginUpdate()

        ' Same tab prompt as ImportSnipe. An empty result cancels after closing the log batch.
        If Databases.NordaZoDataset.Tables("Tabs").Rows.Count > 1 Then
            Dim fComboBox As New cComboBox

            fComboBox.Text = "Import Auctions"
            fComboBox.lblTitle.Text = "Destination Tab"
            fComboBox.cboAccounts.Items.Clear()

            For TabIndex = 0 To Databases.NordaZoDataset.Tables("Tabs").Rows.Count - 1
                fComboBox.cboAccounts.Items.Add(Databases.NordaZoDataset.Tables("Tabs").Rows(TabIndex).Item("Name"))
            Next
            fComboBox.cboAccounts.SelectedIndex = 0

            fComboBox.ShowDialog()
            If fComboBox.Results = "" Then Log.EndUpdate() : Exit Sub

            AccountName = fComboBox.Results
        Else
            AccountName = ""
        End If

        Log.BlankLine()

        ProgressPtr = Log.StatusLog("Importing BuyersBook auctions... ", 1, -1)

        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" + Filename

        Dim queryCommand As New OleDbCommand

        With queryCommand
            .Connection = New OleDbConnection(connectionString)
            .Connection.Open()
            .CommandText = "Select * From Sale"

            Dim reader As OleDbDataReader
            Try
                reader = .ExecuteReader()
            Catch
                .Connection.Close()
                Log.EndUpdate()
                MsgBox("NordaZo is unable to import your database.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Import Database")
                Exit Sub
            End Try

            Try
            While reader.Read()
                ' Only item numbers not yet in the local Auctions table are imported and counted.
                If SeekRecord("Auctions", "ItemNumber", reader.GetValue(15)) = -1 Then
                    Auction.Valid = True
                    Auction.ItemNumber = reader.GetValue(15)
                    Auction.Title = reader.GetValue(1)
                    ' Same title casing as ImportSnipe, applied only to titles longer than two
                    ' characters.
                    If Databases.NordaZoDataset.Tables("Settings").Rows(0).Item("ConvertTitlesToLowercase") = True Then
                        If Len(Auction.Title) > 2 Then Auction.Title = UCase(Mid(Auction.Title, 1, 1)) & LCase(Mid(Auction.Title, 2))
                    End If
                    ' Column 14 holds the close time as one value and is shifted by
                    ' Ebay.TimeZoneOffset hours like in ImportSnipe.
                    Auction.Closes = reader.GetValue(14)
                    Auction.Closes = Auction.Closes.AddHours(Ebay.TimeZoneOffset)
                    Auction.Seller = reader.GetValue(2)
                    Auction.MinimumBid = ""
                    Auction.NumberOfBids = ""
                    Auction.HighBidder = ""
                    Auction.Notes = ""
                    Auction.BuyItNowPrice = ""
                    ' A null quantity defaults to "1".
                    If reader.IsDBNull(9) Then Auction.Quantity = "1" Else Auction.Quantity = reader.GetValue(9)
                    Auction.Shipping = ""
                    ' Column 8 gets a currency prefix here and is also stored raw in ExpensesMyBid
                    ' below.
                    Auction.CurrentBid = "US $" & reader.GetValue(8)
                    Auction.StartingBid = ""
                    Auction.DutchBidders = ""
                    Auction.StartingBid = ""
                    Auction.eBayMotors = False
                    Auction.Reserve = False
                    Auction.ReserveMet = False
                    Auction.Bidders = ""

                    ' The auction is added before the online lookup, so that UpdateAuction and
                    ' CreateOfflineHTML can act on an existing record.
                    AddAuction(Auction.ItemNumber, AccountName, False, Auction)
                    ' The lookup result is used only for its Valid flag.
                    If Ebay.RetrieveEbayAuction(Auction.ItemNumber).Valid Then
                        UpdateAuction(Auction.ItemNumber)
                        CreateOfflineHTML(Auction.ItemNumber, False)
                    Else
                        ' Without live data, a saved page is looked for in an Auctions folder next
                        ' to the source file, e.g. D:\x\book.mdb gives D:\x\Auctions\<item>.htm.
                        Dim Filepath As String

                        Filepath = Filename
                        Index = InStrRev(Filepath, "\")
                        Filepath = Left(Filepath, Index) & "Auctions\" & Auction.ItemNumber & ".htm"
                        ' The page is copied into the application's own Auctions folder only when
                        ' it exists. A missing page is skipped without notice.
                        If IO.File.Exists(Filepath) Then
                            FileCopy(Filepath, System.AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & Auction.ItemNumber & ".htm")
                        End If
                    End If

                    ' The row index is looked up again after AddAuction, and the guard skips the
                    ' detail columns if the item still cannot be found.
                    Index = SeekRecord("Auctions", "ItemNumber", Auction.ItemNumber)
                    If Index > -1 Then
                        If reader.IsDBNull(3) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerName") = reader.GetValue(3)
                        End If
                        If reader.IsDBNull(4) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerStreetAddress") = reader.GetValue(4)
                        End If
                        If reader.IsDBNull(5) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerCity") = reader.GetValue(5)
                        End If
                        ' The state is uppercased and prefixed with a space, e.g. "ca" becomes "
                        ' CA". A null state clears the column.
                        If reader.IsDBNull(6) = False Then
                            Dim State As String = reader.GetValue(6)
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerState") = " " & State.ToUpper
                        Else
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerState") = ""
                        End If
                        If reader.IsDBNull(7) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerZIPCode") = reader.GetValue(7)
                        End If
                        If reader.IsDBNull(18) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("SellerEmailAddress") = reader.GetValue(18)
                        End If

                        ' Known statuses are copied, and "Waiting for winning bid confirmation"
                        ' maps to "Waiting for payment instructions". Unrecognised text leaves the
                        ' column untouched.
                        If reader.IsDBNull(12) = False Then
                            Select Case reader.GetValue(12).ToString
                                Case "New Transaction"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "New Transaction"
                                Case "Waiting for winning bid confirmation"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Waiting for payment instructions"
                                Case "Waiting for payment instructions"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Waiting for payment instructions"
                                Case "Waiting for item to arrive"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Waiting for item to arrive"
                                Case "Waiting to post follow-up feedback"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Waiting to post follow-up feedback"
                                Case "Completed"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Completed"
                            End Select
                        Else
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseStatus") = "Completed"
                        End If

                        ' Payment and receipt dates are copied only when IsDate accepts the value.
                        ' Null or unparsable values leave the columns as they were.
                        If IsDate(reader.GetValue(16)) = True Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentSent") = reader.GetValue(16)
                        End If
                        If IsDate(reader.GetValue(17)) = True Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseItemReceived") = reader.GetValue(17)
                        End If

                        ' The method is trimmed and lowercased before matching, so " PAYPAL " is
                        ' stored as "PayPal". An unrecognised method leaves the column untouched,
                        ' and null clears it.
                        If reader.IsDBNull(19) = False Then
                            Dim Method As String
                            Method = reader.GetValue(19)
                            Select Case Method.Trim.ToLower
                                Case "bidpay"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "BidPay"
                                Case "paypal"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "PayPal"
                                Case "visa"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "VISA"
                                Case "mastercard"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "MasterCard"
                                Case "american express"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "American Express"
                                Case "check"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "Check"
                                Case "money order"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "Money order"
                                Case "cash"
                                    Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = "Cash"
                            End Select
                        Else
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchasePaymentMethod") = ""
                        End If

                        If reader.IsDBNull(20) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseTrackingNumber") = reader.GetValue(20)
                        End If

                        If reader.IsDBNull(13) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("PurchaseNotes") = reader.GetValue(13)
                        End If

                        ' Quantity and bid are copied raw into the expense columns only when
                        ' present.
                        If reader.IsDBNull(9) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesQuantity") = reader.GetValue(9)
                        End If
                        If reader.IsDBNull(8) = False Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesMyBid") = reader.GetValue(8)
                        End If
                        ' OrElse skips the "0" comparison for nulls. Both a null and "0" are
                        ' stored as empty.
                        If reader.IsDBNull(10) OrElse reader.GetValue(10) = "0" Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesShipping") = ""
                        Else
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesShipping") = reader.GetValue(10)
                        End If

                        If reader.IsDBNull(11) OrElse reader.GetValue(11) = "0" Then
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesSalesTax") = ""
                        Else
                            Databases.NordaZoDataset.Tables("Auctions").Rows(Index).Item("ExpensesSalesTax") = reader.GetValue(11)
                        End If

                    End If

                    ' Count also includes items whose detail columns were skipped because the row
                    ' index was not found.
                    Count += 1
                End If
            End While
            Catch
                Log.EndUpdate()
                Throw
            Finally
                reader.Close()
                .Connection.Close()
            End Try
        End With

        Log.StatusLog("complete.", 1, ProgressPtr)
        If Count = 0 Then
            Log.StatusLog("No auctions were found.", 2, -1)
        Else
            Log.StatusLog(Count.ToString & " new auction" & S(Count) & " " & WasWere(Count) & " added.", 2, -1)
        End If

        ' Saving comes after the summary is logged and before the log batch is closed.
        SaveDatabase()

        Log.BlankLine()
        Log.EndUpdate()
    End Sub

End Class
