Partial Class frmSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.treeOptions = New System.Windows.Forms.TreeView
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblHide = New System.Windows.Forms.Label
        Me.imgProgramEvents = New System.Windows.Forms.ImageList(Me.components)
        Me.lblDescriptionLocation = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboStartupTab = New System.Windows.Forms.ComboBox
        Me.chkAutosetSnipe = New System.Windows.Forms.CheckBox
        Me.chkShowProperties = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtZIPCode = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDefaultBidSecondsLeft = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboDefaultTab = New System.Windows.Forms.ComboBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionDefaults = New System.Windows.Forms.Label
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionNotifications = New System.Windows.Forms.Label
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.lstNotifications = New System.Windows.Forms.CheckedListBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.chkUseOldInternetMethod = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmdDisconnect = New System.Windows.Forms.Button
        Me.cmdDial = New System.Windows.Forms.Button
        Me.cmdConnected = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionInternet = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.cmdTabClosed = New System.Windows.Forms.Button
        Me.cmdMoveTabUp = New System.Windows.Forms.Button
        Me.cmdMoveTabDown = New System.Windows.Forms.Button
        Me.cmdRemoveTab = New System.Windows.Forms.Button
        Me.cmdModifyTab = New System.Windows.Forms.Button
        Me.cmdAddTab = New System.Windows.Forms.Button
        Me.lstTabs = New System.Windows.Forms.ListBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionTabs = New System.Windows.Forms.Label
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboViewItemPageRegionName = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cboRegionName = New System.Windows.Forms.ComboBox
        Me.GroupBox29 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionRegional = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionRemoteAccess = New System.Windows.Forms.Label
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.cmdTestRemoteAccess = New System.Windows.Forms.Button
        Me.lblWebServerPassword = New System.Windows.Forms.Label
        Me.lblWebServerUsername = New System.Windows.Forms.Label
        Me.lblWebServerPort = New System.Windows.Forms.Label
        Me.chkUseWebServer = New System.Windows.Forms.CheckBox
        Me.txtWebServerPort = New System.Windows.Forms.TextBox
        Me.txtWebServerUsername = New System.Windows.Forms.TextBox
        Me.txtWebServerPassword = New System.Windows.Forms.TextBox
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionAutomation = New System.Windows.Forms.Label
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.chkAutomaticSyncs = New System.Windows.Forms.CheckBox
        Me.chkAutomaticUpdates = New System.Windows.Forms.CheckBox
        Me.cboSyncInterval = New System.Windows.Forms.ComboBox
        Me.lblSyncInterval = New System.Windows.Forms.Label
        Me.cboUpdateInterval = New System.Windows.Forms.ComboBox
        Me.lblUpdateInterval = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.cmdColumnsMoveDown = New System.Windows.Forms.Button
        Me.cmdColumnsMoveUp = New System.Windows.Forms.Button
        Me.cmdColumnsRemoveAll = New System.Windows.Forms.Button
        Me.cmdColumnsRemove = New System.Windows.Forms.Button
        Me.cmdColumnsAddAll = New System.Windows.Forms.Button
        Me.cmdColumnsAdd = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lstCurrentColumns = New System.Windows.Forms.ListBox
        Me.mnuColumns = New System.Windows.Forms.ContextMenu
        Me.mnuColumns_Reset = New System.Windows.Forms.MenuItem
        Me.lstAvailableColumns = New System.Windows.Forms.ListBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionColumns = New System.Windows.Forms.Label
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionProxy = New System.Windows.Forms.Label
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblProxyPort = New System.Windows.Forms.Label
        Me.chkUseProxy = New System.Windows.Forms.CheckBox
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.txtProxyDomain = New System.Windows.Forms.TextBox
        Me.txtProxyUsername = New System.Windows.Forms.TextBox
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.txtProxyAddress = New System.Windows.Forms.TextBox
        Me.lblProxyAddress = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionGeneral = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstGeneral = New System.Windows.Forms.CheckedListBox
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.chkAdultLogin = New System.Windows.Forms.CheckBox
        Me.cmdSetAsDefault = New System.Windows.Forms.Button
        Me.cmdTestAccount = New System.Windows.Forms.Button
        Me.cmdAccountAdd = New System.Windows.Forms.Button
        Me.cmdAccountRemove = New System.Windows.Forms.Button
        Me.cmdAccountModify = New System.Windows.Forms.Button
        Me.lsteBayAccounts = New System.Windows.Forms.ListBox
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.lblDescriptioneBayAccounts = New System.Windows.Forms.Label
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.cboSoundsFilenames = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdSoundsPlay = New System.Windows.Forms.Button
        Me.cmdSoundsBrowse = New System.Windows.Forms.Button
        Me.lstSoundsProgramEvents = New System.Windows.Forms.ListView
        Me.cmdSoundsNew = New System.Windows.Forms.Button
        Me.cmdSoundsDelete = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboSoundsScheme = New System.Windows.Forms.ComboBox
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionSounds = New System.Windows.Forms.Label
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionFeedback = New System.Windows.Forms.Label
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.cmdCommentsDefaults = New System.Windows.Forms.Button
        Me.lstComments = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.chkUseRandomFeedbackComments = New System.Windows.Forms.CheckBox
        Me.cmdCommentAdd = New System.Windows.Forms.Button
        Me.cmdCommentRemove = New System.Windows.Forms.Button
        Me.cmdCommentModify = New System.Windows.Forms.Button
        Me.Pane = New System.Windows.Forms.TabControl
        Me.TabPage18 = New System.Windows.Forms.TabPage
        Me.GroupBox38 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionBlacklist = New System.Windows.Forms.Label
        Me.GroupBox37 = New System.Windows.Forms.GroupBox
        Me.lstBlacklist = New System.Windows.Forms.ListView
        Me.cmdBlacklistAdd = New System.Windows.Forms.Button
        Me.cmdBlacklistRemove = New System.Windows.Forms.Button
        Me.cmdBlacklistModify = New System.Windows.Forms.Button
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.GroupBox36 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionEmail = New System.Windows.Forms.Label
        Me.GroupBox34 = New System.Windows.Forms.GroupBox
        Me.chkMailEnableSSL = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtEmailServerPort = New System.Windows.Forms.TextBox
        Me.chkUseOldEmailMethod = New System.Windows.Forms.CheckBox
        Me.cmdTestMailServer = New System.Windows.Forms.Button
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtEmailServer = New System.Windows.Forms.TextBox
        Me.txtEmailPassword = New System.Windows.Forms.TextBox
        Me.txtEmailUsername = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtEmailAddress = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtEmailName = New System.Windows.Forms.TextBox
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.GroupBox30 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionAdvanced = New System.Windows.Forms.Label
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.chkAsianSupport = New System.Windows.Forms.CheckBox
        Me.cboAdvancedTimeZoneOffset = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboGridMiddleClick = New System.Windows.Forms.ComboBox
        Me.lblGridTitle = New System.Windows.Forms.Label
        Me.chkColorGridBackgrounds = New System.Windows.Forms.CheckBox
        Me.picGridColor = New System.Windows.Forms.PictureBox
        Me.cboGridColor = New System.Windows.Forms.ComboBox
        Me.lblGridText = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.cboLogLines = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboGridDoubleClick = New System.Windows.Forms.ComboBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionGrid = New System.Windows.Forms.Label
        Me.TabPage17 = New System.Windows.Forms.TabPage
        Me.GroupBox33 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionTextMessaging = New System.Windows.Forms.Label
        Me.GroupBox32 = New System.Windows.Forms.GroupBox
        Me.lblTextMessagingEmail = New System.Windows.Forms.Label
        Me.txtCellularEmail = New System.Windows.Forms.TextBox
        Me.cmdTestSMS = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.cboCellularProvider = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtCellularNumber = New System.Windows.Forms.TextBox
        Me.TabPage19 = New System.Windows.Forms.TabPage
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.lblDescriptionSellerFeedback = New System.Windows.Forms.Label
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.lblSellerFeedback2 = New System.Windows.Forms.Label
        Me.chkUseMinimumSellerFeedbackCheck = New System.Windows.Forms.CheckBox
        Me.lblSellerFeedback1 = New System.Windows.Forms.Label
        Me.txtMinimumSellerFeedback = New System.Windows.Forms.TextBox
        Me.ToolTipAuctions = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdApply = New System.Windows.Forms.Button
        Me.chkShowPropertiesAuctionGrabber = New System.Windows.Forms.CheckBox
        Me.TabPage7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.Pane.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.GroupBox36.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.picGridColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.SuspendLayout()
        '
        'treeOptions
        '
        Me.treeOptions.Location = New System.Drawing.Point(8, 8)
        Me.treeOptions.Name = "treeOptions"
        Me.treeOptions.Size = New System.Drawing.Size(140, 368)
        Me.treeOptions.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(280, 352)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(358, 352)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'lblHide
        '
        Me.lblHide.Location = New System.Drawing.Point(472, 360)
        Me.lblHide.Name = "lblHide"
        Me.lblHide.Size = New System.Drawing.Size(32, 16)
        Me.lblHide.TabIndex = 8
        '
        'imgProgramEvents
        '
        Me.imgProgramEvents.ImageStream = CType(resources.GetObject("imgProgramEvents.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgProgramEvents.TransparentColor = System.Drawing.Color.Transparent
        Me.imgProgramEvents.Images.SetKeyName(0, "")
        '
        'lblDescriptionLocation
        '
        Me.lblDescriptionLocation.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionLocation.Name = "lblDescriptionLocation"
        Me.lblDescriptionLocation.Size = New System.Drawing.Size(320, 136)
        Me.lblDescriptionLocation.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(200, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 16)
        Me.Label2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 16)
        Me.Label1.TabIndex = 2
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox3)
        Me.TabPage7.Controls.Add(Me.GroupBox4)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(352, 331)
        Me.TabPage7.TabIndex = 18
        Me.TabPage7.Text = "Defaults"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkShowPropertiesAuctionGrabber)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.cboStartupTab)
        Me.GroupBox3.Controls.Add(Me.chkAutosetSnipe)
        Me.GroupBox3.Controls.Add(Me.chkShowProperties)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.txtZIPCode)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txtDefaultBidSecondsLeft)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.cboDefaultTab)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 220)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Defaults"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Startup Tab:"
        '
        'cboStartupTab
        '
        Me.cboStartupTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartupTab.ItemHeight = 13
        Me.cboStartupTab.Location = New System.Drawing.Point(120, 45)
        Me.cboStartupTab.Name = "cboStartupTab"
        Me.cboStartupTab.Size = New System.Drawing.Size(168, 21)
        Me.cboStartupTab.TabIndex = 1
        '
        'chkAutosetSnipe
        '
        Me.chkAutosetSnipe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutosetSnipe.Location = New System.Drawing.Point(16, 191)
        Me.chkAutosetSnipe.Name = "chkAutosetSnipe"
        Me.chkAutosetSnipe.Size = New System.Drawing.Size(304, 16)
        Me.chkAutosetSnipe.TabIndex = 6
        Me.chkAutosetSnipe.Text = " Automatically setup a snipe when bid amount is entered"
        '
        'chkShowProperties
        '
        Me.chkShowProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowProperties.Location = New System.Drawing.Point(16, 147)
        Me.chkShowProperties.Name = "chkShowProperties"
        Me.chkShowProperties.Size = New System.Drawing.Size(304, 16)
        Me.chkShowProperties.TabIndex = 4
        Me.chkShowProperties.Text = " Show properties when adding new auctions"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(203, 13)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "ZIP Code for use in shipping calculations:"
        '
        'txtZIPCode
        '
        Me.txtZIPCode.Location = New System.Drawing.Point(240, 108)
        Me.txtZIPCode.MaxLength = 8
        Me.txtZIPCode.Name = "txtZIPCode"
        Me.txtZIPCode.Size = New System.Drawing.Size(48, 21)
        Me.txtZIPCode.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(209, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Seconds before auction close to place bid:"
        '
        'txtDefaultBidSecondsLeft
        '
        Me.txtDefaultBidSecondsLeft.Location = New System.Drawing.Point(240, 80)
        Me.txtDefaultBidSecondsLeft.Name = "txtDefaultBidSecondsLeft"
        Me.txtDefaultBidSecondsLeft.Size = New System.Drawing.Size(32, 21)
        Me.txtDefaultBidSecondsLeft.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(16, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(97, 13)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "New Auctions Tab:"
        '
        'cboDefaultTab
        '
        Me.cboDefaultTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultTab.ItemHeight = 13
        Me.cboDefaultTab.Location = New System.Drawing.Point(120, 20)
        Me.cboDefaultTab.Name = "cboDefaultTab"
        Me.cboDefaultTab.Size = New System.Drawing.Size(168, 21)
        Me.cboDefaultTab.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblDescriptionDefaults)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 228)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(344, 100)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Description"
        '
        'lblDescriptionDefaults
        '
        Me.lblDescriptionDefaults.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionDefaults.Name = "lblDescriptionDefaults"
        Me.lblDescriptionDefaults.Size = New System.Drawing.Size(320, 72)
        Me.lblDescriptionDefaults.TabIndex = 5
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.GroupBox14)
        Me.TabPage8.Controls.Add(Me.GroupBox16)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(352, 331)
        Me.TabPage8.TabIndex = 15
        Me.TabPage8.Text = "Notifications"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.lblDescriptionNotifications)
        Me.GroupBox14.Location = New System.Drawing.Point(4, 209)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(344, 119)
        Me.GroupBox14.TabIndex = 12
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Description"
        '
        'lblDescriptionNotifications
        '
        Me.lblDescriptionNotifications.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionNotifications.Name = "lblDescriptionNotifications"
        Me.lblDescriptionNotifications.Size = New System.Drawing.Size(320, 99)
        Me.lblDescriptionNotifications.TabIndex = 5
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.lstNotifications)
        Me.GroupBox16.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(344, 201)
        Me.GroupBox16.TabIndex = 0
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Notifications"
        '
        'lstNotifications
        '
        Me.lstNotifications.Location = New System.Drawing.Point(8, 16)
        Me.lstNotifications.Name = "lstNotifications"
        Me.lstNotifications.Size = New System.Drawing.Size(328, 164)
        Me.lstNotifications.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(352, 331)
        Me.TabPage4.TabIndex = 12
        Me.TabPage4.Text = "Internet"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkUseOldInternetMethod)
        Me.GroupBox9.Controls.Add(Me.Label21)
        Me.GroupBox9.Controls.Add(Me.Label20)
        Me.GroupBox9.Controls.Add(Me.cmdDisconnect)
        Me.GroupBox9.Controls.Add(Me.cmdDial)
        Me.GroupBox9.Controls.Add(Me.cmdConnected)
        Me.GroupBox9.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(344, 115)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Internet"
        '
        'chkUseOldInternetMethod
        '
        Me.chkUseOldInternetMethod.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseOldInternetMethod.Location = New System.Drawing.Point(16, 88)
        Me.chkUseOldInternetMethod.Name = "chkUseOldInternetMethod"
        Me.chkUseOldInternetMethod.Size = New System.Drawing.Size(295, 16)
        Me.chkUseOldInternetMethod.TabIndex = 3
        Me.chkUseOldInternetMethod.Text = " Use the old intenet communications methods"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(16, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(44, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "General"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(160, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(36, 13)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Dialup"
        '
        'cmdDisconnect
        '
        Me.cmdDisconnect.Location = New System.Drawing.Point(248, 42)
        Me.cmdDisconnect.Name = "cmdDisconnect"
        Me.cmdDisconnect.Size = New System.Drawing.Size(80, 24)
        Me.cmdDisconnect.TabIndex = 2
        Me.cmdDisconnect.Text = "Disconnect"
        '
        'cmdDial
        '
        Me.cmdDial.Location = New System.Drawing.Point(160, 42)
        Me.cmdDial.Name = "cmdDial"
        Me.cmdDial.Size = New System.Drawing.Size(80, 24)
        Me.cmdDial.TabIndex = 1
        Me.cmdDial.Text = "Connect"
        '
        'cmdConnected
        '
        Me.cmdConnected.Location = New System.Drawing.Point(16, 42)
        Me.cmdConnected.Name = "cmdConnected"
        Me.cmdConnected.Size = New System.Drawing.Size(112, 24)
        Me.cmdConnected.TabIndex = 0
        Me.cmdConnected.Text = "Test Connection"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblDescriptionInternet)
        Me.GroupBox10.Location = New System.Drawing.Point(4, 123)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(344, 205)
        Me.GroupBox10.TabIndex = 14
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Description"
        '
        'lblDescriptionInternet
        '
        Me.lblDescriptionInternet.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionInternet.Name = "lblDescriptionInternet"
        Me.lblDescriptionInternet.Size = New System.Drawing.Size(320, 182)
        Me.lblDescriptionInternet.TabIndex = 5
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(352, 331)
        Me.TabPage2.TabIndex = 11
        Me.TabPage2.Text = "Tabs"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cmdTabClosed)
        Me.GroupBox7.Controls.Add(Me.cmdMoveTabUp)
        Me.GroupBox7.Controls.Add(Me.cmdMoveTabDown)
        Me.GroupBox7.Controls.Add(Me.cmdRemoveTab)
        Me.GroupBox7.Controls.Add(Me.cmdModifyTab)
        Me.GroupBox7.Controls.Add(Me.cmdAddTab)
        Me.GroupBox7.Controls.Add(Me.lstTabs)
        Me.GroupBox7.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(344, 230)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Tabs"
        '
        'cmdTabClosed
        '
        Me.cmdTabClosed.Location = New System.Drawing.Point(232, 184)
        Me.cmdTabClosed.Name = "cmdTabClosed"
        Me.cmdTabClosed.Size = New System.Drawing.Size(96, 24)
        Me.cmdTabClosed.TabIndex = 6
        Me.cmdTabClosed.Text = "Closed Tab"
        '
        'cmdMoveTabUp
        '
        Me.cmdMoveTabUp.Image = CType(resources.GetObject("cmdMoveTabUp.Image"), System.Drawing.Image)
        Me.cmdMoveTabUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdMoveTabUp.Location = New System.Drawing.Point(232, 118)
        Me.cmdMoveTabUp.Name = "cmdMoveTabUp"
        Me.cmdMoveTabUp.Size = New System.Drawing.Size(96, 24)
        Me.cmdMoveTabUp.TabIndex = 4
        Me.cmdMoveTabUp.Text = "   Move Up"
        '
        'cmdMoveTabDown
        '
        Me.cmdMoveTabDown.Image = CType(resources.GetObject("cmdMoveTabDown.Image"), System.Drawing.Image)
        Me.cmdMoveTabDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdMoveTabDown.Location = New System.Drawing.Point(232, 146)
        Me.cmdMoveTabDown.Name = "cmdMoveTabDown"
        Me.cmdMoveTabDown.Size = New System.Drawing.Size(96, 24)
        Me.cmdMoveTabDown.TabIndex = 5
        Me.cmdMoveTabDown.Text = "     Move Down"
        '
        'cmdRemoveTab
        '
        Me.cmdRemoveTab.Location = New System.Drawing.Point(232, 52)
        Me.cmdRemoveTab.Name = "cmdRemoveTab"
        Me.cmdRemoveTab.Size = New System.Drawing.Size(96, 24)
        Me.cmdRemoveTab.TabIndex = 2
        Me.cmdRemoveTab.Text = "Remove Tab"
        '
        'cmdModifyTab
        '
        Me.cmdModifyTab.Location = New System.Drawing.Point(232, 80)
        Me.cmdModifyTab.Name = "cmdModifyTab"
        Me.cmdModifyTab.Size = New System.Drawing.Size(96, 24)
        Me.cmdModifyTab.TabIndex = 3
        Me.cmdModifyTab.Text = "Modify Tab"
        '
        'cmdAddTab
        '
        Me.cmdAddTab.Location = New System.Drawing.Point(232, 24)
        Me.cmdAddTab.Name = "cmdAddTab"
        Me.cmdAddTab.Size = New System.Drawing.Size(96, 24)
        Me.cmdAddTab.TabIndex = 1
        Me.cmdAddTab.Text = "Add Tab"
        '
        'lstTabs
        '
        Me.lstTabs.Location = New System.Drawing.Point(16, 24)
        Me.lstTabs.Name = "lstTabs"
        Me.lstTabs.Size = New System.Drawing.Size(200, 186)
        Me.lstTabs.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.lblDescriptionTabs)
        Me.GroupBox8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox8.Location = New System.Drawing.Point(4, 240)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(344, 88)
        Me.GroupBox8.TabIndex = 14
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Description"
        '
        'lblDescriptionTabs
        '
        Me.lblDescriptionTabs.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionTabs.Name = "lblDescriptionTabs"
        Me.lblDescriptionTabs.Size = New System.Drawing.Size(320, 71)
        Me.lblDescriptionTabs.TabIndex = 5
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.GroupBox28)
        Me.TabPage14.Controls.Add(Me.GroupBox29)
        Me.TabPage14.Location = New System.Drawing.Point(4, 25)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(352, 331)
        Me.TabPage14.TabIndex = 20
        Me.TabPage14.Text = "Regional"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.Label13)
        Me.GroupBox28.Controls.Add(Me.cboViewItemPageRegionName)
        Me.GroupBox28.Controls.Add(Me.Label15)
        Me.GroupBox28.Controls.Add(Me.cboRegionName)
        Me.GroupBox28.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(344, 132)
        Me.GroupBox28.TabIndex = 23
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Regional"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(174, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Region to view auctions in browser"
        '
        'cboViewItemPageRegionName
        '
        Me.cboViewItemPageRegionName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewItemPageRegionName.ItemHeight = 13
        Me.cboViewItemPageRegionName.Location = New System.Drawing.Point(16, 89)
        Me.cboViewItemPageRegionName.Name = "cboViewItemPageRegionName"
        Me.cboViewItemPageRegionName.Size = New System.Drawing.Size(200, 21)
        Me.cboViewItemPageRegionName.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(85, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "eBay Homepage"
        '
        'cboRegionName
        '
        Me.cboRegionName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegionName.ItemHeight = 13
        Me.cboRegionName.Location = New System.Drawing.Point(16, 40)
        Me.cboRegionName.Name = "cboRegionName"
        Me.cboRegionName.Size = New System.Drawing.Size(200, 21)
        Me.cboRegionName.TabIndex = 0
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.lblDescriptionRegional)
        Me.GroupBox29.Location = New System.Drawing.Point(4, 140)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(344, 188)
        Me.GroupBox29.TabIndex = 22
        Me.GroupBox29.TabStop = False
        Me.GroupBox29.Text = "Description"
        '
        'lblDescriptionRegional
        '
        Me.lblDescriptionRegional.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionRegional.Name = "lblDescriptionRegional"
        Me.lblDescriptionRegional.Size = New System.Drawing.Size(320, 120)
        Me.lblDescriptionRegional.TabIndex = 5
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox12)
        Me.TabPage5.Controls.Add(Me.GroupBox11)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(352, 331)
        Me.TabPage5.TabIndex = 13
        Me.TabPage5.Text = "Remote Access"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.lblDescriptionRemoteAccess)
        Me.GroupBox12.Location = New System.Drawing.Point(4, 176)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(344, 152)
        Me.GroupBox12.TabIndex = 19
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Description"
        '
        'lblDescriptionRemoteAccess
        '
        Me.lblDescriptionRemoteAccess.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionRemoteAccess.Name = "lblDescriptionRemoteAccess"
        Me.lblDescriptionRemoteAccess.Size = New System.Drawing.Size(320, 120)
        Me.lblDescriptionRemoteAccess.TabIndex = 5
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cmdTestRemoteAccess)
        Me.GroupBox11.Controls.Add(Me.lblWebServerPassword)
        Me.GroupBox11.Controls.Add(Me.lblWebServerUsername)
        Me.GroupBox11.Controls.Add(Me.lblWebServerPort)
        Me.GroupBox11.Controls.Add(Me.chkUseWebServer)
        Me.GroupBox11.Controls.Add(Me.txtWebServerPort)
        Me.GroupBox11.Controls.Add(Me.txtWebServerUsername)
        Me.GroupBox11.Controls.Add(Me.txtWebServerPassword)
        Me.GroupBox11.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(344, 166)
        Me.GroupBox11.TabIndex = 18
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Remote Access"
        '
        'cmdTestRemoteAccess
        '
        Me.cmdTestRemoteAccess.Location = New System.Drawing.Point(264, 128)
        Me.cmdTestRemoteAccess.Name = "cmdTestRemoteAccess"
        Me.cmdTestRemoteAccess.Size = New System.Drawing.Size(64, 24)
        Me.cmdTestRemoteAccess.TabIndex = 4
        Me.cmdTestRemoteAccess.Text = "Test"
        '
        'lblWebServerPassword
        '
        Me.lblWebServerPassword.Location = New System.Drawing.Point(8, 80)
        Me.lblWebServerPassword.Name = "lblWebServerPassword"
        Me.lblWebServerPassword.Size = New System.Drawing.Size(72, 16)
        Me.lblWebServerPassword.TabIndex = 19
        Me.lblWebServerPassword.Text = "Password:"
        Me.lblWebServerPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWebServerUsername
        '
        Me.lblWebServerUsername.Location = New System.Drawing.Point(8, 56)
        Me.lblWebServerUsername.Name = "lblWebServerUsername"
        Me.lblWebServerUsername.Size = New System.Drawing.Size(72, 16)
        Me.lblWebServerUsername.TabIndex = 18
        Me.lblWebServerUsername.Text = "Username:"
        Me.lblWebServerUsername.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWebServerPort
        '
        Me.lblWebServerPort.Location = New System.Drawing.Point(8, 104)
        Me.lblWebServerPort.Name = "lblWebServerPort"
        Me.lblWebServerPort.Size = New System.Drawing.Size(72, 16)
        Me.lblWebServerPort.TabIndex = 17
        Me.lblWebServerPort.Text = "Port:"
        Me.lblWebServerPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseWebServer
        '
        Me.chkUseWebServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseWebServer.Location = New System.Drawing.Point(9, 24)
        Me.chkUseWebServer.Name = "chkUseWebServer"
        Me.chkUseWebServer.Size = New System.Drawing.Size(327, 16)
        Me.chkUseWebServer.TabIndex = 0
        Me.chkUseWebServer.Text = " Run a web server to control NordaZo over the internet"
        '
        'txtWebServerPort
        '
        Me.txtWebServerPort.Location = New System.Drawing.Point(88, 104)
        Me.txtWebServerPort.Name = "txtWebServerPort"
        Me.txtWebServerPort.Size = New System.Drawing.Size(48, 21)
        Me.txtWebServerPort.TabIndex = 3
        '
        'txtWebServerUsername
        '
        Me.txtWebServerUsername.Location = New System.Drawing.Point(88, 56)
        Me.txtWebServerUsername.Name = "txtWebServerUsername"
        Me.txtWebServerUsername.Size = New System.Drawing.Size(240, 21)
        Me.txtWebServerUsername.TabIndex = 1
        '
        'txtWebServerPassword
        '
        Me.txtWebServerPassword.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.txtWebServerPassword.Location = New System.Drawing.Point(88, 80)
        Me.txtWebServerPassword.Name = "txtWebServerPassword"
        Me.txtWebServerPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.txtWebServerPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtWebServerPassword.TabIndex = 2
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.GroupBox22)
        Me.TabPage11.Controls.Add(Me.GroupBox23)
        Me.TabPage11.Location = New System.Drawing.Point(4, 25)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(352, 331)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "Automation"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.lblDescriptionAutomation)
        Me.GroupBox22.Location = New System.Drawing.Point(4, 160)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(344, 168)
        Me.GroupBox22.TabIndex = 12
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Description"
        '
        'lblDescriptionAutomation
        '
        Me.lblDescriptionAutomation.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionAutomation.Name = "lblDescriptionAutomation"
        Me.lblDescriptionAutomation.Size = New System.Drawing.Size(320, 136)
        Me.lblDescriptionAutomation.TabIndex = 5
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.chkAutomaticSyncs)
        Me.GroupBox23.Controls.Add(Me.chkAutomaticUpdates)
        Me.GroupBox23.Controls.Add(Me.cboSyncInterval)
        Me.GroupBox23.Controls.Add(Me.lblSyncInterval)
        Me.GroupBox23.Controls.Add(Me.cboUpdateInterval)
        Me.GroupBox23.Controls.Add(Me.lblUpdateInterval)
        Me.GroupBox23.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(344, 150)
        Me.GroupBox23.TabIndex = 11
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Automation"
        '
        'chkAutomaticSyncs
        '
        Me.chkAutomaticSyncs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutomaticSyncs.Location = New System.Drawing.Point(17, 88)
        Me.chkAutomaticSyncs.Name = "chkAutomaticSyncs"
        Me.chkAutomaticSyncs.Size = New System.Drawing.Size(311, 16)
        Me.chkAutomaticSyncs.TabIndex = 2
        Me.chkAutomaticSyncs.Text = " Automatically synchronize my system clock to eBay time"
        '
        'chkAutomaticUpdates
        '
        Me.chkAutomaticUpdates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutomaticUpdates.Location = New System.Drawing.Point(17, 24)
        Me.chkAutomaticUpdates.Name = "chkAutomaticUpdates"
        Me.chkAutomaticUpdates.Size = New System.Drawing.Size(311, 16)
        Me.chkAutomaticUpdates.TabIndex = 0
        Me.chkAutomaticUpdates.Text = " Automatically update the auctions in my list"
        '
        'cboSyncInterval
        '
        Me.cboSyncInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSyncInterval.ItemHeight = 13
        Me.cboSyncInterval.Location = New System.Drawing.Point(168, 109)
        Me.cboSyncInterval.Name = "cboSyncInterval"
        Me.cboSyncInterval.Size = New System.Drawing.Size(96, 21)
        Me.cboSyncInterval.TabIndex = 3
        '
        'lblSyncInterval
        '
        Me.lblSyncInterval.AutoSize = True
        Me.lblSyncInterval.Location = New System.Drawing.Point(40, 112)
        Me.lblSyncInterval.Name = "lblSyncInterval"
        Me.lblSyncInterval.Size = New System.Drawing.Size(108, 13)
        Me.lblSyncInterval.TabIndex = 1
        Me.lblSyncInterval.Text = "Time between syncs:"
        '
        'cboUpdateInterval
        '
        Me.cboUpdateInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateInterval.ItemHeight = 13
        Me.cboUpdateInterval.Location = New System.Drawing.Point(168, 45)
        Me.cboUpdateInterval.Name = "cboUpdateInterval"
        Me.cboUpdateInterval.Size = New System.Drawing.Size(96, 21)
        Me.cboUpdateInterval.TabIndex = 1
        '
        'lblUpdateInterval
        '
        Me.lblUpdateInterval.AutoSize = True
        Me.lblUpdateInterval.Location = New System.Drawing.Point(40, 48)
        Me.lblUpdateInterval.Name = "lblUpdateInterval"
        Me.lblUpdateInterval.Size = New System.Drawing.Size(120, 13)
        Me.lblUpdateInterval.TabIndex = 0
        Me.lblUpdateInterval.Text = "Time between updates:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(352, 331)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Columns"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmdColumnsMoveDown)
        Me.GroupBox6.Controls.Add(Me.cmdColumnsMoveUp)
        Me.GroupBox6.Controls.Add(Me.cmdColumnsRemoveAll)
        Me.GroupBox6.Controls.Add(Me.cmdColumnsRemove)
        Me.GroupBox6.Controls.Add(Me.cmdColumnsAddAll)
        Me.GroupBox6.Controls.Add(Me.cmdColumnsAdd)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.lstCurrentColumns)
        Me.GroupBox6.Controls.Add(Me.lstAvailableColumns)
        Me.GroupBox6.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(344, 238)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Columns"
        '
        'cmdColumnsMoveDown
        '
        Me.cmdColumnsMoveDown.Image = CType(resources.GetObject("cmdColumnsMoveDown.Image"), System.Drawing.Image)
        Me.cmdColumnsMoveDown.Location = New System.Drawing.Point(152, 202)
        Me.cmdColumnsMoveDown.Name = "cmdColumnsMoveDown"
        Me.cmdColumnsMoveDown.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsMoveDown.TabIndex = 6
        '
        'cmdColumnsMoveUp
        '
        Me.cmdColumnsMoveUp.Image = CType(resources.GetObject("cmdColumnsMoveUp.Image"), System.Drawing.Image)
        Me.cmdColumnsMoveUp.Location = New System.Drawing.Point(152, 173)
        Me.cmdColumnsMoveUp.Name = "cmdColumnsMoveUp"
        Me.cmdColumnsMoveUp.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsMoveUp.TabIndex = 5
        '
        'cmdColumnsRemoveAll
        '
        Me.cmdColumnsRemoveAll.Image = CType(resources.GetObject("cmdColumnsRemoveAll.Image"), System.Drawing.Image)
        Me.cmdColumnsRemoveAll.Location = New System.Drawing.Point(152, 127)
        Me.cmdColumnsRemoveAll.Name = "cmdColumnsRemoveAll"
        Me.cmdColumnsRemoveAll.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsRemoveAll.TabIndex = 4
        '
        'cmdColumnsRemove
        '
        Me.cmdColumnsRemove.Image = CType(resources.GetObject("cmdColumnsRemove.Image"), System.Drawing.Image)
        Me.cmdColumnsRemove.Location = New System.Drawing.Point(152, 69)
        Me.cmdColumnsRemove.Name = "cmdColumnsRemove"
        Me.cmdColumnsRemove.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsRemove.TabIndex = 2
        '
        'cmdColumnsAddAll
        '
        Me.cmdColumnsAddAll.Image = CType(resources.GetObject("cmdColumnsAddAll.Image"), System.Drawing.Image)
        Me.cmdColumnsAddAll.Location = New System.Drawing.Point(152, 98)
        Me.cmdColumnsAddAll.Name = "cmdColumnsAddAll"
        Me.cmdColumnsAddAll.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsAddAll.TabIndex = 3
        '
        'cmdColumnsAdd
        '
        Me.cmdColumnsAdd.Image = CType(resources.GetObject("cmdColumnsAdd.Image"), System.Drawing.Image)
        Me.cmdColumnsAdd.Location = New System.Drawing.Point(152, 40)
        Me.cmdColumnsAdd.Name = "cmdColumnsAdd"
        Me.cmdColumnsAdd.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsAdd.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(208, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Currently in Use"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Available"
        '
        'lstCurrentColumns
        '
        Me.lstCurrentColumns.ContextMenu = Me.mnuColumns
        Me.lstCurrentColumns.Location = New System.Drawing.Point(208, 40)
        Me.lstCurrentColumns.Name = "lstCurrentColumns"
        Me.lstCurrentColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstCurrentColumns.Size = New System.Drawing.Size(120, 186)
        Me.lstCurrentColumns.TabIndex = 7
        '
        'mnuColumns
        '
        Me.mnuColumns.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuColumns_Reset})
        '
        'mnuColumns_Reset
        '
        Me.mnuColumns_Reset.Index = 0
        Me.mnuColumns_Reset.Text = "Reset to Defaults"
        '
        'lstAvailableColumns
        '
        Me.lstAvailableColumns.ContextMenu = Me.mnuColumns
        Me.lstAvailableColumns.Location = New System.Drawing.Point(16, 40)
        Me.lstAvailableColumns.Name = "lstAvailableColumns"
        Me.lstAvailableColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableColumns.Size = New System.Drawing.Size(120, 186)
        Me.lstAvailableColumns.Sorted = True
        Me.lstAvailableColumns.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblDescriptionColumns)
        Me.GroupBox5.Location = New System.Drawing.Point(4, 248)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(344, 80)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Description"
        '
        'lblDescriptionColumns
        '
        Me.lblDescriptionColumns.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionColumns.Name = "lblDescriptionColumns"
        Me.lblDescriptionColumns.Size = New System.Drawing.Size(320, 56)
        Me.lblDescriptionColumns.TabIndex = 5
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.GroupBox20)
        Me.TabPage10.Controls.Add(Me.GroupBox21)
        Me.TabPage10.Location = New System.Drawing.Point(4, 25)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(352, 331)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "Proxy"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.lblDescriptionProxy)
        Me.GroupBox20.Location = New System.Drawing.Point(4, 122)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(344, 206)
        Me.GroupBox20.TabIndex = 18
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Description"
        '
        'lblDescriptionProxy
        '
        Me.lblDescriptionProxy.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionProxy.Name = "lblDescriptionProxy"
        Me.lblDescriptionProxy.Size = New System.Drawing.Size(320, 104)
        Me.lblDescriptionProxy.TabIndex = 5
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.Label12)
        Me.GroupBox21.Controls.Add(Me.Label11)
        Me.GroupBox21.Controls.Add(Me.Label7)
        Me.GroupBox21.Controls.Add(Me.lblProxyPort)
        Me.GroupBox21.Controls.Add(Me.chkUseProxy)
        Me.GroupBox21.Controls.Add(Me.txtProxyPort)
        Me.GroupBox21.Controls.Add(Me.txtProxyDomain)
        Me.GroupBox21.Controls.Add(Me.txtProxyUsername)
        Me.GroupBox21.Controls.Add(Me.txtProxyPassword)
        Me.GroupBox21.Controls.Add(Me.txtProxyAddress)
        Me.GroupBox21.Controls.Add(Me.lblProxyAddress)
        Me.GroupBox21.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(344, 114)
        Me.GroupBox21.TabIndex = 1
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Proxy"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 154)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Domain:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label12.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 154)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Password:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label11.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Username:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label7.Visible = False
        '
        'lblProxyPort
        '
        Me.lblProxyPort.Location = New System.Drawing.Point(8, 82)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(72, 16)
        Me.lblProxyPort.TabIndex = 17
        Me.lblProxyPort.Text = "Port:"
        Me.lblProxyPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseProxy
        '
        Me.chkUseProxy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseProxy.Location = New System.Drawing.Point(9, 24)
        Me.chkUseProxy.Name = "chkUseProxy"
        Me.chkUseProxy.Size = New System.Drawing.Size(295, 16)
        Me.chkUseProxy.TabIndex = 0
        Me.chkUseProxy.Text = " I am using a proxy server"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Location = New System.Drawing.Point(88, 80)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(48, 21)
        Me.txtProxyPort.TabIndex = 2
        '
        'txtProxyDomain
        '
        Me.txtProxyDomain.Location = New System.Drawing.Point(88, 152)
        Me.txtProxyDomain.Name = "txtProxyDomain"
        Me.txtProxyDomain.Size = New System.Drawing.Size(240, 21)
        Me.txtProxyDomain.TabIndex = 5
        Me.txtProxyDomain.Visible = False
        '
        'txtProxyUsername
        '
        Me.txtProxyUsername.Location = New System.Drawing.Point(88, 154)
        Me.txtProxyUsername.Name = "txtProxyUsername"
        Me.txtProxyUsername.Size = New System.Drawing.Size(240, 21)
        Me.txtProxyUsername.TabIndex = 3
        Me.txtProxyUsername.Visible = False
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.txtProxyPassword.Location = New System.Drawing.Point(86, 152)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.txtProxyPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtProxyPassword.TabIndex = 4
        Me.txtProxyPassword.Visible = False
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Location = New System.Drawing.Point(88, 56)
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(240, 21)
        Me.txtProxyAddress.TabIndex = 1
        '
        'lblProxyAddress
        '
        Me.lblProxyAddress.Location = New System.Drawing.Point(8, 58)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Size = New System.Drawing.Size(72, 16)
        Me.lblProxyAddress.TabIndex = 7
        Me.lblProxyAddress.Text = "Address:"
        Me.lblProxyAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(352, 331)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblDescriptionGeneral)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 209)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 119)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Description"
        '
        'lblDescriptionGeneral
        '
        Me.lblDescriptionGeneral.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionGeneral.Name = "lblDescriptionGeneral"
        Me.lblDescriptionGeneral.Size = New System.Drawing.Size(320, 99)
        Me.lblDescriptionGeneral.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstGeneral)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 201)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General"
        '
        'lstGeneral
        '
        Me.lstGeneral.Location = New System.Drawing.Point(8, 16)
        Me.lstGeneral.Name = "lstGeneral"
        Me.lstGeneral.Size = New System.Drawing.Size(328, 164)
        Me.lstGeneral.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.GroupBox18)
        Me.TabPage12.Controls.Add(Me.GroupBox24)
        Me.TabPage12.Location = New System.Drawing.Point(4, 25)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(352, 331)
        Me.TabPage12.TabIndex = 16
        Me.TabPage12.Text = "eBay Accounts"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.chkAdultLogin)
        Me.GroupBox18.Controls.Add(Me.cmdSetAsDefault)
        Me.GroupBox18.Controls.Add(Me.cmdTestAccount)
        Me.GroupBox18.Controls.Add(Me.cmdAccountAdd)
        Me.GroupBox18.Controls.Add(Me.cmdAccountRemove)
        Me.GroupBox18.Controls.Add(Me.cmdAccountModify)
        Me.GroupBox18.Controls.Add(Me.lsteBayAccounts)
        Me.GroupBox18.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(344, 213)
        Me.GroupBox18.TabIndex = 0
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "eBay Accounts"
        '
        'chkAdultLogin
        '
        Me.chkAdultLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAdultLogin.Location = New System.Drawing.Point(8, 186)
        Me.chkAdultLogin.Name = "chkAdultLogin"
        Me.chkAdultLogin.Size = New System.Drawing.Size(312, 16)
        Me.chkAdultLogin.TabIndex = 6
        Me.chkAdultLogin.Text = " This account is verified for the mature audiences section"
        '
        'cmdSetAsDefault
        '
        Me.cmdSetAsDefault.Location = New System.Drawing.Point(8, 142)
        Me.cmdSetAsDefault.Name = "cmdSetAsDefault"
        Me.cmdSetAsDefault.Size = New System.Drawing.Size(99, 24)
        Me.cmdSetAsDefault.TabIndex = 5
        Me.cmdSetAsDefault.Text = "Set as Default"
        '
        'cmdTestAccount
        '
        Me.cmdTestAccount.Location = New System.Drawing.Point(272, 113)
        Me.cmdTestAccount.Name = "cmdTestAccount"
        Me.cmdTestAccount.Size = New System.Drawing.Size(64, 24)
        Me.cmdTestAccount.TabIndex = 4
        Me.cmdTestAccount.Text = "Test"
        '
        'cmdAccountAdd
        '
        Me.cmdAccountAdd.Location = New System.Drawing.Point(272, 16)
        Me.cmdAccountAdd.Name = "cmdAccountAdd"
        Me.cmdAccountAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdAccountAdd.TabIndex = 1
        Me.cmdAccountAdd.Text = "Add"
        '
        'cmdAccountRemove
        '
        Me.cmdAccountRemove.Location = New System.Drawing.Point(272, 46)
        Me.cmdAccountRemove.Name = "cmdAccountRemove"
        Me.cmdAccountRemove.Size = New System.Drawing.Size(64, 24)
        Me.cmdAccountRemove.TabIndex = 2
        Me.cmdAccountRemove.Text = "Remove"
        '
        'cmdAccountModify
        '
        Me.cmdAccountModify.Location = New System.Drawing.Point(272, 76)
        Me.cmdAccountModify.Name = "cmdAccountModify"
        Me.cmdAccountModify.Size = New System.Drawing.Size(64, 24)
        Me.cmdAccountModify.TabIndex = 3
        Me.cmdAccountModify.Text = "Modify"
        '
        'lsteBayAccounts
        '
        Me.lsteBayAccounts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lsteBayAccounts.Location = New System.Drawing.Point(8, 16)
        Me.lsteBayAccounts.Name = "lsteBayAccounts"
        Me.lsteBayAccounts.Size = New System.Drawing.Size(258, 121)
        Me.lsteBayAccounts.Sorted = True
        Me.lsteBayAccounts.TabIndex = 0
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.lblDescriptioneBayAccounts)
        Me.GroupBox24.Location = New System.Drawing.Point(4, 221)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(344, 107)
        Me.GroupBox24.TabIndex = 0
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Description"
        '
        'lblDescriptioneBayAccounts
        '
        Me.lblDescriptioneBayAccounts.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptioneBayAccounts.Name = "lblDescriptioneBayAccounts"
        Me.lblDescriptioneBayAccounts.Size = New System.Drawing.Size(320, 72)
        Me.lblDescriptioneBayAccounts.TabIndex = 5
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.GroupBox25)
        Me.TabPage13.Controls.Add(Me.GroupBox26)
        Me.TabPage13.Location = New System.Drawing.Point(4, 25)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(352, 331)
        Me.TabPage13.TabIndex = 17
        Me.TabPage13.Text = "Sounds"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.cboSoundsFilenames)
        Me.GroupBox25.Controls.Add(Me.Label17)
        Me.GroupBox25.Controls.Add(Me.cmdSoundsPlay)
        Me.GroupBox25.Controls.Add(Me.cmdSoundsBrowse)
        Me.GroupBox25.Controls.Add(Me.lstSoundsProgramEvents)
        Me.GroupBox25.Controls.Add(Me.cmdSoundsNew)
        Me.GroupBox25.Controls.Add(Me.cmdSoundsDelete)
        Me.GroupBox25.Controls.Add(Me.Label16)
        Me.GroupBox25.Controls.Add(Me.Label5)
        Me.GroupBox25.Controls.Add(Me.cboSoundsScheme)
        Me.GroupBox25.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(344, 262)
        Me.GroupBox25.TabIndex = 0
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Sounds"
        '
        'cboSoundsFilenames
        '
        Me.cboSoundsFilenames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundsFilenames.Location = New System.Drawing.Point(16, 226)
        Me.cboSoundsFilenames.Name = "cboSoundsFilenames"
        Me.cboSoundsFilenames.Size = New System.Drawing.Size(208, 21)
        Me.cboSoundsFilenames.Sorted = True
        Me.cboSoundsFilenames.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(16, 210)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Sound"
        '
        'cmdSoundsPlay
        '
        Me.cmdSoundsPlay.Image = CType(resources.GetObject("cmdSoundsPlay.Image"), System.Drawing.Image)
        Me.cmdSoundsPlay.Location = New System.Drawing.Point(232, 225)
        Me.cmdSoundsPlay.Name = "cmdSoundsPlay"
        Me.cmdSoundsPlay.Size = New System.Drawing.Size(26, 23)
        Me.cmdSoundsPlay.TabIndex = 5
        '
        'cmdSoundsBrowse
        '
        Me.cmdSoundsBrowse.Location = New System.Drawing.Point(264, 225)
        Me.cmdSoundsBrowse.Name = "cmdSoundsBrowse"
        Me.cmdSoundsBrowse.Size = New System.Drawing.Size(64, 23)
        Me.cmdSoundsBrowse.TabIndex = 6
        Me.cmdSoundsBrowse.Text = "Browse..."
        '
        'lstSoundsProgramEvents
        '
        Me.lstSoundsProgramEvents.FullRowSelect = True
        Me.lstSoundsProgramEvents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSoundsProgramEvents.HideSelection = False
        Me.lstSoundsProgramEvents.Location = New System.Drawing.Point(16, 109)
        Me.lstSoundsProgramEvents.Name = "lstSoundsProgramEvents"
        Me.lstSoundsProgramEvents.Size = New System.Drawing.Size(312, 89)
        Me.lstSoundsProgramEvents.SmallImageList = Me.imgProgramEvents
        Me.lstSoundsProgramEvents.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstSoundsProgramEvents.TabIndex = 3
        Me.lstSoundsProgramEvents.UseCompatibleStateImageBehavior = False
        Me.lstSoundsProgramEvents.View = System.Windows.Forms.View.Details
        '
        'cmdSoundsNew
        '
        Me.cmdSoundsNew.Location = New System.Drawing.Point(192, 67)
        Me.cmdSoundsNew.Name = "cmdSoundsNew"
        Me.cmdSoundsNew.Size = New System.Drawing.Size(64, 23)
        Me.cmdSoundsNew.TabIndex = 1
        Me.cmdSoundsNew.Text = "Create..."
        '
        'cmdSoundsDelete
        '
        Me.cmdSoundsDelete.Location = New System.Drawing.Point(264, 67)
        Me.cmdSoundsDelete.Name = "cmdSoundsDelete"
        Me.cmdSoundsDelete.Size = New System.Drawing.Size(64, 23)
        Me.cmdSoundsDelete.TabIndex = 2
        Me.cmdSoundsDelete.Text = "Delete"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(16, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(83, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Program Events"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Scheme"
        '
        'cboSoundsScheme
        '
        Me.cboSoundsScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoundsScheme.Location = New System.Drawing.Point(16, 40)
        Me.cboSoundsScheme.Name = "cboSoundsScheme"
        Me.cboSoundsScheme.Size = New System.Drawing.Size(312, 21)
        Me.cboSoundsScheme.Sorted = True
        Me.cboSoundsScheme.TabIndex = 0
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.lblDescriptionSounds)
        Me.GroupBox26.Location = New System.Drawing.Point(4, 272)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(344, 56)
        Me.GroupBox26.TabIndex = 20
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Description"
        '
        'lblDescriptionSounds
        '
        Me.lblDescriptionSounds.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionSounds.Name = "lblDescriptionSounds"
        Me.lblDescriptionSounds.Size = New System.Drawing.Size(320, 32)
        Me.lblDescriptionSounds.TabIndex = 5
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox19)
        Me.TabPage9.Controls.Add(Me.GroupBox27)
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(352, 331)
        Me.TabPage9.TabIndex = 19
        Me.TabPage9.Text = "Feedback Comments"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.lblDescriptionFeedback)
        Me.GroupBox19.Location = New System.Drawing.Point(4, 240)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(344, 88)
        Me.GroupBox19.TabIndex = 19
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Description"
        '
        'lblDescriptionFeedback
        '
        Me.lblDescriptionFeedback.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionFeedback.Name = "lblDescriptionFeedback"
        Me.lblDescriptionFeedback.Size = New System.Drawing.Size(320, 64)
        Me.lblDescriptionFeedback.TabIndex = 5
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.cmdCommentsDefaults)
        Me.GroupBox27.Controls.Add(Me.lstComments)
        Me.GroupBox27.Controls.Add(Me.chkUseRandomFeedbackComments)
        Me.GroupBox27.Controls.Add(Me.cmdCommentAdd)
        Me.GroupBox27.Controls.Add(Me.cmdCommentRemove)
        Me.GroupBox27.Controls.Add(Me.cmdCommentModify)
        Me.GroupBox27.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(344, 230)
        Me.GroupBox27.TabIndex = 18
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Feedback Comments"
        '
        'cmdCommentsDefaults
        '
        Me.cmdCommentsDefaults.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCommentsDefaults.Location = New System.Drawing.Point(240, 160)
        Me.cmdCommentsDefaults.Name = "cmdCommentsDefaults"
        Me.cmdCommentsDefaults.Size = New System.Drawing.Size(96, 24)
        Me.cmdCommentsDefaults.TabIndex = 4
        Me.cmdCommentsDefaults.Text = "Restore Defaults"
        '
        'lstComments
        '
        Me.lstComments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstComments.FullRowSelect = True
        Me.lstComments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstComments.HideSelection = False
        Me.lstComments.Location = New System.Drawing.Point(8, 16)
        Me.lstComments.MultiSelect = False
        Me.lstComments.Name = "lstComments"
        Me.lstComments.Size = New System.Drawing.Size(328, 132)
        Me.lstComments.TabIndex = 0
        Me.lstComments.UseCompatibleStateImageBehavior = False
        Me.lstComments.View = System.Windows.Forms.View.Details
        '
        'chkUseRandomFeedbackComments
        '
        Me.chkUseRandomFeedbackComments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseRandomFeedbackComments.Location = New System.Drawing.Point(8, 203)
        Me.chkUseRandomFeedbackComments.Name = "chkUseRandomFeedbackComments"
        Me.chkUseRandomFeedbackComments.Size = New System.Drawing.Size(296, 16)
        Me.chkUseRandomFeedbackComments.TabIndex = 5
        Me.chkUseRandomFeedbackComments.Text = " Use any comment in the list at random"
        '
        'cmdCommentAdd
        '
        Me.cmdCommentAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCommentAdd.Location = New System.Drawing.Point(8, 160)
        Me.cmdCommentAdd.Name = "cmdCommentAdd"
        Me.cmdCommentAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdCommentAdd.TabIndex = 1
        Me.cmdCommentAdd.Text = "Add"
        '
        'cmdCommentRemove
        '
        Me.cmdCommentRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCommentRemove.Location = New System.Drawing.Point(80, 160)
        Me.cmdCommentRemove.Name = "cmdCommentRemove"
        Me.cmdCommentRemove.Size = New System.Drawing.Size(64, 24)
        Me.cmdCommentRemove.TabIndex = 2
        Me.cmdCommentRemove.Text = "Remove"
        '
        'cmdCommentModify
        '
        Me.cmdCommentModify.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCommentModify.Location = New System.Drawing.Point(152, 160)
        Me.cmdCommentModify.Name = "cmdCommentModify"
        Me.cmdCommentModify.Size = New System.Drawing.Size(64, 24)
        Me.cmdCommentModify.TabIndex = 3
        Me.cmdCommentModify.Text = "Modify"
        '
        'Pane
        '
        Me.Pane.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.Pane.Controls.Add(Me.TabPage18)
        Me.Pane.Controls.Add(Me.TabPage16)
        Me.Pane.Controls.Add(Me.TabPage9)
        Me.Pane.Controls.Add(Me.TabPage7)
        Me.Pane.Controls.Add(Me.TabPage14)
        Me.Pane.Controls.Add(Me.TabPage15)
        Me.Pane.Controls.Add(Me.TabPage13)
        Me.Pane.Controls.Add(Me.TabPage6)
        Me.Pane.Controls.Add(Me.TabPage2)
        Me.Pane.Controls.Add(Me.TabPage8)
        Me.Pane.Controls.Add(Me.TabPage11)
        Me.Pane.Controls.Add(Me.TabPage1)
        Me.Pane.Controls.Add(Me.TabPage10)
        Me.Pane.Controls.Add(Me.TabPage3)
        Me.Pane.Controls.Add(Me.TabPage17)
        Me.Pane.Controls.Add(Me.TabPage4)
        Me.Pane.Controls.Add(Me.TabPage5)
        Me.Pane.Controls.Add(Me.TabPage12)
        Me.Pane.Controls.Add(Me.TabPage19)
        Me.Pane.ItemSize = New System.Drawing.Size(20, 21)
        Me.Pane.Location = New System.Drawing.Point(152, 0)
        Me.Pane.Name = "Pane"
        Me.Pane.SelectedIndex = 0
        Me.Pane.Size = New System.Drawing.Size(360, 360)
        Me.Pane.TabIndex = 1
        Me.Pane.TabStop = False
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.GroupBox38)
        Me.TabPage18.Controls.Add(Me.GroupBox37)
        Me.TabPage18.Location = New System.Drawing.Point(4, 25)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(352, 331)
        Me.TabPage18.TabIndex = 25
        Me.TabPage18.Text = "Blacklist"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.lblDescriptionBlacklist)
        Me.GroupBox38.Location = New System.Drawing.Point(4, 240)
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.Size = New System.Drawing.Size(344, 88)
        Me.GroupBox38.TabIndex = 18
        Me.GroupBox38.TabStop = False
        Me.GroupBox38.Text = "Description"
        '
        'lblDescriptionBlacklist
        '
        Me.lblDescriptionBlacklist.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionBlacklist.Name = "lblDescriptionBlacklist"
        Me.lblDescriptionBlacklist.Size = New System.Drawing.Size(320, 64)
        Me.lblDescriptionBlacklist.TabIndex = 5
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.lstBlacklist)
        Me.GroupBox37.Controls.Add(Me.cmdBlacklistAdd)
        Me.GroupBox37.Controls.Add(Me.cmdBlacklistRemove)
        Me.GroupBox37.Controls.Add(Me.cmdBlacklistModify)
        Me.GroupBox37.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.Size = New System.Drawing.Size(344, 230)
        Me.GroupBox37.TabIndex = 17
        Me.GroupBox37.TabStop = False
        Me.GroupBox37.Text = "Blacklist"
        '
        'lstBlacklist
        '
        Me.lstBlacklist.FullRowSelect = True
        Me.lstBlacklist.HideSelection = False
        Me.lstBlacklist.Location = New System.Drawing.Point(8, 16)
        Me.lstBlacklist.MultiSelect = False
        Me.lstBlacklist.Name = "lstBlacklist"
        Me.lstBlacklist.Size = New System.Drawing.Size(328, 168)
        Me.lstBlacklist.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstBlacklist.TabIndex = 0
        Me.lstBlacklist.UseCompatibleStateImageBehavior = False
        Me.lstBlacklist.View = System.Windows.Forms.View.Details
        '
        'cmdBlacklistAdd
        '
        Me.cmdBlacklistAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBlacklistAdd.Location = New System.Drawing.Point(128, 190)
        Me.cmdBlacklistAdd.Name = "cmdBlacklistAdd"
        Me.cmdBlacklistAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdBlacklistAdd.TabIndex = 1
        Me.cmdBlacklistAdd.Text = "Add"
        '
        'cmdBlacklistRemove
        '
        Me.cmdBlacklistRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBlacklistRemove.Location = New System.Drawing.Point(200, 190)
        Me.cmdBlacklistRemove.Name = "cmdBlacklistRemove"
        Me.cmdBlacklistRemove.Size = New System.Drawing.Size(64, 24)
        Me.cmdBlacklistRemove.TabIndex = 2
        Me.cmdBlacklistRemove.Text = "Remove"
        '
        'cmdBlacklistModify
        '
        Me.cmdBlacklistModify.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBlacklistModify.Location = New System.Drawing.Point(272, 190)
        Me.cmdBlacklistModify.Name = "cmdBlacklistModify"
        Me.cmdBlacklistModify.Size = New System.Drawing.Size(64, 24)
        Me.cmdBlacklistModify.TabIndex = 3
        Me.cmdBlacklistModify.Text = "Modify"
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.GroupBox36)
        Me.TabPage16.Controls.Add(Me.GroupBox34)
        Me.TabPage16.Location = New System.Drawing.Point(4, 25)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(352, 331)
        Me.TabPage16.TabIndex = 23
        Me.TabPage16.Text = "Email"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'GroupBox36
        '
        Me.GroupBox36.Controls.Add(Me.lblDescriptionEmail)
        Me.GroupBox36.Location = New System.Drawing.Point(4, 248)
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.Size = New System.Drawing.Size(344, 80)
        Me.GroupBox36.TabIndex = 19
        Me.GroupBox36.TabStop = False
        Me.GroupBox36.Text = "Description"
        '
        'lblDescriptionEmail
        '
        Me.lblDescriptionEmail.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionEmail.Name = "lblDescriptionEmail"
        Me.lblDescriptionEmail.Size = New System.Drawing.Size(320, 60)
        Me.lblDescriptionEmail.TabIndex = 5
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.chkMailEnableSSL)
        Me.GroupBox34.Controls.Add(Me.Label10)
        Me.GroupBox34.Controls.Add(Me.txtEmailServerPort)
        Me.GroupBox34.Controls.Add(Me.chkUseOldEmailMethod)
        Me.GroupBox34.Controls.Add(Me.cmdTestMailServer)
        Me.GroupBox34.Controls.Add(Me.Label30)
        Me.GroupBox34.Controls.Add(Me.Label31)
        Me.GroupBox34.Controls.Add(Me.Label32)
        Me.GroupBox34.Controls.Add(Me.txtEmailServer)
        Me.GroupBox34.Controls.Add(Me.txtEmailPassword)
        Me.GroupBox34.Controls.Add(Me.txtEmailUsername)
        Me.GroupBox34.Controls.Add(Me.Label28)
        Me.GroupBox34.Controls.Add(Me.txtEmailAddress)
        Me.GroupBox34.Controls.Add(Me.Label29)
        Me.GroupBox34.Controls.Add(Me.txtEmailName)
        Me.GroupBox34.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.Size = New System.Drawing.Size(344, 240)
        Me.GroupBox34.TabIndex = 1
        Me.GroupBox34.TabStop = False
        Me.GroupBox34.Text = "Email"
        '
        'chkMailEnableSSL
        '
        Me.chkMailEnableSSL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMailEnableSSL.Location = New System.Drawing.Point(88, 179)
        Me.chkMailEnableSSL.Name = "chkMailEnableSSL"
        Me.chkMailEnableSSL.Size = New System.Drawing.Size(231, 18)
        Me.chkMailEnableSSL.TabIndex = 6
        Me.chkMailEnableSSL.Text = " This server requires a secure connection"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(11, 157)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 18)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Server Port:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmailServerPort
        '
        Me.txtEmailServerPort.Location = New System.Drawing.Point(88, 154)
        Me.txtEmailServerPort.Name = "txtEmailServerPort"
        Me.txtEmailServerPort.Size = New System.Drawing.Size(46, 21)
        Me.txtEmailServerPort.TabIndex = 5
        '
        'chkUseOldEmailMethod
        '
        Me.chkUseOldEmailMethod.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseOldEmailMethod.Location = New System.Drawing.Point(16, 214)
        Me.chkUseOldEmailMethod.Name = "chkUseOldEmailMethod"
        Me.chkUseOldEmailMethod.Size = New System.Drawing.Size(56, 18)
        Me.chkUseOldEmailMethod.TabIndex = 28
        Me.chkUseOldEmailMethod.Text = " Use the old method to send messages"
        Me.chkUseOldEmailMethod.Visible = False
        '
        'cmdTestMailServer
        '
        Me.cmdTestMailServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTestMailServer.Location = New System.Drawing.Point(248, 210)
        Me.cmdTestMailServer.Name = "cmdTestMailServer"
        Me.cmdTestMailServer.Size = New System.Drawing.Size(80, 24)
        Me.cmdTestMailServer.TabIndex = 7
        Me.cmdTestMailServer.Text = "Test Settings"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 109)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 16)
        Me.Label30.TabIndex = 32
        Me.Label30.Text = "Username:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 133)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 16)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Password:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 85)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 16)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Mail Server:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmailServer
        '
        Me.txtEmailServer.Location = New System.Drawing.Point(88, 83)
        Me.txtEmailServer.Name = "txtEmailServer"
        Me.txtEmailServer.Size = New System.Drawing.Size(240, 21)
        Me.txtEmailServer.TabIndex = 2
        '
        'txtEmailPassword
        '
        Me.txtEmailPassword.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.txtEmailPassword.Location = New System.Drawing.Point(88, 131)
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(108)
        Me.txtEmailPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtEmailPassword.TabIndex = 4
        '
        'txtEmailUsername
        '
        Me.txtEmailUsername.Location = New System.Drawing.Point(88, 107)
        Me.txtEmailUsername.Name = "txtEmailUsername"
        Me.txtEmailUsername.Size = New System.Drawing.Size(240, 21)
        Me.txtEmailUsername.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 50)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 16)
        Me.Label28.TabIndex = 23
        Me.Label28.Text = "Address:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(88, 48)
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(240, 21)
        Me.txtEmailAddress.TabIndex = 1
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 26)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 16)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "Name:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmailName
        '
        Me.txtEmailName.Location = New System.Drawing.Point(88, 24)
        Me.txtEmailName.Name = "txtEmailName"
        Me.txtEmailName.Size = New System.Drawing.Size(240, 21)
        Me.txtEmailName.TabIndex = 0
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.GroupBox30)
        Me.TabPage15.Controls.Add(Me.GroupBox31)
        Me.TabPage15.Location = New System.Drawing.Point(4, 25)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(352, 331)
        Me.TabPage15.TabIndex = 22
        Me.TabPage15.Text = "Advanced"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.lblDescriptionAdvanced)
        Me.GroupBox30.Location = New System.Drawing.Point(4, 96)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(344, 232)
        Me.GroupBox30.TabIndex = 14
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Description"
        '
        'lblDescriptionAdvanced
        '
        Me.lblDescriptionAdvanced.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionAdvanced.Name = "lblDescriptionAdvanced"
        Me.lblDescriptionAdvanced.Size = New System.Drawing.Size(320, 192)
        Me.lblDescriptionAdvanced.TabIndex = 5
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.chkAsianSupport)
        Me.GroupBox31.Controls.Add(Me.cboAdvancedTimeZoneOffset)
        Me.GroupBox31.Controls.Add(Me.Label26)
        Me.GroupBox31.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(344, 86)
        Me.GroupBox31.TabIndex = 13
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "Advanced"
        '
        'chkAsianSupport
        '
        Me.chkAsianSupport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAsianSupport.Location = New System.Drawing.Point(16, 56)
        Me.chkAsianSupport.Name = "chkAsianSupport"
        Me.chkAsianSupport.Size = New System.Drawing.Size(304, 16)
        Me.chkAsianSupport.TabIndex = 2
        Me.chkAsianSupport.Text = "  I am using Asian or Polish regional settings on my PC"
        '
        'cboAdvancedTimeZoneOffset
        '
        Me.cboAdvancedTimeZoneOffset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdvancedTimeZoneOffset.ItemHeight = 13
        Me.cboAdvancedTimeZoneOffset.Location = New System.Drawing.Point(232, 21)
        Me.cboAdvancedTimeZoneOffset.Name = "cboAdvancedTimeZoneOffset"
        Me.cboAdvancedTimeZoneOffset.Size = New System.Drawing.Size(64, 21)
        Me.cboAdvancedTimeZoneOffset.TabIndex = 1
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(16, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(206, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Manual offset in hours versus eBay clock:"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox13)
        Me.TabPage6.Controls.Add(Me.GroupBox15)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(352, 331)
        Me.TabPage6.TabIndex = 21
        Me.TabPage6.Text = "Grid"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label9)
        Me.GroupBox13.Controls.Add(Me.cboGridMiddleClick)
        Me.GroupBox13.Controls.Add(Me.lblGridTitle)
        Me.GroupBox13.Controls.Add(Me.chkColorGridBackgrounds)
        Me.GroupBox13.Controls.Add(Me.picGridColor)
        Me.GroupBox13.Controls.Add(Me.cboGridColor)
        Me.GroupBox13.Controls.Add(Me.lblGridText)
        Me.GroupBox13.Controls.Add(Me.Label23)
        Me.GroupBox13.Controls.Add(Me.cboLogLines)
        Me.GroupBox13.Controls.Add(Me.Label22)
        Me.GroupBox13.Controls.Add(Me.cboGridDoubleClick)
        Me.GroupBox13.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(344, 222)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Grid"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(142, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Action taken on middle-click:"
        '
        'cboGridMiddleClick
        '
        Me.cboGridMiddleClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGridMiddleClick.ItemHeight = 13
        Me.cboGridMiddleClick.Location = New System.Drawing.Point(168, 51)
        Me.cboGridMiddleClick.Name = "cboGridMiddleClick"
        Me.cboGridMiddleClick.Size = New System.Drawing.Size(160, 21)
        Me.cboGridMiddleClick.TabIndex = 1
        '
        'lblGridTitle
        '
        Me.lblGridTitle.AutoSize = True
        Me.lblGridTitle.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblGridTitle.Location = New System.Drawing.Point(110, 115)
        Me.lblGridTitle.Name = "lblGridTitle"
        Me.lblGridTitle.Size = New System.Drawing.Size(29, 13)
        Me.lblGridTitle.TabIndex = 11
        Me.lblGridTitle.Text = "Text"
        '
        'chkColorGridBackgrounds
        '
        Me.chkColorGridBackgrounds.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkColorGridBackgrounds.Location = New System.Drawing.Point(19, 92)
        Me.chkColorGridBackgrounds.Name = "chkColorGridBackgrounds"
        Me.chkColorGridBackgrounds.Size = New System.Drawing.Size(159, 19)
        Me.chkColorGridBackgrounds.TabIndex = 2
        Me.chkColorGridBackgrounds.Text = " Color item backgrounds"
        '
        'picGridColor
        '
        Me.picGridColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picGridColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picGridColor.ErrorImage = Nothing
        Me.picGridColor.Location = New System.Drawing.Point(288, 131)
        Me.picGridColor.Name = "picGridColor"
        Me.picGridColor.Size = New System.Drawing.Size(40, 21)
        Me.picGridColor.TabIndex = 6
        Me.picGridColor.TabStop = False
        '
        'cboGridColor
        '
        Me.cboGridColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGridColor.ItemHeight = 13
        Me.cboGridColor.Location = New System.Drawing.Point(113, 131)
        Me.cboGridColor.Name = "cboGridColor"
        Me.cboGridColor.Size = New System.Drawing.Size(167, 21)
        Me.cboGridColor.TabIndex = 3
        '
        'lblGridText
        '
        Me.lblGridText.AutoSize = True
        Me.lblGridText.Location = New System.Drawing.Point(41, 134)
        Me.lblGridText.Name = "lblGridText"
        Me.lblGridText.Size = New System.Drawing.Size(71, 13)
        Me.lblGridText.TabIndex = 4
        Me.lblGridText.Text = "Auctions that"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(16, 189)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(206, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Number of log entries to show on-screen:"
        '
        'cboLogLines
        '
        Me.cboLogLines.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLogLines.ItemHeight = 13
        Me.cboLogLines.Location = New System.Drawing.Point(232, 186)
        Me.cboLogLines.Name = "cboLogLines"
        Me.cboLogLines.Size = New System.Drawing.Size(48, 21)
        Me.cboLogLines.TabIndex = 4
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(144, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Action taken on double-click:"
        '
        'cboGridDoubleClick
        '
        Me.cboGridDoubleClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGridDoubleClick.ItemHeight = 13
        Me.cboGridDoubleClick.Location = New System.Drawing.Point(168, 21)
        Me.cboGridDoubleClick.Name = "cboGridDoubleClick"
        Me.cboGridDoubleClick.Size = New System.Drawing.Size(160, 21)
        Me.cboGridDoubleClick.TabIndex = 0
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.lblDescriptionGrid)
        Me.GroupBox15.Location = New System.Drawing.Point(4, 230)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(344, 98)
        Me.GroupBox15.TabIndex = 22
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Description"
        '
        'lblDescriptionGrid
        '
        Me.lblDescriptionGrid.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionGrid.Name = "lblDescriptionGrid"
        Me.lblDescriptionGrid.Size = New System.Drawing.Size(320, 78)
        Me.lblDescriptionGrid.TabIndex = 5
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.GroupBox33)
        Me.TabPage17.Controls.Add(Me.GroupBox32)
        Me.TabPage17.Location = New System.Drawing.Point(4, 25)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(352, 331)
        Me.TabPage17.TabIndex = 24
        Me.TabPage17.Text = "Text Messaging"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.lblDescriptionTextMessaging)
        Me.GroupBox33.Location = New System.Drawing.Point(4, 160)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(344, 168)
        Me.GroupBox33.TabIndex = 21
        Me.GroupBox33.TabStop = False
        Me.GroupBox33.Text = "Description"
        '
        'lblDescriptionTextMessaging
        '
        Me.lblDescriptionTextMessaging.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionTextMessaging.Name = "lblDescriptionTextMessaging"
        Me.lblDescriptionTextMessaging.Size = New System.Drawing.Size(320, 120)
        Me.lblDescriptionTextMessaging.TabIndex = 5
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.lblTextMessagingEmail)
        Me.GroupBox32.Controls.Add(Me.txtCellularEmail)
        Me.GroupBox32.Controls.Add(Me.cmdTestSMS)
        Me.GroupBox32.Controls.Add(Me.Label25)
        Me.GroupBox32.Controls.Add(Me.cboCellularProvider)
        Me.GroupBox32.Controls.Add(Me.Label27)
        Me.GroupBox32.Controls.Add(Me.txtCellularNumber)
        Me.GroupBox32.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(344, 150)
        Me.GroupBox32.TabIndex = 1
        Me.GroupBox32.TabStop = False
        Me.GroupBox32.Text = "Text Messaging"
        '
        'lblTextMessagingEmail
        '
        Me.lblTextMessagingEmail.Location = New System.Drawing.Point(8, 52)
        Me.lblTextMessagingEmail.Name = "lblTextMessagingEmail"
        Me.lblTextMessagingEmail.Size = New System.Drawing.Size(72, 16)
        Me.lblTextMessagingEmail.TabIndex = 22
        Me.lblTextMessagingEmail.Text = "Email:"
        Me.lblTextMessagingEmail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCellularEmail
        '
        Me.txtCellularEmail.Location = New System.Drawing.Point(88, 50)
        Me.txtCellularEmail.Name = "txtCellularEmail"
        Me.txtCellularEmail.Size = New System.Drawing.Size(240, 21)
        Me.txtCellularEmail.TabIndex = 1
        '
        'cmdTestSMS
        '
        Me.cmdTestSMS.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTestSMS.Location = New System.Drawing.Point(248, 112)
        Me.cmdTestSMS.Name = "cmdTestSMS"
        Me.cmdTestSMS.Size = New System.Drawing.Size(80, 24)
        Me.cmdTestSMS.TabIndex = 3
        Me.cmdTestSMS.Text = "Test Settings"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 26)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 16)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "Provider:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCellularProvider
        '
        Me.cboCellularProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCellularProvider.ItemHeight = 13
        Me.cboCellularProvider.Location = New System.Drawing.Point(88, 24)
        Me.cboCellularProvider.Name = "cboCellularProvider"
        Me.cboCellularProvider.Size = New System.Drawing.Size(240, 21)
        Me.cboCellularProvider.Sorted = True
        Me.cboCellularProvider.TabIndex = 0
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 82)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 16)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Number:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCellularNumber
        '
        Me.txtCellularNumber.Location = New System.Drawing.Point(88, 80)
        Me.txtCellularNumber.Name = "txtCellularNumber"
        Me.txtCellularNumber.Size = New System.Drawing.Size(120, 21)
        Me.txtCellularNumber.TabIndex = 2
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.GroupBox17)
        Me.TabPage19.Controls.Add(Me.GroupBox35)
        Me.TabPage19.Location = New System.Drawing.Point(4, 25)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(352, 331)
        Me.TabPage19.TabIndex = 26
        Me.TabPage19.Text = "Seller Feedback"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.lblDescriptionSellerFeedback)
        Me.GroupBox17.Location = New System.Drawing.Point(4, 103)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(344, 225)
        Me.GroupBox17.TabIndex = 1
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Description"
        '
        'lblDescriptionSellerFeedback
        '
        Me.lblDescriptionSellerFeedback.Location = New System.Drawing.Point(8, 16)
        Me.lblDescriptionSellerFeedback.Name = "lblDescriptionSellerFeedback"
        Me.lblDescriptionSellerFeedback.Size = New System.Drawing.Size(320, 168)
        Me.lblDescriptionSellerFeedback.TabIndex = 5
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.lblSellerFeedback2)
        Me.GroupBox35.Controls.Add(Me.chkUseMinimumSellerFeedbackCheck)
        Me.GroupBox35.Controls.Add(Me.lblSellerFeedback1)
        Me.GroupBox35.Controls.Add(Me.txtMinimumSellerFeedback)
        Me.GroupBox35.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(344, 95)
        Me.GroupBox35.TabIndex = 0
        Me.GroupBox35.TabStop = False
        Me.GroupBox35.Text = "Seller Feedback"
        '
        'lblSellerFeedback2
        '
        Me.lblSellerFeedback2.AutoSize = True
        Me.lblSellerFeedback2.Enabled = False
        Me.lblSellerFeedback2.Location = New System.Drawing.Point(314, 59)
        Me.lblSellerFeedback2.Name = "lblSellerFeedback2"
        Me.lblSellerFeedback2.Size = New System.Drawing.Size(18, 13)
        Me.lblSellerFeedback2.TabIndex = 20
        Me.lblSellerFeedback2.Text = "%"
        Me.lblSellerFeedback2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseMinimumSellerFeedbackCheck
        '
        Me.chkUseMinimumSellerFeedbackCheck.AutoSize = True
        Me.chkUseMinimumSellerFeedbackCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkUseMinimumSellerFeedbackCheck.Location = New System.Drawing.Point(17, 29)
        Me.chkUseMinimumSellerFeedbackCheck.Name = "chkUseMinimumSellerFeedbackCheck"
        Me.chkUseMinimumSellerFeedbackCheck.Size = New System.Drawing.Size(327, 18)
        Me.chkUseMinimumSellerFeedbackCheck.TabIndex = 0
        Me.chkUseMinimumSellerFeedbackCheck.Text = " Show a warning if the seller's feedback percentage is too low"
        '
        'lblSellerFeedback1
        '
        Me.lblSellerFeedback1.AutoSize = True
        Me.lblSellerFeedback1.Enabled = False
        Me.lblSellerFeedback1.Location = New System.Drawing.Point(36, 59)
        Me.lblSellerFeedback1.Name = "lblSellerFeedback1"
        Me.lblSellerFeedback1.Size = New System.Drawing.Size(169, 13)
        Me.lblSellerFeedback1.TabIndex = 18
        Me.lblSellerFeedback1.Text = "Minimum Seller Positive Feedback:"
        Me.lblSellerFeedback1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMinimumSellerFeedback
        '
        Me.txtMinimumSellerFeedback.Enabled = False
        Me.txtMinimumSellerFeedback.Location = New System.Drawing.Point(280, 56)
        Me.txtMinimumSellerFeedback.Name = "txtMinimumSellerFeedback"
        Me.txtMinimumSellerFeedback.Size = New System.Drawing.Size(33, 21)
        Me.txtMinimumSellerFeedback.TabIndex = 1
        '
        'ToolTipAuctions
        '
        Me.ToolTipAuctions.AutomaticDelay = 1500
        Me.ToolTipAuctions.AutoPopDelay = 6000
        Me.ToolTipAuctions.InitialDelay = 1500
        Me.ToolTipAuctions.ReshowDelay = 300
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(436, 352)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(72, 24)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        '
        'chkShowPropertiesAuctionGrabber
        '
        Me.chkShowPropertiesAuctionGrabber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowPropertiesAuctionGrabber.Location = New System.Drawing.Point(16, 169)
        Me.chkShowPropertiesAuctionGrabber.Name = "chkShowPropertiesAuctionGrabber"
        Me.chkShowPropertiesAuctionGrabber.Size = New System.Drawing.Size(304, 16)
        Me.chkShowPropertiesAuctionGrabber.TabIndex = 5
        Me.chkShowPropertiesAuctionGrabber.Text = " Show properties after using AuctionGrabber"
        '
        'frmSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(514, 384)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.lblHide)
        Me.Controls.Add(Me.Pane)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.treeOptions)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox29.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.Pane.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox37.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        CType(Me.picGridColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.TabPage19.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
