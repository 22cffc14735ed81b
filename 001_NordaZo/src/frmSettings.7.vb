' Keeps the settings form's account, comment and tab controls in step with tables of the shared
' NordaZoDataset, and runs the connection, mail and text-message test buttons. Each add, modify or
' remove handler first edits the matching table (Users, Comments or Tabs). It then mirrors the
' change in its list control, reselects a neighbouring or new item, and enables or disables
' buttons depending on whether rows remain. Renames are done as a delete followed by an add, so an
' edited entry moves to the end of its list. Several test buttons call SaveSettings before reading
' values from the Settings row, and the mouse-enter handlers fill description labels with help
' text.
Imports System.Media
Imports System.Security.Cryptography
Imports NordaZo.Utilities
Imports System.Windows.Forms.ToolTip
Imports System.Drawing.Graphics
Imports System.Data.OleDb
Imports Skybound.VisualStyles
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds lsteBayAccounts from the Users table while trying to keep the current selection. It
    ''' saves the selected name before clearing the list, selects the first row by default, then
    ''' searches for the saved name and reselects it if it is still present. With no Users rows it
    ''' disables the account buttons and chkAdultLogin and returns early; it never re-enables them,
    ''' which cmdAccountAdd_Click does once a row is added.
    ''' </summary>
    Public Sub ShowAccounts()

        Dim II As Integer
        Dim strAccount As String

        'Remember the default
        If lsteBayAccounts.Items.Count > 0 Then strAccount = lsteBayAccounts.SelectedItem

        ' Clearing the list drops the selection, which is why the name was captured first.
        lsteBayAccounts.Items.Clear()

        If NordaZoDataset.Tables("Users").Rows.Count > 0 Then

            For II = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                lsteBayAccounts.Items.Add(NordaZoDataset.Tables("Users").Rows(II).Item("UserID"))
            Next

            ' Selecting index 0 first keeps a valid item selected even when the saved name no
            ' longer exists, for example after that account was removed from the table.
            lsteBayAccounts.SelectedIndex = 0

        Else

            cmdAccountRemove.Enabled = False
            cmdAccountModify.Enabled = False
            cmdTestAccount.Enabled = False
            cmdSetAsDefault.Enabled = False

            chkAdultLogin.Enabled = False

            Exit Sub

        End If

        'Set them back to the default
        If strAccount <> "" Then

            ' Matching is by exact text and the first equal entry wins.
            For II = 0 To lsteBayAccounts.Items.Count - 1
                If lsteBayAccounts.Items(II) = strAccount Then
                    lsteBayAccounts.SelectedIndex = II
                    Exit Sub
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Adds an account in stages. It prompts for a name, refuses it if SeekRecord finds it in
    ''' Users, prompts for a password through cInputBox, then appends a Users row with the password
    ''' passed through Cipher.Encrypt. An empty answer to either prompt aborts before anything is
    ''' written.
    ''' </summary>
    Private Sub cmdAccountAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccountAdd.Click

        Dim strAccount As String
        Dim strPassword As String
        Dim II As Integer

        strAccount = InputBox("Please enter your eBay account username", "Add")

        If strAccount = "" Then Exit Sub

        ' SeekRecord is treated as returning -1 when no row matches, so any index of 0 or more
        ' means the name is already taken.
        If SeekRecord("Users", "UserID", strAccount) > -1 Then
            MsgBox("That eBay account is already in your list.  Please use the modify option instead", MsgBoxStyle.OkOnly, "Add")
            Exit Sub
        End If

        Dim ibPassword As New cInputBox
        ibPassword.Display("Add", "Please enter your eBay account password", "")
        ibPassword.Password()
        ibPassword.ShowDialog()

        strPassword = ibPassword.Results

        ' An empty Results value stops the add, so no row is ever created without a password.
        If strPassword = "" Then Exit Sub

        ' New rows start with AdultLogin False and empty Cookies and feedback strings, so every
        ' column this form later reads has a value set.
        Dim drUsers As DataRow = NordaZoDataset.Tables("Users").NewRow
        drUsers.Item("UserID") = strAccount
        drUsers.Item("Password") = Cipher.Encrypt(strPassword)
        drUsers.Item("AdultLogin") = False
        drUsers.Item("Cookies") = ""
        drUsers.Item("PositiveFeedback") = ""
        drUsers.Item("NegativeFeedback") = ""

        ' After this add, a row count of exactly 1 means the table was empty, and that account is
        ' then made DefaultUserID in the single Settings row.
        NordaZoDataset.Tables("Users").Rows.Add(drUsers)

        'Set the user as the default if there is only one
        If NordaZoDataset.Tables("Users").Rows.Count = 1 Then _
            NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = strAccount

        ' The new name is appended and then found by its text to select it, which also fires
        ' lsteBayAccounts_SelectedIndexChanged to show its AdultLogin flag.
        lsteBayAccounts.Items.Add(strAccount)

        For II = 0 To lsteBayAccounts.Items.Count - 1
            If lsteBayAccounts.Items(II) = strAccount Then
                lsteBayAccounts.SelectedIndex = II
                Exit For
            End If
        Next

        ' These controls may have been disabled by ShowAccounts or cmdAccountRemove_Click while
        ' the table was empty, so they are turned on once an account exists.
        cmdAccountModify.Enabled = True
        cmdAccountRemove.Enabled = True
        cmdTestAccount.Enabled = True
        cmdSetAsDefault.Enabled = True

        chkAdultLogin.Enabled = True

        ' The new credentials are tested at once by reusing the test button's handler with the
        ' same sender and arguments.
        cmdTestAccount_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Removes the selected account from Users via DeleteRecord and from the list. It then selects
    ''' the item just above it, or the new first item when the top one was removed; for example,
    ''' removing index 2 of four entries selects index 1. When no rows remain it disables the
    ''' account controls and clears the adult-login box. If exactly one account is left, that
    ''' account becomes DefaultUserID in Settings.
    ''' </summary>
    Private Sub cmdAccountRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccountRemove.Click

        Dim iPosition As Integer

        ' With nothing selected there is nothing to remove, so the user only hears a beep; this
        ' also covers the Delete key path from lsteBayAccounts_KeyUp.
        If lsteBayAccounts.SelectedIndex = -1 Then
            Beep()
            Exit Sub
        End If

        ' The index is saved before RemoveAt because removal changes SelectedIndex.
        iPosition = lsteBayAccounts.SelectedIndex

        DeleteRecord("Users", "UserID", lsteBayAccounts.SelectedItem)

        lsteBayAccounts.Items.RemoveAt(lsteBayAccounts.SelectedIndex)

        If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
            If iPosition = 0 Then
                lsteBayAccounts.SelectedIndex = 0
            Else
                lsteBayAccounts.SelectedIndex = iPosition - 1
            End If
        Else
            cmdAccountRemove.Enabled = False
            cmdAccountModify.Enabled = False
            chkAdultLogin.Enabled = False
            chkAdultLogin.Checked = False
            cmdTestAccount.Enabled = False
            cmdSetAsDefault.Enabled = False
        End If

        'Remember the default account
        If NordaZoDataset.Tables("Users").Rows.Count = 1 Then _
            NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = NordaZoDataset.Tables("Users").Rows(0).Item("UserID")

    End Sub

    ''' <summary>
    ''' Edits the selected account. It reads the account's name, decrypted password, AdultLogin flag
    ''' and feedback fields, prompts for a new name and password (both prefilled), and replaces the
    ''' row by deleting the old one and adding a new one. The new row keeps AdultLogin and both
    ''' feedback strings but starts with empty Cookies, and the list entry moves to the end. If the
    ''' old name was DefaultUserID, the default follows the rename.
    ''' </summary>
    Private Sub cmdAccountModify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccountModify.Click

        Dim strAccount As String
        Dim strOldAccount As String
        Dim strPassword As String
        Dim iRow As Integer
        Dim iPosition As Integer
        Dim bAdultLogin As Boolean

        If lsteBayAccounts.SelectedIndex = -1 Then
            Beep()
            Exit Sub
        End If

        strOldAccount = lsteBayAccounts.SelectedItem

        iRow = SeekRecord("Users", "UserID", strOldAccount)

        strAccount = NordaZoDataset.Tables("Users").Rows(iRow).Item("UserID")
        strPassword = NordaZoDataset.Tables("Users").Rows(iRow).Item("Password")
        ' The stored password is decrypted only to prefill the password dialog; it is encrypted
        ' again before being written back.
        strPassword = Cipher.Decrypt(strPassword)
        bAdultLogin = NordaZoDataset.Tables("Users").Rows(iRow).Item("AdultLogin")
        Dim strUserPositiveFeedback As String = NordaZoDataset.Tables("Users").Rows(iRow).Item("PositiveFeedback")
        Dim strUserNegativeFeedback As String = NordaZoDataset.Tables("Users").Rows(iRow).Item("NegativeFeedback")

        strAccount = InputBox("Please enter your eBay account userid", "Modify", strAccount)

        If strAccount = "" Then Exit Sub

        Dim iExisting As Integer = SeekRecord("Users", "UserID", strAccount)
        ' A match at iRow is the account being edited, so keeping the same name is allowed; only a
        ' match on a different row counts as a duplicate. For example, renaming row 3 to a name
        ' found at row 0 is refused.
        If iExisting > -1 And iExisting <> iRow Then
            MsgBox("That eBay account is already in your list.", MsgBoxStyle.OkOnly, "Modify")
            Exit Sub
        End If

        Dim ibPassword As New cInputBox
        ibPassword.Display("Modify", "Please enter your eBay account password", strPassword)
        ibPassword.Password()
        ibPassword.ShowDialog()

        strPassword = ibPassword.Results

        ' An empty password aborts here, before the old row is deleted, so backing out leaves the
        ' account untouched.
        If strPassword = "" Then Exit Sub

        'Delete the current account
        DeleteRecord("Users", "UserID", strOldAccount)
        ' SelectedIndex still points at the edited entry, since the list has not changed since the
        ' check at the top.
        lsteBayAccounts.Items.RemoveAt(lsteBayAccounts.SelectedIndex)

        'Add the new account
        Dim drUsers As DataRow = NordaZoDataset.Tables("Users").NewRow
        drUsers.Item("UserID") = strAccount
        strPassword = Cipher.Encrypt(strPassword)
        drUsers.Item("Password") = strPassword
        drUsers.Item("AdultLogin") = bAdultLogin
        drUsers.Item("Cookies") = ""
        drUsers.Item("PositiveFeedback") = strUserPositiveFeedback
        drUsers.Item("NegativeFeedback") = strUserNegativeFeedback

        ' Because the replacement is a new row, it lands after the existing rows rather than in
        ' the old position.
        NordaZoDataset.Tables("Users").Rows.Add(drUsers)

        lsteBayAccounts.Items.Add(strAccount)

        For iPosition = 0 To lsteBayAccounts.Items.Count - 1
            If lsteBayAccounts.Items(iPosition) = strAccount Then
                lsteBayAccounts.SelectedIndex = iPosition
                Exit For
            End If
        Next

        'If the overwritten account was the default, reset the default to the new account
        If NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = strOldAccount Then _
            NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = strAccount

        ' The updated credentials are tested straight away, as in the add handler.
        cmdTestAccount_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Refills cboDefaultTab from the Tabs table, keeping the previous selection if its name still
    ''' exists and otherwise selecting the first tab. bFound starts False, so both an empty saved
    ''' text and a name that is no longer present fall through to index 0.
    ''' </summary>
    Public Sub ShowDefaultTabs()
        Dim II As Integer
        Dim bFound As Boolean
        Dim defaultText As String
        'Remember the default
        defaultText = cboDefaultTab.SelectedItem
        cboDefaultTab.Items.Clear()
        For II = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            cboDefaultTab.Items.Add(NordaZoDataset.Tables("Tabs").Rows(II).Item("Name"))
        Next
        'Set them back to the default
        If defaultText <> "" Then
            For II = 0 To cboDefaultTab.Items.Count - 1
                If cboDefaultTab.Items(II) = defaultText Then
                    cboDefaultTab.SelectedIndex = II
                    bFound = True
                    Exit For
                End If
            Next
        End If
        If defaultText = "" Or bFound = False Then
            cboDefaultTab.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Any change to the web-server box is passed to SetRemoteChecks.
    ''' </summary>
    Private Sub chkUseWebServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseWebServer.CheckedChanged
        SetRemoteChecks()
    End Sub

    Private Sub cmdTestRemoteAccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestRemoteAccess.Click

        Dim hostinfo As System.Net.IPHostEntry
        hostinfo = System.Net.Dns.Resolve(System.Net.Dns.GetHostName)
        ' SaveSettings runs before WebServerPort is read, and the port comes from the Settings row
        ' rather than from a form control.
        SaveSettings()
        RunProgram("http://" & hostinfo.AddressList(0).ToString() & ":" & _
            NordaZoDataset.Tables("Settings").Rows(0).Item("WebServerPort"))

    End Sub

    ''' <summary>
    ''' Deletes the selected comment from the Comments table and from the list, then selects the
    ''' entry above it, or the first entry when the top one was removed. When none remain, the
    ''' modify and remove buttons are disabled.
    ''' </summary>
    Private Sub cmdCommentRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCommentRemove.Click
        Dim iPosition As Integer
        Dim iRow As Integer
        If lstComments.SelectedItems.Count = 0 Then
            Beep()
            Exit Sub
        End If
        iPosition = lstComments.SelectedItems(0).Index()
        ' The table row is looked up by the comment text rather than by its list position.
        iRow = SeekRecord("Comments", "Comment", lstComments.SelectedItems(0).Text)
        NordaZoDataset.Tables("Comments").Rows(iRow).Delete()
        lstComments.Items.RemoveAt(iPosition)
        If lstComments.Items.Count > 0 Then
            If iPosition = 0 Then
                lstComments.Items(0).Selected = True
            Else
                lstComments.Items(iPosition - 1).Selected = True
            End If
        Else
            cmdCommentRemove.Enabled = False
            cmdCommentModify.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds a comment if it is not empty and not already in Comments; a duplicate is dropped
    ''' silently with no message. The new item is appended and selected, and the modify and remove
    ''' buttons are enabled in case the list had been empty.
    ''' </summary>
    Private Sub cmdCommentAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCommentAdd.Click
        Dim strNewComment As String
        Dim II As Integer
        strNewComment = InputBox("Please enter your new feedback comment", "Add")
        If strNewComment = "" Then Exit Sub
        If SeekRecord("Comments", "Comment", strNewComment) > -1 Then Exit Sub
        Dim drComments As DataRow = NordaZoDataset.Tables("Comments").NewRow
        drComments.Item("Comment") = strNewComment
        NordaZoDataset.Tables("Comments").Rows.Add(drComments)
        lstComments.Items.Add(strNewComment)
        For II = 0 To lstComments.Items.Count - 1
            If lstComments.Items(II).Text = strNewComment Then
                lstComments.Items(II).Selected = True
                Exit For
            End If
        Next
        cmdCommentModify.Enabled = True
        cmdCommentRemove.Enabled = True
    End Sub

    ''' <summary>
    ''' Replaces the selected comment by deleting its row and list item, then adding the new text as
    ''' a new row and a new item at the end of the list, which is then selected. An empty or
    ''' unchanged entry returns early, so nothing is deleted when the user backs out or makes no
    ''' edit.
    ''' </summary>
    Private Sub cmdCommentModify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCommentModify.Click
        Dim strNewComment As String
        Dim strOldComment As String
        Dim drComments As DataRow
        Dim iRow As Integer
        Dim II As Integer
        If lstComments.SelectedItems.Count = 0 Then
            Beep()
            Exit Sub
        End If
        strOldComment = lstComments.SelectedItems(0).Text
        strNewComment = InputBox("Please enter your revised feedback comment", "Modify", strOldComment)
        If strNewComment = "" Then Exit Sub
        If strNewComment = strOldComment Then Exit Sub
        iRow = SeekRecord("Comments", "Comment", strOldComment)
        NordaZoDataset.Tables("Comments").Rows(iRow).Delete()
        ' The list item is removed by its current index; because the new text is added afterwards,
        ' the edited comment moves to the bottom.
        lstComments.Items.RemoveAt(lstComments.SelectedItems(0).Index())
        drComments = NordaZoDataset.Tables("Comments").NewRow
        drComments.Item("Comment") = strNewComment
        NordaZoDataset.Tables("Comments").Rows.Add(drComments)
        lstComments.Items.Add(strNewComment)
        For II = 0 To lstComments.Items.Count - 1
            If lstComments.Items(II).Text = strNewComment Then
                lstComments.Items(II).Selected = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enables the update-interval box only while automatic updates are checked, and greys its
    ''' label otherwise.
    ''' </summary>
    Private Sub chkAutomaticUpdates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutomaticUpdates.CheckedChanged
        If chkAutomaticUpdates.Checked = True Then
            cboUpdateInterval.Enabled = True
            lblUpdateInterval.ForeColor = Color.Black
        Else
            cboUpdateInterval.Enabled = False
            lblUpdateInterval.ForeColor = Color.DarkGray
        End If
    End Sub

    ''' <summary>
    ''' Applies the same pattern to the sync-interval box and its label.
    ''' </summary>
    Private Sub chkAutomaticSyncs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutomaticSyncs.CheckedChanged
        If chkAutomaticSyncs.Checked = True Then
            cboSyncInterval.Enabled = True
            lblSyncInterval.ForeColor = Color.Black
        Else
            cboSyncInterval.Enabled = False
            lblSyncInterval.ForeColor = Color.DarkGray
        End If
    End Sub

    ''' <summary>
    ''' Reports the result of IsConnected in a message box.
    ''' </summary>
    Private Sub cmdConnected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnected.Click
        If IsConnected() Then
            MsgBox("NordaZo is able to communicate over the internet.", MsgBoxStyle.OkOnly, "Test Connection")
        Else
            MsgBox("NordaZo was unable to communicate over the internet.  Make sure you are connected and a firewall isn't blocking this software.", MsgBoxStyle.OkOnly, "Test Connection")
        End If
    End Sub
    ''' <summary>
    ''' Dialling and hanging up are passed straight to InternetDialer.
    ''' </summary>
    Private Sub cmdDial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDial.Click
        InternetDialer.Dialup("Auto")
    End Sub

    Private Sub cmdDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click
        InternetDialer.HangUp()
    End Sub
    ''' <summary>
    ''' Lets the user choose which tab receives closed items from the selected tab. A cComboBox
    ''' dialog is filled with every tab name and preselected with the row's current ClosedTab value
    ''' when one is set. A non-empty result is written to that row's ClosedTab column.
    ''' </summary>
    Private Sub cmdTabClosed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTabClosed.Click

        Dim II As Integer
        Dim iRow As Integer

        If lstTabs.SelectedItems.Count = 0 Then
            Beep()

            Exit Sub

        End If

        Dim ibClose As New cComboBox
        ibClose.Text = "Closed Tab"
        ibClose.lblTitle.Text = "Move closed items on current tab to following tab:"
        ibClose.cboAccounts.Items.Clear()
        For II = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            ibClose.cboAccounts.Items.Add(NordaZoDataset.Tables("Tabs").Rows(II).Item("Name"))
        Next II

        ' A -1 result means the selected entry has no matching Tabs row, so nothing is changed.
        iRow = SeekRecord("Tabs", "Name", lstTabs.SelectedItems(0))
        If iRow = -1 Then
            Beep()
            Exit Sub
        End If

        'Set to first item
        ibClose.cboAccounts.SelectedIndex = 0

        'Try to select the current closed tab
        For II = 0 To ibClose.cboAccounts.Items.Count - 1
            ' ClosedTab is checked for DBNull before comparing, so a tab with no closed target
            ' keeps index 0 selected.
            If IsDBNull(NordaZoDataset.Tables("Tabs").Rows(iRow).Item("ClosedTab")) = False Then
                If ibClose.cboAccounts.Items(II) = NordaZoDataset.Tables("Tabs").Rows(iRow).Item("ClosedTab") Then
                    ibClose.cboAccounts.SelectedIndex = II
                    Exit For
                End If
            End If
        Next II

        'Save the results
        ibClose.ShowDialog()

        ' An empty result leaves ClosedTab as it was.
        If ibClose.Results <> "" Then NordaZoDataset.Tables("Tabs").Rows(iRow).Item("ClosedTab") = ibClose.Results

    End Sub
    ''' <summary>
    ''' This and the following MouseEnter handlers show help text for the hovered control in that
    ''' tab page's description label; they change no settings.
    ''' </summary>
    Private Sub cboGridDoubleClick_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGridDoubleClick.MouseEnter
        lblDescriptionGrid.Text = "You can select the default action that will take place when you double-click on an auction from your list.  It can either show the auction's properties window, or open up the item's page in your web browser."
    End Sub

    Private Sub cboLogLines_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLogLines.MouseEnter
        lblDescriptionGrid.Text = "You can set the number of lines from your log that are displayed at one time below the auctions list in the main window."
    End Sub
    Private Sub cboAdvancedTimeZoneOffset_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAdvancedTimeZoneOffset.MouseEnter
        lblDescriptionAdvanced.Text = "Some countries have unusual time zone settings that can cause NordaZo to calculate the wrong time when converting from eBay time.  This option lets you manually shift the clock forward or backwards to offset this."
    End Sub
    Private Sub chkAsianSupport_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAsianSupport.MouseEnter
        lblDescriptionAdvanced.Text = "If you are using Asian or Polish regional settings in the Windows control panel, for countries like Korea and China, you need this option so NordaZo can correctly calcuate auction times.  Also try this option if you are outside the US and the time left column is incorrect."
    End Sub
    Private Sub chkAdultLogin_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAdultLogin.MouseEnter
        lblDescriptioneBayAccounts.Text = "To access the mature audiences section on eBay, which contains auctions intended for adults only, you must have verified your account as an adult with eBay.  This option will allow verified accounts to add items from these areas into NordaZo."
    End Sub

    Private Sub lsteBayAccounts_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsteBayAccounts.MouseEnter, cmdTestAccount.MouseEnter, cmdAccountModify.MouseEnter, cmdAccountRemove.MouseEnter, cmdAccountAdd.MouseEnter
        lblDescriptioneBayAccounts.Text = "Here is where you manage your eBay accounts.  Press the Add button and it will prompt you for your eBay userid and password.  Please note that this information is encrypted and saved on your machine.  It is not sent to our servers.  You can add multiple eBay accounts, and set one at the default for bidding and adding new auctions."
    End Sub
    ''' <summary>
    ''' Shows the AdultLogin flag of the selected account in chkAdultLogin. It returns early when
    ''' nothing is selected or the name has no Users row, leaving the box as it was.
    ''' </summary>
    Private Sub lsteBayAccounts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsteBayAccounts.SelectedIndexChanged
        Dim iUser As Integer
        lsteBayAccounts.Refresh()

        If lsteBayAccounts.SelectedIndex = -1 Then Exit Sub

        iUser = SeekRecord("Users", "UserID", lsteBayAccounts.SelectedItem())

        If iUser = -1 Then Exit Sub

        chkAdultLogin.Checked = NordaZoDataset.Tables("Users").Rows(iUser).Item("AdultLogin")

    End Sub

    ''' <summary>
    ''' The Insert and Delete keys reuse the add and remove button handlers, passing on the key
    ''' arguments as the event arguments.
    ''' </summary>
    Private Sub lsteBayAccounts_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lsteBayAccounts.KeyUp
        If e.KeyCode = Keys.Insert Then cmdAccountAdd_Click(sender, e)
        If e.KeyCode = Keys.Delete Then cmdAccountRemove_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Uses the same key mapping for the tab list as for the account list.
    ''' </summary>
    Private Sub lstTabs_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTabs.KeyUp
        If e.KeyCode = Keys.Insert Then cmdAddTab_Click(sender, e)
        If e.KeyCode = Keys.Delete Then cmdRemoveTab_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Uses the same key mapping for the comment list.
    ''' </summary>
    Private Sub lstComments_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstComments.KeyUp
        If e.KeyCode = Keys.Insert Then cmdCommentAdd_Click(sender, e)
        If e.KeyCode = Keys.Delete Then cmdCommentRemove_Click(sender, e)
    End Sub

    Private Sub chkShowProperties_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowProperties.MouseEnter
        lblDescriptionDefaults.Text = "This determines if the show properties box will be checked by default or not when you open the Add an auction dialog box."
    End Sub
    Private Sub chkShowPropertiesAuctionGrabber_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowPropertiesAuctionGrabber.MouseEnter
        lblDescriptionDefaults.Text = "This determines if the auction properties window will open automatically after adding an auction using AuctionGrabber."
    End Sub
    Private Sub chkUseOldEmailMethod_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseOldEmailMethod.MouseEnter
        lblDescriptionEmail.Text = "If you are unable to send messages, try using this alternative email method.  Also try removing any login and password, some servers will generate errors when they are sent but not required."
    End Sub
    Private Sub cboCellularProvider_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCellularProvider.MouseEnter
        lblDescriptionTextMessaging.Text = "This is the name of your cellular phone service provider.  If you can't find yours on the list you can select the custom option, and use the box below to configure it."
        lblDescriptionTextMessaging.Text = lblDescriptionTextMessaging.Text & vbCrLf & vbCrLf & "In order to use the cellular text messaging feature you must also enter a mail server name under the Email tab."
    End Sub
    Private Sub txtCellularNumber_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCellularNumber.MouseEnter
        lblDescriptionTextMessaging.Text = "This is the 10-digit cellular phone number where text messages will be sent.  Do not use any special characters, i.e. 7155551234"
        lblDescriptionTextMessaging.Text = lblDescriptionTextMessaging.Text & vbCrLf & vbCrLf & "In order to use the cellular text messaging feature you must also enter a mail server name under the Email tab."
    End Sub
    Private Sub txtCellularEmail_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCellularEmail.MouseEnter
        lblDescriptionTextMessaging.Text = "If your provider can not be found in the above list, you can enter the contact email address here.  This information should be found on their web site.  For example, if the format is phonenumber@mobile.wireless.com, you'd enter mobile.wireless.com here."
        lblDescriptionTextMessaging.Text = lblDescriptionTextMessaging.Text & vbCrLf & vbCrLf & "In order to use the cellular text messaging feature you must also enter a mail server name under the Email tab."
    End Sub
    ''' <summary>
    ''' Sends a test text message. Settings are saved first, then the MailServer value in the
    ''' Settings row is checked, since messages go out through the mail account; an empty server
    ''' stops the test with a message.
    ''' </summary>
    Private Sub cmdTestSMS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestSMS.Click
        Dim sendSMS As New cSMS
        SaveSettings()
        If NordaZoDataset.Tables("Settings").Rows(0).Item("MailServer") = "" Then
            MsgBox("Your email account is used to sent text messages, please enter your information to use this feature.", MsgBoxStyle.OkOnly, "Test Settings")
            Exit Sub
        End If
        ' The provider, number and custom address are read from the form controls, not from the
        ' Settings row.
        sendSMS.SendSMS(cboCellularProvider.Text, txtCellularNumber.Text, txtCellularEmail.Text, "Test message from NordaZo")
        MsgBox("A text message has been sent, please check your cell phone.", MsgBoxStyle.OkOnly, "Test Settings")
    End Sub
    ''' <summary>
    ''' Fills txtCellularEmail with the address of the provider whose Name matches the combo text,
    ''' scanning Providers up to UBound. With no match the box stays empty. ToggleProviders then
    ''' decides whether the box can be edited.
    ''' </summary>
    Private Sub cboCellularProvider_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCellularProvider.SelectedIndexChanged
        Dim II As Integer
        Dim smsProviders As New cSMS
        txtCellularEmail.Text = ""
        For II = 0 To UBound(smsProviders.Providers)
            If smsProviders.Providers(II).Name = cboCellularProvider.Text Then
                txtCellularEmail.Text = smsProviders.Providers(II).URL
                Exit For
            End If
        Next II
        ToggleProviders()
    End Sub
    ''' <summary>
    ''' Only the "(Custom)" choice enables the address box; any other provider locks it and greys
    ''' its label.
    ''' </summary>
    Private Sub ToggleProviders()
        If cboCellularProvider.Text = "(Custom)" Then
            lblTextMessagingEmail.ForeColor = Color.Black
            txtCellularEmail.Enabled = True
        Else
            lblTextMessagingEmail.ForeColor = Color.Gray
            txtCellularEmail.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Checks that the address, server and port are all filled, beeping and focusing the first
    ''' empty box. It then saves the settings and sends a test message to the entered address.
    ''' </summary>
    Private Sub cmdTestMailServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestMailServer.Click

        Dim strResults As String

        If txtEmailAddress.Text = "" Then
            Beep()
            txtEmailAddress.Focus()
            Exit Sub

        End If

        If txtEmailServer.Text = "" Then
            Beep()
            txtEmailServer.Focus()
            Exit Sub

        End If

        If txtEmailServerPort.Text = "" Then
            Beep()
            txtEmailServerPort.Focus()
            Exit Sub

        End If

        SaveSettings()
        ' The wait cursor covers the SendMail call.
        Cursor.Current = Cursors.WaitCursor
        strResults = SendMail(txtEmailAddress.Text, "Dravora NordaZo Test Message", "This email was generated by the ""Test Settings"" button under Options to verify your mail settings.")
        Cursor.Current = Cursors.Arrow

        ' An empty result is treated as success. Any other text is saved via SaveHTMLDebugFile and
        ' written to the status log with a hint.
        If strResults = "" Then
            MsgBox("A test message has been successfully sent.  You can check your mailbox to verify.", MsgBoxStyle.OkOnly, "Mail Test")
        Else

            SaveHTMLDebugFile("SendMail", strResults)

            Log.StatusLog("Unable to send email message: " & strResults, 3, -1)
            Log.StatusLog("Try using the alternative mail method under options, email, server, or clear the email userid and password.", 3, -1)
        End If

    End Sub
    ''' <summary>
    ''' Clears the tooltip when the pointer leaves, so the next hover shows fresh text.
    ''' </summary>
    Private Sub lstComments_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstComments.MouseLeave
        ToolTipAuctions.SetToolTip(lstComments, "")

    End Sub

    ''' <summary>
    ''' Shows the text of the hovered comment cell as a tooltip. The column is found by adding up
    ''' column widths from the left until the sum passes the mouse X. For example, with widths 150
    ''' and 100 and X at 180, the first sum 150 does not pass 180, so the column becomes 1, and the
    ''' second sum 250 does. AuctionsTooltipX and AuctionsTooltipY remember the last cell, so the
    ''' tooltip is only reset when the pointer moves to another cell.
    ''' </summary>
    Private Sub lstComments_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstComments.MouseMove

        Dim iItem As Integer
        Dim iColumn As Integer
        Dim iPos As Integer
        Dim lstObj As ListView
        Dim lstItem As ListViewItem
        Dim II As Integer

        lstObj = sender
        lstItem = lstObj.GetItemAt(e.X, e.Y)

        If lstItem Is Nothing Then
            ToolTipAuctions.SetToolTip(lstComments, "")
            Exit Sub

        End If

        'Get the item
        iItem = lstObj.Items.IndexOf(lstItem)

        'Find the correct column
        For II = 0 To lstObj.Columns.Count - 1
            iPos = iPos + lstObj.Columns(II).Width

            If iPos > e.X Then Exit For

            iColumn = iColumn + 1

        Next

        If AuctionsTooltipX = iColumn And AuctionsTooltipY = iItem Then Exit Sub

        AuctionsTooltipX = iColumn
        AuctionsTooltipY = iItem

        ToolTipAuctions.SetToolTip(lstComments, "")
        ToolTipAuctions.SetToolTip(lstComments, lstComments.Items(iItem).SubItems(iColumn).Text)

    End Sub

    ''' <summary>
    ''' After a Yes answer, empties the Comments table, calls DefaultComments, and rebuilds
    ''' lstComments from whatever rows then exist, selecting the first. If the table is still empty,
    ''' the modify and remove buttons are disabled.
    ''' </summary>
    Private Sub cmdCommentsDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCommentsDefaults.Click

        If MsgBox("All user-generated comments will be removed and the original defaults will be restored.  Are you sure you want to continue?", MsgBoxStyle.YesNo, "Restore Defaults") = MsgBoxResult.Yes Then
            NordaZoDataset.Tables("Comments").Rows.Clear()
            DefaultComments()
            lstComments.Items.Clear()
            If NordaZoDataset.Tables("Comments").Rows.Count > 0 Then
                For I = 0 To NordaZoDataset.Tables("Comments").Rows.Count - 1
                    lstComments.Items.Add(NordaZoDataset.Tables("Comments").Rows(I)("Comment"))
                Next
                lstComments.Items(0).Selected = True
            Else
                cmdCommentRemove.Enabled = False
                cmdCommentModify.Enabled = False
            End If
        End If

    End Sub


End Class
