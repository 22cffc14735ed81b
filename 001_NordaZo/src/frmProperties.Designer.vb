Partial Class frmProperties
    Inherits System.Windows.Forms.Form

    Private OriginalDataset As DataSet
    Private EditMode As Boolean = False

    Private ItemNumber As String
    Private GotWebPage As Boolean
    Private PropertiesLoading As Boolean = True
    Private AuctionClosed As Boolean    ' If current time is after the end of the auction (so over, but we don't have non-winners info) - can then only view, not modify
    Friend WithEvents AxWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents lblArchive As System.Windows.Forms.Label
    Friend WithEvents cmdEditAuction As System.Windows.Forms.Button
    Friend WithEvents txtHighBidder As System.Windows.Forms.TextBox
    Friend WithEvents MenuCopyItemNumber As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private Const CS_DROPSHADOW As Int32 = &H20000
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer = True And DetectOS.RunningVista = False Then
                cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            End If
            Return cp
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblBuyItNowPrice As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblShipping As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblTotalBids As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblAuctionCloses As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblStartingBid As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentBid As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblSeller As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblHighBidder As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents cmdVerifyBid As System.Windows.Forms.Button
    Friend WithEvents cmdPlaceBidNow As System.Windows.Forms.Button
    Friend WithEvents cmdBuyItNow As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMinimumBid As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkBidOnItem As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboUsers As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMyBidSecondsLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtMyBidQuantity As System.Windows.Forms.TextBox
    Friend WithEvents txtMyBidAmount As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents lstBidLogic As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdAddCondition As System.Windows.Forms.Button
    Friend WithEvents cmdModifyCondition As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveCondition As System.Windows.Forms.Button
    Friend WithEvents cmdTestBidLogic As System.Windows.Forms.Button
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdTrackPackage As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents txtSellerEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtSellerZIPCode As System.Windows.Forms.TextBox
    Friend WithEvents cboSellerState As System.Windows.Forms.ComboBox
    Friend WithEvents txtSellerStreetAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtSellerName As System.Windows.Forms.TextBox
    Friend WithEvents cmdPostFeedback As System.Windows.Forms.Button
    Friend WithEvents txtSellerCity As System.Windows.Forms.TextBox
    Friend WithEvents cmdEmailSeller As System.Windows.Forms.Button
    Friend WithEvents cmdViewMHT As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cboPurchasePaymentMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtPurchaseNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtPurchaseTrackingNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents datePurchaseItemReceived As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cboPurchaseStatus As System.Windows.Forms.ComboBox
    Friend WithEvents DatePurchasePaymentSent As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtExpensesQuantity As System.Windows.Forms.TextBox
    Friend WithEvents txtExpensesMyBid As System.Windows.Forms.TextBox
    Friend WithEvents txtExpensesShipping As System.Windows.Forms.TextBox
    Friend WithEvents txtExpensesInsurance As System.Windows.Forms.TextBox
    Friend WithEvents txtExpensesSalesTax As System.Windows.Forms.TextBox
    Friend WithEvents txtExpensesTotal As System.Windows.Forms.TextBox
    Friend WithEvents lblFeedback As System.Windows.Forms.Label
    Friend WithEvents chkShutdownWindows As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboTab As System.Windows.Forms.ComboBox
    Friend WithEvents picThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents chkBidLogicUseOr As System.Windows.Forms.CheckBox
End Class
