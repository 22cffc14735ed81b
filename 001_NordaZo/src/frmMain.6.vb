' Handles the main window's menu, toolbar, timer and list events for the auction list. Most
' handlers first check the shared BusyFlag, then pass the work to module routines such as
' SeekRecord, UpdateAuction, BidOnItem and SaveDatabase. Each list item's Tag holds the auction's
' item number, and SeekRecord maps that number to a row index in the dataset's Auctions table,
' with -1 meaning no row was found. Toolbar buttons and duplicate menu entries forward to one menu
' handler, so a change in behaviour belongs in that target handler. Mouse-move logic, two timers
' and shared tooltip fields work together to show a delayed picture tooltip over the first column
' and a text tooltip over the others.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region
#Region "Menu Items"
    ''' <summary>
    ''' Opens the settings window without blocking the main window, with StartingTab set to "Tabs"
    ''' before it is shown.
    ''' </summary>
    Private Sub mnuTabs_Customize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTabs_Customize.Click
        Dim Settings As New frmSettings

        Settings.StartingTab = "Tabs"
        Settings.Show()
    End Sub

    ''' <summary>
    ''' Selects the chosen auction together with every listed auction whose item number appears in
    ''' the chosen auction's BidLogic field.
    ''' </summary>
    Private Sub mnuAuctionsBidLogic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsBidLogic.Click
        Dim i As Integer
        Dim x As Integer
        Dim p As Integer
        Dim Test As String
        Dim j As Integer
        Dim Parts() As String
        Dim Auction As String


        ' Needs exactly one selected item; an empty list or a multiple selection only beeps.
        If lstAuctions.Items.Count = 0 Or lstAuctions.SelectedItems.Count <> 1 Then
            Beep()

            Exit Sub
        End If

        Auction = lstAuctions.SelectedItems(0).Tag
        j = SeekRecord("Auctions", "ItemNumber", Auction)
        If j <> -1 Then
            ' BidLogic is split on commas, and each entry is either a bare item number or a number
            ' followed by a colon and extra text.
            Parts = Split(NordaZoDataset.Tables("Auctions").Rows(j).Item("BidLogic"), ",")

            ' The selection is cleared first so that only the chosen auction and its linked
            ' auctions end up selected.
            lstAuctions.SelectedItems.Clear()
            For i = 0 To lstAuctions.Items.Count - 1
                If lstAuctions.Items(i).Tag = Auction Then
                    lstAuctions.Items(i).Selected = True
                Else
                    ' Checks every BidLogic entry against this item's Tag and selects the item on
                    ' any match, so duplicate entries are harmless.
                    For x = 0 To UBound(Parts)
                        Test = Parts(x)
                        p = InStr(1, Test, ":")
                        ' For example, the entry "123:abc" has its colon at position 4, so Left
                        ' keeps 3 characters and "123" is compared with the Tag, while the entry
                        ' "456" is compared unchanged.
                        If p > 0 Then Test = Strings.Left(Test, p - 1)                'we have highlightable text
                        If lstAuctions.Items(i).Tag = Test Then lstAuctions.Items(i).Selected = True
                    Next
                End If
            Next
        End If
    End Sub

    Private Sub mnuLogShowInNotepad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogShowInNotepad.Click
        Log.ShowInNotepad()
    End Sub
