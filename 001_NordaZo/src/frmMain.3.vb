Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Threading

Imports Skybound.VisualStyles

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
    Me.Tabs = New System.Windows.Forms.TabControl
    Me.mnuTabs = New System.Windows.Forms.ContextMenu
    Me.mnuTabs_Customize = New System.Windows.Forms.MenuItem
    Me.TabLog = New System.Windows.Forms.TabControl
    Me.tmrUpdateCheck = New System.Windows.Forms.Timer(Me.components)
    Me.tmrBusy = New System.Windows.Forms.Timer(Me.components)
    Me.lstAuctions = New System.Windows.Forms.ListView
    Me.mnuAuctions = New System.Windows.Forms.ContextMenu
    Me.mnuAuctionsViewOneBay = New System.Windows.Forms.MenuItem
    Me.MenuItem9 = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsProperties = New System.Windows.Forms.MenuItem
    Me.mnuTrayUpdateAuction = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsDelete = New System.Windows.Forms.MenuItem
    Me.MenuItem13 = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsContactSeller = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsPostFeedback = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsAddToBlacklist = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsCancelBid = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsBidLogic = New System.Windows.Forms.MenuItem
    Me.MenuItem14 = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsShowSellersSold = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsShowBiddersBids = New System.Windows.Forms.MenuItem
    Me.MenuItem19 = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsStatus = New System.Windows.Forms.MenuItem
    Me.mnuAuctionsChangeTab = New System.Windows.Forms.MenuItem
    Me.imgGrid = New System.Windows.Forms.ImageList(Me.components)
    Me.tmrCheckAuctions = New System.Windows.Forms.Timer(Me.components)
    Me.tmrAuctionGrabber = New System.Windows.Forms.Timer(Me.components)
    Me.lstLog = New System.Windows.Forms.ListView
    Me.TimeStamp = New System.Windows.Forms.ColumnHeader
    Me.Description = New System.Windows.Forms.ColumnHeader
    Me.mnuLog = New System.Windows.Forms.ContextMenu
    Me.mnuLogShowInNotepad = New System.Windows.Forms.MenuItem
    Me.mnuLogCopyToClipboard = New System.Windows.Forms.MenuItem
    Me.mnuLogClear = New System.Windows.Forms.MenuItem
    Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
    Me.tmrAutomaticUpdates = New System.Windows.Forms.Timer(Me.components)
    Me.tmrAutomaticSyncs = New System.Windows.Forms.Timer(Me.components)
    Me.tmrCheckFeedback = New System.Windows.Forms.Timer(Me.components)
    Me.DesktopPopup = New ZendeTro.DesktopPopup.DesktopPopup
    Me.ToolTipAuctions = New System.Windows.Forms.ToolTip(Me.components)
    Me.tmrPictureTooltipShow = New System.Windows.Forms.Timer(Me.components)
    Me.tmrPictureTooltipHide = New System.Windows.Forms.Timer(Me.components)
    Me.ToolStrip = New System.Windows.Forms.ToolStrip
    Me.mnuToolbar = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.ResetButtonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripButtonAddNewAuction = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonRemoveAuction = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonAuctionProperties = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonUpdateSelectedAuctions = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonUpdateCurrentTab = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonUpdateAllAuctions = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonBidImmediately = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonCancelmySnipe = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonContactSeller = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonPostFeedback = New System.Windows.Forms.ToolStripButton
    Me.StatisticsToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonFindAuctions = New System.Windows.Forms.ToolStripButton
    Me.ToolStripDropDownButtonFilter = New System.Windows.Forms.ToolStripDropDownButton
    Me.mnuFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.AuctionsImWatchingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsIAmBiddingOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsIWillLoseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsIveWonToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsIveLostToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.ClosedAuctionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsIveBlacklistedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
    Me.ShowAllAuctionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.HideAllAuctionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripButtonOptions = New System.Windows.Forms.ToolStripButton
    Me.ToolStripButtonHelp = New System.Windows.Forms.ToolStripButton
    Me.AddAuctionNumberToolStripButton = New System.Windows.Forms.ToolStripButton
    Me.ToolStripTextBoxAddAuction = New System.Windows.Forms.ToolStripTextBox
    Me.MenuStrip = New System.Windows.Forms.MenuStrip
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
    Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CurrentTabToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.AllAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ClassicSnipeAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ClassicBuyersBookAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
    Me.AuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CurrentTabToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AllAuctionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.BackupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CreateBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.RestoreBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
    Me.Repair_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
    Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
    Me.AddAnAuctionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.RemoveAuctionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
    Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
    Me.AuctionPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.FindAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.UpdateAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SelectedAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionsOnAllTabsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CancelUpdatesTabsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
    Me.AddAllAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ImBiddingOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.IveWonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ImSellingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.IveSoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ImWatchingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
    Me.FromSellerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
    Me.CheckForNewFeedbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SynchronizeWithEBayTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SearchToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AddToSearchesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.OrganizeSearchesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
    Me.EBayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.MyEBayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SystemAnnouncementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CurrentTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ShowInTextEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ClearLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
    Me.ShowEBayResponsesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
    Me.AskAQuestionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.WebSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
    Me.AboutNordaZoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.appIcon = New System.Windows.Forms.NotifyIcon(Me.components)
    Me.TrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.AddAnAuctionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.AuctionGrabberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.SearchGrabberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
    Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
    Me.tmrSearchGrabber = New System.Windows.Forms.Timer(Me.components)
    Me.tmrSaveColumnOrder = New System.Windows.Forms.Timer(Me.components)
    Me.tmrTrayIconClickDelay = New System.Windows.Forms.Timer(Me.components)
    Me.ShowAllAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.HideAllAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.imgTrayIcons = New System.Windows.Forms.ImageList(Me.components)
    Me.ImportAuctionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.ToolStrip.SuspendLayout()
    Me.mnuToolbar.SuspendLayout()
    Me.mnuFilter.SuspendLayout()
    Me.MenuStrip.SuspendLayout()
    Me.TrayMenu.SuspendLayout()
    Me.SuspendLayout()
    '
    'Tabs
    '
    Me.Tabs.AllowDrop = True
    Me.Tabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.Tabs.ContextMenu = Me.mnuTabs
    Me.Tabs.ItemSize = New System.Drawing.Size(125, 18)
    Me.Tabs.Location = New System.Drawing.Point(5, 69)
    Me.Tabs.Name = "Tabs"
    Me.Tabs.SelectedIndex = 0
    Me.Tabs.Size = New System.Drawing.Size(776, 460)
    Me.Tabs.TabIndex = 0
    '
    'mnuTabs
    '
    Me.mnuTabs.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTabs_Customize})
    '
    'mnuTabs_Customize
    '
    Me.mnuTabs_Customize.Index = 0
    Me.mnuTabs_Customize.Text = "Customize..."
    '
    'TabLog
    '
    Me.TabLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TabLog.Location = New System.Drawing.Point(5, 532)
    Me.TabLog.Name = "TabLog"
    Me.TabLog.SelectedIndex = 0
    Me.TabLog.Size = New System.Drawing.Size(776, 82)
    Me.TabLog.TabIndex = 2
    '
    'tmrUpdateCheck
    '
    Me.tmrUpdateCheck.Interval = 1500
    '
    'tmrBusy
    '
    Me.tmrBusy.Interval = 25
    '
    'lstAuctions
    '
    Me.lstAuctions.AllowColumnReorder = True
    Me.lstAuctions.AllowDrop = True
    Me.lstAuctions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstAuctions.ContextMenu = Me.mnuAuctions
    Me.lstAuctions.FullRowSelect = True
    Me.lstAuctions.HideSelection = False
    Me.lstAuctions.Location = New System.Drawing.Point(5, 93)
    Me.lstAuctions.Name = "lstAuctions"
    Me.lstAuctions.Size = New System.Drawing.Size(773, 433)
    Me.lstAuctions.SmallImageList = Me.imgGrid
    Me.lstAuctions.TabIndex = 0
    Me.lstAuctions.UseCompatibleStateImageBehavior = False
    Me.lstAuctions.View = System.Windows.Forms.View.Details
    '
    'mnuAuctions
    '
    Me.mnuAuctions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAuctionsViewOneBay, Me.MenuItem9, Me.mnuAuctionsProperties, Me.mnuTrayUpdateAuction, Me.mnuAuctionsDelete, Me.MenuItem13, Me.mnuAuctionsContactSeller, Me.mnuAuctionsPostFeedback, Me.mnuAuctionsAddToBlacklist, Me.mnuAuctionsCancelBid, Me.mnuAuctionsBidLogic, Me.MenuItem14, Me.mnuAuctionsShowSellersSold, Me.mnuAuctionsShowBiddersBids, Me.MenuItem19, Me.mnuAuctionsStatus, Me.mnuAuctionsChangeTab})
    '
    'mnuAuctionsViewOneBay
    '
    Me.mnuAuctionsViewOneBay.Index = 0
    Me.mnuAuctionsViewOneBay.Text = "View on eBay"
    '
    'MenuItem9
    '
    Me.MenuItem9.Index = 1
    Me.MenuItem9.Text = "-"
    '
    'mnuAuctionsProperties
    '
    Me.mnuAuctionsProperties.Index = 2
    Me.mnuAuctionsProperties.Text = "Properties"
    '
    'mnuTrayUpdateAuction
    '
    Me.mnuTrayUpdateAuction.Index = 3
    Me.mnuTrayUpdateAuction.Text = "Update"
    '
    'mnuAuctionsDelete
    '
    Me.mnuAuctionsDelete.Index = 4
    Me.mnuAuctionsDelete.Text = "Delete"
    '
    'MenuItem13
    '
    Me.MenuItem13.Index = 5
    Me.MenuItem13.Text = "-"
    '
    'mnuAuctionsContactSeller
    '
    Me.mnuAuctionsContactSeller.Index = 6
    Me.mnuAuctionsContactSeller.Text = "Contact Seller"
    '
    'mnuAuctionsPostFeedback
    '
    Me.mnuAuctionsPostFeedback.Index = 7
    Me.mnuAuctionsPostFeedback.Text = "Post Feedback"
    '
    'mnuAuctionsAddToBlacklist
    '
    Me.mnuAuctionsAddToBlacklist.Index = 8
    Me.mnuAuctionsAddToBlacklist.Text = "Add Seller to Blacklist"
    '
    'mnuAuctionsCancelBid
    '
    Me.mnuAuctionsCancelBid.Index = 9
    Me.mnuAuctionsCancelBid.Text = "Cancel my Snipe"
    '
    'mnuAuctionsBidLogic
    '
    Me.mnuAuctionsBidLogic.Index = 10
    Me.mnuAuctionsBidLogic.Text = "Show Bid Logic"
    '
    'MenuItem14
    '
    Me.MenuItem14.Index = 11
    Me.MenuItem14.Text = "-"
    '
    'mnuAuctionsShowSellersSold
    '
    Me.mnuAuctionsShowSellersSold.Index = 12
    Me.mnuAuctionsShowSellersSold.Text = "Seller's other Items"
    '
    'mnuAuctionsShowBiddersBids
    '
    Me.mnuAuctionsShowBiddersBids.Index = 13
    Me.mnuAuctionsShowBiddersBids.Text = "Bidder's other Items"
    '
    'MenuItem19
    '
    Me.MenuItem19.Index = 14
    Me.MenuItem19.Text = "-"
    '
    'mnuAuctionsStatus
    '
    Me.mnuAuctionsStatus.Index = 15
    Me.mnuAuctionsStatus.Text = "Status"
    '
    'mnuAuctionsChangeTab
    '
    Me.mnuAuctionsChangeTab.Index = 16
    Me.mnuAuctionsChangeTab.Text = "Move to Tab"
    '
    'imgGrid
    '
    Me.imgGrid.ImageStream = CType(resources.GetObject("imgGrid.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgGrid.TransparentColor = System.Drawing.Color.Transparent
    Me.imgGrid.Images.SetKeyName(0, "info.ico")
    Me.imgGrid.Images.SetKeyName(1, "Image.png")
    '
    'tmrCheckAuctions
    '
    Me.tmrCheckAuctions.Interval = 1000
    '
    'tmrAuctionGrabber
    '
    Me.tmrAuctionGrabber.Interval = 500
    '
    'lstLog
    '
    Me.lstLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TimeStamp, Me.Description})
    Me.lstLog.ContextMenu = Me.mnuLog
    Me.lstLog.Cursor = System.Windows.Forms.Cursors.SizeNS
    Me.lstLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lstLog.FullRowSelect = True
    Me.lstLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
    Me.lstLog.Location = New System.Drawing.Point(5, 534)
    Me.lstLog.MultiSelect = False
    Me.lstLog.Name = "lstLog"
    Me.lstLog.Size = New System.Drawing.Size(773, 77)
    Me.lstLog.TabIndex = 1
    Me.lstLog.TabStop = False
    Me.lstLog.UseCompatibleStateImageBehavior = False
    Me.lstLog.View = System.Windows.Forms.View.Details
    '
    'TimeStamp
    '
    Me.TimeStamp.Text = "Date"
    Me.TimeStamp.Width = 110
    '
    'Description
    '
    Me.Description.Text = "Description"
    Me.Description.Width = 200
    '
    'mnuLog
    '
    Me.mnuLog.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLogShowInNotepad, Me.mnuLogCopyToClipboard, Me.mnuLogClear})
    '
    'mnuLogShowInNotepad
    '
    Me.mnuLogShowInNotepad.Index = 0
    Me.mnuLogShowInNotepad.Text = "Show in Text Editor"
    '
    'mnuLogCopyToClipboard
    '
    Me.mnuLogCopyToClipboard.Index = 1
    Me.mnuLogCopyToClipboard.Text = "Copy to Clipboard"
    '
    'mnuLogClear
    '
    Me.mnuLogClear.Index = 2
    Me.mnuLogClear.Text = "Clear Log"
    '
    'imgToolbar
    '
    Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
    Me.imgToolbar.Images.SetKeyName(0, "")
    Me.imgToolbar.Images.SetKeyName(1, "")
    Me.imgToolbar.Images.SetKeyName(2, "")
    Me.imgToolbar.Images.SetKeyName(3, "")
    Me.imgToolbar.Images.SetKeyName(4, "")
    Me.imgToolbar.Images.SetKeyName(5, "")
    Me.imgToolbar.Images.SetKeyName(6, "")
    Me.imgToolbar.Images.SetKeyName(7, "")
    Me.imgToolbar.Images.SetKeyName(8, "")
    Me.imgToolbar.Images.SetKeyName(9, "")
    Me.imgToolbar.Images.SetKeyName(10, "")
    Me.imgToolbar.Images.SetKeyName(11, "")
    '
    'tmrAutomaticUpdates
    '
    Me.tmrAutomaticUpdates.Interval = 60000
    '
    'tmrAutomaticSyncs
    '
    Me.tmrAutomaticSyncs.Interval = 60000
    '
    'tmrCheckFeedback
    '
    Me.tmrCheckFeedback.Enabled = True
    Me.tmrCheckFeedback.Interval = 3900000
    '
    'DesktopPopup
    '
    Me.DesktopPopup.BackgroundGradientColors.Color1 = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(252, Byte), Integer))
    Me.DesktopPopup.BackgroundGradientColors.Color2 = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(238, Byte), Integer))
    Me.DesktopPopup.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.DesktopPopup.CanBeMoved = False
    Me.DesktopPopup.CustomButton1Options.ImageIndex = -1
    Me.DesktopPopup.CustomButton1Options.ToolTip = ""
    Me.DesktopPopup.CustomButton2Options.ImageIndex = -1
    Me.DesktopPopup.CustomButton2Options.ToolTip = ""
    Me.DesktopPopup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.DesktopPopup.ForeColor = System.Drawing.SystemColors.WindowText
    Me.DesktopPopup.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(194, Byte), Integer))
    Me.DesktopPopup.Icon = CType(resources.GetObject("DesktopPopup.Icon"), System.Drawing.Icon)
    Me.DesktopPopup.Image = Nothing
    Me.DesktopPopup.ImageList = Nothing
    Me.DesktopPopup.Opacity = 0.93
    Me.DesktopPopup.PopupLocation = New System.Drawing.Point(411, 380)
    Me.DesktopPopup.PopupSize = New System.Drawing.Size(330, 85)
    Me.DesktopPopup.SelectColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(62, Byte), Integer))
    Me.DesktopPopup.SizeGripGradientColors.Color1 = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(214, Byte), Integer))
    Me.DesktopPopup.SizeGripGradientColors.Color2 = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(156, Byte), Integer))
    Me.DesktopPopup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.DesktopPopup.TextBehavior = ZendeTro.DesktopPopup.TextBehavior.OpaqueBackground
    '
    'ToolTipAuctions
    '
    Me.ToolTipAuctions.AutomaticDelay = 1500
    Me.ToolTipAuctions.AutoPopDelay = 6000
    Me.ToolTipAuctions.InitialDelay = 1500
    Me.ToolTipAuctions.ReshowDelay = 300
    '
    'tmrPictureTooltipShow
    '
    Me.tmrPictureTooltipShow.Interval = 1000
    '
    'tmrPictureTooltipHide
    '
    Me.tmrPictureTooltipHide.Interval = 6000
    '
    'ToolStrip
    '
    Me.ToolStrip.AllowItemReorder = True
    Me.ToolStrip.ContextMenuStrip = Me.mnuToolbar
    Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
    Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonAddNewAuction, Me.ToolStripButtonRemoveAuction, Me.ToolStripButtonAuctionProperties, Me.ToolStripButtonUpdateSelectedAuctions, Me.ToolStripButtonUpdateCurrentTab, Me.ToolStripButtonUpdateAllAuctions, Me.ToolStripButtonBidImmediately, Me.ToolStripButtonCancelmySnipe, Me.ToolStripButtonContactSeller, Me.ToolStripButtonPostFeedback, Me.StatisticsToolStripButton, Me.ToolStripButtonFindAuctions, Me.ToolStripDropDownButtonFilter, Me.ToolStripButtonOptions, Me.ToolStripButtonHelp, Me.AddAuctionNumberToolStripButton, Me.ToolStripTextBoxAddAuction})
    Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
    Me.ToolStrip.Name = "ToolStrip"
    Me.ToolStrip.Size = New System.Drawing.Size(784, 39)
    Me.ToolStrip.TabIndex = 5
    Me.ToolStrip.Text = "ToolStrip"
    '
    'mnuToolbar
    '
    Me.mnuToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetButtonsToolStripMenuItem})
    Me.mnuToolbar.Name = "mnuToolbar"
    Me.mnuToolbar.Size = New System.Drawing.Size(147, 26)
    '
    'ResetButtonsToolStripMenuItem
    '
    Me.ResetButtonsToolStripMenuItem.Image = CType(resources.GetObject("ResetButtonsToolStripMenuItem.Image"), System.Drawing.Image)
    Me.ResetButtonsToolStripMenuItem.Name = "ResetButtonsToolStripMenuItem"
    Me.ResetButtonsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
    Me.ResetButtonsToolStripMenuItem.Text = "Reset Buttons"
    '
    'ToolStripButtonAddNewAuction
    '
    Me.ToolStripButtonAddNewAuction.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonAddNewAuction.Image = CType(resources.GetObject("ToolStripButtonAddNewAuction.Image"), System.Drawing.Image)
    Me.ToolStripButtonAddNewAuction.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonAddNewAuction.Name = "ToolStripButtonAddNewAuction"
    Me.ToolStripButtonAddNewAuction.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonAddNewAuction.Text = "Add New Auction"
    Me.ToolStripButtonAddNewAuction.ToolTipText = "Add New Auction"
    '
    'ToolStripButtonRemoveAuction
    '
    Me.ToolStripButtonRemoveAuction.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonRemoveAuction.Image = CType(resources.GetObject("ToolStripButtonRemoveAuction.Image"), System.Drawing.Image)
    Me.ToolStripButtonRemoveAuction.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonRemoveAuction.Name = "ToolStripButtonRemoveAuction"
    Me.ToolStripButtonRemoveAuction.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonRemoveAuction.Text = "Remove Auction"
    Me.ToolStripButtonRemoveAuction.ToolTipText = "Remove Auction"
    '
    'ToolStripButtonAuctionProperties
    '
    Me.ToolStripButtonAuctionProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonAuctionProperties.Image = CType(resources.GetObject("ToolStripButtonAuctionProperties.Image"), System.Drawing.Image)
    Me.ToolStripButtonAuctionProperties.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonAuctionProperties.Name = "ToolStripButtonAuctionProperties"
    Me.ToolStripButtonAuctionProperties.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonAuctionProperties.Text = "Auction Properties"
    '
    'ToolStripButtonUpdateSelectedAuctions
    '
    Me.ToolStripButtonUpdateSelectedAuctions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonUpdateSelectedAuctions.Image = CType(resources.GetObject("ToolStripButtonUpdateSelectedAuctions.Image"), System.Drawing.Image)
    Me.ToolStripButtonUpdateSelectedAuctions.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonUpdateSelectedAuctions.Name = "ToolStripButtonUpdateSelectedAuctions"
    Me.ToolStripButtonUpdateSelectedAuctions.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonUpdateSelectedAuctions.Text = "Update Selected Auctions"
    '
    'ToolStripButtonUpdateCurrentTab
    '
    Me.ToolStripButtonUpdateCurrentTab.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonUpdateCurrentTab.Image = CType(resources.GetObject("ToolStripButtonUpdateCurrentTab.Image"), System.Drawing.Image)
    Me.ToolStripButtonUpdateCurrentTab.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonUpdateCurrentTab.Name = "ToolStripButtonUpdateCurrentTab"
    Me.ToolStripButtonUpdateCurrentTab.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonUpdateCurrentTab.Text = "Update Current Tab"
    '
    'ToolStripButtonUpdateAllAuctions
    '
    Me.ToolStripButtonUpdateAllAuctions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonUpdateAllAuctions.Image = CType(resources.GetObject("ToolStripButtonUpdateAllAuctions.Image"), System.Drawing.Image)
    Me.ToolStripButtonUpdateAllAuctions.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonUpdateAllAuctions.Name = "ToolStripButtonUpdateAllAuctions"
    Me.ToolStripButtonUpdateAllAuctions.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonUpdateAllAuctions.Text = "Update All Auctions"
    '
    'ToolStripButtonBidImmediately
    '
    Me.ToolStripButtonBidImmediately.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonBidImmediately.Image = CType(resources.GetObject("ToolStripButtonBidImmediately.Image"), System.Drawing.Image)
    Me.ToolStripButtonBidImmediately.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonBidImmediately.Name = "ToolStripButtonBidImmediately"
    Me.ToolStripButtonBidImmediately.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonBidImmediately.Text = "Bid Immediately"
    '
    'ToolStripButtonCancelmySnipe
    '
    Me.ToolStripButtonCancelmySnipe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonCancelmySnipe.Image = CType(resources.GetObject("ToolStripButtonCancelmySnipe.Image"), System.Drawing.Image)
    Me.ToolStripButtonCancelmySnipe.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonCancelmySnipe.Name = "ToolStripButtonCancelmySnipe"
    Me.ToolStripButtonCancelmySnipe.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonCancelmySnipe.Text = "Cancel my Snipe"
    Me.ToolStripButtonCancelmySnipe.ToolTipText = "Cancel my Snipe"
    '
    'ToolStripButtonContactSeller
    '
    Me.ToolStripButtonContactSeller.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonContactSeller.Image = CType(resources.GetObject("ToolStripButtonContactSeller.Image"), System.Drawing.Image)
    Me.ToolStripButtonContactSeller.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonContactSeller.Name = "ToolStripButtonContactSeller"
    Me.ToolStripButtonContactSeller.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonContactSeller.Text = "Contact Seller"
    '
    'ToolStripButtonPostFeedback
    '
    Me.ToolStripButtonPostFeedback.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonPostFeedback.Image = CType(resources.GetObject("ToolStripButtonPostFeedback.Image"), System.Drawing.Image)
    Me.ToolStripButtonPostFeedback.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonPostFeedback.Name = "ToolStripButtonPostFeedback"
    Me.ToolStripButtonPostFeedback.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonPostFeedback.Text = "Post Feedback"
    '
    'StatisticsToolStripButton
    '
    Me.StatisticsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.StatisticsToolStripButton.Image = CType(resources.GetObject("StatisticsToolStripButton.Image"), System.Drawing.Image)
    Me.StatisticsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.StatisticsToolStripButton.Name = "StatisticsToolStripButton"
    Me.StatisticsToolStripButton.Size = New System.Drawing.Size(36, 36)
    Me.StatisticsToolStripButton.Text = "Auction Statistics"
    '
    'ToolStripButtonFindAuctions
    '
    Me.ToolStripButtonFindAuctions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonFindAuctions.Image = CType(resources.GetObject("ToolStripButtonFindAuctions.Image"), System.Drawing.Image)
    Me.ToolStripButtonFindAuctions.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonFindAuctions.Name = "ToolStripButtonFindAuctions"
    Me.ToolStripButtonFindAuctions.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonFindAuctions.Text = "Find Auctions"
    '
    'ToolStripDropDownButtonFilter
    '
    Me.ToolStripDropDownButtonFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripDropDownButtonFilter.DropDown = Me.mnuFilter
    Me.ToolStripDropDownButtonFilter.Image = CType(resources.GetObject("ToolStripDropDownButtonFilter.Image"), System.Drawing.Image)
    Me.ToolStripDropDownButtonFilter.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripDropDownButtonFilter.Name = "ToolStripDropDownButtonFilter"
    Me.ToolStripDropDownButtonFilter.Size = New System.Drawing.Size(45, 36)
    Me.ToolStripDropDownButtonFilter.Text = "Filter Auction List"
    Me.ToolStripDropDownButtonFilter.ToolTipText = "Filter Auction List"
    '
    'mnuFilter
    '
    Me.mnuFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AuctionsImWatchingToolStripMenuItem1, Me.AuctionsIAmBiddingOnToolStripMenuItem, Me.AuctionsIWillLoseToolStripMenuItem1, Me.AuctionsIveWonToolStripMenuItem1, Me.AuctionsIveLostToolStripMenuItem1, Me.ClosedAuctionsToolStripMenuItem1, Me.AuctionsIveBlacklistedToolStripMenuItem, Me.ToolStripSeparator14, Me.ShowAllAuctionsToolStripMenuItem1, Me.HideAllAuctionsToolStripMenuItem1})
    Me.mnuFilter.Name = "mnuFilter"
    Me.mnuFilter.OwnerItem = Me.ToolStripDropDownButtonFilter
    Me.mnuFilter.Size = New System.Drawing.Size(213, 208)
    '
    'AuctionsImWatchingToolStripMenuItem1
    '
    Me.AuctionsImWatchingToolStripMenuItem1.Checked = True
    Me.AuctionsImWatchingToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsImWatchingToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.AuctionsImWatchingToolStripMenuItem1.Name = "AuctionsImWatchingToolStripMenuItem1"
    Me.AuctionsImWatchingToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsImWatchingToolStripMenuItem1.Text = "Auctions I'm Watching"
    '
    'AuctionsIAmBiddingOnToolStripMenuItem
    '
    Me.AuctionsIAmBiddingOnToolStripMenuItem.Checked = True
    Me.AuctionsIAmBiddingOnToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsIAmBiddingOnToolStripMenuItem.Name = "AuctionsIAmBiddingOnToolStripMenuItem"
    Me.AuctionsIAmBiddingOnToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsIAmBiddingOnToolStripMenuItem.Text = "Auctions I am Bidding on"
    '
    'AuctionsIWillLoseToolStripMenuItem1
    '
    Me.AuctionsIWillLoseToolStripMenuItem1.Checked = True
    Me.AuctionsIWillLoseToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsIWillLoseToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.AuctionsIWillLoseToolStripMenuItem1.Name = "AuctionsIWillLoseToolStripMenuItem1"
    Me.AuctionsIWillLoseToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsIWillLoseToolStripMenuItem1.Text = "Auctions I will Lose"
    '
    'AuctionsIveWonToolStripMenuItem1
    '
    Me.AuctionsIveWonToolStripMenuItem1.Checked = True
    Me.AuctionsIveWonToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsIveWonToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.AuctionsIveWonToolStripMenuItem1.Name = "AuctionsIveWonToolStripMenuItem1"
    Me.AuctionsIveWonToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsIveWonToolStripMenuItem1.Text = "Auctions I've Won"
    '
    'AuctionsIveLostToolStripMenuItem1
    '
    Me.AuctionsIveLostToolStripMenuItem1.Checked = True
    Me.AuctionsIveLostToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsIveLostToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.AuctionsIveLostToolStripMenuItem1.Name = "AuctionsIveLostToolStripMenuItem1"
    Me.AuctionsIveLostToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsIveLostToolStripMenuItem1.Text = "Auctions I've Lost"
    '
    'ClosedAuctionsToolStripMenuItem1
    '
    Me.ClosedAuctionsToolStripMenuItem1.Checked = True
    Me.ClosedAuctionsToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
    Me.ClosedAuctionsToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ClosedAuctionsToolStripMenuItem1.Name = "ClosedAuctionsToolStripMenuItem1"
    Me.ClosedAuctionsToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.ClosedAuctionsToolStripMenuItem1.Text = "Auctions that have Closed"
    '
    'AuctionsIveBlacklistedToolStripMenuItem
    '
    Me.AuctionsIveBlacklistedToolStripMenuItem.Checked = True
    Me.AuctionsIveBlacklistedToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.AuctionsIveBlacklistedToolStripMenuItem.Name = "AuctionsIveBlacklistedToolStripMenuItem"
    Me.AuctionsIveBlacklistedToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
    Me.AuctionsIveBlacklistedToolStripMenuItem.Text = "Auctions I've Blacklisted"
    '
    'ToolStripSeparator14
    '
    Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
    Me.ToolStripSeparator14.Size = New System.Drawing.Size(209, 6)
    '
    'ShowAllAuctionsToolStripMenuItem1
    '
    Me.ShowAllAuctionsToolStripMenuItem1.Name = "ShowAllAuctionsToolStripMenuItem1"
    Me.ShowAllAuctionsToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.ShowAllAuctionsToolStripMenuItem1.Text = "Show all Auctions"
    '
    'HideAllAuctionsToolStripMenuItem1
    '
    Me.HideAllAuctionsToolStripMenuItem1.Name = "HideAllAuctionsToolStripMenuItem1"
    Me.HideAllAuctionsToolStripMenuItem1.Size = New System.Drawing.Size(212, 22)
    Me.HideAllAuctionsToolStripMenuItem1.Text = "Hide all Auctions"
    '
    'ToolStripButtonOptions
    '
    Me.ToolStripButtonOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonOptions.Image = CType(resources.GetObject("ToolStripButtonOptions.Image"), System.Drawing.Image)
    Me.ToolStripButtonOptions.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonOptions.Name = "ToolStripButtonOptions"
    Me.ToolStripButtonOptions.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonOptions.Text = "Options"
    '
    'ToolStripButtonHelp
    '
    Me.ToolStripButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonHelp.Image = CType(resources.GetObject("ToolStripButtonHelp.Image"), System.Drawing.Image)
    Me.ToolStripButtonHelp.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonHelp.Name = "ToolStripButtonHelp"
    Me.ToolStripButtonHelp.Size = New System.Drawing.Size(36, 36)
    Me.ToolStripButtonHelp.Text = "Help"
    '
    'AddAuctionNumberToolStripButton
    '
    Me.AddAuctionNumberToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.AddAuctionNumberToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.AddAuctionNumberToolStripButton.Image = CType(resources.GetObject("AddAuctionNumberToolStripButton.Image"), System.Drawing.Image)
    Me.AddAuctionNumberToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.AddAuctionNumberToolStripButton.Name = "AddAuctionNumberToolStripButton"
    Me.AddAuctionNumberToolStripButton.Size = New System.Drawing.Size(36, 36)
    Me.AddAuctionNumberToolStripButton.Text = "Add Auction"
    '
    'ToolStripTextBoxAddAuction
    '
    Me.ToolStripTextBoxAddAuction.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.ToolStripTextBoxAddAuction.ForeColor = System.Drawing.SystemColors.GrayText
    Me.ToolStripTextBoxAddAuction.Name = "ToolStripTextBoxAddAuction"
    Me.ToolStripTextBoxAddAuction.Size = New System.Drawing.Size(100, 39)
    Me.ToolStripTextBoxAddAuction.Text = "Auction Number"
    '
    'MenuStrip
    '
    Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.SearchToolStripMenuItem1, Me.EBayToolStripMenuItem, Me.LogToolStripMenuItem, Me.HelpToolStripMenuItem})
    Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip.Name = "MenuStrip"
    Me.MenuStrip.Size = New System.Drawing.Size(784, 24)
    Me.MenuStrip.TabIndex = 6
    Me.MenuStrip.Text = "MenuStrip1"
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.ToolStripSeparator9, Me.PrintToolStripMenuItem, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.BackupsToolStripMenuItem, Me.ToolStripSeparator8, Me.Repair_ToolStripMenuItem, Me.ToolStripSeparator15, Me.ExitToolStripMenuItem})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
    Me.FileToolStripMenuItem.Text = "&File"
    '
    'OptionsToolStripMenuItem
    '
    Me.OptionsToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources.options
    Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
    Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.OptionsToolStripMenuItem.Text = "&Options..."
    '
    'ToolStripSeparator9
    '
    Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
    Me.ToolStripSeparator9.Size = New System.Drawing.Size(152, 6)
    '
    'PrintToolStripMenuItem
    '
    Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurrentTabToolStripMenuItem, Me.AllAuctionsToolStripMenuItem})
    Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
    Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
    Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.PrintToolStripMenuItem.Text = "&Print"
    '
    'CurrentTabToolStripMenuItem
    '
    Me.CurrentTabToolStripMenuItem.Name = "CurrentTabToolStripMenuItem"
    Me.CurrentTabToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
    Me.CurrentTabToolStripMenuItem.Text = "Current Tab"
    '
    'AllAuctionsToolStripMenuItem
    '
    Me.AllAuctionsToolStripMenuItem.Name = "AllAuctionsToolStripMenuItem"
    Me.AllAuctionsToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
    Me.AllAuctionsToolStripMenuItem.Text = "All Auctions"
    '
    'ImportToolStripMenuItem
    '
    Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClassicSnipeAuctionsToolStripMenuItem, Me.ClassicBuyersBookAuctionsToolStripMenuItem, Me.ToolStripMenuItem1, Me.ImportAuctionsToolStripMenuItem, Me.AuctionsToolStripMenuItem})
    Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
    Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.ImportToolStripMenuItem.Text = "&Import"
    '
    'ClassicSnipeAuctionsToolStripMenuItem
    '
    Me.ClassicSnipeAuctionsToolStripMenuItem.Name = "ClassicSnipeAuctionsToolStripMenuItem"
    Me.ClassicSnipeAuctionsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
    Me.ClassicSnipeAuctionsToolStripMenuItem.Text = "Classic Snipe Auctions"
    '
    'ClassicBuyersBookAuctionsToolStripMenuItem
    '
    Me.ClassicBuyersBookAuctionsToolStripMenuItem.Name = "ClassicBuyersBookAuctionsToolStripMenuItem"
    Me.ClassicBuyersBookAuctionsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
    Me.ClassicBuyersBookAuctionsToolStripMenuItem.Text = "Classic BuyersBook Auctions"
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(222, 6)
    '
    'AuctionsToolStripMenuItem
    '
    Me.AuctionsToolStripMenuItem.Name = "AuctionsToolStripMenuItem"
    Me.AuctionsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
    Me.AuctionsToolStripMenuItem.Text = "Mass-Bid Auctions..."
    '
    'ExportToolStripMenuItem
    '
    Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurrentTabToolStripMenuItem1, Me.AllAuctionsToolStripMenuItem1})
    Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
    Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.ExportToolStripMenuItem.Text = "&Export"
    '
    'CurrentTabToolStripMenuItem1
    '
    Me.CurrentTabToolStripMenuItem1.Name = "CurrentTabToolStripMenuItem1"
    Me.CurrentTabToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
    Me.CurrentTabToolStripMenuItem1.Text = "Current Tab"
    '
    'AllAuctionsToolStripMenuItem1
    '
    Me.AllAuctionsToolStripMenuItem1.Name = "AllAuctionsToolStripMenuItem1"
    Me.AllAuctionsToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
    Me.AllAuctionsToolStripMenuItem1.Text = "All Auctions"
    '
    'BackupsToolStripMenuItem
    '
    Me.BackupsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateBackupToolStripMenuItem, Me.RestoreBackupToolStripMenuItem})
    Me.BackupsToolStripMenuItem.Name = "BackupsToolStripMenuItem"
    Me.BackupsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.BackupsToolStripMenuItem.Text = "&Backups"
    '
    'CreateBackupToolStripMenuItem
    '
    Me.CreateBackupToolStripMenuItem.Name = "CreateBackupToolStripMenuItem"
    Me.CreateBackupToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.CreateBackupToolStripMenuItem.Text = "Create Backup"
    '
    'RestoreBackupToolStripMenuItem
    '
    Me.RestoreBackupToolStripMenuItem.Name = "RestoreBackupToolStripMenuItem"
    Me.RestoreBackupToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.RestoreBackupToolStripMenuItem.Text = "Restore Backup"
    '
    'ToolStripSeparator8
    '
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    Me.ToolStripSeparator8.Size = New System.Drawing.Size(152, 6)
    '
    'Repair_ToolStripMenuItem
    '
    Me.Repair_ToolStripMenuItem.Name = "Repair_ToolStripMenuItem"
    Me.Repair_ToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.Repair_ToolStripMenuItem.Text = "&Repair Archives"
    '
    'ToolStripSeparator15
    '
    Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
    Me.ToolStripSeparator15.Size = New System.Drawing.Size(152, 6)
    '
    'ExitToolStripMenuItem
    '
    Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
    Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
    Me.ExitToolStripMenuItem.Text = "E&xit"
    '
    'EditToolStripMenuItem
    '
    Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.ToolStripSeparator4, Me.AddAnAuctionToolStripMenuItem, Me.RemoveAuctionToolStripMenuItem, Me.ToolStripSeparator5, Me.SelectAllToolStripMenuItem, Me.ToolStripSeparator12, Me.AuctionPropertiesToolStripMenuItem, Me.FindAuctionsToolStripMenuItem})
    Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
    Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
    Me.EditToolStripMenuItem.Text = "&Edit"
    '
    'UndoToolStripMenuItem
    '
    Me.UndoToolStripMenuItem.Enabled = False
    Me.UndoToolStripMenuItem.Image = CType(resources.GetObject("UndoToolStripMenuItem.Image"), System.Drawing.Image)
    Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
    Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
    Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.UndoToolStripMenuItem.Text = "Can't &Undo"
    '
    'ToolStripSeparator4
    '
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    Me.ToolStripSeparator4.Size = New System.Drawing.Size(232, 6)
    '
    'AddAnAuctionToolStripMenuItem
    '
    Me.AddAnAuctionToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources._new
    Me.AddAnAuctionToolStripMenuItem.Name = "AddAnAuctionToolStripMenuItem"
    Me.AddAnAuctionToolStripMenuItem.ShortcutKeyDisplayString = ""
    Me.AddAnAuctionToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Insert
    Me.AddAnAuctionToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.AddAnAuctionToolStripMenuItem.Text = "&Add an A&uction..."
    '
    'RemoveAuctionToolStripMenuItem
    '
    Me.RemoveAuctionToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources.delete
    Me.RemoveAuctionToolStripMenuItem.Name = "RemoveAuctionToolStripMenuItem"
    Me.RemoveAuctionToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
    Me.RemoveAuctionToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.RemoveAuctionToolStripMenuItem.Text = "&Remove Auction"
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    Me.ToolStripSeparator5.Size = New System.Drawing.Size(232, 6)
    '
    'SelectAllToolStripMenuItem
    '
    Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
    Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
    Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.SelectAllToolStripMenuItem.Text = "Select &All"
    '
    'ToolStripSeparator12
    '
    Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
    Me.ToolStripSeparator12.Size = New System.Drawing.Size(232, 6)
    '
    'AuctionPropertiesToolStripMenuItem
    '
    Me.AuctionPropertiesToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources.Properties
    Me.AuctionPropertiesToolStripMenuItem.Name = "AuctionPropertiesToolStripMenuItem"
    Me.AuctionPropertiesToolStripMenuItem.ShortcutKeyDisplayString = "Alt-Enter"
    Me.AuctionPropertiesToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.AuctionPropertiesToolStripMenuItem.Text = "Auction &Properties..."
    '
    'FindAuctionsToolStripMenuItem
    '
    Me.FindAuctionsToolStripMenuItem.Image = CType(resources.GetObject("FindAuctionsToolStripMenuItem.Image"), System.Drawing.Image)
    Me.FindAuctionsToolStripMenuItem.Name = "FindAuctionsToolStripMenuItem"
    Me.FindAuctionsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
    Me.FindAuctionsToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
    Me.FindAuctionsToolStripMenuItem.Text = "&Find Auctions..."
    '
    'ToolsToolStripMenuItem
    '
    Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateAuctionsToolStripMenuItem, Me.AddAllAuctionsToolStripMenuItem, Me.AuctionStatisticsToolStripMenuItem, Me.ToolStripSeparator13, Me.CheckForNewFeedbackToolStripMenuItem, Me.SynchronizeWithEBayTimeToolStripMenuItem})
    Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
    Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
    Me.ToolsToolStripMenuItem.Text = "&Tools"
    '
    'UpdateAuctionsToolStripMenuItem
    '
    Me.UpdateAuctionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectedAuctionsToolStripMenuItem, Me.AuctionsOnAllTabsToolStripMenuItem, Me.CancelUpdatesTabsToolStripMenuItem, Me.ToolStripSeparator1})
    Me.UpdateAuctionsToolStripMenuItem.Name = "UpdateAuctionsToolStripMenuItem"
    Me.UpdateAuctionsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
    Me.UpdateAuctionsToolStripMenuItem.Text = "&Update Auctions"
    '
    'SelectedAuctionsToolStripMenuItem
    '
    Me.SelectedAuctionsToolStripMenuItem.Image = CType(resources.GetObject("SelectedAuctionsToolStripMenuItem.Image"), System.Drawing.Image)
    Me.SelectedAuctionsToolStripMenuItem.Name = "SelectedAuctionsToolStripMenuItem"
    Me.SelectedAuctionsToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
    Me.SelectedAuctionsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
    Me.SelectedAuctionsToolStripMenuItem.Text = "Selected Auctions"
    '
    'AuctionsOnAllTabsToolStripMenuItem
    '
    Me.AuctionsOnAllTabsToolStripMenuItem.Image = CType(resources.GetObject("AuctionsOnAllTabsToolStripMenuItem.Image"), System.Drawing.Image)
    Me.AuctionsOnAllTabsToolStripMenuItem.Name = "AuctionsOnAllTabsToolStripMenuItem"
    Me.AuctionsOnAllTabsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
    Me.AuctionsOnAllTabsToolStripMenuItem.Text = "Auctions on all Tabs"
    '
    'CancelUpdatesTabsToolStripMenuItem
    '
    Me.CancelUpdatesTabsToolStripMenuItem.Enabled = False
    Me.CancelUpdatesTabsToolStripMenuItem.Name = "CancelUpdatesTabsToolStripMenuItem"
    Me.CancelUpdatesTabsToolStripMenuItem.ShortcutKeyDisplayString = "Esc"
    Me.CancelUpdatesTabsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
    Me.CancelUpdatesTabsToolStripMenuItem.Text = "Cancel Updates"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(184, 6)
    '
    'AddAllAuctionsToolStripMenuItem
    '
    Me.AddAllAuctionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImBiddingOnToolStripMenuItem, Me.IveWonToolStripMenuItem, Me.ImSellingToolStripMenuItem, Me.IveSoldToolStripMenuItem, Me.ImWatchingToolStripMenuItem, Me.ToolStripSeparator2, Me.FromSellerToolStripMenuItem})
    Me.AddAllAuctionsToolStripMenuItem.Name = "AddAllAuctionsToolStripMenuItem"
    Me.AddAllAuctionsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
    Me.AddAllAuctionsToolStripMenuItem.Text = "&Add all Auctions"
    '
    'ImBiddingOnToolStripMenuItem
    '
    Me.ImBiddingOnToolStripMenuItem.Name = "ImBiddingOnToolStripMenuItem"
    Me.ImBiddingOnToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.ImBiddingOnToolStripMenuItem.Text = "I'm Bidding On"
    '
    'IveWonToolStripMenuItem
    '
    Me.IveWonToolStripMenuItem.Name = "IveWonToolStripMenuItem"
    Me.IveWonToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.IveWonToolStripMenuItem.Text = "I've Won"
    '
    'ImSellingToolStripMenuItem
    '
    Me.ImSellingToolStripMenuItem.Name = "ImSellingToolStripMenuItem"
    Me.ImSellingToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.ImSellingToolStripMenuItem.Text = "I'm Selling"
    '
    'IveSoldToolStripMenuItem
    '
    Me.IveSoldToolStripMenuItem.Name = "IveSoldToolStripMenuItem"
    Me.IveSoldToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.IveSoldToolStripMenuItem.Text = "I've Sold"
    '
    'ImWatchingToolStripMenuItem
    '
    Me.ImWatchingToolStripMenuItem.Name = "ImWatchingToolStripMenuItem"
    Me.ImWatchingToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.ImWatchingToolStripMenuItem.Text = "I'm Watching"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(151, 6)
    '
    'FromSellerToolStripMenuItem
    '
    Me.FromSellerToolStripMenuItem.Name = "FromSellerToolStripMenuItem"
    Me.FromSellerToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
    Me.FromSellerToolStripMenuItem.Text = "From Seller..."
    '
    'AuctionStatisticsToolStripMenuItem
    '
    Me.AuctionStatisticsToolStripMenuItem.Image = CType(resources.GetObject("AuctionStatisticsToolStripMenuItem.Image"), System.Drawing.Image)
    Me.AuctionStatisticsToolStripMenuItem.Name = "AuctionStatisticsToolStripMenuItem"
    Me.AuctionStatisticsToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
    Me.AuctionStatisticsToolStripMenuItem.Text = "Auction &Statistics"
    '
    'ToolStripSeparator13
    '
    Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
    Me.ToolStripSeparator13.Size = New System.Drawing.Size(219, 6)
    '
    'CheckForNewFeedbackToolStripMenuItem
    '
    Me.CheckForNewFeedbackToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources.small_star
    Me.CheckForNewFeedbackToolStripMenuItem.Name = "CheckForNewFeedbackToolStripMenuItem"
    Me.CheckForNewFeedbackToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
    Me.CheckForNewFeedbackToolStripMenuItem.Text = "&Check for New Feedback"
    '
    'SynchronizeWithEBayTimeToolStripMenuItem
    '
    Me.SynchronizeWithEBayTimeToolStripMenuItem.Name = "SynchronizeWithEBayTimeToolStripMenuItem"
    Me.SynchronizeWithEBayTimeToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
    Me.SynchronizeWithEBayTimeToolStripMenuItem.Text = "&Synchronize with eBay &Time"
    '
    'SearchToolStripMenuItem1
    '
    Me.SearchToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToSearchesToolStripMenuItem, Me.OrganizeSearchesToolStripMenuItem, Me.ToolStripSeparator10})
    Me.SearchToolStripMenuItem1.Name = "SearchToolStripMenuItem1"
    Me.SearchToolStripMenuItem1.Size = New System.Drawing.Size(54, 20)
    Me.SearchToolStripMenuItem1.Text = "&Search"
    Me.SearchToolStripMenuItem1.Visible = False
    '
    'AddToSearchesToolStripMenuItem
    '
    Me.AddToSearchesToolStripMenuItem.Name = "AddToSearchesToolStripMenuItem"
    Me.AddToSearchesToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.AddToSearchesToolStripMenuItem.Text = "&Add to Searches..."
    '
    'OrganizeSearchesToolStripMenuItem
    '
    Me.OrganizeSearchesToolStripMenuItem.Name = "OrganizeSearchesToolStripMenuItem"
    Me.OrganizeSearchesToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
    Me.OrganizeSearchesToolStripMenuItem.Text = "&Organize Searches..."
    '
    'ToolStripSeparator10
    '
    Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
    Me.ToolStripSeparator10.Size = New System.Drawing.Size(176, 6)
    '
    'EBayToolStripMenuItem
    '
    Me.EBayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MyEBayToolStripMenuItem, Me.SearchToolStripMenuItem, Me.SystemAnnouncementsToolStripMenuItem, Me.CurrentTimeToolStripMenuItem})
    Me.EBayToolStripMenuItem.Name = "EBayToolStripMenuItem"
    Me.EBayToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
    Me.EBayToolStripMenuItem.Text = "e&Bay"
    '
    'MyEBayToolStripMenuItem
    '
    Me.MyEBayToolStripMenuItem.Name = "MyEBayToolStripMenuItem"
    Me.MyEBayToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
    Me.MyEBayToolStripMenuItem.Text = "&My eBay"
    '
    'SearchToolStripMenuItem
    '
    Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
    Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
    Me.SearchToolStripMenuItem.Text = "&Search"
    '
    'SystemAnnouncementsToolStripMenuItem
    '
    Me.SystemAnnouncementsToolStripMenuItem.Name = "SystemAnnouncementsToolStripMenuItem"
    Me.SystemAnnouncementsToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
    Me.SystemAnnouncementsToolStripMenuItem.Text = "System &Announcements"
    '
    'CurrentTimeToolStripMenuItem
    '
    Me.CurrentTimeToolStripMenuItem.Name = "CurrentTimeToolStripMenuItem"
    Me.CurrentTimeToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
    Me.CurrentTimeToolStripMenuItem.Text = "&Current Time"
    '
    'LogToolStripMenuItem
    '
    Me.LogToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowInTextEditorToolStripMenuItem, Me.CopyToClipboardToolStripMenuItem, Me.ClearLogToolStripMenuItem, Me.ToolStripSeparator7, Me.ShowEBayResponsesToolStripMenuItem})
    Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
    Me.LogToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
    Me.LogToolStripMenuItem.Text = "&Log"
    '
    'ShowInTextEditorToolStripMenuItem
    '
    Me.ShowInTextEditorToolStripMenuItem.Image = CType(resources.GetObject("ShowInTextEditorToolStripMenuItem.Image"), System.Drawing.Image)
    Me.ShowInTextEditorToolStripMenuItem.Name = "ShowInTextEditorToolStripMenuItem"
    Me.ShowInTextEditorToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
    Me.ShowInTextEditorToolStripMenuItem.Text = "&Show in Text Editor"
    '
    'CopyToClipboardToolStripMenuItem
    '
    Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
    Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
    Me.CopyToClipboardToolStripMenuItem.Text = "&Copy to Clipboard"
    '
    'ClearLogToolStripMenuItem
    '
    Me.ClearLogToolStripMenuItem.Name = "ClearLogToolStripMenuItem"
    Me.ClearLogToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
    Me.ClearLogToolStripMenuItem.Text = "Clear &Log"
    '
    'ToolStripSeparator7
    '
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    Me.ToolStripSeparator7.Size = New System.Drawing.Size(186, 6)
    '
    'ShowEBayResponsesToolStripMenuItem
    '
    Me.ShowEBayResponsesToolStripMenuItem.Name = "ShowEBayResponsesToolStripMenuItem"
    Me.ShowEBayResponsesToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
    Me.ShowEBayResponsesToolStripMenuItem.Text = "Show eBay &Responses"
    '
    'HelpToolStripMenuItem
    '
    Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.ToolStripSeparator6, Me.AskAQuestionToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.WebSiteToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutNordaZoToolStripMenuItem})
    Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
    Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
    Me.HelpToolStripMenuItem.Text = "&Help"
    '
    'ContentsToolStripMenuItem
    '
    Me.ContentsToolStripMenuItem.Image = Global.NordaZo.My.Resources.Resources.help
    Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
    Me.ContentsToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
    Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
    Me.ContentsToolStripMenuItem.Text = "&Contents..."
    '
    'ToolStripSeparator6
    '
    Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
    Me.ToolStripSeparator6.Size = New System.Drawing.Size(191, 6)
    '
    'AskAQuestionToolStripMenuItem
    '
    Me.AskAQuestionToolStripMenuItem.Image = CType(resources.GetObject("AskAQuestionToolStripMenuItem.Image"), System.Drawing.Image)
    Me.AskAQuestionToolStripMenuItem.Name = "AskAQuestionToolStripMenuItem"
    Me.AskAQuestionToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
    Me.AskAQuestionToolStripMenuItem.Text = "Ask a &Question"
    '
    'CheckForUpdatesToolStripMenuItem
    '
    Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
    Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
    Me.CheckForUpdatesToolStripMenuItem.Text = "Check for &Updates"
    '
    'WebSiteToolStripMenuItem
    '
    Me.WebSiteToolStripMenuItem.Name = "WebSiteToolStripMenuItem"
    Me.WebSiteToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
    Me.WebSiteToolStripMenuItem.Text = "&Web Site"
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(191, 6)
    '
    'AboutNordaZoToolStripMenuItem
    '
    Me.AboutNordaZoToolStripMenuItem.Name = "AboutNordaZoToolStripMenuItem"
    Me.AboutNordaZoToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
    Me.AboutNordaZoToolStripMenuItem.Text = "&About NordaZo..."
    '
    'appIcon
    '
    Me.appIcon.ContextMenuStrip = Me.TrayMenu
    Me.appIcon.Text = "NordaZo"
    Me.appIcon.Visible = True
    '
    'TrayMenu
    '
    Me.TrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddAnAuctionToolStripMenuItem1, Me.AuctionGrabberToolStripMenuItem, Me.SearchGrabberToolStripMenuItem, Me.ToolStripSeparator11, Me.ExitToolStripMenuItem1})
    Me.TrayMenu.Name = "TrayMenu"
    Me.TrayMenu.Size = New System.Drawing.Size(159, 98)
    '
    'AddAnAuctionToolStripMenuItem1
    '
    Me.AddAnAuctionToolStripMenuItem1.Name = "AddAnAuctionToolStripMenuItem1"
    Me.AddAnAuctionToolStripMenuItem1.Size = New System.Drawing.Size(158, 22)
    Me.AddAnAuctionToolStripMenuItem1.Text = "Add an Auction"
    '
    'AuctionGrabberToolStripMenuItem
    '
    Me.AuctionGrabberToolStripMenuItem.Name = "AuctionGrabberToolStripMenuItem"
    Me.AuctionGrabberToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
    Me.AuctionGrabberToolStripMenuItem.Text = "AuctionGrabber"
    '
    'SearchGrabberToolStripMenuItem
    '
    Me.SearchGrabberToolStripMenuItem.Name = "SearchGrabberToolStripMenuItem"
    Me.SearchGrabberToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
    Me.SearchGrabberToolStripMenuItem.Text = "SearchGrabber"
    '
    'ToolStripSeparator11
    '
    Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
    Me.ToolStripSeparator11.Size = New System.Drawing.Size(155, 6)
    '
    'ExitToolStripMenuItem1
    '
    Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
    Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(158, 22)
    Me.ExitToolStripMenuItem1.Text = "Exit"
    '
    'tmrSearchGrabber
    '
    Me.tmrSearchGrabber.Interval = 500
    '
    'tmrTrayIconClickDelay
    '
    Me.tmrTrayIconClickDelay.Interval = 3500
    '
    'ShowAllAuctionsToolStripMenuItem
    '
    Me.ShowAllAuctionsToolStripMenuItem.Name = "ShowAllAuctionsToolStripMenuItem"
    Me.ShowAllAuctionsToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
    Me.ShowAllAuctionsToolStripMenuItem.Text = "Show all Auctions"
    '
    'HideAllAuctionsToolStripMenuItem
    '
    Me.HideAllAuctionsToolStripMenuItem.Name = "HideAllAuctionsToolStripMenuItem"
    Me.HideAllAuctionsToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
    Me.HideAllAuctionsToolStripMenuItem.Text = "Hide all Auctions"
    '
    'imgTrayIcons
    '
    Me.imgTrayIcons.ImageStream = CType(resources.GetObject("imgTrayIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgTrayIcons.TransparentColor = System.Drawing.Color.Transparent
    Me.imgTrayIcons.Images.SetKeyName(0, "")
    Me.imgTrayIcons.Images.SetKeyName(1, "")
    Me.imgTrayIcons.Images.SetKeyName(2, "")
    Me.imgTrayIcons.Images.SetKeyName(3, "")
    Me.imgTrayIcons.Images.SetKeyName(4, "")
    Me.imgTrayIcons.Images.SetKeyName(5, "")
    Me.imgTrayIcons.Images.SetKeyName(6, "")
    Me.imgTrayIcons.Images.SetKeyName(7, "")
    Me.imgTrayIcons.Images.SetKeyName(8, "")
    Me.imgTrayIcons.Images.SetKeyName(9, "")
    Me.imgTrayIcons.Images.SetKeyName(10, "")
    Me.imgTrayIcons.Images.SetKeyName(11, "")
    Me.imgTrayIcons.Images.SetKeyName(12, "")
    Me.imgTrayIcons.Images.SetKeyName(13, "")
    Me.imgTrayIcons.Images.SetKeyName(14, "")
    Me.imgTrayIcons.Images.SetKeyName(15, "")
    Me.imgTrayIcons.Images.SetKeyName(16, "")
    Me.imgTrayIcons.Images.SetKeyName(17, "")
    Me.imgTrayIcons.Images.SetKeyName(18, "")
    Me.imgTrayIcons.Images.SetKeyName(19, "")
    Me.imgTrayIcons.Images.SetKeyName(20, "")
    Me.imgTrayIcons.Images.SetKeyName(21, "")
    Me.imgTrayIcons.Images.SetKeyName(22, "")
    Me.imgTrayIcons.Images.SetKeyName(23, "")
    Me.imgTrayIcons.Images.SetKeyName(24, "")
    Me.imgTrayIcons.Images.SetKeyName(25, "")
    Me.imgTrayIcons.Images.SetKeyName(26, "")
    Me.imgTrayIcons.Images.SetKeyName(27, "")
    Me.imgTrayIcons.Images.SetKeyName(28, "")
    Me.imgTrayIcons.Images.SetKeyName(29, "")
    Me.imgTrayIcons.Images.SetKeyName(30, "")
    Me.imgTrayIcons.Images.SetKeyName(31, "")
    Me.imgTrayIcons.Images.SetKeyName(32, "")
    Me.imgTrayIcons.Images.SetKeyName(33, "")
    Me.imgTrayIcons.Images.SetKeyName(34, "")
    Me.imgTrayIcons.Images.SetKeyName(35, "")
    Me.imgTrayIcons.Images.SetKeyName(36, "")
    Me.imgTrayIcons.Images.SetKeyName(37, "")
    Me.imgTrayIcons.Images.SetKeyName(38, "")
    Me.imgTrayIcons.Images.SetKeyName(39, "")
    Me.imgTrayIcons.Images.SetKeyName(40, "")
    Me.imgTrayIcons.Images.SetKeyName(41, "")
    Me.imgTrayIcons.Images.SetKeyName(42, "")
    Me.imgTrayIcons.Images.SetKeyName(43, "")
    Me.imgTrayIcons.Images.SetKeyName(44, "")
    Me.imgTrayIcons.Images.SetKeyName(45, "")
    '
    'ImportAuctionsToolStripMenuItem
    '
    Me.ImportAuctionsToolStripMenuItem.Name = "ImportAuctionsToolStripMenuItem"
    Me.ImportAuctionsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
    Me.ImportAuctionsToolStripMenuItem.Text = "Import Auctions..."
    '
    'frmMain
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
    Me.ClientSize = New System.Drawing.Size(784, 629)
    Me.Controls.Add(Me.ToolStrip)
    Me.Controls.Add(Me.MenuStrip)
    Me.Controls.Add(Me.lstLog)
    Me.Controls.Add(Me.lstAuctions)
    Me.Controls.Add(Me.Tabs)
    Me.Controls.Add(Me.TabLog)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MainMenuStrip = Me.MenuStrip
    Me.Name = "frmMain"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "NordaZo"
    Me.ToolStrip.ResumeLayout(False)
    Me.ToolStrip.PerformLayout()
    Me.mnuToolbar.ResumeLayout(False)
    Me.mnuFilter.ResumeLayout(False)
    Me.MenuStrip.ResumeLayout(False)
    Me.MenuStrip.PerformLayout()
    Me.TrayMenu.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

    End Sub

#End Region

End Class
