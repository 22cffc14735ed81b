Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonAddNewAuction As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveAuction As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAuctionProperties As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUpdateSelectedAuctions As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUpdateCurrentTab As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonUpdateAllAuctions As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonBidImmediately As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonContactSeller As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPostFeedback As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFindAuctions As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AskAQuestionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowInTextEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowEBayResponsesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EBayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutNordaZoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAllAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForNewFeedbackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyEBayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemAnnouncementsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynchronizeWithEBayTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindAuctionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddAnAuctionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
