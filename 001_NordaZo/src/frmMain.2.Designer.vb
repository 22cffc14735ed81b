Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents RemoveAuctionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AuctionPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectedAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuctionsOnAllTabsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImBiddingOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImWatchingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImSellingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FromSellerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentTabToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClassicSnipeAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClassicBuyersBookAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentTabToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllAuctionsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents appIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents TrayMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddAnAuctionToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuctionGrabberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonCancelmySnipe As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripTextBoxAddAuction As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SearchToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToSearchesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrganizeSearchesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrSearchGrabber As System.Windows.Forms.Timer
    Friend WithEvents SearchGrabberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrSaveColumnOrder As System.Windows.Forms.Timer
    Friend WithEvents mnuToolbar As System.Windows.Forms.ContextMenuStrip
End Class
