Imports Skybound.VisualStyles

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>Set by OK, so any other close is taken as a Cancel.</summary>
    Private ClosedByOK As Boolean

    ''' <summary>
    ''' Keeps a copy of the data for Cancel, fills the tree from the Pane's pages and the lists the
    ''' designer leaves empty, in the order the settings code reads them, then loads every page.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        LoadingSetup = True
        OriginalDataset = NordaZoDataset.Copy
        Me.Icon = fMain.Icon

        treeOptions.Sorted = True
        For Each Page As TabPage In Pane.TabPages
            treeOptions.Nodes.Add(Page.Text, Page.Text)
        Next

        lstGeneral.Items.AddRange(New String() {"Use AuctionGrabber", "Use SearchGrabber", "Run automatically at startup", "Show splash screen", "Automatic backups", "Convert titles to lowercase", "Save copies of auctions I bid on", "Save copies of auctions I sell", "Check if already running"})
        lstNotifications.Items.AddRange(New String() {"Desktop alerts", "E-mail notifications", "Text message notifications", "Prompt mode", "Check for new versions", "Check for news", "Check feedback", "Safe mode", "Warn if ending soon"})
        cboGridDoubleClick.Items.AddRange(New String() {"Show Auction Properties", "Open in Web Browser"})
        cboGridMiddleClick.Items.AddRange(New String() {"Show Auction Properties", "Open in Web Browser"})
        cboLogLines.Items.AddRange(New String() {"3", "5", "10", "15", "20"})
        cboRegionName.Items.AddRange(DefaultRegionNames)
        cboViewItemPageRegionName.Items.AddRange(DefaultViewItemPageRegionNames)
        cboUpdateInterval.Items.AddRange(New String() {"5 minutes", "10 minutes", "15 minutes", "30 minutes", "1 hour", "2 hours", "6 hours", "12 hours", "1 day"})
        cboSyncInterval.Items.AddRange(New String() {"10 minutes", "15 minutes", "30 minutes", "1 hour", "2 hours", "6 hours", "12 hours", "1 day"})
        cboAdvancedTimeZoneOffset.Items.Add("none")
        For i = -12 To 12
            If i <> 0 Then cboAdvancedTimeZoneOffset.Items.Add(Format(i, "+0;-0"))
        Next
        For Each Provider As cSMS.structProvider In New cSMS().Providers
            cboCellularProvider.Items.Add(Provider.Name)
        Next
        cboCellularProvider.Items.Add("(Custom)")
        lstBlacklist.Columns.Add("User ID", 120, System.Windows.Forms.HorizontalAlignment.Left)
        lstBlacklist.Columns.Add("Reason", 200, System.Windows.Forms.HorizontalAlignment.Left)
        lstSoundsProgramEvents.Columns.Add("icon", 24, System.Windows.Forms.HorizontalAlignment.Left)
        lstSoundsProgramEvents.Columns.Add("text", 260, System.Windows.Forms.HorizontalAlignment.Left)
        For i = 0 To NordaZoDataset.Tables("Comments").Rows.Count - 1
            lstComments.Items.Add(NordaZoDataset.Tables("Comments").Rows(i)("Comment"))
        Next

        ShowAccounts()
        ShowBlacklist()
        LoadSettings()
        SetGridChecks()
        SetRemoteChecks()
        SetProxyChecks()
        LoadingSetup = False

        If StartingTab = "" Then StartingTab = Pane.TabPages(0).Text
        treeOptions.SelectedNode = treeOptions.Nodes(StartingTab)
    End Sub

    Private Sub treeOptions_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeOptions.AfterSelect
        For Each Page As TabPage In Pane.TabPages
            If Page.Text = e.Node.Text Then Pane.SelectedTab = Page
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        cmdApply_Click(sender, e)
        ClosedByOK = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tab, account, comment and blacklist edits are made live, so on any close but OK the copy
    ''' taken at load (or at the last Apply) is put back and saved, and the main window redrawn.
    ''' </summary>
    Private Sub frmSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If ClosedByOK Then Exit Sub
        NordaZoDataset = OriginalDataset
        SaveDatabase()
        If ReloadGrid Then
            ShowTabs()
            LoadGrid()
            SortGrid()
        End If
    End Sub

End Class
