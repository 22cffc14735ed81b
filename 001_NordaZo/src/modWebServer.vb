Option Strict Off
Option Explicit On

Imports System.Web

Module modWebServer
    ''' <summary>
    ''' Name of the tab whose auctions the remote main page lists. It is one module-level value, so
    ''' every remote client shares it. It is set at login and by "Change Tab", and read by
    ''' CreateMainPage and the add-auction branch.
    ''' </summary>
    Private WebTab As String
    ''' <summary>
    ''' ClientIP is read at login to write the accept/deny log lines. ConnectedIP is overwritten
    ''' with ClientIP on each successful login, so it holds the address of the latest accepted
    ''' sign-in.
    ''' </summary>
    Public ClientIP As String, ConnectedIP As String
    
    Public Sub CreateStartPage()
        ' Writes the two static pages, index.html (sign-in) and add.html (add auction), into the
        ' "Web Server" folder beside the executable. FileMode.Create truncates any existing file.
        ' FileStream throws if that folder does not exist.
        Dim fsOutput As New System.IO.FileStream(AppDomain.CurrentDomain.BaseDirectory & "Web Server\index.html", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim Outfile As New System.IO.StreamWriter(fsOutput)

        Outfile.WriteLine("<html>")
        Outfile.WriteLine("<title>NordaZo Remote Access</title>")
        Outfile.WriteLine("</head>")
        Outfile.WriteLine("<body bgcolor=""#39316B"">")
        Outfile.WriteLine("<p>&nbsp;</p>")
        Outfile.WriteLine("<p>&nbsp;</p>")
        Outfile.WriteLine("<body>")
        Outfile.WriteLine("<center>")
        Outfile.WriteLine("<table cellSpacing=""0"" cellPadding=""0"" width=""580"" border=""0"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("  <tbody>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("      <img border=""0"" src=""top.gif""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""1"" bgColor=""#000000"">&nbsp;</td>")
        Outfile.WriteLine("      <td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""534"" class=""dropshad"" bgcolor=""#FFFFFF"">")
        Outfile.WriteLine("		<b><font face=""Arial"" size=""4"">Remote Access Sign-in</font></b><br><br><br>")
        ' An empty action makes the browser post back to the same URL, so the url-encoded form
        ' body reaches ProcessWebRequest.
        Outfile.WriteLine("<form method=""POST"" action="""">")
        Outfile.WriteLine("<input type=hidden name=remoteaccess value=>")
        Outfile.WriteLine("	<p><font face=""Arial"">Username:&nbsp;&nbsp;&nbsp; <input type=""text"" name=""username"" size=""20""></font></p>")
        Outfile.WriteLine("	<p><font face=""Arial"">Password:&nbsp;&nbsp;&nbsp; <input type=""password"" name=""password"" size=""20""></font></p>")
        ' The button's name is "submit" and its value is "Login", so ProcessWebRequest reads it
        ' with GetParameter(…, "submit") and runs its "login" branch.
        Outfile.WriteLine("	<p><br><input type=""submit"" value=""Login"" name=""submit""></p>")
        Outfile.WriteLine("</form>")
        Outfile.WriteLine("<td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile.WriteLine("<td vAlign=""top"" width=""2"" bgColor=""black"">&nbsp;</td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"">")
        Outfile.WriteLine("      <img border=""0"" src=""bottom.gif"" width=""580"" height=""13""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("  </tbody>")
        Outfile.WriteLine("</table>")
        Outfile.WriteLine("</center>")
        Outfile.WriteLine("</body>")
        Outfile.WriteLine("</html>")
        ' Closing the StreamWriter flushes it and also closes fsOutput. The later fsOutput.Close
        ' has nothing left to do.
        Outfile.Close()
        fsOutput.Close()

        ' add.html reuses the sign-in page's shell and colours, with a different heading and form.
        Dim fsOutput2 As New System.IO.FileStream(AppDomain.CurrentDomain.BaseDirectory & "Web Server\add.html", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim Outfile2 As New System.IO.StreamWriter(fsOutput2)

        Outfile2.WriteLine("<html>")
        Outfile2.WriteLine("<title>NordaZo Remote Access</title>")
        Outfile2.WriteLine("</head>")
        Outfile2.WriteLine("<body bgcolor=""#39316B"">")
        Outfile2.WriteLine("<p>&nbsp;</p>")
        Outfile2.WriteLine("<p>&nbsp;</p>")
        Outfile2.WriteLine("<body>")
        Outfile2.WriteLine("<center>")
        Outfile2.WriteLine("<table cellSpacing=""0"" cellPadding=""0"" width=""580"" border=""0"" bgcolor=""#2F3173"">")
        Outfile2.WriteLine("  <tbody>")
        Outfile2.WriteLine("    <tr>")
        Outfile2.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"" bgcolor=""#2F3173"">")
        Outfile2.WriteLine("      <img border=""0"" src=""top.gif""></td>")
        Outfile2.WriteLine("    </tr>")
        Outfile2.WriteLine("    <tr>")
        Outfile2.WriteLine("      <td vAlign=""top"" width=""1"" bgColor=""#000000"">&nbsp;</td>")
        Outfile2.WriteLine("      <td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile2.WriteLine("      <td vAlign=""top"" width=""534"" class=""dropshad"" bgcolor=""#FFFFFF"">")
        Outfile2.WriteLine("		<b><font face=""Arial"" size=""4"">Add Auction</font></b><br><br><br>")
        Outfile2.WriteLine("<form method=""POST"" action="""">")
        Outfile2.WriteLine("<input type=hidden name=remoteaccess value=>")
        Outfile2.WriteLine("	<input type=""hidden"" name=""command"" value=""add""></p>")
        ' The add branch reads "itemnumber" and sends an empty value to the default exit without
        ' adding anything.
        Outfile2.WriteLine("	<p><font face=""Arial"">Item Number:&nbsp;&nbsp;&nbsp; <input type=""text"" name=""itemnumber"" size=""20""></font></p>")
        ' ProcessWebRequest picks the branch from this button value: "Add Auction" lowercases to
        ' "add auction".
        Outfile2.WriteLine("	<p><br><input type=""submit"" value=""Add Auction"" name=""submit""></p>")
        Outfile2.WriteLine("</form>")
        Outfile2.WriteLine("<td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile2.WriteLine("<td vAlign=""top"" width=""2"" bgColor=""black"">&nbsp;</td>")
        Outfile2.WriteLine("    </tr>")
        Outfile2.WriteLine("    <tr>")
        Outfile2.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"">")
        Outfile2.WriteLine("      <img border=""0"" src=""bottom.gif"" width=""580"" height=""13""></td>")
        Outfile2.WriteLine("    </tr>")
        Outfile2.WriteLine("  </tbody>")
        Outfile2.WriteLine("</table>")
        Outfile2.WriteLine("</center>")
        Outfile2.WriteLine("</body>")
        Outfile2.WriteLine("</html>")
        Outfile2.Close()
        fsOutput2.Close()
    End Sub

    ''' <summary>
    ''' Writes properties.html for one auction and returns True. If SeekRecord returns -1 for the
    ''' item number, no file is touched and the result is False. The caller then falls back to the
    ''' main page.
    ''' </summary>
    Public Function CreatePropertiesPage(ByVal ItemNumber As String) As Boolean
        Dim RowNumber As Integer, BidAmount As String, BidQuantity As String, BidSeconds As String, Title As String
        Dim Account As String, BidOnItem As Boolean

        RowNumber = SeekRecord("Auctions", "ItemNumber", ItemNumber)
        If RowNumber = -1 Then
            CreatePropertiesPage = False
            GoTo Cleanup
        End If

        ' All row values are read before the file is opened. A lookup that throws here therefore
        ' leaves the previous properties.html intact rather than truncated.
        BidAmount = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidAmount")
        BidQuantity = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidQuantity")
        BidSeconds = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidSecondsLeft")
        Title = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Title")
        Account = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BiddingAccount")
        BidOnItem = NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidOnItem")

        Dim fsOutput As New System.IO.FileStream(AppDomain.CurrentDomain.BaseDirectory & "Web Server\properties.html", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim Outfile As New System.IO.StreamWriter(fsOutput)

        Outfile.WriteLine("<html>")
        Outfile.WriteLine("<title>NordaZo Remote Access</title>")
        Outfile.WriteLine("</head>")
        Outfile.WriteLine("<body bgcolor=""#39316B"">")
        Outfile.WriteLine("<p>&nbsp;</p>")
        Outfile.WriteLine("<p>&nbsp;</p>")
        Outfile.WriteLine("<body>")
        Outfile.WriteLine("<center>")
        Outfile.WriteLine("<table cellSpacing=""0"" cellPadding=""0"" width=""580"" border=""0"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("  <tbody>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("      <img border=""0"" src=""top.gif""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""1"" bgColor=""#000000"">&nbsp;</td>")
        Outfile.WriteLine("      <td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""534"" class=""dropshad"" bgcolor=""#FFFFFF"">")
        Outfile.WriteLine("		<b><font face=""Arial"" size=""4"">Auction Properties</font></b><br><br>")
        ' The title is HTML-encoded and wrapped in literal quote characters on the page.
        Outfile.WriteLine("		<font face=""Arial"" size=""3"">""" & HttpUtility.HtmlEncode(Title) & """</font><br><br><br>")
        Outfile.WriteLine("<form method=""POST"" action="""">")
        Outfile.WriteLine("<input type=hidden name=remoteaccess value=>")
        ' The item number round-trips in a hidden field so that "Save Settings" can find the same
        ' row again.
        Outfile.WriteLine("	<input type=""hidden"" name=""itemnumber"" value=""" & ItemNumber & """></p>")
        ' The checkbox value "ON" is exactly what "Save Settings" compares against. An unchecked
        ' box is not posted at all, and that absence is read as False.
        If BidOnItem Then
            Outfile.WriteLine("<input type=""checkbox"" name=""bidonitem"" value=""ON"" checked>")
        Else
            Outfile.WriteLine("<input type=""checkbox"" name=""bidonitem"" value=""ON"">")
        End If
        Outfile.WriteLine("<font face=""Arial"">&nbsp;&nbsp;Allow NordaZo to bid on this item for me</font></p>")
        ' The three inputs are prefilled with the stored values. Their names (mybidamount,
        ' mybidquantity, mybidsecondsleft) must match the keys read in "Save Settings".
        Outfile.WriteLine("	<p><font face=""Arial"">Bid Amount:&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <input type=""text"" name=""mybidamount"" size=""20"" value=""" & BidAmount & """></font></p>")
        Outfile.WriteLine("	<p><font face=""Arial"">Quantity:&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <input type=""text"" name=""mybidquantity"" size=""5"" value=""" & BidQuantity & """></font></p>")
        Outfile.WriteLine("	<p><font face=""Arial"">Seconds Left:&nbsp;&nbsp; <input type=""text"" name=""mybidsecondsleft"" size=""5"" value=""" & BidSeconds & """></font></p>")
        Outfile.Write("	<p><font face=""Arial"">Account:&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; &nbsp;&nbsp; ")
        Outfile.WriteLine("<select size=""1"" name=""account"">")

        Dim Counter As Integer, AccountName As String
        ' One option per Users row. The options carry no value attribute, so the browser posts the
        ' option text, the UserID, as "account". The stored BiddingAccount is preselected; if none
        ' matches, a single-line select shows its first option.
        For Counter = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
            AccountName = NordaZoDataset.Tables("Users").Rows(Counter).Item("UserID")
            If AccountName = Account Then
                Outfile.WriteLine("<option selected>" & AccountName & "</option>")
            Else
                Outfile.WriteLine("<option>" & AccountName & "</option>")
            End If
        Next

        Outfile.WriteLine("  </select>")
        Outfile.WriteLine("	<p><br><input type=""submit"" value=""Save Settings"" name=""submit""></p>")
        Outfile.WriteLine("</form>")
        Outfile.WriteLine("<td width=""19"" bgcolor=""#FFFFFF""></td>")
        Outfile.WriteLine("<td vAlign=""top"" width=""2"" bgColor=""black"">&nbsp;</td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""580"" colspan=""5"">")
        Outfile.WriteLine("      <img border=""0"" src=""bottom.gif"" width=""580"" height=""13""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("  </tbody>")
        Outfile.WriteLine("</table>")
        Outfile.WriteLine("</center>")
        Outfile.WriteLine("</body>")
        Outfile.WriteLine("</html>")
        Outfile.Close()
        fsOutput.Close()

        CreatePropertiesPage = True

Cleanup:
    End Function

    ''' <summary>
    ''' Finds one field in a url-encoded body. For example, "a=1&amp;Submit=Place+Bid" with Field
    ''' "submit" splits into "a=1" and "Submit=Place+Bid". The second piece has "=" at position 7,
    ''' its key "Submit" lowercases to "submit" and matches, and "Place+Bid" decodes to "Place Bid".
    ''' </summary>
    Private Function GetParameter(ByVal sLine As String, ByVal Field As String) As String
        Dim sData() As String
        sData = Split(sLine, "&")
        For i As Integer = 0 To UBound(sData)
            Dim iPos As Integer
            ' Pieces without "=" are skipped. Only the first "=" splits key from value, so a value
            ' may itself contain "=".
            iPos = InStr(1, sData(i), "=")
            If iPos > 0 Then
                ' Only the posted key is lowercased, so callers must pass Field in lowercase for a
                ' match.
                If Left(sData(i), iPos - 1).Trim.ToLower = Field Then
                    ' UrlDecode turns "+" into a space and resolves %xx escapes. The value is
                    ' trimmed but keeps its case. Exit For makes the first matching key win. When
                    ' nothing matches, the function returns Nothing, which VB's "=" treats as
                    ' equal to "", so callers' empty-string checks also cover missing fields.
                    GetParameter = HttpUtility.UrlDecode(Mid(sData(i), iPos + 1)).Trim
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the text or markup for one cell of the remote auction table. UserRow is a position
    ''' in the Auctions table's Rows, not in a sorted view. ColumnIndex 0 always yields the status
    ''' icon, whatever the Columns table's row 0 is named. Other indexes are resolved by the Name in
    ''' that Columns row.
    ''' </summary>
    Public Function TableField(ByVal ColumnIndex As Integer, ByVal UserRow As Integer) As String
        Dim Temp As String, MyBidVal As Double, MinBidVal As Double, Bid As Boolean, Expired As Boolean
        If ColumnIndex = 0 Then
            ' Val parses only the leading numeric part and gives 0 when there is none. If both
            ' prices convert to non-numeric text, both are 0 and the comparison below succeeds.
            MyBidVal = Val(ConvertPrice(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidAmount")))
            MinBidVal = Val(ConvertPrice(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MinimumBid")))

            Bid = NordaZoDataset.Tables("Auctions").Rows(UserRow)("BidOnItem")
            ' The auction counts as expired when fewer than one whole second remains on the
            ' closing time. For example, one that closed 30 s ago gives -30 and is expired, while
            ' one closing in 5 s gives 5 and is not.
            If DateDiff(DateInterval.Second, Now, CDate(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes"))) < 1 Then Expired = True
            ' While bidding is enabled and the auction is open, the icon compares the stored bid
            ' to the minimum. For example, a bid of 12.50 against a minimum of 10.00 gives the
            ' checkmark, and 9.00 gives the cross.
            If Bid And Not Expired Then
                If MyBidVal >= MinBidVal Then
                    Temp = "<img src=checkmark.gif>"
                    GoTo CleanUp
                Else
                    Temp = "<img src=cross.gif>"
                    GoTo CleanUp
                End If
            End If
            ' After expiry, a smile is shown if the high bidder, or any entry of the
            ' comma-separated DutchBidders list, passes IsMyAccount. Any case not caught here
            ' leaves Temp unset, and the cell renders empty.
            If Expired Then
                If IsMyAccount(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder")) Then
                    Temp = "<img src=smile.gif>"
                    GoTo CleanUp
                Else
                    If Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders") = "" Then
                        Dim sTemp() As String, i As Integer
                        ' Entries are passed to IsMyAccount exactly as split, without trimming
                        ' spaces after the commas.
                        sTemp = Split(NordaZoDataset.Tables("Auctions").Rows(UserRow)("DutchBidders"), ",")
                        For i = 0 To UBound(sTemp)
                            If IsMyAccount(sTemp(i)) Then
                                Temp = "<img src=smile.gif>"
                                GoTo CleanUp
                            End If
                        Next
                    End If
                End If
            End If
        Else
            Select Case NordaZoDataset.Tables("Columns").Rows(ColumnIndex)("Name").ToString

                Case "Item"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("ItemNumber")
                Case "Description"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Title")

                Case "Price"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("CurrentBid")
                    ' When there is no current bid, the Buy it Now price is shown instead if one
                    ' exists.
                    If Temp = "" And Not NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice") = "" Then
                        Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice")
                    End If

                Case "Bids"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("NumberOfBids")
                Case "Buy it Now"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("BuyItNowPrice")
                Case "Shipping"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Shipping")

                Case "My Bid"
                    Temp = GUI.ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("MyBidAmount"))
                Case "High Bidder"
                    Temp = GUI.ShowBlank(NordaZoDataset.Tables("Auctions").Rows(UserRow)("HighBidder"))
                Case "Seller"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Seller")

                Case "Auction Ends"
                    Dim TempDate As String
                    ' For example, a closing time formatted as "…3:07 PM" becomes "…3:07 pm".
                    TempDate = Format(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes"), "MMM-dd-yy h:mm tt")

                    ' Only an "AM" ending is kept as am. Any other ending is treated as afternoon
                    ' and its last two characters are replaced with "pm".
                    If Right(TempDate, 2) = "AM" Then
                        TempDate = Left(TempDate, Len(TempDate) - 2) & "am"
                    Else
                        TempDate = Left(TempDate, Len(TempDate) - 2) & "pm"
                    End If
                    Temp = TempDate
                Case "Time Left"
                    Temp = TimeLeft(NordaZoDataset.Tables("Auctions").Rows(UserRow)("Closes"))

                Case "Notes"
                    Temp = NordaZoDataset.Tables("Auctions").Rows(UserRow)("Notes")

                ' Gives no text here, because the status icon is produced only by the ColumnIndex
                ' 0 branch.
                Case "Status"

            End Select
        End If
CleanUp:
        ' The single exit point. Temp may still be Nothing, which concatenates as an empty cell.
        TableField = Temp
    End Function
    
    ''' <summary>
    ''' Takes the raw url-encoded POST body, applies the requested action to the dataset,
    ''' regenerates the affected page, and returns the page file name to serve, relative to the web
    ''' root.
    ''' </summary>
    Public Function ProcessWebRequest(ByVal sLine As String) As String
        Dim Button As String, ItemNumber As String, RowNumber As Integer, item As Ebay.structAuction
        
        ' An empty body, such as the first visit, always gets the sign-in page.
        If sLine = "" Then
            ProcessWebRequest = "index.html"
            Exit Function
        End If
        
        ' The action is chosen only by the value of the clicked "submit" button. A body without
        ' one returns the sign-in page.
        Button = GetParameter(sLine, "submit")
        If Button = "" Then
            ProcessWebRequest = "index.html"
            Exit Function
        End If
        
        ' Lowercasing makes the match case-insensitive, so "Place Bid" selects the "place bid"
        ' branch.
        Select Case Button.ToLower
            
            Case "login", "Login"
                Dim Username As String, Password As String
                Username = GetParameter(sLine, "username")
                Password = GetParameter(sLine, "password")
                
                Log.BlankLine()
                ' The username must equal the one stored in Settings row 0. The password is
                ' compared with the stored WebServerPassword after Cipher.Decrypt. A failure logs
                ' a warning and returns the sign-in page again.
                If Username = NordaZoDataset.Tables("Settings").Rows(0)("WebServerUsername") And Password = Cipher.Decrypt(NordaZoDataset.Tables("Settings").Rows(0)("WebServerPassword")) Then
                    ' Each successful login resets the view to the first Tabs row, so at least one
                    ' tab row must exist. main.html is rebuilt before it is returned.
                    WebTab = NordaZoDataset.Tables("Tabs").Rows(0)("Name")
                    CreateMainPage()
                    ConnectedIP = ClientIP
                    Log.StatusLog("A Remote Access connection has been been accepted from IP address " & ClientIP & ".", LogType.GeneralItem, -1)
                    ProcessWebRequest = "main.html"
                Else
                    Log.StatusLog("A Remote Access connection has been been denied from IP address " & ClientIP & ".", LogType.WarningItem, -1)
                    ProcessWebRequest = "index.html"
                End If

            Case "change tab"
                ' The posted tab name is used as given. A name matching no tab simply produces a
                ' page with no rows and the "no auctions" message.
                WebTab = GetParameter(sLine, "tabname")
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case "new auction", "New Auction"
                ProcessWebRequest = "add.html"

            Case "add auction", "Add Auction"
                ' The new auction is added to the tab currently shown remotely (WebTab).
                ItemNumber = GetParameter(sLine, "itemnumber")
                If ItemNumber = "" Then GoTo DefaultExit
                AddAuction(ItemNumber, WebTab, False, item)
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case "place bid", "Place Bid"
                ' The selected radio button named "auctions" carries the item number. With nothing
                ' selected, the value is empty and control goes to the default exit.
                ItemNumber = GetParameter(sLine, "auctions")
                If ItemNumber = "" Then GoTo DefaultExit
                BidOnItem(ItemNumber)
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case "update auction", "Update Auction"
                ItemNumber = GetParameter(sLine, "auctions")
                If ItemNumber = "" Then GoTo DefaultExit
                UpdateAuction(ItemNumber)
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case "delete auction", "Delete Auction"
                ItemNumber = GetParameter(sLine, "auctions")
                If ItemNumber = "" Then GoTo DefaultExit
                RowNumber = SeekRecord("Auctions", "ItemNumber", ItemNumber)
                If RowNumber = -1 Then GoTo DefaultExit
                ' The row is removed first, then its saved .mht snapshot if present. SaveDatabase
                ' then persists the change, and the grid and main page are rebuilt from the
                ' updated table.
                NordaZoDataset.Tables("Auctions").Rows(RowNumber).Delete()
                If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht") Then
                    System.IO.File.Delete(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & ItemNumber & ".mht")
                End If
                SaveDatabase()
                GUI.LoadGrid()
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case "properties", "Properties"
                ItemNumber = GetParameter(sLine, "auctions")
                If ItemNumber = "" Then GoTo DefaultExit
                ' If the item has vanished, the main page is rebuilt and returned instead of a
                ' properties page.
                If CreatePropertiesPage(ItemNumber) Then
                    ProcessWebRequest = "properties.html"
                Else
                    CreateMainPage()
                    ProcessWebRequest = "main.html"
                End If
            
            Case "save settings", "Save Settings"
                ' The hidden item number written by CreatePropertiesPage locates the row; an
                ' unknown item changes nothing.
                ItemNumber = GetParameter(sLine, "itemnumber")
                RowNumber = SeekRecord("Auctions", "ItemNumber", ItemNumber)
                If RowNumber = -1 Then GoTo DefaultExit
                ItemNumber = GetParameter(sLine, "mybidamount")
                ' The posted text is stored as-is. ItemNumber is reused only as a scratch variable
                ' for each field.
                NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidAmount") = ItemNumber
                ItemNumber = GetParameter(sLine, "mybidquantity")
                NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidQuantity") = ItemNumber
                ItemNumber = GetParameter(sLine, "mybidsecondsleft")
                NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("MyBidSecondsLeft") = ItemNumber
                ItemNumber = GetParameter(sLine, "account")
                NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BiddingAccount") = ItemNumber
                ItemNumber = GetParameter(sLine, "bidonitem")
                ' The match is case-sensitive and equals the checkbox's value "ON". A missing
                ' field (an unchecked box) sets False.
                If ItemNumber = "ON" Then
                    NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidOnItem") = True
                Else
                    NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidOnItem") = False
                End If
                ItemNumber = GetParameter(sLine, "itemnumber")
                GUI.LoadGrid()
                CreateMainPage()
                ProcessWebRequest = "main.html"
                
            Case "refresh", "Refresh"
                CreateMainPage()
                ProcessWebRequest = "main.html"

            Case Else
                ' An unrecognised button value serves the existing main.html.
                GoTo DefaultExit

        End Select
        
' Stops successful branches from falling into DefaultExit, which would overwrite their result (for
' example a failed login's index.html) with main.html.
Exit Function
DefaultExit:
        ' main.html is returned without being regenerated, so it shows whatever was last written.
        ProcessWebRequest = "main.html"
    End Function


    ''' <summary>
    ''' The pages are generated before the server starts so that index.html, the start file, already
    ''' exists in the root directory.
    ''' </summary>
    Public Sub StartWebServer()
        CreateStartPage()
        WebServer.StartFile = "index.html"
        WebServer.RootDirectory = AppDomain.CurrentDomain.BaseDirectory & "Web Server"
        WebServer.StartServer()
        Log.StatusLog("Remote Access web server started.", LogType.GeneralItem, -1)
    End Sub
    
    ''' <summary>
    ''' Rebuilds main.html with the tab selector, one table row per auction on WebTab sorted by
    ''' closing time, and the action buttons.
    ''' </summary>
    Public Sub CreateMainPage()
        Dim Counter As Integer, LastRow As Integer
        Dim AccountName As String
        Dim dv As DataView, AuctionMatch As Boolean, WasOdd As Boolean
        
        Dim fsOutput As New System.IO.FileStream(AppDomain.CurrentDomain.BaseDirectory & "Web Server\main.html", System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim Outfile As New System.IO.StreamWriter(fsOutput)
        ' Finally closes the file even when a dataset lookup throws. A partially written page is
        ' left in that case, since FileMode.Create has already truncated it.
        Try

        Outfile.WriteLine("<html>")
        Outfile.WriteLine("<title>NordaZo Remote Access</title>")
        Outfile.WriteLine("</head>")
        Outfile.WriteLine("<body bgcolor=""#39316B"">")
        Outfile.WriteLine("&nbsp;")
        Outfile.WriteLine("&nbsp;")
        Outfile.WriteLine("<center>")
        Outfile.WriteLine("<table cellSpacing=""0"" cellPadding=""0"" width=""100%"" border=""0"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("  <tbody>")
        Outfile.WriteLine("   <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""100%"" bgcolor=""#2F3173"" background=""top-left.gif"">")
        Outfile.WriteLine("      &nbsp;</td>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""19"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("      <img border=""0"" src=""top-right.gif"" width=""19"" height=""25""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""100%"" bgcolor=""#2F3173"" background=""left.gif"">")
        Outfile.WriteLine("      <div align=""center"">")
        Outfile.WriteLine("		<table border=""0"" width=""95%"" cellspacing=""0"" cellpadding=""0"" id=""tablex"">")
        Outfile.WriteLine("			<tr>")
        Outfile.WriteLine("				<td>")
        Outfile.WriteLine("<b><font face=""Arial"" size=""3"">NordaZo Remote Access</font></b><br><br><br>")
        Outfile.WriteLine("<form method=""POST"" action="""">")
        Outfile.WriteLine("<input type=hidden name=remoteaccess value=>")
        Outfile.WriteLine("<select size=""1"" name=""tabname"">")

        ' Lists every tab and preselects the current WebTab. The form posts "tabname" with the
        ' "Change Tab" button.
        For Counter = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            AccountName = NordaZoDataset.Tables("Tabs").Rows(Counter).Item("Name")
            If AccountName = WebTab Then
                Outfile.WriteLine("<option selected>" & AccountName & "</option>")
            Else
                Outfile.WriteLine("<option>" & AccountName & "</option>")
            End If
        Next

        Outfile.WriteLine("  </select>&nbsp;&nbsp;<input type=""submit"" value=""Change Tab"" name=""submit""><br>")
        Outfile.WriteLine("</form>")
        Outfile.WriteLine("<table border=""1"" width=""100%"" cellspacing=""0"" cellpadding=""0"" id=""tableb"" bordercolor=""#000000"">")
        Outfile.WriteLine("	<tr>")
        Outfile.WriteLine("   <td>")
        Outfile.WriteLine("<table border=""1"" width=""100%"" id=""table1"" bordercolor=""#ECE9D8"" cellspacing=""0"" cellpadding=""3"">")
        Outfile.WriteLine("	<tr>")
        ' An extra blank header cell sits above the radio-button column of the data rows.
        Outfile.WriteLine("		<td bgcolor=""#E0DCBA""> </td>")
        ' The number of headers comes from the main form's auction list columns, with names read
        ' from Columns rows at the same positions. The Columns table must therefore have at least
        ' that many rows. "Status" gets a blank heading.
        For Counter = 0 To Globals.fMain.lstAuctions.Columns.Count - 1
            If NordaZoDataset.Tables("Columns").Rows(Counter)("Name") = "Status" Then
                Outfile.WriteLine("		<td bgcolor=""#E0DCBA""><font face=""Arial"" size=""2"" color=""#000000""> </font></td>")
            Else
                Outfile.WriteLine("		<td bgcolor=""#E0DCBA""><font face=""Arial"" size=""2"" color=""#000000"">" & NordaZoDataset.Tables("Columns").Rows(Counter)("Name") & "</font></td>")
            End If
        Next
        Outfile.WriteLine("	</tr>")
        Outfile.WriteLine("<form method=""POST"" action="""">")
        Outfile.WriteLine("<input type=hidden name=remoteaccess value=>")

        dv = New DataView(NordaZoDataset.Tables("Auctions"))
        ' Sorting by Closes lists the earliest-closing auctions first.
        dv.Sort = "Closes"

        For Counter = 0 To dv.Count - 1
            ' Each view row is mapped back to its position in the underlying table, because
            ' TableField indexes Auctions.Rows by table position.
            LastRow = SeekRecord("Auctions", "ItemNumber", dv(Counter)("ItemNumber"))
            If NordaZoDataset.Tables("Auctions").Rows(LastRow)("Tab") = WebTab Then
                Outfile.WriteLine("	<tr>")
                ' WasOdd alternates shading between white and #F8F6E9, starting with white for the
                ' first displayed row.
                If WasOdd Then
                    Outfile.Write("		<td bgcolor=""#F8F6E9"">")
                Else
                    Outfile.Write("		<td bgcolor=""#FFFFFF"">")
                End If
                ' The radio value is the item number that the Place, Update, Delete and Properties
                ' branches read as "auctions".
                Outfile.WriteLine("<input type=""radio"" name=""auctions"" value=""" & NordaZoDataset.Tables("Auctions").Rows(LastRow)("ItemNumber") & """></td>")

                Dim i As Integer
                ' Data cells are counted from the Columns table's rows, not from the header loop's
                ' count.
                For i = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                    If WasOdd Then
                        Outfile.Write("		<td bgcolor=""#F8F6E9"">")
                    Else
                        Outfile.Write("		<td bgcolor=""#FFFFFF"">")
                    End If
                    If NordaZoDataset.Tables("Columns").Rows(i)("Name") = "Item" Then
                        ' The Item column becomes a link to the item page on the host returned by
                        ' GetServer(""). The item number is HTML-encoded in both the link and its
                        ' text.
                        Outfile.WriteLine("<font face=""Arial"" size=""2""><a target=""_blank"" href=""http://cgi." & GetServer("") & "/ws/eBayISAPI.dll?ViewItem&item=" & HttpUtility.HtmlEncode(TableField(i, LastRow)) & """>" & HttpUtility.HtmlEncode(TableField(i, LastRow)) & "</a></font></td>")
                    Else
                        ' Column 0 is written raw because it holds the status icon's img markup.
                        ' Every other cell is HTML-encoded.
                        Outfile.WriteLine("<font face=""Arial"" size=""2"">" & If(i = 0, TableField(i, LastRow), HttpUtility.HtmlEncode(TableField(i, LastRow))) & "</font></td>")
                    End If
                Next

                Outfile.WriteLine("	</tr>")
                AuctionMatch = True

                ' Toggled only for rows actually shown, so shading stays alternating after rows
                ' from other tabs are skipped.
                If WasOdd Then
                    WasOdd = False
                Else
                    WasOdd = True
                End If
            End If
        Next
        Outfile.WriteLine("</table>")
        Outfile.WriteLine("</td>")
        Outfile.WriteLine("</tr>")
        Outfile.WriteLine("</table>")
        ' Printed when no auction belongs to the current tab.
        If Not AuctionMatch Then
            Outfile.WriteLine("<br><font face=""Arial"" size=""2"">There are no auctions on this tab.</font><br>")
        End If
        Outfile.WriteLine("<br>")
        Outfile.Write("<input type=""submit"" value=""Refresh"" name=""submit"">")
        Outfile.Write("&nbsp;&nbsp;<input type=""submit"" value=""New Auction"" name=""submit"">")
        ' The item action buttons appear only when the Auctions table has rows at all, counted
        ' across every tab, not just the one shown.
        If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
            Outfile.Write("&nbsp;&nbsp;<input type=""submit"" value=""Update Auction"" name=""submit"">")
            Outfile.Write("&nbsp;&nbsp;<input type=""submit"" value=""Delete Auction"" name=""submit"">")
            Outfile.Write("&nbsp;&nbsp;<input type=""submit"" value=""Properties"" name=""submit"">")
            Outfile.Write("&nbsp;&nbsp;<input type=""submit"" value=""Place Bid"" name=""submit"">")
        End If
        Outfile.WriteLine("</form>")
        Outfile.WriteLine("		<b><br><font face=""Arial"" size=""3"">Status Log</font></b><br><br>")
        Outfile.WriteLine("           </td>")
        Outfile.WriteLine("			</tr>")
        Outfile.WriteLine("		</table>")
        Outfile.WriteLine("		</div>")
        Outfile.WriteLine("		</td>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""19"" bgcolor=""#2F3173"" background=""right.gif"">")
        Outfile.WriteLine("      &nbsp;</td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("    <tr>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""100%"" bgcolor=""#2F3173"" background=""bottom-left.gif"">")
        Outfile.WriteLine("      &nbsp;</td>")
        Outfile.WriteLine("      <td vAlign=""top"" width=""19"" bgcolor=""#2F3173"">")
        Outfile.WriteLine("      <img border=""0"" src=""bottom-right.gif"" width=""19"" height=""25""></td>")
        Outfile.WriteLine("    </tr>")
        Outfile.WriteLine("  </tbody>")
        Outfile.WriteLine("</table>")
        Outfile.WriteLine("</center>")
        Outfile.WriteLine("</body>")
        Outfile.WriteLine("</html>")
        Finally
            Outfile.Close()
            fsOutput.Close()
        End Try
    End Sub
End Module
