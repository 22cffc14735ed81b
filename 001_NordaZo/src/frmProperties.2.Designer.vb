Partial Class frmProperties
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdEditAuction = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtHighBidder = New System.Windows.Forms.TextBox
        Me.picThumbnail = New System.Windows.Forms.PictureBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboTab = New System.Windows.Forms.ComboBox
        Me.lblFeedback = New System.Windows.Forms.Label
        Me.lblBuyItNowPrice = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblShipping = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblTotalBids = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblAuctionCloses = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblStartingBid = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblCurrentBid = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblSeller = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblHighBidder = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblItemNumber = New System.Windows.Forms.Label
        Me.MenuCopyItemNumber = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.cmdTestBidLogic = New System.Windows.Forms.Button
        Me.cmdVerifyBid = New System.Windows.Forms.Button
        Me.cmdPlaceBidNow = New System.Windows.Forms.Button
        Me.cmdBuyItNow = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkBidLogicUseOr = New System.Windows.Forms.CheckBox
        Me.cmdRemoveCondition = New System.Windows.Forms.Button
        Me.cmdModifyCondition = New System.Windows.Forms.Button
        Me.cmdAddCondition = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.lstBidLogic = New System.Windows.Forms.ListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkShutdownWindows = New System.Windows.Forms.CheckBox
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.lblMinimumBid = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkBidOnItem = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboUsers = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMyBidSecondsLeft = New System.Windows.Forms.TextBox
        Me.txtMyBidQuantity = New System.Windows.Forms.TextBox
        Me.txtMyBidAmount = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.lblArchive = New System.Windows.Forms.Label
        Me.AxWebBrowser = New System.Windows.Forms.WebBrowser
        Me.cmdViewMHT = New System.Windows.Forms.Button
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.txtExpensesTotal = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.txtExpensesSalesTax = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtExpensesInsurance = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtExpensesShipping = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtExpensesMyBid = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtExpensesQuantity = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.cboPurchasePaymentMethod = New System.Windows.Forms.ComboBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtPurchaseNotes = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.txtPurchaseTrackingNumber = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.datePurchaseItemReceived = New System.Windows.Forms.DateTimePicker
        Me.Label28 = New System.Windows.Forms.Label
        Me.cboPurchaseStatus = New System.Windows.Forms.ComboBox
        Me.DatePurchasePaymentSent = New System.Windows.Forms.DateTimePicker
        Me.cmdEmailSeller = New System.Windows.Forms.Button
        Me.cmdPostFeedback = New System.Windows.Forms.Button
        Me.cmdTrackPackage = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtSellerEmailAddress = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtSellerZIPCode = New System.Windows.Forms.TextBox
        Me.cboSellerState = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtSellerCity = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtSellerStreetAddress = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtSellerName = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuCopyItemNumber.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Tabs.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(528, 360)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(608, 360)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdEditAuction)
        Me.TabPage1.Controls.Add(Me.cmdUpdate)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(664, 318)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Auction"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmdEditAuction
        '
        Me.cmdEditAuction.Location = New System.Drawing.Point(126, 288)
        Me.cmdEditAuction.Name = "cmdEditAuction"
        Me.cmdEditAuction.Size = New System.Drawing.Size(112, 24)
        Me.cmdEditAuction.TabIndex = 2
        Me.cmdEditAuction.Text = "Edit Auction"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(8, 288)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(112, 24)
        Me.cmdUpdate.TabIndex = 1
        Me.cmdUpdate.Text = "Update Auction"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtHighBidder)
        Me.GroupBox1.Controls.Add(Me.picThumbnail)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.cboTab)
        Me.GroupBox1.Controls.Add(Me.lblFeedback)
        Me.GroupBox1.Controls.Add(Me.lblBuyItNowPrice)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.lblQuantity)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.lblShipping)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblTotalBids)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblAuctionCloses)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblStartingBid)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblCurrentBid)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblSeller)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblHighBidder)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblItemNumber)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(648, 272)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Information"
        '
        'txtHighBidder
        '
        Me.txtHighBidder.Location = New System.Drawing.Point(97, 45)
        Me.txtHighBidder.Name = "txtHighBidder"
        Me.txtHighBidder.Size = New System.Drawing.Size(197, 21)
        Me.txtHighBidder.TabIndex = 27
        Me.txtHighBidder.Visible = False
        '
        'picThumbnail
        '
        Me.picThumbnail.Location = New System.Drawing.Point(528, 152)
        Me.picThumbnail.Name = "picThumbnail"
        Me.picThumbnail.Size = New System.Drawing.Size(100, 100)
        Me.picThumbnail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picThumbnail.TabIndex = 26
        Me.picThumbnail.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(24, 216)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 13)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Tab"
        '
        'cboTab
        '
        Me.cboTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTab.ItemHeight = 13
        Me.cboTab.Location = New System.Drawing.Point(24, 232)
        Me.cboTab.Name = "cboTab"
        Me.cboTab.Size = New System.Drawing.Size(184, 21)
        Me.cboTab.TabIndex = 24
        '
        'lblFeedback
        '
        Me.lblFeedback.AutoSize = True
        Me.lblFeedback.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFeedback.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeedback.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFeedback.Location = New System.Drawing.Point(152, 72)
        Me.lblFeedback.Name = "lblFeedback"
        Me.lblFeedback.Size = New System.Drawing.Size(63, 13)
        Me.lblFeedback.TabIndex = 22
        Me.lblFeedback.Text = "lblFeedback"
        '
        'lblBuyItNowPrice
        '
        Me.lblBuyItNowPrice.AutoSize = True
        Me.lblBuyItNowPrice.Location = New System.Drawing.Point(432, 96)
        Me.lblBuyItNowPrice.Name = "lblBuyItNowPrice"
        Me.lblBuyItNowPrice.Size = New System.Drawing.Size(87, 13)
        Me.lblBuyItNowPrice.TabIndex = 21
        Me.lblBuyItNowPrice.Text = "lblBuyItNowPrice"
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label17.Location = New System.Drawing.Point(328, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Buy-It-Now Price:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQuantity
        '
        Me.lblQuantity.AutoSize = True
        Me.lblQuantity.Location = New System.Drawing.Point(96, 120)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(59, 13)
        Me.lblQuantity.TabIndex = 19
        Me.lblQuantity.Text = "lblQuantity"
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label15.Location = New System.Drawing.Point(8, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Quantity:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblShipping
        '
        Me.lblShipping.AutoSize = True
        Me.lblShipping.Location = New System.Drawing.Point(432, 120)
        Me.lblShipping.Name = "lblShipping"
        Me.lblShipping.Size = New System.Drawing.Size(57, 13)
        Me.lblShipping.TabIndex = 17
        Me.lblShipping.Text = "lblShipping"
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label14.Location = New System.Drawing.Point(328, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 16)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Shipping:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalBids
        '
        Me.lblTotalBids.AutoSize = True
        Me.lblTotalBids.Location = New System.Drawing.Point(96, 96)
        Me.lblTotalBids.Name = "lblTotalBids"
        Me.lblTotalBids.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalBids.TabIndex = 15
        Me.lblTotalBids.Text = "lblTotalBids"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label9.Location = New System.Drawing.Point(8, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Total Bids:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAuctionCloses
        '
        Me.lblAuctionCloses.AutoSize = True
        Me.lblAuctionCloses.Location = New System.Drawing.Point(432, 24)
        Me.lblAuctionCloses.Name = "lblAuctionCloses"
        Me.lblAuctionCloses.Size = New System.Drawing.Size(84, 13)
        Me.lblAuctionCloses.TabIndex = 13
        Me.lblAuctionCloses.Text = "lblAuctionCloses"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label7.Location = New System.Drawing.Point(328, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Auction Closes:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStartingBid
        '
        Me.lblStartingBid.AutoSize = True
        Me.lblStartingBid.Location = New System.Drawing.Point(432, 72)
        Me.lblStartingBid.Name = "lblStartingBid"
        Me.lblStartingBid.Size = New System.Drawing.Size(69, 13)
        Me.lblStartingBid.TabIndex = 11
        Me.lblStartingBid.Text = "lblStartingBid"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label8.Location = New System.Drawing.Point(328, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Starting Bid:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCurrentBid
        '
        Me.lblCurrentBid.AutoSize = True
        Me.lblCurrentBid.Location = New System.Drawing.Point(432, 48)
        Me.lblCurrentBid.Name = "lblCurrentBid"
        Me.lblCurrentBid.Size = New System.Drawing.Size(68, 13)
        Me.lblCurrentBid.TabIndex = 9
        Me.lblCurrentBid.Text = "lblCurrentBid"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.Location = New System.Drawing.Point(328, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Current Bid:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSeller
        '
        Me.lblSeller.AutoSize = True
        Me.lblSeller.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSeller.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeller.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblSeller.Location = New System.Drawing.Point(96, 72)
        Me.lblSeller.Name = "lblSeller"
        Me.lblSeller.Size = New System.Drawing.Size(43, 13)
        Me.lblSeller.TabIndex = 7
        Me.lblSeller.Text = "lblSeller"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label5.Location = New System.Drawing.Point(8, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Seller:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHighBidder
        '
        Me.lblHighBidder.AutoSize = True
        Me.lblHighBidder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHighBidder.Location = New System.Drawing.Point(96, 48)
        Me.lblHighBidder.Name = "lblHighBidder"
        Me.lblHighBidder.Size = New System.Drawing.Size(68, 13)
        Me.lblHighBidder.TabIndex = 5
        Me.lblHighBidder.Text = "lblHighBidder"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "High Bidder:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(96, 159)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(70, 13)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "lblDescription"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(8, 159)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Description:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblItemNumber
        '
        Me.lblItemNumber.AutoSize = True
        Me.lblItemNumber.ContextMenuStrip = Me.MenuCopyItemNumber
        Me.lblItemNumber.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblItemNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemNumber.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblItemNumber.Location = New System.Drawing.Point(96, 24)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(76, 13)
        Me.lblItemNumber.TabIndex = 1
        Me.lblItemNumber.Text = "lblItemNumber"
        '
        'MenuCopyItemNumber
        '
        Me.MenuCopyItemNumber.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem})
        Me.MenuCopyItemNumber.Name = "MenuCopyItemNumber"
        Me.MenuCopyItemNumber.Size = New System.Drawing.Size(172, 26)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "&Copy to Clipboard"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Item Number:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cmdTestBidLogic)
        Me.TabPage6.Controls.Add(Me.cmdVerifyBid)
        Me.TabPage6.Controls.Add(Me.cmdPlaceBidNow)
        Me.TabPage6.Controls.Add(Me.cmdBuyItNow)
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Controls.Add(Me.GroupBox2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(664, 318)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "My Bid"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'cmdTestBidLogic
        '
        Me.cmdTestBidLogic.Location = New System.Drawing.Point(368, 288)
        Me.cmdTestBidLogic.Name = "cmdTestBidLogic"
        Me.cmdTestBidLogic.Size = New System.Drawing.Size(112, 24)
        Me.cmdTestBidLogic.TabIndex = 5
        Me.cmdTestBidLogic.Text = "Test Bid Logic"
        '
        'cmdVerifyBid
        '
        Me.cmdVerifyBid.Location = New System.Drawing.Point(248, 288)
        Me.cmdVerifyBid.Name = "cmdVerifyBid"
        Me.cmdVerifyBid.Size = New System.Drawing.Size(112, 24)
        Me.cmdVerifyBid.TabIndex = 4
        Me.cmdVerifyBid.Text = "Verify my Bid"
        '
        'cmdPlaceBidNow
        '
        Me.cmdPlaceBidNow.Location = New System.Drawing.Point(8, 288)
        Me.cmdPlaceBidNow.Name = "cmdPlaceBidNow"
        Me.cmdPlaceBidNow.Size = New System.Drawing.Size(112, 24)
        Me.cmdPlaceBidNow.TabIndex = 2
        Me.cmdPlaceBidNow.Text = "Place Bid Now"
        '
        'cmdBuyItNow
        '
        Me.cmdBuyItNow.Location = New System.Drawing.Point(128, 288)
        Me.cmdBuyItNow.Name = "cmdBuyItNow"
        Me.cmdBuyItNow.Size = New System.Drawing.Size(112, 24)
        Me.cmdBuyItNow.TabIndex = 3
        Me.cmdBuyItNow.Text = "Use Buy it Now"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkBidLogicUseOr)
        Me.GroupBox4.Controls.Add(Me.cmdRemoveCondition)
        Me.GroupBox4.Controls.Add(Me.cmdModifyCondition)
        Me.GroupBox4.Controls.Add(Me.cmdAddCondition)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.lstBidLogic)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 136)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(648, 144)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Bid Logic"
        '
        'chkBidLogicUseOr
        '
        Me.chkBidLogicUseOr.Location = New System.Drawing.Point(16, 114)
        Me.chkBidLogicUseOr.Name = "chkBidLogicUseOr"
        Me.chkBidLogicUseOr.Size = New System.Drawing.Size(376, 18)
        Me.chkBidLogicUseOr.TabIndex = 25
        Me.chkBidLogicUseOr.Text = " Allow the bid to be placed if only some of the conditions are met"
        '
        'cmdRemoveCondition
        '
        Me.cmdRemoveCondition.Location = New System.Drawing.Point(568, 70)
        Me.cmdRemoveCondition.Name = "cmdRemoveCondition"
        Me.cmdRemoveCondition.Size = New System.Drawing.Size(64, 24)
        Me.cmdRemoveCondition.TabIndex = 2
        Me.cmdRemoveCondition.Text = "Remove"
        '
        'cmdModifyCondition
        '
        Me.cmdModifyCondition.Location = New System.Drawing.Point(568, 100)
        Me.cmdModifyCondition.Name = "cmdModifyCondition"
        Me.cmdModifyCondition.Size = New System.Drawing.Size(64, 24)
        Me.cmdModifyCondition.TabIndex = 3
        Me.cmdModifyCondition.Text = "Modify"
        '
        'cmdAddCondition
        '
        Me.cmdAddCondition.Location = New System.Drawing.Point(568, 40)
        Me.cmdAddCondition.Name = "cmdAddCondition"
        Me.cmdAddCondition.Size = New System.Drawing.Size(64, 24)
        Me.cmdAddCondition.TabIndex = 1
        Me.cmdAddCondition.Text = "Add"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Bid on this item if..."
        '
        'lstBidLogic
        '
        Me.lstBidLogic.Location = New System.Drawing.Point(16, 40)
        Me.lstBidLogic.Name = "lstBidLogic"
        Me.lstBidLogic.Size = New System.Drawing.Size(536, 69)
        Me.lstBidLogic.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkShutdownWindows)
        Me.GroupBox2.Controls.Add(Me.lblCurrency)
        Me.GroupBox2.Controls.Add(Me.lblMinimumBid)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.chkBidOnItem)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cboUsers)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtMyBidSecondsLeft)
        Me.GroupBox2.Controls.Add(Me.txtMyBidQuantity)
        Me.GroupBox2.Controls.Add(Me.txtMyBidAmount)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(648, 120)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "My Bid"
        '
        'chkShutdownWindows
        '
        Me.chkShutdownWindows.Location = New System.Drawing.Point(16, 41)
        Me.chkShutdownWindows.Name = "chkShutdownWindows"
        Me.chkShutdownWindows.Size = New System.Drawing.Size(264, 18)
        Me.chkShutdownWindows.TabIndex = 1
        Me.chkShutdownWindows.Text = " Shut down Windows after bidding on this item"
        '
        'lblCurrency
        '
        Me.lblCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrency.Location = New System.Drawing.Point(520, 43)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(32, 16)
        Me.lblCurrency.TabIndex = 24
        Me.lblCurrency.Text = "US $ "
        '
        'lblMinimumBid
        '
        Me.lblMinimumBid.AutoSize = True
        Me.lblMinimumBid.Location = New System.Drawing.Point(520, 16)
        Me.lblMinimumBid.Name = "lblMinimumBid"
        Me.lblMinimumBid.Size = New System.Drawing.Size(71, 13)
        Me.lblMinimumBid.TabIndex = 3
        Me.lblMinimumBid.Text = "lblMinimumBid"
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label16.Location = New System.Drawing.Point(416, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Minimum Bid:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label12.Location = New System.Drawing.Point(16, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Bidding Account"
        '
        'chkBidOnItem
        '
        Me.chkBidOnItem.Location = New System.Drawing.Point(16, 22)
        Me.chkBidOnItem.Name = "chkBidOnItem"
        Me.chkBidOnItem.Size = New System.Drawing.Size(264, 18)
        Me.chkBidOnItem.TabIndex = 0
        Me.chkBidOnItem.Text = " Allow NordaZo to bid on this item for me"
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label11.Location = New System.Drawing.Point(408, 90)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "With Seconds Left: "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label10.Location = New System.Drawing.Point(408, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Quantity:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboUsers
        '
        Me.cboUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUsers.Location = New System.Drawing.Point(16, 80)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(200, 21)
        Me.cboUsers.Sorted = True
        Me.cboUsers.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(408, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "My Bid:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMyBidSecondsLeft
        '
        Me.txtMyBidSecondsLeft.Location = New System.Drawing.Point(520, 88)
        Me.txtMyBidSecondsLeft.Name = "txtMyBidSecondsLeft"
        Me.txtMyBidSecondsLeft.Size = New System.Drawing.Size(24, 21)
        Me.txtMyBidSecondsLeft.TabIndex = 6
        '
        'txtMyBidQuantity
        '
        Me.txtMyBidQuantity.Location = New System.Drawing.Point(520, 64)
        Me.txtMyBidQuantity.Name = "txtMyBidQuantity"
        Me.txtMyBidQuantity.Size = New System.Drawing.Size(24, 21)
        Me.txtMyBidQuantity.TabIndex = 5
        '
        'txtMyBidAmount
        '
        Me.txtMyBidAmount.Location = New System.Drawing.Point(552, 40)
        Me.txtMyBidAmount.Name = "txtMyBidAmount"
        Me.txtMyBidAmount.Size = New System.Drawing.Size(80, 21)
        Me.txtMyBidAmount.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lblArchive)
        Me.TabPage4.Controls.Add(Me.AxWebBrowser)
        Me.TabPage4.Controls.Add(Me.cmdViewMHT)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(664, 318)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Archive"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lblArchive
        '
        Me.lblArchive.Location = New System.Drawing.Point(15, 130)
        Me.lblArchive.Name = "lblArchive"
        Me.lblArchive.Size = New System.Drawing.Size(641, 19)
        Me.lblArchive.TabIndex = 3
        Me.lblArchive.Text = "Loading..."
        Me.lblArchive.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AxWebBrowser
        '
        Me.AxWebBrowser.AllowNavigation = False
        Me.AxWebBrowser.AllowWebBrowserDrop = False
        Me.AxWebBrowser.Location = New System.Drawing.Point(8, 8)
        Me.AxWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.AxWebBrowser.Name = "AxWebBrowser"
        Me.AxWebBrowser.ScriptErrorsSuppressed = True
        Me.AxWebBrowser.Size = New System.Drawing.Size(648, 272)
        Me.AxWebBrowser.TabIndex = 2
        Me.AxWebBrowser.Visible = False
        '
        'cmdViewMHT
        '
        Me.cmdViewMHT.Location = New System.Drawing.Point(8, 288)
        Me.cmdViewMHT.Name = "cmdViewMHT"
        Me.cmdViewMHT.Size = New System.Drawing.Size(112, 24)
        Me.cmdViewMHT.TabIndex = 1
        Me.cmdViewMHT.Text = "View in Browser"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtNotes)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(664, 318)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Notes"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(8, 16)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(648, 288)
        Me.txtNotes.TabIndex = 0
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.TabPage1)
        Me.Tabs.Controls.Add(Me.TabPage6)
        Me.Tabs.Controls.Add(Me.TabPage2)
        Me.Tabs.Controls.Add(Me.TabPage5)
        Me.Tabs.Controls.Add(Me.TabPage4)
        Me.Tabs.ItemSize = New System.Drawing.Size(96, 18)
        Me.Tabs.Location = New System.Drawing.Point(8, 8)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(672, 344)
        Me.Tabs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Tabs.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.cmdEmailSeller)
        Me.TabPage2.Controls.Add(Me.cmdPostFeedback)
        Me.TabPage2.Controls.Add(Me.cmdTrackPackage)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(664, 318)
        Me.TabPage2.TabIndex = 6
        Me.TabPage2.Text = "My Purchase"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label46)
        Me.GroupBox7.Controls.Add(Me.txtExpensesTotal)
        Me.GroupBox7.Controls.Add(Me.Label45)
        Me.GroupBox7.Controls.Add(Me.txtExpensesSalesTax)
        Me.GroupBox7.Controls.Add(Me.Label44)
        Me.GroupBox7.Controls.Add(Me.Label43)
        Me.GroupBox7.Controls.Add(Me.Label42)
        Me.GroupBox7.Controls.Add(Me.Label41)
        Me.GroupBox7.Controls.Add(Me.Label40)
        Me.GroupBox7.Controls.Add(Me.Label39)
        Me.GroupBox7.Controls.Add(Me.txtExpensesInsurance)
        Me.GroupBox7.Controls.Add(Me.Label38)
        Me.GroupBox7.Controls.Add(Me.txtExpensesShipping)
        Me.GroupBox7.Controls.Add(Me.Label37)
        Me.GroupBox7.Controls.Add(Me.txtExpensesMyBid)
        Me.GroupBox7.Controls.Add(Me.Label35)
        Me.GroupBox7.Controls.Add(Me.txtExpensesQuantity)
        Me.GroupBox7.Location = New System.Drawing.Point(272, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(136, 272)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Expenses"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label46.Location = New System.Drawing.Point(64, 216)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(31, 13)
        Me.Label46.TabIndex = 70
        Me.Label46.Text = "Total"
        '
        'txtExpensesTotal
        '
        Me.txtExpensesTotal.BackColor = System.Drawing.SystemColors.Window
        Me.txtExpensesTotal.Location = New System.Drawing.Point(64, 232)
        Me.txtExpensesTotal.Name = "txtExpensesTotal"
        Me.txtExpensesTotal.Size = New System.Drawing.Size(56, 21)
        Me.txtExpensesTotal.TabIndex = 6
        Me.txtExpensesTotal.TabStop = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label45.Location = New System.Drawing.Point(64, 168)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(53, 13)
        Me.Label45.TabIndex = 68
        Me.Label45.Text = "Sales Tax"
        '
        'txtExpensesSalesTax
        '
        Me.txtExpensesSalesTax.Location = New System.Drawing.Point(64, 184)
        Me.txtExpensesSalesTax.Name = "txtExpensesSalesTax"
        Me.txtExpensesSalesTax.Size = New System.Drawing.Size(56, 21)
        Me.txtExpensesSalesTax.TabIndex = 5
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label44.Location = New System.Drawing.Point(46, 234)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(17, 18)
        Me.Label44.TabIndex = 66
        Me.Label44.Text = "="
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label43.Location = New System.Drawing.Point(46, 185)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(17, 18)
        Me.Label43.TabIndex = 65
        Me.Label43.Text = "+"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label42.Location = New System.Drawing.Point(46, 136)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(17, 18)
        Me.Label42.TabIndex = 64
        Me.Label42.Text = "+"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label41.Location = New System.Drawing.Point(46, 88)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 18)
        Me.Label41.TabIndex = 63
        Me.Label41.Text = "+"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label40.Location = New System.Drawing.Point(48, 42)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(13, 13)
        Me.Label40.TabIndex = 1
        Me.Label40.Text = "x"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label39.Location = New System.Drawing.Point(64, 120)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(55, 13)
        Me.Label39.TabIndex = 61
        Me.Label39.Text = "Insurance"
        '
        'txtExpensesInsurance
        '
        Me.txtExpensesInsurance.Location = New System.Drawing.Point(64, 136)
        Me.txtExpensesInsurance.Name = "txtExpensesInsurance"
        Me.txtExpensesInsurance.Size = New System.Drawing.Size(56, 21)
        Me.txtExpensesInsurance.TabIndex = 4
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label38.Location = New System.Drawing.Point(64, 72)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(47, 13)
        Me.Label38.TabIndex = 59
        Me.Label38.Text = "Shipping"
        '
        'txtExpensesShipping
        '
        Me.txtExpensesShipping.Location = New System.Drawing.Point(64, 88)
        Me.txtExpensesShipping.Name = "txtExpensesShipping"
        Me.txtExpensesShipping.Size = New System.Drawing.Size(56, 21)
        Me.txtExpensesShipping.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label37.Location = New System.Drawing.Point(64, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(38, 13)
        Me.Label37.TabIndex = 57
        Me.Label37.Text = "My Bid"
        '
        'txtExpensesMyBid
        '
        Me.txtExpensesMyBid.Location = New System.Drawing.Point(64, 40)
        Me.txtExpensesMyBid.Name = "txtExpensesMyBid"
        Me.txtExpensesMyBid.Size = New System.Drawing.Size(56, 21)
        Me.txtExpensesMyBid.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label35.Location = New System.Drawing.Point(16, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(25, 13)
        Me.Label35.TabIndex = 55
        Me.Label35.Text = "Qty"
        '
        'txtExpensesQuantity
        '
        Me.txtExpensesQuantity.Location = New System.Drawing.Point(16, 40)
        Me.txtExpensesQuantity.Name = "txtExpensesQuantity"
        Me.txtExpensesQuantity.Size = New System.Drawing.Size(24, 21)
        Me.txtExpensesQuantity.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cboPurchasePaymentMethod)
        Me.GroupBox6.Controls.Add(Me.Label36)
        Me.GroupBox6.Controls.Add(Me.txtPurchaseNotes)
        Me.GroupBox6.Controls.Add(Me.Label55)
        Me.GroupBox6.Controls.Add(Me.txtPurchaseTrackingNumber)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Label33)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.datePurchaseItemReceived)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.cboPurchaseStatus)
        Me.GroupBox6.Controls.Add(Me.DatePurchasePaymentSent)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(256, 272)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Details"
        '
        'cboPurchasePaymentMethod
        '
        Me.cboPurchasePaymentMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurchasePaymentMethod.Location = New System.Drawing.Point(130, 88)
        Me.cboPurchasePaymentMethod.Name = "cboPurchasePaymentMethod"
        Me.cboPurchasePaymentMethod.Size = New System.Drawing.Size(110, 21)
        Me.cboPurchasePaymentMethod.Sorted = True
        Me.cboPurchasePaymentMethod.TabIndex = 3
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label36.Location = New System.Drawing.Point(130, 72)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(88, 13)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "Payment Method"
        '
        'txtPurchaseNotes
        '
        Me.txtPurchaseNotes.Location = New System.Drawing.Point(16, 184)
        Me.txtPurchaseNotes.Multiline = True
        Me.txtPurchaseNotes.Name = "txtPurchaseNotes"
        Me.txtPurchaseNotes.Size = New System.Drawing.Size(224, 72)
        Me.txtPurchaseNotes.TabIndex = 5
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label55.Location = New System.Drawing.Point(16, 168)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(35, 13)
        Me.Label55.TabIndex = 56
        Me.Label55.Text = "Notes"
        '
        'txtPurchaseTrackingNumber
        '
        Me.txtPurchaseTrackingNumber.Location = New System.Drawing.Point(130, 136)
        Me.txtPurchaseTrackingNumber.Name = "txtPurchaseTrackingNumber"
        Me.txtPurchaseTrackingNumber.Size = New System.Drawing.Size(110, 21)
        Me.txtPurchaseTrackingNumber.TabIndex = 4
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label34.Location = New System.Drawing.Point(130, 120)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(87, 13)
        Me.Label34.TabIndex = 54
        Me.Label34.Text = "Tracking Number"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label33.Location = New System.Drawing.Point(16, 120)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 13)
        Me.Label33.TabIndex = 52
        Me.Label33.Text = "Item Received"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label32.Location = New System.Drawing.Point(16, 72)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(74, 13)
        Me.Label32.TabIndex = 51
        Me.Label32.Text = "Payment Sent"
        '
        'datePurchaseItemReceived
        '
        Me.datePurchaseItemReceived.CustomFormat = "MMM dd, yyyy"
        Me.datePurchaseItemReceived.Enabled = False
        Me.datePurchaseItemReceived.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.datePurchaseItemReceived.Location = New System.Drawing.Point(16, 136)
        Me.datePurchaseItemReceived.Name = "datePurchaseItemReceived"
        Me.datePurchaseItemReceived.Size = New System.Drawing.Size(104, 21)
        Me.datePurchaseItemReceived.TabIndex = 2
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label28.Location = New System.Drawing.Point(16, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(38, 13)
        Me.Label28.TabIndex = 49
        Me.Label28.Text = "Status"
        '
        'cboPurchaseStatus
        '
        Me.cboPurchaseStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurchaseStatus.Location = New System.Drawing.Point(16, 40)
        Me.cboPurchaseStatus.Name = "cboPurchaseStatus"
        Me.cboPurchaseStatus.Size = New System.Drawing.Size(224, 21)
        Me.cboPurchaseStatus.TabIndex = 0
        '
        'DatePurchasePaymentSent
        '
        Me.DatePurchasePaymentSent.CustomFormat = "MMM dd, yyyy"
        Me.DatePurchasePaymentSent.Enabled = False
        Me.DatePurchasePaymentSent.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DatePurchasePaymentSent.Location = New System.Drawing.Point(16, 88)
        Me.DatePurchasePaymentSent.Name = "DatePurchasePaymentSent"
        Me.DatePurchasePaymentSent.Size = New System.Drawing.Size(104, 21)
        Me.DatePurchasePaymentSent.TabIndex = 1
        '
        'cmdEmailSeller
        '
        Me.cmdEmailSeller.Location = New System.Drawing.Point(248, 288)
        Me.cmdEmailSeller.Name = "cmdEmailSeller"
        Me.cmdEmailSeller.Size = New System.Drawing.Size(112, 24)
        Me.cmdEmailSeller.TabIndex = 5
        Me.cmdEmailSeller.Text = "Email Seller"
        '
        'cmdPostFeedback
        '
        Me.cmdPostFeedback.Location = New System.Drawing.Point(128, 288)
        Me.cmdPostFeedback.Name = "cmdPostFeedback"
        Me.cmdPostFeedback.Size = New System.Drawing.Size(112, 24)
        Me.cmdPostFeedback.TabIndex = 4
        Me.cmdPostFeedback.Text = "Post Feedback"
        '
        'cmdTrackPackage
        '
        Me.cmdTrackPackage.Location = New System.Drawing.Point(8, 288)
        Me.cmdTrackPackage.Name = "cmdTrackPackage"
        Me.cmdTrackPackage.Size = New System.Drawing.Size(112, 24)
        Me.cmdTrackPackage.TabIndex = 3
        Me.cmdTrackPackage.Text = "Track Package"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label31)
        Me.GroupBox5.Controls.Add(Me.txtSellerEmailAddress)
        Me.GroupBox5.Controls.Add(Me.Label30)
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Controls.Add(Me.txtSellerZIPCode)
        Me.GroupBox5.Controls.Add(Me.cboSellerState)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.txtSellerCity)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.txtSellerStreetAddress)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.txtSellerName)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Location = New System.Drawing.Point(416, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(240, 272)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Seller Information"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label31.Location = New System.Drawing.Point(88, 208)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(73, 13)
        Me.Label31.TabIndex = 56
        Me.Label31.Text = "Email Address"
        '
        'txtSellerEmailAddress
        '
        Me.txtSellerEmailAddress.Location = New System.Drawing.Point(88, 224)
        Me.txtSellerEmailAddress.Name = "txtSellerEmailAddress"
        Me.txtSellerEmailAddress.Size = New System.Drawing.Size(136, 21)
        Me.txtSellerEmailAddress.TabIndex = 5
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label30.Location = New System.Drawing.Point(176, 152)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(33, 13)
        Me.Label30.TabIndex = 54
        Me.Label30.Text = "State"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label29.Location = New System.Drawing.Point(16, 208)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(51, 13)
        Me.Label29.TabIndex = 53
        Me.Label29.Text = "ZIP Code"
        '
        'txtSellerZIPCode
        '
        Me.txtSellerZIPCode.Location = New System.Drawing.Point(16, 224)
        Me.txtSellerZIPCode.Name = "txtSellerZIPCode"
        Me.txtSellerZIPCode.Size = New System.Drawing.Size(64, 21)
        Me.txtSellerZIPCode.TabIndex = 4
        '
        'cboSellerState
        '
        Me.cboSellerState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSellerState.Location = New System.Drawing.Point(176, 168)
        Me.cboSellerState.Name = "cboSellerState"
        Me.cboSellerState.Size = New System.Drawing.Size(48, 21)
        Me.cboSellerState.TabIndex = 3
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label27.Location = New System.Drawing.Point(16, 152)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(26, 13)
        Me.Label27.TabIndex = 50
        Me.Label27.Text = "City"
        '
        'txtSellerCity
        '
        Me.txtSellerCity.Location = New System.Drawing.Point(16, 168)
        Me.txtSellerCity.Name = "txtSellerCity"
        Me.txtSellerCity.Size = New System.Drawing.Size(152, 21)
        Me.txtSellerCity.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label26.Location = New System.Drawing.Point(16, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(79, 13)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "Street Address"
        '
        'txtSellerStreetAddress
        '
        Me.txtSellerStreetAddress.Location = New System.Drawing.Point(16, 88)
        Me.txtSellerStreetAddress.Multiline = True
        Me.txtSellerStreetAddress.Name = "txtSellerStreetAddress"
        Me.txtSellerStreetAddress.Size = New System.Drawing.Size(208, 56)
        Me.txtSellerStreetAddress.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label25.Location = New System.Drawing.Point(16, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 13)
        Me.Label25.TabIndex = 46
        Me.Label25.Text = "Name"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label23.Location = New System.Drawing.Point(16, 168)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(0, 13)
        Me.Label23.TabIndex = 45
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label22.Location = New System.Drawing.Point(184, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(0, 13)
        Me.Label22.TabIndex = 43
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label21.Location = New System.Drawing.Point(232, 120)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 13)
        Me.Label21.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label20.Location = New System.Drawing.Point(16, 120)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(0, 13)
        Me.Label20.TabIndex = 37
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label19.Location = New System.Drawing.Point(16, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(0, 13)
        Me.Label19.TabIndex = 14
        '
        'txtSellerName
        '
        Me.txtSellerName.Location = New System.Drawing.Point(16, 40)
        Me.txtSellerName.Name = "txtSellerName"
        Me.txtSellerName.Size = New System.Drawing.Size(208, 21)
        Me.txtSellerName.TabIndex = 0
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label24.Location = New System.Drawing.Point(16, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(0, 13)
        Me.Label24.TabIndex = 12
        '
        'frmProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(690, 392)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auction Properties"
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuCopyItemNumber.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Tabs.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
