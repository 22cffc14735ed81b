' Settings-form logic that keeps the blacklist, default account, grid colours, startup tab and
' option-dependent controls in step with a shared dataset of tables named Blacklist, Users,
' Settings and Tabs. Edits go into the dataset at once, while list and combo controls are rebuilt
' or patched by hand to match it. Any change that affects the main auction grid sets the shared
' ReloadGrid flag. cmdApply_Click later reads that flag to decide whether to rebuild the main
' window, then clears it. LoadingSetup guards several handlers so that filling the controls
' programmatically does not count as a user change.
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Rebuilds the blacklist view from scratch out of the Blacklist table, so the list never holds
    ''' leftover items from an earlier call.
    ''' </summary>
    Public Sub ShowBlacklist()

        Dim ListCounter As Integer

        lstBlacklist.Items.Clear()

        If NordaZoDataset.Tables("Blacklist").Rows.Count > 0 Then
            For ListCounter = 0 To NordaZoDataset.Tables("Blacklist").Rows.Count - 1
                ' Each data row becomes one list item whose text is UserID and whose first subitem
                ' is Reason. Later handlers rely on that item text to find the matching data row
                ' again.
                lstBlacklist.Items.Add(NordaZoDataset.Tables("Blacklist").Rows(ListCounter).Item("UserID")).SubItems.Add(NordaZoDataset.Tables("Blacklist").Rows(ListCounter).Item("Reason"))
            Next ListCounter

            ' Sorting happens before the selection, so the item selected is the first one in
            ' sorted order, not the first data row.
            lstBlacklist.Sort()
            lstBlacklist.Items(0).Selected = True
        Else
            ' With an empty table nothing can be removed or modified, so both buttons are turned
            ' off. The add and remove handlers switch them back as the count changes.
            cmdBlacklistRemove.Enabled = False
            cmdBlacklistModify.Enabled = False
        End If

        lstBlacklist.Focus()

    End Sub

    ''' <summary>
    ''' Adds one entry to both the Blacklist table and the list view. A blank user ID, which is also
    ''' what a cancelled InputBox returns, adds nothing.
    ''' </summary>
    Private Sub cmdBlacklistAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBlacklistAdd.Click

        Dim UserID As String
        Dim Reason As String
        Dim UserCounter As Integer
        Dim NewRow As DataRow

        UserID = InputBox("Please enter the eBay userid to be blacklisted", "Add")
        If UserID <> "" Then
            ' SeekRecord returning a position above -1 means the ID already has a row, so
            ' duplicates are refused here rather than stored twice.
            If SeekRecord("Blacklist", "UserID", UserID) > -1 Then
                MsgBox("That eBay account is already in your list.  Please use the modify option instead", , "Add")
            Else
                ' The reason may be left blank. A blank reason is stored as an empty string.
                Reason = InputBox("Please enter the reason for the blacklisting (optional)", "Add")

                NewRow = NordaZoDataset.Tables("Blacklist").NewRow()
                NewRow("UserID") = UserID
                NewRow("Reason") = Reason
                NordaZoDataset.Tables("Blacklist").Rows.Add(NewRow)

                lstBlacklist.Items.Add(UserID).SubItems.Add(Reason)

                ' The new item's position is not assumed. The loop selects the first item whose
                ' text matches the new ID, wherever it ended up in the list.
                For UserCounter = 0 To lstBlacklist.Items.Count - 1
                    If lstBlacklist.Items(UserCounter).Text = UserID Then
                        lstBlacklist.Items(UserCounter).Selected = True
                        Exit For
                    End If
                Next UserCounter

                ' Re-enables the buttons that ShowBlacklist or a previous remove may have disabled
                ' when the list was empty.
                cmdBlacklistModify.Enabled = True
                cmdBlacklistRemove.Enabled = True

                ' Blacklisted entries affect how the main grid is coloured, so the grid must be
                ' rebuilt on apply.
                ReloadGrid = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected entry from both the table and the list view. With nothing selected it
    ''' only beeps.
    ''' </summary>
    Private Sub cmdBlacklistRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBlacklistRemove.Click

        Dim ListPosition As Integer
        Dim DataRowPosition As Integer

        If lstBlacklist.SelectedItems.Count = 0 Then
            Beep()
        Else
            ListPosition = Utilities.GetListViewSelected(lstBlacklist)
            ' The data row is located by the item's user ID text, not by list position, because
            ' the sorted list order need not match row order.
            DataRowPosition = SeekRecord("Blacklist", "UserID", lstBlacklist.SelectedItems(0).Text)
            NordaZoDataset.Tables("Blacklist").Rows(DataRowPosition).Delete()
            lstBlacklist.Items(ListPosition).Remove()

            ' Selection moves to the neighbour above the removed item. For example, removing
            ' position 3 selects the item now at 2, while removing position 0 selects the new
            ' first item.
            If NordaZoDataset.Tables("Blacklist").Rows.Count > 0 Then
                If ListPosition = 0 Then
                    lstBlacklist.Items(0).Selected = True
                Else
                    lstBlacklist.Items(ListPosition - 1).Selected = True
                End If
            Else
                cmdBlacklistRemove.Enabled = False
                cmdBlacklistModify.Enabled = False
            End If

            ReloadGrid = True

        End If

    End Sub

    ''' <summary>
    ''' Modification is done as delete plus re-add of both the data row and the list item, rather
    ''' than editing them in place.
    ''' </summary>
    Private Sub cmdBlacklistModify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBlacklistModify.Click

        Dim NewRow As DataRow
        Dim UserID As String
        Dim Comment As String
        Dim DataRowPosition As Integer
        Dim UserCounter As Integer
        Dim SearchUserID As String

        If lstBlacklist.SelectedItems.Count = 0 Then
            Beep()
        Else
            SearchUserID = lstBlacklist.SelectedItems(0).Text
            DataRowPosition = SeekRecord("Blacklist", "UserID", SearchUserID)
            ' Current values are read so the two prompts can be prefilled with them.
            UserID = NordaZoDataset.Tables("Blacklist").Rows(DataRowPosition).Item("UserID")
            Comment = NordaZoDataset.Tables("Blacklist").Rows(DataRowPosition).Item("Reason")
            UserID = InputBox("Please enter the eBay userid to be blacklisted", "Modify", UserID)

            If UserID <> "" Then
                Dim ExistingPosition As Integer = SeekRecord("Blacklist", "UserID", UserID)
                ' A match at the row being edited is allowed, so keeping the same ID is fine. For
                ' example, editing row 2 and finding the new ID at row 5 is rejected, while
                ' finding it at row 2 passes.
                If ExistingPosition > -1 AndAlso ExistingPosition <> DataRowPosition Then
                    MsgBox("That eBay account is already in your list.", , "Modify")
                    Exit Sub
                End If
                Comment = InputBox("Please enter the reason for the blacklisting (optional)", "Modify", Comment)
                ' The old row and old list item go first, then a row with the edited values is
                ' added. The table therefore still holds exactly one row for this entry
                ' afterwards.
                NordaZoDataset.Tables("Blacklist").Rows(DataRowPosition).Delete()
                lstBlacklist.Items(Utilities.GetListViewSelected(lstBlacklist)).Remove()

                NewRow = NordaZoDataset.Tables("Blacklist").NewRow()
                NewRow("UserID") = UserID
                NewRow("Reason") = Comment
                NordaZoDataset.Tables("Blacklist").Rows.Add(NewRow)

                lstBlacklist.Items.Add(UserID).SubItems.Add(Comment)

                For UserCounter = 0 To lstBlacklist.Items.Count - 1
                    If lstBlacklist.Items(UserCounter).Text = UserID Then
                        lstBlacklist.Items(UserCounter).Selected = True
                        Exit For
                    End If
                Next UserCounter

                ReloadGrid = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Owner-draw handler for the account list that shows the account matching Settings row 0
    ''' DefaultUserID in bold.
    ''' </summary>
    Private Sub DrawItemHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lsteBayAccounts.DrawItem

        Try
            Dim fontToUse As Font = e.Font

            If e.Index > -1 Then
                If CType(sender, ListBox).Items(e.Index).ToString() = NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") Then
                    ' This bold font is created per draw call, so it is disposed further down once
                    ' the text has been drawn.
                    fontToUse = New Font(CType(sender, ListBox).Font.FontFamily, CType(sender, ListBox).Font.Size, FontStyle.Bold)
                End If
            End If

            ' DrawBackground paints the selection highlight for the selected item, which is why
            ' that item's text is drawn in white.
            e.DrawBackground()
            e.DrawFocusRectangle()

            If e.Index = lsteBayAccounts.SelectedIndex Then
                Using textBrush As New SolidBrush(Color.White)
                    e.Graphics.DrawString(CType(sender, ListBox).Items(e.Index).ToString(), fontToUse, textBrush, e.Bounds)
                End Using
            Else
                Using textBrush As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(CType(sender, ListBox).Items(e.Index).ToString(), fontToUse, textBrush, e.Bounds)
                End Using
            End If
            ' Only the bold font made above is disposed; e.Font belongs to the event and is left
            ' alone.
            If fontToUse IsNot e.Font Then fontToUse.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdSetAsDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSetAsDefault.Click

        If lsteBayAccounts.SelectedItems.Count <> 0 Then
            ' Stores the selected account name as the default. Refresh then repaints the list so
            ' the bold marker moves to the new default.
            NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = lsteBayAccounts.SelectedItems(0)
            lsteBayAccounts.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Maps the colour combo's current index to a Settings column name for text colours. The eight
    ''' cases follow the order of the text list built in SetGridChecks, and any other index returns
    ''' Nothing.
    ''' </summary>
    Private Function GetGridTextColor(ByVal index As String) As String

        Dim ColorName As String

        Select Case cboGridColor.SelectedIndex
            Case 0
                ColorName = "GridTextColorNormal"
            Case 1
                ColorName = "GridTextColorBidding"
            Case 2
                ColorName = "GridTextColorBiddingWillLose"
            Case 3
                ColorName = "GridTextColorWon"
            Case 4
                ColorName = "GridTextColorWonReserveNotMet"
            Case 5
                ColorName = "GridTextColorLost"
            Case 6
                ColorName = "GridTextColorClosed"
            Case 7
                ColorName = "GridTextColorBlacklist"
        End Select

        Return ColorName

    End Function

    ''' <summary>
    ''' The background variant has six cases and starts at the bidding state. They follow the order
    ''' of the background list built in SetGridChecks, so the same index means a different column
    ''' than in GetGridTextColor.
    ''' </summary>
    Private Function GetGridBackgroundColor(ByVal index As String) As String

        Dim ColorName As String

        Select Case cboGridColor.SelectedIndex
            Case 0
                ColorName = "GridBackgroundColorBidding"
            Case 1
                ColorName = "GridBackgroundColorBiddingWillLose"
            Case 2
                ColorName = "GridBackgroundColorWon"
            Case 3
                ColorName = "GridBackgroundColorWonReserveNotMet"
            Case 4
                ColorName = "GridBackgroundColorLost"
            Case 5
                ColorName = "GridBackgroundColorBlacklist"
        End Select

        Return ColorName

    End Function

    Private Sub cboGridColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboGridColor.SelectedIndexChanged

        If chkColorGridBackgrounds.Checked Then
            ' Colours are stored as ARGB integers in Settings row 0. The swatch shows the stored
            ' value for whichever mode the checkbox selects.
            picGridColor.BackColor = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridBackgroundColor(cboGridColor.SelectedIndex))))
        Else
            picGridColor.BackColor = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridTextColor(cboGridColor.SelectedIndex))))
        End If
    End Sub

    ''' <summary>
    ''' Opens a colour picker prefilled with the stored colour for the current combo entry. It
    ''' writes the picker's colour back as an ARGB integer, then redraws the swatch from the stored
    ''' value.
    ''' </summary>
    Private Sub picGridColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picGridColor.Click, picGridColor.DoubleClick

        Dim ColorChooser As New ColorDialog

        If chkColorGridBackgrounds.Checked Then
            ColorChooser.Color = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridBackgroundColor(cboGridColor.SelectedIndex))))
            ColorChooser.ShowDialog()

            NordaZoDataset.Tables("Settings").Rows(0)(GetGridBackgroundColor(cboGridColor.SelectedIndex)) = ColorChooser.Color.ToArgb
            picGridColor.BackColor = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridBackgroundColor(cboGridColor.SelectedIndex))))
        Else
            ColorChooser.Color = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridTextColor(cboGridColor.SelectedIndex))))
            ColorChooser.ShowDialog()

            NordaZoDataset.Tables("Settings").Rows(0)(GetGridTextColor(cboGridColor.SelectedIndex)) = ColorChooser.Color.ToArgb
            picGridColor.BackColor = Color.FromArgb(CInt(NordaZoDataset.Tables("Settings").Rows(0)(GetGridTextColor(cboGridColor.SelectedIndex))))
        End If

        ReloadGrid = True

    End Sub

    ''' <summary>
    ''' Refills the combo with the states for the current mode. The entry order must match the
    ''' Select Case order in GetGridTextColor or GetGridBackgroundColor, or the wrong setting would
    ''' be read and written. Setting SelectedIndex to 0 raises SelectedIndexChanged, which refreshes
    ''' the swatch.
    ''' </summary>
    Private Sub SetGridChecks()
        If chkColorGridBackgrounds.Checked Then
            lblGridTitle.Text = "Background"
            cboGridColor.Items.Clear()
            cboGridColor.Items.Add("I am bidding on")
            cboGridColor.Items.Add("I'm bidding on but will lose")
            cboGridColor.Items.Add("I've won")
            cboGridColor.Items.Add("I've won, reserve wasn't met")
            cboGridColor.Items.Add("I've lost")
            cboGridColor.Items.Add("I've blacklisted")
            cboGridColor.SelectedIndex = 0
        Else
            lblGridTitle.Text = "Text"
            cboGridColor.Items.Clear()
            cboGridColor.Items.Add("I am watching")
            cboGridColor.Items.Add("I am bidding on")
            cboGridColor.Items.Add("I'm bidding on but will lose")
            cboGridColor.Items.Add("I've won")
            cboGridColor.Items.Add("I've won, reserve wasn't met")
            cboGridColor.Items.Add("I've lost")
            cboGridColor.Items.Add("have closed")
            cboGridColor.Items.Add("I've blacklisted")
            cboGridColor.SelectedIndex = 0
        End If
    End Sub

    Private Sub chkColorGridBackgrounds_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles chkColorGridBackgrounds.MouseEnter
        lblDescriptionGrid.Text = "This allows you to select custom colors for the text and background on the items in your list."
    End Sub

    Private Sub chkColorGridBackgrounds_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkColorGridBackgrounds.CheckedChanged

        SetGridChecks()
        ' During setup loading the checkbox is set programmatically, and that must not force a
        ' grid rebuild.
        If Not LoadingSetup Then ReloadGrid = True

    End Sub

    ''' <summary>
    ''' Text boxes and labels for the web server settings follow the checkbox, so they can only be
    ''' edited while the option is on.
    ''' </summary>
    Private Sub SetRemoteChecks()

        Dim Enable As Boolean

        Enable = chkUseWebServer.Checked
        cmdTestRemoteAccess.Enabled = Enable
        txtWebServerUsername.Enabled = Enable
        txtWebServerPassword.Enabled = Enable
        txtWebServerPort.Enabled = Enable
        lblWebServerUsername.Enabled = Enable
        lblWebServerPassword.Enabled = Enable
        lblWebServerPort.Enabled = Enable

    End Sub

    Private Sub cmdAddTab_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddTab.MouseEnter, cmdModifyTab.MouseEnter, cmdRemoveTab.MouseEnter, cmdMoveTabDown.MouseEnter, cmdMoveTabUp.MouseEnter
        lblDescriptionTabs.Text = "Here you can manage the tabs system in NordaZo.  Different auctions can be organized into these tabs.  You can add new tabs, modifiy existings ones, or remove them entirely.  You can also move them up and down the list to reflect where they will appear on the main screen."
    End Sub

    Private Sub cmdTabClosed_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTabClosed.MouseEnter
        lblDescriptionTabs.Text = "The closed tab button will let you assign a tab the all closed auctions on the selected tab will automatically move to when they close."
    End Sub

    ''' <summary>
    ''' Saves the flag on the Users row of the selected account. Sign-in is triggered only when the
    ''' user turns the option on, never while setup is loading.
    ''' </summary>
    Private Sub chkAdultLogin_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAdultLogin.CheckedChanged

        Dim DataRow As Integer

        If lsteBayAccounts.SelectedIndex = -1 Then
            Beep()
        Else
            ' SeekRecord returns -1 when the account has no Users row, and in that case nothing is
            ' stored.
            DataRow = SeekRecord("Users", "UserID", lsteBayAccounts.SelectedItem)

            If DataRow <> -1 Then
                NordaZoDataset.Tables("Users").Rows(DataRow).Item("AdultLogin") = chkAdultLogin.Checked
                If Not LoadingSetup And chkAdultLogin.Checked = True Then Ebay.SignIn(lsteBayAccounts.SelectedItem, False)
            End If
        End If

    End Sub

    Private Sub cboLogLines_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLogLines.SelectedIndexChanged
        If Not LoadingSetup Then ReloadGrid = True
    End Sub

    Private Sub chkAutosetSnipe_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles chkAutosetSnipe.MouseEnter
        lblDescriptionDefaults.Text = "When you enter a bid amount under properties but don't tell NordaZo to bid on the item, you'll normally get a dialog box asking to do so.  If you enable this option it will always enabling bidding automatically."
    End Sub

    ''' <summary>
    ''' Saves settings and refreshes the grid double-click behaviour. Only when something set
    ''' ReloadGrid does it rebuild the main window: log size, columns, tabs, grid contents and sort
    ''' order, in that sequence.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click

        Me.Cursor = Cursors.WaitCursor

        SaveSettings()
        SetGridDoubleClick()

        If ReloadGrid Then
            ' TopMost is held on during the rebuild so this form stays above the main window while
            ' it repaints, then released.
            TopMost = True
            SetLogSize()
            ShowColumns()
            ShowTabs()
            LoadGrid()
            SortGrid()
            ' Clearing the flag here means a second Apply with no new changes skips the rebuild.
            ReloadGrid = False
            If fMain.lstAuctions.Items.Count > 0 Then fMain.lstAuctions.Items(0).Selected = True
            fMain.Refresh()
            TopMost = False
            Me.Focus()
        End If

        Me.Cursor = Cursors.Default
        ' The current dataset is copied into OriginalDataset, so the applied state becomes the new
        ' snapshot.
        OriginalDataset = NordaZoDataset.Copy

    End Sub

    Private Sub chkUseProxy_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseProxy.CheckedChanged
        SetProxyChecks()
    End Sub

    ''' <summary>
    ''' Proxy address and port controls are enabled only while the proxy option is checked.
    ''' </summary>
    Private Sub SetProxyChecks()

        Dim Enable As Boolean

        Enable = chkUseProxy.Checked
        txtProxyAddress.Enabled = Enable
        txtProxyPort.Enabled = Enable
        lblProxyAddress.Enabled = Enable
        lblProxyPort.Enabled = Enable

    End Sub

    ''' <summary>
    ''' Rebuilds the startup tab choices from the Tabs table while keeping the previous choice by
    ''' name. Entry 0 is always "Last open tab".
    ''' </summary>
    Public Sub ShowStartupTab()

        Dim TabCounter As Integer
        Dim StartupTab As String
        Dim Found As Boolean

        ' The current choice is read before Clear, because clearing the items drops the selection.
        StartupTab = CType(cboStartupTab.SelectedItem, String)
        cboStartupTab.Items.Clear()
        cboStartupTab.Items.Add("Last open tab")
        For TabCounter = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            cboStartupTab.Items.Add(NordaZoDataset.Tables("Tabs").Rows(TabCounter).Item("Name"))
        Next TabCounter

        If StartupTab <> "" Then
            For TabCounter = 0 To cboStartupTab.Items.Count - 1
                ' Matching is by name. For example, if the previously chosen tab was renamed or
                ' removed, no entry matches and the fallback below applies.
                If cboStartupTab.Items(TabCounter) = StartupTab Then
                    cboStartupTab.SelectedIndex = TabCounter
                    Found = True
                    Exit For
                End If
            Next TabCounter
        End If

        ' Falls back to "Last open tab" when there was no prior choice or it no longer exists.
        If StartupTab = "" Or Not Found Then cboStartupTab.SelectedIndex = 0

    End Sub

    Private Sub cboStartupTab_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles cboStartupTab.MouseEnter
        lblDescriptionDefaults.Text = "This is the default tab that will automatically displayed when you first start the program.  If you select ""Last open tab"" then it will automatically open the last tab you were on when the program was closed."
    End Sub

    Private Sub txtEmailName_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailName.MouseEnter
        lblDescriptionEmail.Text = "This is the display name that will appear as the sender in email programs, ie ""John Smith"""
    End Sub

    Private Sub txtEmailAddress_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailAddress.MouseEnter
        lblDescriptionEmail.Text = "This is the email address address, ie ""john@abcxyz.com"""
    End Sub

    Private Sub txtEmailServer_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailServer.MouseEnter
        lblDescriptionEmail.Text = "This is your mail server name.  It can usually be determined from your email address.  Joe@isp.net typically uses mail.isp.net as a mail server.  Please check with your ISP documentation or web site for more details."
    End Sub

    Private Sub txtEmailUsername_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailUsername.MouseEnter
        lblDescriptionEmail.Text = "Some mail servers require a login and password to prevent spammers from sending mail through them anonymously.  If yours does, you can enter your account information here."
    End Sub

    Private Sub txtEmailPassword_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailPassword.MouseEnter
        lblDescriptionEmail.Text = "Some mail servers require a login and password to prevent spammers from sending mail through them anonymously.  If yours does, you can enter your account information here."
    End Sub

    Private Sub txtEmailServerPort_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailServerPort.MouseEnter
        lblDescriptionEmail.Text = "This is your mail server's port.  25 is the default, though if you're using a server not provided by your ISP it may be another number."
    End Sub

    Private Sub chkMailEnableSSL_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles chkMailEnableSSL.MouseEnter
        lblDescriptionEmail.Text = "Some mail servers support or require a secure connection, known as SSL or TLS.  An example is Gmail requires a secure connection."
    End Sub

    Private Sub cboGridMiddleClick_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles cboGridMiddleClick.MouseEnter
        lblDescriptionGrid.Text = "You can select the default action that will take place when you middle-click over an auction from your list.  It can either show the auction's properties window, or open up the item's page in your web browser."
    End Sub

    ''' <summary>
    ''' The minimum feedback box and its two labels are editable only while the check is enabled.
    ''' </summary>
    Private Sub chkUseMinimumSellerFeedbackCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseMinimumSellerFeedbackCheck.CheckedChanged
        If chkUseMinimumSellerFeedbackCheck.Checked Then
            txtMinimumSellerFeedback.Enabled = True
            lblSellerFeedback1.Enabled = True
            lblSellerFeedback2.Enabled = True
        Else
            txtMinimumSellerFeedback.Enabled = False
            lblSellerFeedback1.Enabled = False
            lblSellerFeedback2.Enabled = False
        End If
    End Sub

End Class
