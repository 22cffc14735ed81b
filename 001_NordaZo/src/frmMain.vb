' Declares the shared state and the designer-managed controls of the main window's partial form
' class, and holds no logic of its own. Plain private fields carry values from one event to the
' next. The Friend WithEvents fields expose timers, list views, menus and tooltips whose events
' the class can handle through Handles clauses.
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports System.Web
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Until they are assigned, the String and DataTable fields are Nothing, the Integers are 0 and
    ''' the Booleans are False, so any code that reads them must allow for those starting values.
    ''' </summary>
    Private UndoDelete As DataTable
    Private LastAuctionGrabberItemNumber As String
    Private LastSearchGrabberItemNumber As String
    Private MinutesSinceLastUpdate As Integer
    Private MinutesSinceLastSync As Integer
    Private ClosingBecauseAlreadyRunning As Boolean
    Private CantHideOnStartWorkaround As Boolean
    Private FirstRun As Boolean
    Private AnimationFrame As Integer
    Private SelectingAll As Boolean
    Private SelectedAll As Boolean
    Private FilterChanged As Boolean
    Private AuctionsTooltipX As Integer
    Private AuctionsTooltipY As Integer
    Private AuctionsTooltipItemNumber As String
    Friend WithEvents IveSoldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents AuctionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportAuctionsToolStripMenuItem As ToolStripMenuItem
#End Region

    ''' <summary>
    ''' Equals the Win32 window-class style bit of the same name, 0x20000, which is decimal 131072
    ''' or bit 17.
    ''' </summary>
    Private Const CS_DROPSHADOW As Integer = &H20000
    ''' <summary>
    ''' In the usual designer pattern, this container collects components so they can be disposed
    ''' along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' These are Windows Forms timers, so their Tick events run on the UI thread and can touch
    ''' controls directly. Assigning a new instance to a WithEvents field moves any Handles-bound
    ''' handlers to that instance.
    ''' </summary>
    Friend WithEvents tmrUpdateCheck As System.Windows.Forms.Timer
    Friend WithEvents tmrBusy As System.Windows.Forms.Timer
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents lstAuctions As System.Windows.Forms.ListView
    Friend WithEvents tmrCheckAuctions As System.Windows.Forms.Timer
    Friend WithEvents tmrAuctionGrabber As System.Windows.Forms.Timer
    Friend WithEvents lstLog As System.Windows.Forms.ListView
    Friend WithEvents TabLog As System.Windows.Forms.TabControl
    ''' <summary>
    ''' These use the older ContextMenu and MenuItem classes, unlike the ToolStrip menu items
    ''' declared above.
    ''' </summary>
    Friend WithEvents mnuLog As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuLogCopyToClipboard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogClear As System.Windows.Forms.MenuItem
    Friend WithEvents TimeStamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents Description As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents imgGrid As System.Windows.Forms.ImageList
    Friend WithEvents tmrAutomaticUpdates As System.Windows.Forms.Timer
    Friend WithEvents tmrAutomaticSyncs As System.Windows.Forms.Timer
    Friend WithEvents mnuTabs As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuTabs_Customize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogShowInNotepad As System.Windows.Forms.MenuItem
    Friend WithEvents tmrCheckFeedback As System.Windows.Forms.Timer
    Friend WithEvents DesktopPopup As ZendeTro.DesktopPopup.DesktopPopup
    Friend WithEvents ToolTipAuctions As System.Windows.Forms.ToolTip
    Friend WithEvents tmrPictureTooltipShow As System.Windows.Forms.Timer
    Friend WithEvents tmrPictureTooltipHide As System.Windows.Forms.Timer

End Class
