' Saves the settings dialog back into the single Settings row of the shared dataset and maintains
' the user's list of auction tabs. SaveSettings copies each options page's controls into Rows(0)
' of the Settings table. It also applies the changes that must take effect at once: the grabber
' timers on the main form, the startup Run registry value, and starting or stopping the web
' server. It then rebuilds the Columns table from the chosen column list and calls
' Databases.SaveDatabase a single time at the end. The tab buttons keep the Tabs table and lstTabs
' in step and move auctions off a tab that was removed or renamed. Each tab change sets ReloadGrid
' and then calls ShowDefaultTabs.
Imports Win32 = Microsoft.Win32
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Settings Events"

    ''' <summary>
    ''' Writes every page into Rows(0) of the Settings table, which must already exist. SaveDatabase
    ''' is called only at the very end, so an exception partway through leaves the earlier fields
    ''' changed in memory but not saved.
    ''' </summary>
    Private Sub SaveSettings()
        'general options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseAuctionGrabber") = lstGeneral.GetItemChecked(0)
        ' The checklist is read by position. Item 2 is the run-at-startup option, which is handled
        ' through the registry below, so ShowSplashScreen reads item 3. Reordering the items in
        ' lstGeneral changes which column each box feeds.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseSearchGrabber") = lstGeneral.GetItemChecked(1)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ShowSplashScreen") = lstGeneral.GetItemChecked(3)

        ' Reads back the value it has just stored, so the main form's menu check and grabber timer
        ' always match the saved flag. Clearing the box stops the timer straight away, without
        ' waiting for a restart.
        If Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseAuctionGrabber") = True Then
            fMain.AuctionGrabberToolStripMenuItem.Checked = True
            fMain.tmrAuctionGrabber.Enabled = True
        Else
            fMain.AuctionGrabberToolStripMenuItem.Checked = False
            fMain.tmrAuctionGrabber.Enabled = False
        End If

        ' Same pairing for the search grabber: the menu check and the timer's Enabled state follow
        ' the stored flag.
        If Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseSearchGrabber") = True Then
            fMain.SearchGrabberToolStripMenuItem.Checked = True
            fMain.tmrSearchGrabber.Enabled = True
        Else
            fMain.SearchGrabberToolStripMenuItem.Checked = False
            fMain.tmrSearchGrabber.Enabled = False
        End If

        Dim i As Integer
        Dim j As Integer
        'If the registry settings don't match the settings in the interface, we know the user
        'changed the setting.  If the user is not logged on as an administrator than we get
        'an error and can't set the registry keys.
        If Not (lstGeneral.GetItemChecked(2) = RunOnStartup) Then
            ' The registry is written only when item 2 differs from RunOnStartup, so an unchanged
            ' box never needs write access to HKEY_LOCAL_MACHINE.
            Try
                ' Opens the machine-wide Run key for writing. Without administrator rights this
                ' throws, and control goes to the Catch below.
                Dim reg As Win32.RegistryKey = Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                If lstGeneral.GetItemChecked(2) = True Then
                    ' The value is the quoted executable path followed by the argument automatic.
                    ' The quotes keep a path with spaces as one token, for example "C:\Program
                    ' Files\App\app.exe" automatic.
                    reg.SetValue("Dravora NordaZo", """" + Application.ExecutablePath + """" + " automatic")
                Else
                    ' Removing the Run value is what stops the program from starting with Windows.
                    reg.DeleteValue("Dravora NordaZo")
                End If
                ' Close is reached only when the write or delete succeeded.
                reg.Close()
            Catch ex As Exception
                ' Any exception in the block above leads to this administrator prompt. Choosing
                ' Yes opens a help page through Utilities.RunProgram. The other settings are still
                ' saved afterwards.
                If MsgBox("To change if this program runs automatically at startup, you must be an administrator." + ControlChars.NewLine + ControlChars.NewLine + "Please close the program, right-click the icon, and choose ""Run as administrator""." + ControlChars.NewLine + ControlChars.NewLine + "Would you like more details?", MsgBoxStyle.YesNo, "Administrator Privileges Required") = MsgBoxResult.Yes Then
                    Utilities.RunProgram("http://www.sevenforums.com/tutorials/11841-run-administrator.html")
                End If
            End Try
        End If

        ' Items 4 to 8 of lstGeneral map in order onto the remaining general columns.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseAutomaticBackups") = lstGeneral.GetItemChecked(4)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ConvertTitlesToLowercase") = lstGeneral.GetItemChecked(5)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("DownloadMHTFilesBuyer") = lstGeneral.GetItemChecked(6)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("DownloadMHTFilesSeller") = lstGeneral.GetItemChecked(7)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CheckIfAlreadyRunning") = lstGeneral.GetItemChecked(8)


        'notifications options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseDesktopAlerts") = lstNotifications.GetItemChecked(0)
        ' lstNotifications items 0 to 8 map in list order onto these columns. They must stay
        ' aligned with the descriptions in lstNotifications_SelectedIndexChanged.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("NotifyEmail") = lstNotifications.GetItemChecked(1)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("NotifySMS") = lstNotifications.GetItemChecked(2)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("PromptMode") = lstNotifications.GetItemChecked(3)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CheckForUpdates") = lstNotifications.GetItemChecked(4)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CheckForNews") = lstNotifications.GetItemChecked(5)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CheckFeedback") = lstNotifications.GetItemChecked(6)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("SafeMode") = lstNotifications.GetItemChecked(7)
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("WarnIfEndingSoon") = lstNotifications.GetItemChecked(8)

        'appearance options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("GridDoubleClick") = cboGridDoubleClick.SelectedItem
        ' Appearance choices store the combo's selected item rather than its index, so reordering
        ' the items in a combo does not shift the saved values.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("GridMiddleClick") = cboGridMiddleClick.SelectedItem
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("LogLines") = cboLogLines.SelectedItem
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ColorGridBackgrounds") = chkColorGridBackgrounds.Checked
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("SoundScheme") = cboSoundsScheme.SelectedItem

        'columns do
        'delete old column and width information from DB
        Databases.NordaZoDataset.Tables("Columns").Rows.Clear()

        ' The Columns table was emptied just above and is rebuilt from scratch. If the user chose
        ' no columns, the default columns flagged to show at start are written instead.
        If lstCurrentColumns.Items.Count = 0 Then 'created default columns since nothing is selected
            Dim NewRow As DataRow
            ' DefaultColumnNames, DefaultColumnAtStart and DefaultColumnWidths are parallel
            ' arrays, all indexed by the same i.
            For i = 0 To UBound(DefaultColumnNames, 1)
                If DefaultColumnAtStart(i) = True Then
                    NewRow = Databases.NordaZoDataset.Tables("Columns").NewRow
                    NewRow("Name") = DefaultColumnNames(i)
                    NewRow("Width") = DefaultColumnWidths(i)
                    Databases.NordaZoDataset.Tables("Columns").Rows.Add(NewRow)
                End If
            Next
        Else
            Dim Width As String, Name As String
            Dim NewColumnRow As DataRow
            ' For each chosen column, the width comes from the matching header on the main auction
            ' grid, so widths the user dragged are kept. Otherwise the default width for that name
            ' is used. A column shown at 120 pixels saves "120". A column newly added in this
            ' dialog, which is not on the grid yet, gets its default width.
            For i = 0 To lstCurrentColumns.Items.Count - 1
                Name = CStr(lstCurrentColumns.Items(i))
                Width = ""
                For j = 0 To fMain.lstAuctions.Columns.Count - 1
                    ' The first grid header whose text equals the list item wins, and the search
                    ' stops there.
                    If lstCurrentColumns.Items(i) = fMain.lstAuctions.Columns(j).Text Then
                        Width = CStr(fMain.lstAuctions.Columns(j).Width)
                        Exit For
                    End If
                Next j

                ' An empty Width means the column is not on the grid right now. If the name is in
                ' neither the grid nor the defaults, the row is saved with an empty width.
                If Width = "" Then
                    'check if it's a default column, since it may have been deleted by the user
                    For j = 0 To UBound(DefaultColumnNames, 1)
                        If DefaultColumnNames(j) = Name Then
                            Width = DefaultColumnWidths(j)
                            Exit For
                        End If
                    Next j
                End If

                ' Rows are added in list order, so the Columns table keeps the order the user
                ' arranged in lstCurrentColumns.
                NewColumnRow = Databases.NordaZoDataset.Tables("Columns").NewRow
                NewColumnRow("Name") = Name
                NewColumnRow("Width") = Width
                Databases.NordaZoDataset.Tables("Columns").Rows.Add(NewColumnRow)
            Next i
        End If

        'tabs do 
        'dont need to modify anything on the tabs screen, since it's all changed in real time

        'defaults do
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("DefaultTab") = cboDefaultTab.SelectedItem
        ' The startup tab is stored as the combo's selected item, like the default tab above.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("StartupTab") = cboStartupTab.SelectedItem
        If Val(txtDefaultBidSecondsLeft.Text) = 0 Then
            Databases.NordaZoDataset.Tables("Settings").Rows(0)("DefaultBidSecondsLeft") = txtDefaultBidSecondsLeft.Text 'DefaultBidSecondsLeft'
        Else
            Databases.NordaZoDataset.Tables("Settings").Rows(0)("DefaultBidSecondsLeft") = txtDefaultBidSecondsLeft.Text
        End If
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ZIPCode") = txtZIPCode.Text 'ZIPCode'
        ' These flags are stored through ToString as the text "True" or "False". Other pages
        ' assign the Boolean Checked value directly.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ShowProperties") = chkShowProperties.Checked.ToString()
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ShowPropertiesAuctionGrabber") = chkShowPropertiesAuctionGrabber.Checked.ToString()
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("AutosetSnipe") = chkAutosetSnipe.Checked.ToString()
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("RegionName") = cboRegionName.SelectedItem
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ViewItemPageRegionName") = cboViewItemPageRegionName.SelectedItem

        'automation options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("AutomaticUpdates") = chkAutomaticUpdates.Checked.ToString()
        ' The intervals are taken from .Text rather than SelectedItem, so a value typed into the
        ' combo is saved as typed.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UpdateInterval") = cboUpdateInterval.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("AutomaticSyncs") = chkAutomaticSyncs.Checked.ToString()
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("SyncInterval") = cboSyncInterval.Text

        'proxy options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseProxyServer") = chkUseProxy.Checked.ToString()
        ' The proxy address and port are stored exactly as typed, with no parsing.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ProxyAddress") = txtProxyAddress.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ProxyPort") = txtProxyPort.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ProxyUsername") = txtProxyUsername.Text
        'only change password if the user did (this fixed asterisk problem when a MONDO long password was entered)
        If txtProxyPassword.Text <> "" Then Databases.NordaZoDataset.Tables("Settings").Rows(0)("ProxyPassword") = Globals.Cipher.Encrypt(txtProxyPassword.Text)
        ' The domain is saved like the other proxy text fields, even when the password box above
        ' was left blank.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("ProxyDomain") = txtProxyDomain.Text

        'remote access options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseWebServer") = chkUseWebServer.Checked
        ' The port is stored as text. It is also compared as text against InitialWebServerPort
        ' below to decide whether the server must restart.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("WebServerPort") = txtWebServerPort.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("WebServerUsername") = txtWebServerUsername.Text
        ' As with the proxy, a blank box leaves the stored encrypted password untouched, so this
        ' password cannot be cleared from here.
        If txtWebServerPassword.Text <> "" Then Databases.NordaZoDataset.Tables("Settings").Rows(0)("WebServerPassword") = Globals.Cipher.Encrypt(txtWebServerPassword.Text)

        'web server restarts
        If InitialUseWebServer = False And chkUseWebServer.Checked = True Then
            ' Turning the server off to on starts it and records the current port. That makes the
            ' port-change check below see no change, so the server is not restarted a second time.
            ' Example: initially off, now on with port 8080, so the server starts,
            ' InitialWebServerPort becomes "8080", and the next test finds the ports equal.
            Call modWebServer.StartWebServer()
            InitialWebServerPort = txtWebServerPort.Text
        End If
        If InitialUseWebServer = True And chkUseWebServer.Checked = False Then
            ' Turning the server on to off stops it. The port check below is skipped because
            ' UseWebServer is now False.
            Globals.WebServer.cServer.StopServer()
        End If
        ' The server was already on and the port text changed, so it is stopped and started again
        ' to listen on the new port. For example, changing 8080 to 8081 gives one restart.
        If Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseWebServer") = True And InitialWebServerPort <> txtWebServerPort.Text Then
            Globals.WebServer.cServer.StopServer()
            Call modWebServer.StartWebServer()
        End If

        'feedback options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseRandomFeedbackComments") = chkUseRandomFeedbackComments.Checked
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseMinimumSellerFeedbackCheck") = chkUseMinimumSellerFeedbackCheck.Checked
        ' The percent sign is stripped, and Val then reduces the text to its leading number. "95%"
        ' becomes "95", "abc" becomes "0", and "150" or "-5" fall outside 0 to 100 and are
        ' replaced by "90".
        Dim MinimumSellerFeedback As String = Replace(txtMinimumSellerFeedback.Text, "%", "")
        MinimumSellerFeedback = CStr(Val(MinimumSellerFeedback))
        If Val(MinimumSellerFeedback) < 0 Or Val(MinimumSellerFeedback) > 100 Then MinimumSellerFeedback = "90"
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("MinimumSellerFeedback") = MinimumSellerFeedback

        'advanced options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("TimeZoneOffset") = cboAdvancedTimeZoneOffset.SelectedItem
        ' The advanced flags are stored as Booleans directly, next to the time-zone offset taken
        ' from its combo's selected item.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("AsianSupport") = chkAsianSupport.Checked
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseOldInternetMethod") = chkUseOldInternetMethod.Checked

        'email options page
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("EmailAddress") = txtEmailAddress.Text
        ' The email fields are stored as typed, with no format or port validation.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("DisplayName") = txtEmailName.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("MailServer") = txtEmailServer.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("MailServerPort") = txtEmailServerPort.Text
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("EmailUsername") = txtEmailUsername.Text
        ' Unlike the proxy and web server passwords, an empty box here clears the stored email
        ' password.
        If txtEmailPassword.Text <> "" Then
            Databases.NordaZoDataset.Tables("Settings").Rows(0)("EmailPassword") = Globals.Cipher.Encrypt(txtEmailPassword.Text)
        Else
            Databases.NordaZoDataset.Tables("Settings").Rows(0)("EmailPassword") = ""
        End If
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("UseOldEmailMethod") = chkUseOldEmailMethod.Checked.ToString()
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("MailEnableSSL") = chkMailEnableSSL.Checked.ToString()

        ' The SMS settings come from .Text, so a carrier typed into the combo is kept as typed.
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CellularProvider") = cboCellularProvider.Text 'CellularProvider'
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CellularNumber") = txtCellularNumber.Text 'CellularNumber'
        Databases.NordaZoDataset.Tables("Settings").Rows(0)("CellularEmail") = txtCellularEmail.Text 'CellularEmail'

        'save all settings all at once since it is ONE DATABASE
        Databases.SaveDatabase()
    End Sub

    ''' <summary>
    ''' Shows the help text for the highlighted checklist item. When nothing is selected (-1), the
    ''' text for item 0 is shown. The cases must follow the same item order that SaveSettings reads.
    ''' </summary>
    Private Sub lstGeneral_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGeneral.SelectedIndexChanged
        Select Case lstGeneral.SelectedIndex
            Case -1, 0
                lblDescriptionGeneral.Text = "The AuctionGrabber feature watches your clipboard for eBay auctions, and then automatically adds them in the background.  You can copy an item number or item URL from anywhere, like an email or web page.  Just highlight it and use the copy to clipboard menu option, or hit control-c.  It is required to use the web browser ""Add to NordaZo"" buttons."
            Case 1
                lblDescriptionGeneral.Text = "The SearchGrabber feature watches your clipboard for eBay search URLs, and then automatically adds them to your favorites in the background.  You can select the URL from your browser's address bar, just highlight it and use the copy to clipboard menu option, or hit control-c."
            Case 2
                lblDescriptionGeneral.Text = "The NordaZo software will start running automatically when your PC is turned on.  If disabled, it won't be able to bid on any auctions until you start it yourself."
            Case 3
                lblDescriptionGeneral.Text = "Dravora will display a splash screen as it loads, you may wish to disable this option if you have it to run automatically at startup."
            Case 4
                lblDescriptionGeneral.Text = "This option will create a backup of your NordaZo database, which contains all your auctions and settings, once every three days.  It can be restored later under the file menu."
            Case 5
                lblDescriptionGeneral.Text = "Since many auctions use all caps to make them stand out, this option will convert them back to lowercase to make them easier to ready and take up less room on the screen."
            Case 6
                lblDescriptionGeneral.Text = "A copy of the eBay auction you are bidding on will be saved onto your PC, complete with pictures.  This way you have a record if the item changes, or after eBay removes the item 90 days after it closes."
            Case 7
                lblDescriptionGeneral.Text = "A copy of the eBay auction you are selling will be saved onto your PC, complete with pictures.  This way you have a record if the item changes, or after eBay removes the item 90 days after it closes."
            Case 8
                lblDescriptionGeneral.Text = "When enabled, NordaZo will check to see if the software is already running.  You can disable this if you wish to run multiple copies at the same time."
        End Select
    End Sub

    ''' <summary>
    ''' The MouseEnter handlers below only replace their page's description label. The text stays
    ''' there until the pointer enters another described control.
    ''' </summary>
    Private Sub chkUseProxy_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseProxy.MouseEnter
        lblDescriptionProxy.Text = "Use this option if your PC goes through a proxy server to connect to the internet.  This is mainly used on large corporation networks."
    End Sub

    Private Sub txtProxyAddress_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyAddress.MouseEnter
        lblDescriptionProxy.Text = "This is the IP address address of your proxy server."
    End Sub

    Private Sub txtProxyPort_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyPort.MouseEnter
        lblDescriptionProxy.Text = "This is the port your network's proxy server communicates over."
    End Sub

    Private Sub txtProxyUsername_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyUsername.MouseEnter
        lblDescriptionProxy.Text = "This is the username Dravora will use to authenticate you with the proxy server. "
    End Sub

    Private Sub txtProxyPassword_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyPassword.MouseEnter
        lblDescriptionProxy.Text = "This is the password Dravora will use to authenticate you with the proxy server. "
    End Sub

    Private Sub txtProxyDomain_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyDomain.MouseEnter
        lblDescriptionProxy.Text = "This is your proxy server's domain."
    End Sub

    Private Sub chkAutomaticUpdates_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomaticUpdates.MouseEnter
        lblDescriptionAutomation.Text = "This option allows NordaZo to automatically update one auction in your list at the interval selected below."
    End Sub

    Private Sub chkAutomaticSyncs_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomaticSyncs.MouseEnter
        lblDescriptionAutomation.Text = "This option allows NordaZo to automatically synchronize your system clock to eBay time interval selected below, that way you can keep your clock accurate if your PC slowly gains or loses time."
    End Sub

    Private Sub cboUpdateInterval_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUpdateInterval.MouseEnter
        lblDescriptionAutomation.Text = "This is the amount of time between automatic auction updates."
    End Sub

    Private Sub cboSyncInterval_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSyncInterval.MouseEnter
        lblDescriptionAutomation.Text = "This is the amount of time between automatic clock sychronizations."
    End Sub

    Private Sub cboDefaultTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultTab.MouseEnter
        lblDescriptionDefaults.Text = "This is the default tab that will be selected in the add auction dialog box."
    End Sub

    ''' <summary>
    ''' Same pattern as the general page: -1 falls back to item 0, and the case numbers follow the
    ''' lstNotifications order used in SaveSettings.
    ''' </summary>
    Private Sub lstNotifications_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstNotifications.SelectedIndexChanged
        Select Case lstNotifications.SelectedIndex
            Case -1, 0
                lblDescriptionNotifications.Text = "Desktop Alerts use small windows that fade in and out of the lower-right corner of your desktop to display important information like bid results without affecting anything else you're working on.  They are useful to see what happened without going back into NordaZo."
            Case 1
                lblDescriptionNotifications.Text = "After an auction has closed that you were bidding on an email can be sent to let you know the results if you are unable to access eBay."
            Case 2
                lblDescriptionNotifications.Text = "After an auction has closed that you were bidding on a cellular text message can be sent to let you know the results if you are unable to access eBay or a computer."
            Case 3
                lblDescriptionNotifications.Text = "When this option is enabled, you will be asked to confirm certain tasks, such as removing auctions."
            Case 4
                lblDescriptionNotifications.Text = "To keep NordaZo current with recent eBay changes, it can check our web site upon loading, and every twenty-four after that, looking for updated versions."
            Case 5
                lblDescriptionNotifications.Text = "NordaZo will watch for important news from Dravora Software, such as critical eBay changes, before a new version is released."
            Case 6
                lblDescriptionNotifications.Text = "NordaZo will log when new feedback has been posted to one of your accounts, and warn of negative feedback."
            Case 7
                lblDescriptionNotifications.Text = "NordaZo will show a window asking to reset your settings in case your PC is improperly shut down and your database is corrupted."
            Case 8
                lblDescriptionNotifications.Text = "NordaZo will display a desktop alert when an auction you are monitoring but have not set a bid for is about to end in 10 minutes."
        End Select
    End Sub

    ''' <summary>
    ''' The remote access hover texts share one label. The username and password boxes show
    ''' identical text.
    ''' </summary>
    Private Sub chkUseWebServer_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseWebServer.MouseEnter
        lblDescriptionRemoteAccess.Text = "This option allows you to access NordaZo remotely.  You can add new auctions, change settings, and place bids from anywhere with an internet connection as long as NordaZo is running."
    End Sub

    Private Sub txtWebServerUsername_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebServerUsername.MouseEnter
        lblDescriptionRemoteAccess.Text = "This is the username and password that will be used to access NordaZo remotely."
    End Sub

    Private Sub txtWebServerPassword_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebServerPassword.MouseEnter
        lblDescriptionRemoteAccess.Text = "This is the username and password that will be used to access NordaZo remotely."
    End Sub

    Private Sub txtWebServerPort_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWebServerPort.MouseEnter
        lblDescriptionRemoteAccess.Text = "This is the port that Remote Access will run on.  Port 80 is the standard web port, but many ISPs block it.  We recommend port 8080.  To enter it into your browser enter your IP address, which you can find at www.whatismyip.com, and the port.  For example: http://123.123.123.123:8080.  If you have a hardware router you may need to open up the port, see your router documentation for more details."
    End Sub

    Private Sub txtDefaultBidSecondsLeft_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultBidSecondsLeft.MouseEnter
        lblDescriptionDefaults.Text = "This is the default number of seconds before an auction closes for all new items.  You can then customize each auction individually."
    End Sub

    Private Sub txtZIPCode_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZIPCode.MouseEnter
        lblDescriptionDefaults.Text = "This is the ZIP code that will be used for auctions that automatically calculate shipping based on your location."
    End Sub

#End Region

#Region "Tab Events"

    ''' <summary>
    ''' Moves auctions off a tab that no longer exists, onto the first entry in lstTabs. It must run
    ''' after the removed tab has left lstTabs. If it ran earlier and the removed tab was first,
    ''' auctions would be moved back onto that same tab.
    ''' </summary>
    Private Sub CheckForOrphanedAuctions(ByVal RemovedTab As String)

        ' SelectedTab is redirected in the same way, so it never names a deleted tab.
        If RemovedTab = SelectedTab Then SelectedTab = CStr(lstTabs.Items(0))

        'deal with any orphaned auctions
        If Databases.NordaZoDataset.Tables("Auctions").Rows.Count = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To Databases.NordaZoDataset.Tables("Auctions").Rows.Count - 1
            ' Every auction whose Tab equals the removed name is reassigned. Auctions on other
            ' tabs are left as they are.
            If Databases.NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = RemovedTab Then Databases.NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = lstTabs.Items(0)
        Next i
    End Sub

    ''' <summary>
    ''' Adds a tab, after rejecting blank or duplicate names, to both the Tabs table and lstTabs.
    ''' </summary>
    Private Sub cmdAddTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTab.Click
        Dim NewName As String
        NewName = InputBox("Please enter the name of your new tab", "Add", "")
        ' InputBox returns an empty string on Cancel, so both Cancel and an all-space name end
        ' here without changes.
        NewName = NewName.Trim
        If NewName = "" Then Exit Sub

        ' SeekRecord is used as a row lookup where -1 means not found. Any other value means the
        ' name already exists.
        If Databases.SeekRecord("Tabs", "Name", NewName) > -1 Then
            MsgBox("That tab is already in your list.  Please use the modify option instead", vbOKOnly, "Add")
            Exit Sub
        End If

        Dim NewRow As DataRow = Databases.NordaZoDataset.Tables("Tabs").NewRow
        NewRow("Name") = NewName
        ' A new tab starts with ClosedTab pointing to itself, sorted by Auction Ends in ascending
        ' order.
        NewRow("ClosedTab") = NewName
        NewRow("ColumnSortOrder") = "Auction Ends"
        NewRow("DirectionSortOrder") = SortOrder.Ascending
        Databases.NordaZoDataset.Tables("Tabs").Rows.Add(NewRow)

        lstTabs.Items.Add(NewName)

        'select newly added tab
        Dim i As Integer
        ' Scans for the new name to select it, leaving the new tab highlighted.
        For i = 0 To lstTabs.Items.Count - 1
            If lstTabs.Items(i) = NewName Then
                lstTabs.SelectedIndex = i
                Exit For
            End If
        Next i

        ' Every tab change (add, remove, rename) sets ReloadGrid and then calls ShowDefaultTabs.
        ReloadGrid = True
        Call ShowDefaultTabs()
    End Sub

    Private Sub cmdRemoveTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveTab.Click
        ' Nothing is selected, so the handler beeps and changes nothing.
        If lstTabs.SelectedIndex = -1 Then
            Beep()
            Exit Sub
        End If

        ' At least one tab must remain, because orphaned auctions and SelectedTab fall back to
        ' Items(0).
        If lstTabs.Items.Count = 1 Then
            MsgBox("You must keep at least one tab.", vbOKOnly, "Remove")
            Exit Sub
        End If

        Dim RemovedTab As String = lstTabs.SelectedItem
        Dim i As Integer = lstTabs.SelectedIndex
        ' The row is deleted by name, then the list item is removed, and the selection moves to
        ' the previous entry. Removing index 3 selects index 2. Removing index 0 sets -1, which
        ' leaves nothing selected.
        Databases.DeleteRecord("Tabs", "Name", lstTabs.SelectedItem)
        lstTabs.Items.RemoveAt(lstTabs.SelectedIndex)
        lstTabs.SelectedIndex = i - 1

        ReloadGrid = True
        Call ShowDefaultTabs()

        ' Called last, once lstTabs no longer holds the removed tab, so Items(0) is a surviving
        ' tab.
        Call CheckForOrphanedAuctions(RemovedTab)
    End Sub

    ''' <summary>
    ''' Renames the selected tab in the list, the Tabs table and every auction that used the old
    ''' name.
    ''' </summary>
    Private Sub cmdModifyTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifyTab.Click
        If lstTabs.SelectedIndex = -1 Then
            Beep()
            Exit Sub
        End If

        Dim CurrentName As String = lstTabs.SelectedItem

        Dim NewName As String
        NewName = InputBox("Please enter the new name of this tab", "Modify", CurrentName)
        NewName = NewName.Trim
        If NewName = "" Then Exit Sub

        ' The case-insensitive test lets a rename change only letter case, such as "books" to
        ' "Books", without being rejected. For such a name, SeekRecord would otherwise report the
        ' tab's own row as a duplicate.
        If LCase(NewName) <> LCase(CurrentName) AndAlso Databases.SeekRecord("Tabs", "Name", NewName) > -1 Then
            MsgBox("That tab is already in your list.", vbOKOnly, "Modify")
            Exit Sub
        End If

        lstTabs.Items.Item(lstTabs.SelectedIndex) = NewName
        Dim i As Integer
        ' The row is looked up by CurrentName, because the Tabs row still holds the old name at
        ' this point. Only the list item has been renamed so far.
        i = Databases.SeekRecord("Tabs", "Name", CurrentName)
        Databases.NordaZoDataset.Tables("Tabs").Rows(i)("Name") = NewName

        'select modified tab
        For i = 0 To lstTabs.Items.Count - 1
            If lstTabs.Items(i) = NewName Then
                lstTabs.SelectedIndex = i
                Exit For
            End If
        Next i

        'deal with any orphaned auctions
        ' If the renamed tab was SelectedTab, SelectedTab moves to the first tab in the list, not
        ' to the new name.
        If CurrentName = SelectedTab Then SelectedTab = lstTabs.Items(0)
        ' Auctions filed under the old name follow the tab to its new name, so none become
        ' orphaned.
        For i = 0 To Databases.NordaZoDataset.Tables("Auctions").Rows.Count - 1
            If Databases.NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = CurrentName Then Databases.NordaZoDataset.Tables("Auctions").Rows(i)("Tab") = NewName
        Next i

        ReloadGrid = True
        Call ShowDefaultTabs()
    End Sub

#End Region

End Class