#End Region
#Region "Timer"
    ''' <summary>
    ''' Runs the periodic feedback check only when the CheckFeedback setting is on, no auction is
    ''' about to end and no other operation holds BusyFlag.
    ''' </summary>
    Private Sub tmrCheckFeedback_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckFeedback.Tick
        If NordaZoDataset.Tables("Settings").Rows(0).Item("CheckFeedback") = True Then      'Periodic Check
            ' The look-ahead window is 10 plus DefaultBidSecondsLeft, so a setting of 5 skips the
            ' check whenever AuctionEndingSoon reports an auction within 15.
            If Not AuctionEndingSoon(10 + Val(NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultBidSecondsLeft")), "") Then   'This will prevent it from checking immediatly after an auction ends
                If BusyFlag = False Then CheckFeedback()
            End If
        End If
    End Sub
#End Region
#Region "Auction List"


    ''' <summary>
    ''' Works only on the first selected item, even when several are selected.
    ''' </summary>
    Private Sub mnuAuctionsShowSellersSold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsShowSellersSold.Click
        Dim i As Integer
        Dim URL As String
        Dim Seller As String

        If lstAuctions.SelectedItems.Count = 0 Then Exit Sub

        i = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
        If i <> -1 Then
            ' The Seller value from the auction row is placed into the userid parameter of the
            ' seller's other-items page.
            Seller = NordaZoDataset.Tables("Auctions").Rows(i).Item("Seller")
            URL = "http://cgi6.ebay.com/ws/eBayISAPI.dll?ViewSellersOtherItems&userid=" & Seller & "&rows=200&page=1"

            RunProgram(URL)
        End If
    End Sub

    Private Sub mnuAuctionsShowBiddersBids_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsShowBiddersBids.Click
        Dim i As Integer
        Dim URL As String
        Dim Bidder As String

        If lstAuctions.SelectedItems.Count = 0 Then Exit Sub

        i = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
        If i <> -1 Then
            Bidder = NordaZoDataset.Tables("Auctions").Rows(i).Item("HighBidder")
            ' When HighBidder holds the literal "Dutch", no page is opened and the user gets no
            ' feedback.
            If Bidder = "Dutch" Then Exit Sub
            URL = "http://cgi6.ebay.com/ws/eBayISAPI.dll?ViewBidItems&userid=" & Bidder & "&rows=200&page=1"

            RunProgram(URL)
        End If
    End Sub

#End Region
#Region "Auctions Picture Tooltip & Item Number"
    ''' <summary>
    ''' Decides from the cell under the cursor which tooltip to show, and acts only when the cursor
    ''' moves to a different cell.
    ''' </summary>
    Private Sub lstAuctions_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAuctions.MouseMove
        Dim l As System.Windows.Forms.ListView
        Dim x As Integer
        Dim ColumnsX As Integer
        Dim Column As Integer
        Dim Item As ListViewItem
        Dim y As Integer
        Dim Visible As Boolean

        l = CType(sender, System.Windows.Forms.ListView)

        'ListView mouse-position
        Item = l.GetItemAt(e.X, e.Y)
        If Not Item Is Nothing Then
            'Mouse is within item
            y = l.Items.IndexOf(Item)

            'Find the column
            For ColumnsX = 0 To l.Columns.Count - 1
                ' Adds up column widths from the left until the total passes the mouse X, so x
                ' ends as the column index. For widths 100, 80 and 60 with e.X = 150, the total
                ' 100 is not past 150 and x becomes 1; the total 180 is past it and the loop exits
                ' with x = 1, the second column.
                Column = Column + l.Columns.Item(ColumnsX).Width
                If Column > e.X Then Exit For
                x = x + 1
            Next


            ' AuctionsTooltipX and AuctionsTooltipY keep the last cell handled, so repeated moves
            ' inside one cell do not reset the tooltips.
            If AuctionsTooltipX <> x Or AuctionsTooltipY <> y Then  'Check for change in position to prevent flicker

                ' Visibility is read before hiding, so the list is refreshed only when the picture
                ' window was actually covering it.
                Visible = PictureTooltip.Visible   'Hide any displayed picture & tooltip
                ToolTipAuctions.SetToolTip(lstAuctions, "")
                PictureTooltip.Hide()
                If Visible = True Then lstAuctions.Refresh()

                AuctionsTooltipX = x
                AuctionsTooltipY = y


                ' Column 0 gets the picture tooltip, but only if a JPEG named after the item
                ' number exists in the Auctions folder under the application directory; otherwise
                ' any pending show is cancelled.
                If x = 0 Then    'We choose which tooltip to display based on column
                    If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & Item.Tag & ".jpg") = True Then
                        ' The show timer later reads this shared field rather than the current
                        ' cell, so it must be set before the timer restarts.
                        AuctionsTooltipItemNumber = Item.Tag 'Indicate its a new item to avoid showing old tooltip if we move between columns quickly
                        tmrPictureTooltipShow.Stop()
                        ' Stopping and then starting the timer restarts the delay, so the picture
                        ' appears only after the cursor rests on one row for a full interval.
                        tmrPictureTooltipShow.Start()
                    Else
                        tmrPictureTooltipShow.Stop()
                    End If
                Else
                    ' Every other column shows the cell's full text as an ordinary tooltip, and
                    ' both picture timers are stopped so a pending picture cannot appear over it.
                    PictureTooltip.Hide()
                    tmrPictureTooltipHide.Stop()
                    tmrPictureTooltipShow.Stop()
                    ToolTipAuctions.SetToolTip(lstAuctions, lstAuctions.Items(y).SubItems(x).Text)
                End If
            End If
        Else
            'Mouse is not over an item
            ToolTipAuctions.SetToolTip(lstAuctions, "")
            ' Over empty list space, both tooltips are cleared and both timers are stopped.
            PictureTooltip.Hide()
            tmrPictureTooltipShow.Stop()
            tmrPictureTooltipHide.Stop()
        End If
    End Sub

    ''' <summary>
    ''' The hide timer is left running here; because the picture is already hidden, its tick only
    ''' hides it again.
    ''' </summary>
    Private Sub lstAuctions_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAuctions.MouseLeave
        ToolTipAuctions.SetToolTip(lstAuctions, "")
        PictureTooltip.Hide()
        tmrPictureTooltipShow.Stop()

    End Sub
    ''' <summary>
    ''' Shows the picture once per delay, because the timer stops itself first. The picture is
    ''' placed at the cursor and 23 pixels lower so it does not cover the pointer.
    ''' </summary>
    Private Sub tmrPictureTooltipShow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPictureTooltipShow.Tick
        tmrPictureTooltipShow.Stop()

        PictureTooltip.Left = MousePosition.X
        PictureTooltip.Top = MousePosition.Y + 23

        ' Loads the picture named by AuctionsTooltipItemNumber, the item recorded when the delay
        ' began.
        PictureTooltip.LoadPicture(AppDomain.CurrentDomain.BaseDirectory & "Auctions\" & AuctionsTooltipItemNumber & ".jpg")
        PictureTooltip.Show()
        ' Focus is returned to the main form after the picture window is shown.
        Me.Focus()
        ' Starting the hide timer makes the picture close by itself after that timer's interval.
        tmrPictureTooltipHide.Start()
    End Sub
    Private Sub tmrPictureTooltipHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPictureTooltipHide.Tick
        tmrPictureTooltipHide.Stop()
        PictureTooltip.Hide()
    End Sub
#End Region
    ''' <summary>
    ''' These toolbar handlers forward to the matching menu handlers, so the same checks run
    ''' whichever control the user clicks.
    ''' </summary>
    Private Sub ToolStripButtonAddNewAuction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAddNewAuction.Click
        AddAnAuctionToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonRemoveAuction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveAuction.Click
        RemoveAuctionToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonAuctionProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAuctionProperties.Click
        AuctionPropertiesToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonUpdateSelectedAuctions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUpdateSelectedAuctions.Click
        SelectedAuctionsToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Updates every auction on the selected tab whose FinalUpdate flag is still False.
    ''' </summary>
    Private Sub ToolStripButtonUpdateCurrentTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUpdateCurrentTab.Click
        Dim i As Integer

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        ' SetUpdatingAuctions(True) brackets the loop, and UpdatingAuctions is checked on each
        ' row, so once the flag turns False the remaining rows are skipped.
        SetUpdatingAuctions(True)

        For i = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
            ' Each row's Tab is compared with the trimmed SelectedTab, so padding around the
            ' selected tab name does not block a match.
            If NordaZoDataset.Tables("Auctions").Rows(i).Item("Tab") = Trim(SelectedTab) Then
                If NordaZoDataset.Tables("Auctions").Rows(i).Item("FinalUpdate") = False Then
                    If UpdatingAuctions = True Then UpdateAuction(NordaZoDataset.Tables("Auctions").Rows(i).Item("ItemNumber"))
                End If
            End If
        Next


        SetUpdatingAuctions(False)
    End Sub

    Private Sub ToolStripButtonUpdateAllAuctions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUpdateAllAuctions.Click
        AuctionsOnAllTabsToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Places a bid at once for the first selected auction, using its stored bid amount and the
    ''' account the user chooses.
    ''' </summary>
    Private Sub ToolStripButtonBidImmediately_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBidImmediately.Click
        Dim Bid As String
        Dim i As Integer
        Dim Result As MsgBoxResult
        Dim Account As String

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        i = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)

        Bid = NordaZoDataset.Tables("Auctions").Rows(i).Item("MyBidAmount")
        ' CleanPrice and Val turn the stored amount into a number; a zero or unparsable amount
        ' beeps and stops before any prompt.
        If Val(CleanPrice(Bid)) = 0 Then
            Beep()

            Exit Sub
        Else
            ' The currency is added in front only for the message text, so a currency of "US $"
            ' and an amount of "12.50" are shown as "US $12.50".
            Bid = NordaZoDataset.Tables("Auctions").Rows(i).Item("MyBidCurrency") & Bid
        End If

        Result = MsgBox("This will immediately place a bid for the price of " & Bid & ".  Do you wish to continue?", MsgBoxStyle.YesNo, "Bid Now")

        If Result = MsgBoxResult.Yes Then
            ' With a single account there is nothing to choose, so its UserID is used directly.
            If NordaZoDataset.Tables("Users").Rows.Count = 1 Then
                Account = NordaZoDataset.Tables("Users").Rows(0).Item("UserID")
            Else
                Dim ComboBox As New cComboBox

                ComboBox.Text = "Bid Now"
                ComboBox.lblTitle.Text = "eBay Account"
                ComboBox.cboAccounts.Items.Clear()

                For i = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                    ComboBox.cboAccounts.Items.Add(NordaZoDataset.Tables("Users").Rows(i).Item("UserID"))
                Next

                If ComboBox.cboAccounts.Items.Count > 0 Then
                    For i = 0 To ComboBox.cboAccounts.Items.Count - 1
                        ' Preselects the account that matches the auction's stored BiddingAccount.
                        ' The row is looked up again inside the loop because i is now serving as
                        ' the loop counter.
                        If ComboBox.cboAccounts.Items(i) = NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)).Item("BiddingAccount") Then
                            ComboBox.cboAccounts.SelectedIndex = i
                        End If
                    Next
                End If

                ' When no account matches, the first account is preselected so the dialog never
                ' opens with nothing chosen.
                If ComboBox.cboAccounts.SelectedIndex = -1 Then ComboBox.cboAccounts.SelectedIndex = 0

                ComboBox.ShowDialog()

                ' An empty Results value is taken as a cancelled dialog, and nothing is bid.
                If ComboBox.Results = "" Then Exit Sub

                Account = ComboBox.Results
            End If

            ' The row index is looked up again because i was reused by the account loops above.
            i = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
            NordaZoDataset.Tables("Auctions").Rows(i).Item("BidOnItem") = False  'Turn it off so we dont trigger a bid event in other logic
            ' The chosen account is stored on the auction row so the picker preselects it the next
            ' time.
            NordaZoDataset.Tables("Auctions").Rows(i).Item("BiddingAccount") = Account

            ' The bid is placed only after signing in with the chosen account.
            SignIn(Account, False)
            BidOnItem(CType(lstAuctions.SelectedItems(0).Tag, String))
            SetToolbarIcons()
        End If
    End Sub

    Private Sub ToolStripButtonContactSeller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonContactSeller.Click
        SendEmail()
    End Sub

    Private Sub ToolStripButtonPostFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPostFeedback.Click
        mnuAuctionsPostFeedback_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonFindAuctions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFindAuctions.Click
        FindAuctionsToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOptions.Click
        OptionsToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHelp.Click
        ContentsToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim Settings As New frmSettings

        Settings.Show()
    End Sub

    ''' <summary>
    ''' Prints the auctions on the selected tab; the all-auctions handler below passes an empty tab
    ''' instead.
    ''' </summary>
    Private Sub CurrentTabToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentTabToolStripMenuItem.Click
        PrintAuctions(SelectedTab, "")
    End Sub

    Private Sub AllAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllAuctionsToolStripMenuItem.Click
        PrintAuctions("", "")
    End Sub

    Private Sub ClassicSnipeAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClassicSnipeAuctionsToolStripMenuItem.Click
        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "Snipe Database (snipe.mdb)|snipe.mdb|All Databases (*.mdb)|*.mdb"
        OpenFileDialog.InitialDirectory = "C:\program files\PC MileVia\NordaZo7"
        ' The dialog's return value is ignored, and an empty FileName is what marks a cancel.
        OpenFileDialog.ShowDialog()

        If OpenFileDialog.FileName = "" Then Exit Sub

        Dim Importer As New cClassic

        ' BusyFlag is held for the whole import, so the other guarded handlers beep instead of
        ' running while it is in progress.
        SetBusy(True)
        Importer.ImportSnipe(OpenFileDialog.FileName)
        SetBusy(False)
    End Sub

    Private Sub ClassicBuyersBookAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClassicBuyersBookAuctionsToolStripMenuItem.Click
        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.CheckFileExists = True
        OpenFileDialog.Filter = "BuyersBook Database (buyersbook.mdb)|buyersbook.mdb|All Databases (*.mdb)|*.mdb"
        OpenFileDialog.InitialDirectory = "C:\program files\PC MileVia\NordaZo7"
        OpenFileDialog.ShowDialog()

        If OpenFileDialog.FileName = "" Then Exit Sub

        Dim Importer As New cClassic

        SetBusy(True)
        Importer.ImportBuyersBook(OpenFileDialog.FileName)
        SetBusy(False)
    End Sub

    Private Sub CurrentTabToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentTabToolStripMenuItem1.Click
        ExportAuctions(SelectedTab)
    End Sub

    Private Sub AllAuctionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllAuctionsToolStripMenuItem1.Click
        ExportAuctions("")
    End Sub

    ''' <summary>
    ''' ClosingProgram is set first so it is already True when Close raises the form's closing
    ''' events.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, ExitToolStripMenuItem1.Click
        ClosingProgram = True

        Close()
    End Sub

    Private Sub FindAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAuctionsToolStripMenuItem.Click
        Dim Search As New cSearch

        Search.Show()
    End Sub

    ''' <summary>
    ''' Shows the add-auction dialog and adds the entered item number to the chosen tab.
    ''' </summary>
    Private Sub AddAnAuctionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAnAuctionToolStripMenuItem.Click, AddAnAuctionToolStripMenuItem1.Click
        Dim Auction As Ebay.structAuction

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        Dim AddAuction As New cAddAuction

        ' The dialog's show-properties checkbox starts from the ShowProperties setting.
        AddAuction.chkShowProperties.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("ShowProperties")
        AddAuction.ShowDialog()
        ' An empty ItemNumber after the dialog closes is taken as a cancel.
        If AddAuction.ItemNumber = "" Then Exit Sub

        ' The module name is needed here because the local variable AddAuction hides the module
        ' routine of the same name. Auction is passed in its default, unfilled state.
        modNordaZo.AddAuction(AddAuction.ItemNumber.Trim, AddAuction.Tab, AddAuction.ShowProperties, Auction)
    End Sub

    ''' <summary>
    ''' Removes the selected auctions from both the list and the Auctions table, keeps copies for
    ''' undo, and saves.
    ''' </summary>
    Private Sub RemoveAuctionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAuctionToolStripMenuItem.Click
        Dim Number As String
        Dim Answer As Integer
        Dim i As Integer
        Dim Row As Integer
        Dim SingleItemSelected As Boolean

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        If fMain.lstAuctions.SelectedItems.Count = 0 Then Exit Sub

        ' Remembers whether exactly one item was selected, so that a neighbouring item can be
        ' selected after the removal.
        If fMain.lstAuctions.SelectedItems.Count = 1 Then SingleItemSelected = True

        ' The confirmation prompt appears only when the PromptMode setting is on.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("PromptMode") = True Then
            Dim Prompt As New cPrompt

            Prompt.Display("You are about to permanently remove auction" & S(fMain.lstAuctions.SelectedItems.Count) & " from your list.  Do you wish to continue?", "Removal Confirmation")
            Prompt.ShowDialog()
            If Prompt.Results = DialogResult.No Then Exit Sub
        End If

        ' Copy and then Clear leave UndoDelete as an empty table with the Auctions columns, ready
        ' to receive the removed rows.
        UndoDelete = NordaZoDataset.Tables("Auctions").Copy
        UndoDelete.Rows.Clear()

        Try
            ' The loop runs backwards so that removing an item does not shift the indices of items
            ' not yet visited.
            For i = fMain.lstAuctions.Items.Count - 1 To 0 Step -1
                If fMain.lstAuctions.Items(i).Selected Then
                    Number = CType(fMain.lstAuctions.Items(i).Tag, String)
                    Row = SeekRecord("Auctions", "ItemNumber", Number)
                    ' The row is copied into the undo table before Delete marks it deleted, so the
                    ' undo copy keeps the row's values.
                    UndoDelete.ImportRow(NordaZoDataset.Tables("Auctions").Rows(Row))
                    NordaZoDataset.Tables("Auctions").Rows(Row).Delete()

                    ' Because the loop runs backwards, Answer ends as the lowest index that was
                    ' removed.
                    Answer = i
                    fMain.lstAuctions.Items(i).Remove()
                End If
            Next
        Catch ex As Exception
        End Try

        ' Undo is enabled only when at least one row was captured.
        If UndoDelete.Rows.Count > 0 Then
            UndoToolStripMenuItem.Enabled = True
            UndoToolStripMenuItem.Text = "&Undo Delete"
        End If

        ' Selects a neighbour after a single removal. For example, removing index 3 of 5 items
        ' leaves 4, Answer is 3 and then 2, and index 2 is selected. Removing index 0 keeps Answer
        ' 0, which selects the item that moved up into that place.
        If SingleItemSelected And fMain.lstAuctions.Items.Count > 0 Then
            If fMain.lstAuctions.Items.Count = 1 Then
                Answer = 0
            ElseIf Answer > 0 Then
                Answer = Answer - 1
            End If
            fMain.lstAuctions.Items(Answer).Selected = True
        End If

        ' Saves the changes and then refreshes the toolbar for the new selection.
        SaveDatabase()
        SetToolbarIcons()
    End Sub

    Private Sub AuctionPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuctionPropertiesToolStripMenuItem.Click
        If lstAuctions.SelectedItems.Count = 1 Then
            ShowProperties(CType(lstAuctions.Items.Item(GetListViewSelected(lstAuctions)).Tag, String), False)
        End If
    End Sub

    ''' <summary>
    ''' Updates the selected auctions; a single selection goes straight to UpdateAuction without
    ''' setting the UpdatingAuctions flag.
    ''' </summary>
    Private Sub SelectedAuctionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedAuctionsToolStripMenuItem.Click
        Dim i As Integer

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        If lstAuctions.SelectedItems.Count = 0 Then
            Beep()

            Exit Sub
        End If

        If lstAuctions.SelectedItems.Count = 1 Then
            UpdateAuction(lstAuctions.SelectedItems(0).Tag)

            Exit Sub
        End If

        SetUpdatingAuctions(True)

        Try
            For i = 0 To lstAuctions.SelectedItems.Count - 1
                ' Selected items with no matching row are skipped. An exception ends the whole
                ' loop silently, but SetUpdatingAuctions(False) still runs afterwards.
                If SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(i).Tag) > -1 Then
                    If UpdatingAuctions = True Then UpdateAuction(lstAuctions.SelectedItems(i).Tag)
                End If
            Next
        Catch
        End Try

        SetUpdatingAuctions(False)
    End Sub

    ''' <summary>
    ''' Updates every auction on every tab that has not yet had its final update, and beeps when the
    ''' table is empty.
    ''' </summary>
    Private Sub AuctionsOnAllTabsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuctionsOnAllTabsToolStripMenuItem.Click
        Dim i As Integer

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        If NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then
            Beep()

            Exit Sub
        End If

        SetUpdatingAuctions(True)

        For i = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
            ' Here the Try sits inside the loop, so a failure on one row skips only that row,
            ' unlike the selected-auctions handler, where one failure ends the loop.
            Try
                If NordaZoDataset.Tables("Auctions").Rows(i).Item("FinalUpdate") = False Then       ' We avoid updating ended auctions if its final update occured
                    If UpdatingAuctions = True Then UpdateAuction(NordaZoDataset.Tables("Auctions").Rows(i).Item("ItemNumber"))
                End If
            Catch ex As Exception
            End Try
        Next

        SetUpdatingAuctions(False)
    End Sub

    ''' <summary>
    ''' These handlers pass a category name to AddAllAuctions, which loads the auctions in that
    ''' category.
    ''' </summary>
    Private Sub ImBiddingOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImBiddingOnToolStripMenuItem.Click
        AddAllAuctions("Bidding")
    End Sub

    Private Sub ImWatchingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImWatchingToolStripMenuItem.Click
        AddAllAuctions("Watching")
    End Sub

    Private Sub ImSellingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImSellingToolStripMenuItem.Click
        AddAllAuctions("Selling")
    End Sub

    Private Sub IveWonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IveWonToolStripMenuItem.Click
        AddAllAuctions("Won")
    End Sub

    Private Sub IveSoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IveSoldToolStripMenuItem.Click
        AddAllAuctions("Sold")
    End Sub

    Private Sub FromSellerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromSellerToolStripMenuItem.Click
        ' The dialog object is created before the busy check but is shown only when BusyFlag is
        ' False.
        Dim SearchBySeller As New cSearchBySeller

        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        SearchBySeller.ShowDialog()
    End Sub

    Private Sub CheckForNewFeedbackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForNewFeedbackToolStripMenuItem.Click
        If BusyFlag Then
            Beep()

            Exit Sub
        End If

        ' A False result from CheckFeedback means nothing new was found, and that is written to
        ' the log as a headline after a blank line.
        If CheckFeedback() = False Then
            Log.BlankLine()
            Log.StatusLog("No new comments were posted for any of your accounts.", StatusLevel.Headline, -1)
        End If
    End Sub

    Private Sub SynchronizeWithEBayTimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizeWithEBayTimeToolStripMenuItem.Click
        If BusyFlag = True Then
            Beep()

            Exit Sub
        End If

        SyncClocks()
    End Sub

    Private Sub ShowInTextEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInTextEditorToolStripMenuItem.Click
        Log.ShowInNotepad()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Log.CopyToClipboard()
    End Sub

    Private Sub ClearLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearLogToolStripMenuItem.Click
        Log.Clear()
    End Sub

    Private Sub MyEBayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyEBayToolStripMenuItem.Click
        ' GetServer("") supplies the site host, which is placed after the "my." prefix.
        RunProgram("http://my." & GetServer("") & "/ws/eBayISAPI.dll?MyeBay")
    End Sub

    Private Sub CurrentTimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentTimeToolStripMenuItem.Click
        RunProgram("http://viv." & GetServer("") & "/ws/eBayISAPI.dll?EbayTime")
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        ' Opens the help file stored in the application's base directory.
        RunProgram(AppDomain.CurrentDomain.BaseDirectory & "NordaZo.chm")
    End Sub

    Private Sub AskAQuestionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AskAQuestionToolStripMenuItem.Click
        ' Opens a mail link through RunProgram.
        RunProgram("mailto:support@galvaza.com")
    End Sub

    Private Sub WebSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebSiteToolStripMenuItem.Click
        RunProgram("http://www.galvaza.com/nordazo")
    End Sub

    Private Sub AboutNordaZoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutNordaZoToolStripMenuItem.Click
        Dim About As New frmAbout

        About.Show()
    End Sub

    Private Sub mnuAuctionsProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsProperties.Click
        AuctionPropertiesToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub mnuTrayUpdateAuction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayUpdateAuction.Click
        SelectedAuctionsToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub mnuAuctionsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuctionsDelete.Click
        RemoveAuctionToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub CreateBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateBackupToolStripMenuItem.Click
        ' The local variable File hides System.IO.File inside this handler, so File here always
        ' means the dialog.
        Dim File As New SaveFileDialog
        File.Filter = "Database (*.xml)|*.xml"
        ' The dialog starts in the Backups folder under the application directory.
        File.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "Backups"
        ' The suggested file name begins with the current time in 12-hour form with AM or PM,
        ' using dots between the time parts because colons cannot appear in Windows file names.
        File.FileName = Format(Now(), "yyyy MMM dd (hh.mm.ss tt)") & " NordaZo.xml"
        ' This copies the database file as it is on disk, not the in-memory dataset, and only when
        ' the dialog returns OK.
        If File.ShowDialog() = System.Windows.Forms.DialogResult.OK Then FileCopy(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml", File.FileName)

    End Sub
End Class
