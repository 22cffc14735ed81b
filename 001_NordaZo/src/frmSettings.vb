''' <summary> This form allows the user to set auction grabber's settings </summary>
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Property Declarations"

    ''' <summary>
    ''' After invoking the ShowDialog method, set this variable to what tab should be open by default
    ''' </summary>
    Public StartingTab As String

    ''' <remarks>Used to determine if the user has changed the web server port, that should make me reset the webserver to make the settings take effect instantly</remarks>
    Private InitialWebServerPort As String

    ''' <remarks>Used to determine if the user has changed the web server port, that should make me reset the webserver to make the settings take effect instantly</remarks>
    Private InitialUseWebServer As Boolean

    ''' <summary>When true, disables all main events for the settings window</summary>
    ''' <remarks>This is necessary so that when the function RefreshDisplay() is called, it doesn't reset any changes that have been made</remarks>
    Private LoadingSetup As Boolean

    ''' <summary>Used to store the inital XML settings file, so we can undo the changes if we ever hit cancel</summary>
    Private OriginalDataset As Data.DataSet


    ''' <remarks>In its initial incarntation, I only suppored showing the tooltip at the cursor. Then I decided to try to make it relative to the required feedback combo box</remarks>
    Private AuctionsTooltipX As Integer

    ''' <summary>
    ''' Vertical counterpart of AuctionsTooltipX, kept as a separate Integer so the two together
    ''' form one point; like any Integer field it is 0 until code assigns it.
    ''' </summary>
    Private AuctionsTooltipY As Integer

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control below is declared WithEvents, so any method in this partial class with a
    ''' Handles clause naming one of them is attached when the field is assigned, and detached when
    ''' the field is replaced or set to Nothing; Friend access lets other code in the same assembly
    ''' reach these controls directly.
    ''' </summary>
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents treeOptions As System.Windows.Forms.TreeView
    Friend WithEvents lblHide As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionLocation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents imgProgramEvents As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A TabPage's place on screen is its position in its TabControl's TabPages collection, not the
    ''' number in its name, so TabPage7, TabPage8, TabPage4 and the rest say nothing about page
    ''' order.
    ''' </summary>
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing while no entry is chosen, which
    ''' holds for each combo box declared in this class.
    ''' </summary>
    Friend WithEvents cboDefaultTab As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionDefaults As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionNotifications As System.Windows.Forms.Label
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A CheckedListBox stores a checked state for each item apart from the item itself, read
    ''' through CheckedItems or GetItemChecked, so the list of notifications and which ones are
    ''' enabled are two separate pieces of state.
    ''' </summary>
    Friend WithEvents lstNotifications As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionInternet As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdColumnsMoveDown As System.Windows.Forms.Button
    ''' <summary>
    ''' This uses the older ContextMenu and MenuItem classes rather than ContextMenuStrip; because
    ''' mnuColumns_Reset is also WithEvents, its Click event can be handled in this class like any
    ''' button.
    ''' </summary>
    Friend WithEvents mnuColumns As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuColumns_Reset As System.Windows.Forms.MenuItem
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox values reach the code as strings, so a ZIP code, port number or feedback threshold
    ''' typed into a text box has to be parsed wherever a number is needed, and empty text is a
    ''' possible value.
    ''' </summary>
    Friend WithEvents txtZIPCode As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cmdTabClosed As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionGrid As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboGridDoubleClick As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboLogLines As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox30 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionAdvanced As System.Windows.Forms.Label
    Friend WithEvents GroupBox31 As System.Windows.Forms.GroupBox
    Friend WithEvents cboAdvancedTimeZoneOffset As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblGridText As System.Windows.Forms.Label
    Friend WithEvents cboGridColor As System.Windows.Forms.ComboBox
    Friend WithEvents picGridColor As System.Windows.Forms.PictureBox
    Friend WithEvents chkAsianSupport As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowProperties As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox32 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTextMessagingEmail As System.Windows.Forms.Label
    ''' <summary>
    ''' The cellular fields are three separate controls (address text, provider combo box and number
    ''' text), so each one can change on its own.
    ''' </summary>
    Friend WithEvents txtCellularEmail As System.Windows.Forms.TextBox
    Friend WithEvents cmdTestSMS As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboCellularProvider As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtCellularNumber As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionTextMessaging As System.Windows.Forms.Label
    Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtEmailName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox36 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionEmail As System.Windows.Forms.Label
    Friend WithEvents chkColorGridBackgrounds As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdultLogin As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSetAsDefault As System.Windows.Forms.Button
    Friend WithEvents lblGridTitle As System.Windows.Forms.Label
    ''' <summary>
    ''' A ListView shows ColumnHeader1 only in Details view; its rows are ListViewItem objects, and
    ''' the first column's text is each item's Text property.
    ''' </summary>
    Friend WithEvents lstComments As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboGridMiddleClick As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutosetSnipe As System.Windows.Forms.CheckBox
    Friend WithEvents chkMailEnableSSL As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' The port is held as text, the same type InitialWebServerPort uses for the web server port,
    ''' so any range check on it depends on parsing the string first.
    ''' </summary>
    Friend WithEvents txtEmailServerPort As System.Windows.Forms.TextBox
    Friend WithEvents chkUseOldEmailMethod As System.Windows.Forms.CheckBox
    Friend WithEvents cmdTestMailServer As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtEmailServer As System.Windows.Forms.TextBox
    ''' <summary>
    ''' txtEmailPassword is an ordinary TextBox field here; nothing in these declarations masks its
    ''' characters.
    ''' </summary>
    Friend WithEvents txtEmailPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailUsername As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Of the ToolTip component's Show overloads, only those that take X and Y accept a position,
    ''' so they are the ones that can use coordinates like AuctionsTooltipX and AuctionsTooltipY
    ''' rather than the cursor position.
    ''' </summary>
    Friend WithEvents ToolTipAuctions As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Apply sits beside OK and Cancel as a third dialog button, which is why OriginalDataset
    ''' matters: Cancel needs the snapshot taken before any Apply to undo what was already applied.
    ''' </summary>
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCommentsDefaults As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboStartupTab As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseOldInternetMethod As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionSellerFeedback As System.Windows.Forms.Label
    Friend WithEvents GroupBox35 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSellerFeedback1 As System.Windows.Forms.Label
    Friend WithEvents txtMinimumSellerFeedback As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The check box and the threshold text box are independent controls, so the threshold text
    ''' stays editable and keeps its value whatever the check box state, unless a handler links
    ''' them.
    ''' </summary>
    Friend WithEvents chkUseMinimumSellerFeedbackCheck As System.Windows.Forms.CheckBox
    Friend WithEvents lblSellerFeedback2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox bound to no data holds its entries in its Items collection; the region name is
    ''' whatever entry is selected, or Nothing when none is.
    ''' </summary>
    Friend WithEvents cboViewItemPageRegionName As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowPropertiesAuctionGrabber As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox37 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A ListView exposes the chosen rows through SelectedItems, which is empty when nothing is
    ''' selected, so the remove and modify buttons can be pressed with zero rows to act on.
    ''' </summary>
    Friend WithEvents lstBlacklist As System.Windows.Forms.ListView
    Friend WithEvents cmdBlacklistAdd As System.Windows.Forms.Button
    Friend WithEvents cmdBlacklistRemove As System.Windows.Forms.Button
    ''' <summary>
    ''' Modify and Remove both act on the current selection in lstBlacklist, while Add does not
    ''' depend on any selection.
    ''' </summary>
    Friend WithEvents cmdBlacklistModify As System.Windows.Forms.Button

End Class
