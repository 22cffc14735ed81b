' Fills the settings form's controls from the shared NordaZoDataset. The Tabs and Columns tables
' fill two lists, and row 0 of the Settings table supplies the checkboxes, text boxes and combo
' selections. The run-on-startup item is the exception: it is read from the Windows Run registry
' key instead of the dataset, and the result is also kept in RunOnStartup. Combo boxes are matched
' against stored values, with a fallback index when nothing matches. The web server port and
' on/off state are snapshotted once their controls are filled, and ToggleProviders runs last,
' after every control has been set.
Imports VB = Microsoft.VisualBasic
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Environment
Imports System.Net.Mail
Imports Skybound.VisualStyles
Imports Microsoft.Win32

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Private Methods"
    ''' <summary>
    ''' Every value comes from Settings row 0, so that table must hold at least one row. No null
    ''' checks are made, so a DBNull in a column that is converted to String or Boolean raises an
    ''' InvalidCastException.
    ''' </summary>
    Private Sub LoadSettings()
        Dim i As Integer
        Dim FoundByText As Boolean
        Dim FindString As String

        'load the tabs      
        lstTabs.Items.Clear()
        For i = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            lstTabs.Items.Add(NordaZoDataset.Tables("Tabs").Rows(i).Item("Name"))
        Next
        ' Selecting index 0 needs at least one row in the Tabs table; with an empty list, setting
        ' SelectedIndex to 0 throws.
        lstTabs.SelectedIndex = 0
        ' These run after lstTabs is filled and before the DefaultTab and StartupTab lookups
        ' further down, which search cboDefaultTab and cboStartupTab by text.
        ShowDefaultTabs()
        ShowStartupTab()

        'load the columns
        lstCurrentColumns.Items.Clear()
        For i = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
            lstCurrentColumns.Items.Add(NordaZoDataset.Tables("Columns").Rows(i).Item("Name"))
        Next
        ' Called only after lstCurrentColumns holds the current column names.
        ShowAvailableColumns()

        ShowSchemes()

        'load the general checklist
        lstGeneral.SetItemChecked(0, NordaZoDataset.Tables("Settings").Rows(0).Item("UseAuctionGrabber"))
        ' Checklist items sit at fixed indices, and index 2 is skipped here because the
        ' run-on-startup item is set from the registry below rather than from the dataset.
        lstGeneral.SetItemChecked(1, NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber"))
        lstGeneral.SetItemChecked(3, NordaZoDataset.Tables("Settings").Rows(0).Item("ShowSplashScreen"))
        lstGeneral.SetItemChecked(4, NordaZoDataset.Tables("Settings").Rows(0).Item("UseAutomaticBackups"))
        lstGeneral.SetItemChecked(5, NordaZoDataset.Tables("Settings").Rows(0).Item("ConvertTitlesToLowercase"))
        lstGeneral.SetItemChecked(6, NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesBuyer"))
        lstGeneral.SetItemChecked(7, NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesSeller"))
        lstGeneral.SetItemChecked(8, NordaZoDataset.Tables("Settings").Rows(0).Item("CheckIfAlreadyRunning"))

        'this fixes the run on startup problem
        Try
            ' The Run key is opened read-only under HKEY_LOCAL_MACHINE, so the checkbox reflects
            ' the machine-wide entry named "Dravora NordaZo", not a stored setting.
            Dim LocalKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", False)
            ' If the key can't be opened, LocalKey is Nothing and this call throws. The empty
            ' Catch then leaves item 2 and RunOnStartup at whatever values they already held.
            If LocalKey.GetValue("Dravora NordaZo") Is Nothing Then
                lstGeneral.SetItemChecked(2, False)
                ' RunOnStartup keeps the state found at load time for other code in the class to
                ' read.
                RunOnStartup = False
            Else
                lstGeneral.SetItemChecked(2, True)
                RunOnStartup = True
            End If
            LocalKey.Close()
        Catch ex As Exception
        End Try

        ' The notifications checklist has its own fixed order, indices 0 to 8, each tied to one
        ' Settings column.
        lstNotifications.SetItemChecked(0, NordaZoDataset.Tables("Settings").Rows(0).Item("UseDesktopAlerts"))
        lstNotifications.SetItemChecked(1, NordaZoDataset.Tables("Settings").Rows(0).Item("NotifyEmail"))
        lstNotifications.SetItemChecked(2, NordaZoDataset.Tables("Settings").Rows(0).Item("NotifySMS"))
        lstNotifications.SetItemChecked(3, NordaZoDataset.Tables("Settings").Rows(0).Item("PromptMode"))
        lstNotifications.SetItemChecked(4, NordaZoDataset.Tables("Settings").Rows(0).Item("CheckForUpdates"))
        lstNotifications.SetItemChecked(5, NordaZoDataset.Tables("Settings").Rows(0).Item("CheckForNews"))
        lstNotifications.SetItemChecked(6, NordaZoDataset.Tables("Settings").Rows(0).Item("CheckFeedback"))
        lstNotifications.SetItemChecked(7, NordaZoDataset.Tables("Settings").Rows(0).Item("SafeMode"))
        lstNotifications.SetItemChecked(8, NordaZoDataset.Tables("Settings").Rows(0).Item("WarnIfEndingSoon"))

        '---set the griddoubleclick---
        For i = 0 To cboGridDoubleClick.Items.Count - 1
            ' There is no Exit For, so if the same value appears twice the last match wins. The
            ' comparison is late-bound between the list item and the stored value.
            If cboGridDoubleClick.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("GridDoubleClick") Then
                cboGridDoubleClick.SelectedIndex = i
            End If
        Next
        ' The fallback fires only when nothing is selected. If the combo already had a selection
        ' and no item matches, that earlier selection stays.
        If cboGridDoubleClick.SelectedIndex = -1 Then
            cboGridDoubleClick.SelectedIndex = 0
        End If

        '---set the gridmiddleclick---
        For i = 0 To cboGridMiddleClick.Items.Count - 1
            If cboGridMiddleClick.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("GridMiddleClick") Then
                cboGridMiddleClick.SelectedIndex = i
            End If
        Next
        If cboGridMiddleClick.SelectedIndex = -1 Then
            cboGridMiddleClick.SelectedIndex = 0
        End If

        '---set the logwindow lines---
        For i = 0 To cboLogLines.Items.Count - 1
            ' Same scan as above. For example, a stored LogLines value equal to the third item
            ' sets index 2; with no match, index 0 is used only if nothing was selected before.
            If cboLogLines.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("LogLines") Then
                cboLogLines.SelectedIndex = i
            End If
        Next
        If cboLogLines.SelectedIndex = -1 Then
            cboLogLines.SelectedIndex = 0
        End If

        '---set the ColorGridBackgrounds---
        chkColorGridBackgrounds.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("ColorGridBackgrounds")

        '---set the DefaultTab---
        FoundByText = False
        ' Assigning the stored value to a String converts it, so the lookups below compare each
        ' item against text.
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultTab")

        ' Unlike the earlier scans, this one stops at the first match and tracks FoundByText. The
        ' fallback to index 0 therefore applies even when the combo already had a selection.
        For i = 0 To cboDefaultTab.Items.Count - 1
            If cboDefaultTab.Items(i) = FindString Then
                cboDefaultTab.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        If FoundByText = False Then
            cboDefaultTab.SelectedIndex = 0
        End If

        '---set the StartupTab---
        FoundByText = False
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("StartupTab")

        For i = 0 To cboStartupTab.Items.Count - 1
            If cboStartupTab.Items(i) = FindString Then
                cboStartupTab.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        If FoundByText = False Then
            cboStartupTab.SelectedIndex = 0
        End If

        '---set the default bid seconds left---
        txtDefaultBidSecondsLeft.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultBidSecondsLeft")

        '---set the ZIPCode---
        txtZIPCode.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("ZIPCode")

        '---set the show properties preference---
        chkShowProperties.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("ShowProperties")
        chkShowPropertiesAuctionGrabber.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("ShowPropertiesAuctionGrabber")
        chkAutosetSnipe.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("AutosetSnipe")

        '---set the Region name (used for searches)---
        FoundByText = False
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("RegionName")
        For i = 0 To cboRegionName.Items.Count - 1
            If cboRegionName.Items(i) = FindString Then
                cboRegionName.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        ' For the region, a miss selects the last item instead of the first. With an empty list
        ' this sets -1, which simply clears the selection.
        If FoundByText = False Then
            'select the last item
            cboRegionName.SelectedIndex = cboRegionName.Items.Count - 1
        End If

        '---set the ViewItemPage Region name---
        FoundByText = False
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("ViewItemPageRegionName")
        For i = 0 To cboViewItemPageRegionName.Items.Count - 1
            If cboViewItemPageRegionName.Items(i) = FindString Then
                cboViewItemPageRegionName.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        If FoundByText = False Then
            'select the last item
            cboViewItemPageRegionName.SelectedIndex = cboViewItemPageRegionName.Items.Count - 1
        End If

        '---set the checkfornewversions---
        chkAutomaticUpdates.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("AutomaticUpdates")
        FoundByText = False
        ' Same first-match scan; an interval that isn't in the list falls back to the first entry.
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("UpdateInterval")
        For i = 0 To cboUpdateInterval.Items.Count - 1
            If cboUpdateInterval.Items(i) = FindString Then
                cboUpdateInterval.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        If FoundByText = False Then
            cboUpdateInterval.SelectedIndex = 0
        End If

        '---set the Syncs---
        chkAutomaticSyncs.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("AutomaticSyncs")
        FoundByText = False
        ' The sync interval follows the same text lookup and first-entry fallback as the update
        ' interval above.
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("SyncInterval")

        For i = 0 To cboSyncInterval.Items.Count - 1
            If cboSyncInterval.Items(i) = FindString Then
                cboSyncInterval.SelectedIndex = i
                FoundByText = True
                Exit For
            End If
        Next
        If FoundByText = False Then
            cboSyncInterval.SelectedIndex = 0
        End If

        '---set the UseProxy---
        chkUseProxy.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseProxyServer")
        txtProxyAddress.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyAddress")
        txtProxyPort.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyPort")
        txtProxyUsername.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyUsername")
        ' Stored passwords pass through Cipher.Decrypt before display, so the text box shows what
        ' Decrypt returns while the dataset keeps the stored form.
        txtProxyPassword.Text = Cipher.Decrypt(NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyPassword"))
        txtProxyDomain.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyDomain")

        '----set the internet method---
        chkUseOldInternetMethod.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldInternetMethod")

        '----set the web server options
        chkUseWebServer.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseWebServer")
        ' Port values are converted to text by the assignment. A numeric column therefore shows
        ' its number as a string here.
        txtWebServerPort.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("WebServerPort")
        txtWebServerUsername.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("WebServerUsername")
        txtWebServerPassword.Text = Cipher.Decrypt(NordaZoDataset.Tables("Settings").Rows(0).Item("WebServerPassword"))

        '---used to detect a restart---
        InitialWebServerPort = txtWebServerPort.Text
        InitialUseWebServer = chkUseWebServer.Checked

        '----set the UseRandomFeedbackComments---
        chkUseRandomFeedbackComments.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseRandomFeedbackComments")

        '----set the UseMinimumSellerFeedbackCheck----
        chkUseMinimumSellerFeedbackCheck.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseMinimumSellerFeedbackCheck")
        txtMinimumSellerFeedback.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("MinimumSellerFeedback")

        '----set the TimeZoneOffset---
        For i = 0 To cboAdvancedTimeZoneOffset.Items.Count - 1
            ' Same last-match scan as the click combos, with the index 0 fallback only when no
            ' selection exists.
            If cboAdvancedTimeZoneOffset.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("TimeZoneOffset") Then
                cboAdvancedTimeZoneOffset.SelectedIndex = i
            End If
        Next
        If cboAdvancedTimeZoneOffset.SelectedIndex = -1 Then
            cboAdvancedTimeZoneOffset.SelectedIndex = 0    '---set the TimeZoneOffset index---
        End If

        '---set the AsianSupport---
        chkAsianSupport.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("AsianSupport")

        '----set the EMail fields---
        txtEmailName.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("DisplayName")
        txtEmailAddress.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("EmailAddress")
        txtEmailServer.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("MailServer")
        txtEmailServerPort.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("MailServerPort")
        txtEmailUsername.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("EmailUsername")
        ' FindString is reused to hold the stored email password before it is passed to
        ' Cipher.Decrypt.
        FindString = NordaZoDataset.Tables("Settings").Rows(0).Item("EmailPassword")
        txtEmailPassword.Text = Cipher.Decrypt(FindString)
        chkUseOldEmailMethod.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldEmailMethod")
        chkMailEnableSSL.Checked = NordaZoDataset.Tables("Settings").Rows(0).Item("MailEnableSSL")

        '----set the CellularProvider---
        For i = 0 To cboCellularProvider.Items.Count - 1
            ' Last match wins here too, and index 0 is chosen only when nothing ends up selected.
            If cboCellularProvider.Items(i) = NordaZoDataset.Tables("Settings").Rows(0).Item("CellularProvider") Then
                cboCellularProvider.SelectedIndex = i
            End If
        Next
        If cboCellularProvider.SelectedIndex = -1 Then
            cboCellularProvider.SelectedIndex = 0
        End If

        txtCellularNumber.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("CellularNumber")
        txtCellularEmail.Text = NordaZoDataset.Tables("Settings").Rows(0).Item("CellularEmail")

        ' ToggleProviders runs last, after cboCellularProvider and the cellular number and email
        ' fields hold their loaded values.
        ToggleProviders()
    End Sub
#End Region


End Class
