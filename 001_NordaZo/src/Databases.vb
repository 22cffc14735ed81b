' Keeps all of the program's saved data in one in-memory DataSet that is loaded from and written
' to NordaZo.xml in the application's base directory. OpenDatabase first builds every table and
' column in code. It then either reads the existing file into that layout and fills missing values
' with CheckForNewFields, or seeds a new database through DefaultSettings and DefaultComments and
' writes it out at once. SeekRecord and DeleteRecord give callers case-insensitive lookup and
' removal by a field value, and SaveDatabase writes the current state back along with its schema.
' Every member works on the shared NordaZoDataset field, and changes made in memory reach the disk
' only when SaveDatabase runs.
Imports System.IO

''' <summary>
''' NordaZoDataset is Nothing until OpenDatabase runs, so OpenDatabase must be called before
''' any other member here.
''' </summary>
Module Databases

    'NordaZoDataset holds a list of everything in NordaZo
    Public NordaZoDataset As System.Data.DataSet

    'OpenDatabase opens the database file if it exists
    'otherwise, a default file is created and opened
    Public Sub OpenDatabase()

        ' A new DataSet is created on every call, so calling OpenDatabase a second time throws
        ' away the current one and any unsaved changes, then reloads from disk. The name "NordaZo"
        ' becomes the root element of the XML that WriteXml produces.
        NordaZoDataset = New System.Data.DataSet("NordaZo")

        ' Money amounts, counts and quantities in Auctions are declared as strings, so callers
        ' must convert them before doing arithmetic. Only Closes is a DateTime, and the flag
        ' columns are Booleans. The order of the Add calls below sets each column's index within
        ' the table.
        Dim AuctionsTable As System.Data.DataTable
        AuctionsTable = New System.Data.DataTable("Auctions")
        NordaZoDataset.Tables.Add(AuctionsTable)
        AuctionsTable.Columns.Add("ItemNumber", GetType(System.String))
        AuctionsTable.Columns.Add("Title", GetType(System.String))
        AuctionsTable.Columns.Add("Closes", GetType(System.DateTime))
        AuctionsTable.Columns.Add("Seller", GetType(System.String))
        AuctionsTable.Columns.Add("MinimumBid", GetType(System.String))
        AuctionsTable.Columns.Add("NumberOfBids", GetType(System.String))
        AuctionsTable.Columns.Add("Notes", GetType(System.String))
        AuctionsTable.Columns.Add("HighBidder", GetType(System.String))
        AuctionsTable.Columns.Add("Tab", GetType(System.String))
        AuctionsTable.Columns.Add("BuyItNowPrice", GetType(System.String))
        AuctionsTable.Columns.Add("Quantity", GetType(System.String))
        AuctionsTable.Columns.Add("Shipping", GetType(System.String))
        AuctionsTable.Columns.Add("CurrentBid", GetType(System.String))
        AuctionsTable.Columns.Add("StartingBid", GetType(System.String))
        AuctionsTable.Columns.Add("DutchBidders", GetType(System.String))
        AuctionsTable.Columns.Add("Bidders", GetType(System.String))
        AuctionsTable.Columns.Add("eBayMotors", GetType(System.Boolean))
        AuctionsTable.Columns.Add("Reserve", GetType(System.Boolean))
        AuctionsTable.Columns.Add("ReserveMet", GetType(System.Boolean))
        AuctionsTable.Columns.Add("ImmediatePaymentRequired", GetType(System.Boolean))
        AuctionsTable.Columns.Add("Feedback", GetType(System.String))
        AuctionsTable.Columns.Add("Adult", GetType(System.Boolean))
        AuctionsTable.Columns.Add("WarnedEndingSoon", GetType(System.Boolean))
        AuctionsTable.Columns.Add("DSTWarning", GetType(System.Boolean))
        AuctionsTable.Columns.Add("MyBidAmount", GetType(System.String))
        AuctionsTable.Columns.Add("MyBidQuantity", GetType(System.String))
        AuctionsTable.Columns.Add("MyBidSecondsLeft", GetType(System.String))
        AuctionsTable.Columns.Add("MyBidCurrency", GetType(System.String))
        AuctionsTable.Columns.Add("BidOnItem", GetType(System.Boolean))
        AuctionsTable.Columns.Add("BidOnItem2", GetType(System.Boolean))
        AuctionsTable.Columns.Add("BiddingAccount", GetType(System.String))
        AuctionsTable.Columns.Add("BidLogic", GetType(System.String))
        AuctionsTable.Columns.Add("BidLogicUseOr", GetType(System.Boolean))
        AuctionsTable.Columns.Add("ShutdownWindows", GetType(System.Boolean))
        AuctionsTable.Columns.Add("TrackingNumber", GetType(System.String))
        AuctionsTable.Columns.Add("TrackingCompany", GetType(System.String))
        AuctionsTable.Columns.Add("Uiid", GetType(System.String))
        AuctionsTable.Columns.Add("ConfirmationKey", GetType(System.String))
        AuctionsTable.Columns.Add("Stok", GetType(System.String))
        AuctionsTable.Columns.Add("Srt", GetType(System.String))
        AuctionsTable.Columns.Add("FinalUpdate", GetType(System.Boolean))
        AuctionsTable.Columns.Add("PrepareToBid", GetType(System.Boolean))
        AuctionsTable.Columns.Add("Changed", GetType(System.Boolean))
        AuctionsTable.Columns.Add("SellerName", GetType(System.String))
        AuctionsTable.Columns.Add("SellerStreetAddress", GetType(System.String))
        AuctionsTable.Columns.Add("SellerCity", GetType(System.String))
        AuctionsTable.Columns.Add("SellerState", GetType(System.String))
        AuctionsTable.Columns.Add("SellerZIPCode", GetType(System.String))
        AuctionsTable.Columns.Add("SellerEmailAddress", GetType(System.String))
        AuctionsTable.Columns.Add("PurchaseStatus", GetType(System.String))
        AuctionsTable.Columns.Add("PurchasePaymentSent", GetType(System.String))
        AuctionsTable.Columns.Add("PurchaseItemReceived", GetType(System.String))
        AuctionsTable.Columns.Add("PurchasePaymentMethod", GetType(System.String))
        AuctionsTable.Columns.Add("PurchaseTrackingNumber", GetType(System.String))
        AuctionsTable.Columns.Add("PurchaseNotes", GetType(System.String))
        AuctionsTable.Columns.Add("ExpensesQuantity", GetType(System.String))
        AuctionsTable.Columns.Add("ExpensesMyBid", GetType(System.String))
        AuctionsTable.Columns.Add("ExpensesShipping", GetType(System.String))
        AuctionsTable.Columns.Add("ExpensesInsurance", GetType(System.String))
        AuctionsTable.Columns.Add("ExpensesSalesTax", GetType(System.String))

        ' Searches pairs a Name with a URL. There is no key or uniqueness constraint, so duplicate
        ' names can be stored, and SeekRecord then returns only the first of them.
        Dim SearchesTable As System.Data.DataTable
        SearchesTable = New System.Data.DataTable("Searches")
        NordaZoDataset.Tables.Add(SearchesTable)
        SearchesTable.Columns.Add("Name", GetType(System.String))
        SearchesTable.Columns.Add("URL", GetType(System.String))

        ' Columns is filled in DefaultSettings from the GUI default arrays. Width is kept as text,
        ' so CheckForNewFields compares it as the string "38" rather than as a number.
        Dim ColumnsTable As System.Data.DataTable
        ColumnsTable = New System.Data.DataTable("Columns")
        NordaZoDataset.Tables.Add(ColumnsTable)
        ColumnsTable.Columns.Add("Name", GetType(System.String))
        ColumnsTable.Columns.Add("Width", GetType(System.String))

        ' Comments is a single-column list of strings, seeded with six entries by DefaultComments.
        Dim CommentsTable As System.Data.DataTable
        CommentsTable = New System.Data.DataTable("Comments")
        NordaZoDataset.Tables.Add(CommentsTable)
        CommentsTable.Columns.Add("Comment", GetType(System.String))

        ' DirectionSortOrder is the only numeric column in Tabs. It holds a SortOrder value as an
        ' Int32, so SortOrder.Ascending is stored as 1.
        Dim TabsTable As System.Data.DataTable
        TabsTable = New System.Data.DataTable("Tabs")
        NordaZoDataset.Tables.Add(TabsTable)
        TabsTable.Columns.Add("Name", GetType(System.String))
        TabsTable.Columns.Add("ClosedTab", GetType(System.String))
        TabsTable.Columns.Add("ColumnSortOrder", GetType(System.String))
        TabsTable.Columns.Add("DirectionSortOrder", GetType(System.Int32))

        ' Nothing here enforces unique UserID values. When DefaultUserID is missing from a loaded
        ' file, CheckForNewFields fills it from the first row of this table.
        Dim UsersTable As System.Data.DataTable
        UsersTable = New System.Data.DataTable("Users")
        NordaZoDataset.Tables.Add(UsersTable)
        UsersTable.Columns.Add("UserID", GetType(System.String))
        UsersTable.Columns.Add("Password", GetType(System.String))
        UsersTable.Columns.Add("Cookies", GetType(System.String))
        UsersTable.Columns.Add("AdultLogin", GetType(System.Boolean))
        UsersTable.Columns.Add("PositiveFeedback", GetType(System.String))
        UsersTable.Columns.Add("NegativeFeedback", GetType(System.String))

        ' Blacklist gets no default rows, so it starts empty in a new database.
        Dim BlacklistTable As System.Data.DataTable
        BlacklistTable = New System.Data.DataTable("Blacklist")
        NordaZoDataset.Tables.Add(BlacklistTable)
        BlacklistTable.Columns.Add("UserID", GetType(System.String))
        BlacklistTable.Columns.Add("Reason", GetType(System.String))

        ' Settings is used as a single-row table: every read and default in this module goes
        ' through Rows(0). The color columns are strings that hold ARGB integers written as text.
        Dim SettingsTable As System.Data.DataTable
        SettingsTable = New System.Data.DataTable("Settings")
        NordaZoDataset.Tables.Add(SettingsTable)
        SettingsTable.Columns.Add("ShowSplashScreen", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseAuctionGrabber", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseSearchGrabber", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseAutomaticBackups", GetType(System.Boolean))
        SettingsTable.Columns.Add("ConvertTitlesToLowercase", GetType(System.Boolean))
        SettingsTable.Columns.Add("DownloadMHTFilesBuyer", GetType(System.Boolean))
        SettingsTable.Columns.Add("DownloadMHTFilesSeller", GetType(System.Boolean))
        SettingsTable.Columns.Add("CheckIfAlreadyRunning", GetType(System.Boolean))
        SettingsTable.Columns.Add("NotifyEmail", GetType(System.Boolean))
        SettingsTable.Columns.Add("NotifySMS", GetType(System.Boolean))
        SettingsTable.Columns.Add("PromptMode", GetType(System.Boolean))
        SettingsTable.Columns.Add("CheckForUpdates", GetType(System.Boolean))
        SettingsTable.Columns.Add("CheckForNews", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseDesktopAlerts", GetType(System.Boolean))
        SettingsTable.Columns.Add("CheckFeedback", GetType(System.Boolean))
        SettingsTable.Columns.Add("SafeMode", GetType(System.Boolean))
        SettingsTable.Columns.Add("WarnIfEndingSoon", GetType(System.Boolean))
        SettingsTable.Columns.Add("GridDoubleClick", GetType(System.String))
        SettingsTable.Columns.Add("GridMiddleClick", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorBidding", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorBiddingWillLose", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorWon", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorLost", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorClosed", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorBlacklist", GetType(System.String))
        SettingsTable.Columns.Add("GridBackgroundColorWonReserveNotMet", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorNormal", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorBidding", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorBiddingWillLose", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorWon", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorLost", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorClosed", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorBlacklist", GetType(System.String))
        SettingsTable.Columns.Add("GridTextColorWonReserveNotMet", GetType(System.String))
        SettingsTable.Columns.Add("ColorGridBackgrounds", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseProxyServer", GetType(System.Boolean))
        SettingsTable.Columns.Add("ProxyAddress", GetType(System.String))
        SettingsTable.Columns.Add("ProxyPort", GetType(System.String))
        SettingsTable.Columns.Add("ProxyUsername", GetType(System.String))
        SettingsTable.Columns.Add("ProxyPassword", GetType(System.String))
        SettingsTable.Columns.Add("ProxyDomain", GetType(System.String))
        SettingsTable.Columns.Add("UseWebServer", GetType(System.Boolean))
        SettingsTable.Columns.Add("WebServerAddress", GetType(System.String))
        SettingsTable.Columns.Add("WebServerPort", GetType(System.String))
        SettingsTable.Columns.Add("WebServerUsername", GetType(System.String))
        SettingsTable.Columns.Add("WebServerPassword", GetType(System.String))
        SettingsTable.Columns.Add("UseRandomFeedbackComments", GetType(System.Boolean))
        SettingsTable.Columns.Add("SoundScheme", GetType(System.String))
        SettingsTable.Columns.Add("DefaultTab", GetType(System.String))
        SettingsTable.Columns.Add("StartupTab", GetType(System.String))
        SettingsTable.Columns.Add("DefaultBidSecondsLeft", GetType(System.String))
        SettingsTable.Columns.Add("ZIPCode", GetType(System.String))
        SettingsTable.Columns.Add("ShowProperties", GetType(System.Boolean))
        SettingsTable.Columns.Add("ShowPropertiesAuctionGrabber", GetType(System.Boolean))
        SettingsTable.Columns.Add("AutosetSnipe", GetType(System.Boolean))
        SettingsTable.Columns.Add("RegionName", GetType(System.String))
        SettingsTable.Columns.Add("ViewItemPageRegionName", GetType(System.String))
        SettingsTable.Columns.Add("UseOldInternetMethod", GetType(System.Boolean))
        SettingsTable.Columns.Add("AutomaticUpdates", GetType(System.Boolean))
        SettingsTable.Columns.Add("UpdateInterval", GetType(System.String))
        SettingsTable.Columns.Add("AutomaticSyncs", GetType(System.Boolean))
        SettingsTable.Columns.Add("SyncInterval", GetType(System.String))
        SettingsTable.Columns.Add("LastNewsCheck", GetType(System.DateTime))
        SettingsTable.Columns.Add("LastBackupCheck", GetType(System.DateTime))
        SettingsTable.Columns.Add("ColumnSortOrder", GetType(System.String))
        SettingsTable.Columns.Add("ScreenWidth", GetType(System.String))
        SettingsTable.Columns.Add("ScreenHeight", GetType(System.String))
        SettingsTable.Columns.Add("ScreenX", GetType(System.String))
        SettingsTable.Columns.Add("ScreenY", GetType(System.String))
        SettingsTable.Columns.Add("LogLines", GetType(System.String))
        SettingsTable.Columns.Add("RepairedArchives", GetType(System.Boolean))
        SettingsTable.Columns.Add("DisplayName", GetType(System.String))
        SettingsTable.Columns.Add("EmailAddress", GetType(System.String))
        SettingsTable.Columns.Add("MailServer", GetType(System.String))
        SettingsTable.Columns.Add("MailServerPort", GetType(System.String))
        SettingsTable.Columns.Add("EmailUsername", GetType(System.String))
        SettingsTable.Columns.Add("EmailPassword", GetType(System.String))
        SettingsTable.Columns.Add("MailEnableSSL", GetType(System.Boolean))
        SettingsTable.Columns.Add("UseOldEmailMethod", GetType(System.Boolean))
        SettingsTable.Columns.Add("CellularProvider", GetType(System.String))
        SettingsTable.Columns.Add("CellularNumber", GetType(System.String))
        SettingsTable.Columns.Add("CellularEmail", GetType(System.String))
        SettingsTable.Columns.Add("UseMinimumSellerFeedbackCheck", GetType(System.Boolean))
        SettingsTable.Columns.Add("MinimumSellerFeedback", GetType(System.String))
        SettingsTable.Columns.Add("TimeZoneOffset", GetType(System.String))
        SettingsTable.Columns.Add("AsianSupport", GetType(System.Boolean))
        SettingsTable.Columns.Add("DefaultUserID", GetType(System.String))
        SettingsTable.Columns.Add("SelectedTab", GetType(System.String))

        ' Every column is declared above before the file is read. Rows from a file that lacks one
        ' of those columns still have the column, holding DBNull, and CheckForNewFields then
        ' replaces that with a default. The path is the base directory joined directly with the
        ' file name.
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "NordaZo.xml") = True Then
            'read the xml file
            NordaZoDataset.ReadXml(AppDomain.CurrentDomain.BaseDirectory & "NordaZo.xml", System.Data.XmlReadMode.ReadSchema)

            'make any necessary changes to the database
            CheckForNewFields()
        Else
            'or set the default database settings
            DefaultSettings()
            ' Saving straight after seeding means the file exists on the next start, so that run
            ' takes the load branch. There CheckForNewFields fills the values DefaultSettings left
            ' empty, such as the Tabs row's ColumnSortOrder.
            SaveDatabase()
        End If
    End Sub

    'Save the current database to the XML file
    Public Sub SaveDatabase()
        ' Any error in the write, such as a locked or read-only file, is ignored and the method
        ' returns normally. Callers get no sign of whether the file was written.
        On Error Resume Next
        ' WriteSchema embeds the column types in the file, so that the ReadSchema load in
        ' OpenDatabase gets back Boolean, DateTime and Int32 values instead of plain text. The
        ' whole file is rewritten on each call.
        NordaZoDataset.WriteXml(AppDomain.CurrentDomain.BaseDirectory & "NordaZo.xml", System.Data.XmlWriteMode.WriteSchema)
    End Sub

    'Find the index of a certain record in the designated table.field
    'with the given text.  If the record is not found, -1 is returned
    Public Function SeekRecord(ByVal Table As String, ByVal Field As String, ByVal Value As String) As Integer
        ' SeekRecord scans the rows one by one. The index it returns is a position in Rows that
        ' counts deleted rows as well, so callers can pass it straight to Rows(i), as DeleteRecord
        ' does. Table and Field must name an existing table and column, because both are looked up
        ' by name.
        Dim i As Integer
        For i = 0 To NordaZoDataset.Tables(Table).Rows.Count - 1
            ' Both sides are lowercased, so the match ignores case: "ABC" finds "abc". A DBNull
            ' field turns into "", so an empty Value matches the first row whose field is null or
            ' empty. Value must not be Nothing, since ToLower is called on it. Rows deleted since
            ' the last load can't be read and are passed over.
            If NordaZoDataset.Tables(Table).Rows(i).RowState <> DataRowState.Deleted AndAlso NordaZoDataset.Tables(Table).Rows(i).Item(Field).ToString.ToLower = Value.ToLower Then
                ' The first match wins. If two Searches rows are both named "cameras", the lower
                ' index is returned and the later row is never reached.
                SeekRecord = i
                Exit Function
            End If
        Next
        ' An empty table, or one whose rows are all deleted, also returns -1.
        SeekRecord = -1
    End Function

    'Find and delete a record from a table
    Public Sub DeleteRecord(ByVal Table As String, ByVal Field As String, ByVal Value As String)
        'find the record
        Dim i As Integer
        ' The lookup goes through SeekRecord, so it ignores case: deleting "ABC" removes a row
        ' holding "abc". Only the first matching row is marked deleted, and a caller must repeat
        ' the call to remove duplicates. A row marked deleted is skipped by later SeekRecord
        ' calls, while its slot still counts in Rows.
        i = SeekRecord(Table, Field, Value)

        'if it exists, delete it
        If i > -1 Then NordaZoDataset.Tables(Table).Rows.Item(i).Delete()
    End Sub

    'Setup default values for a new database
    Private Sub DefaultSettings()
        ' DefaultSettings is called only from OpenDatabase when no file exists, so the tables are
        ' empty at this point. It adds one Settings row, one Tabs row, the starting Columns rows
        ' and the default comments.
        Dim NewRow As System.Data.DataRow

        'default settings
        NewRow = NordaZoDataset.Tables("Settings").NewRow
        ' Settings columns that are not assigned in this block keep DBNull in the new row;
        ' WebServerAddress is one of them.
        NewRow.Item("UseAuctionGrabber") = True
        NewRow.Item("UseSearchGrabber") = False
        NewRow.Item("ShowSplashScreen") = True
        NewRow.Item("UseAutomaticBackups") = True
        NewRow.Item("ConvertTitlesToLowercase") = False
        NewRow.Item("DownloadMHTFilesBuyer") = True
        NewRow.Item("DownloadMHTFilesSeller") = True
        NewRow.Item("CheckIfAlreadyRunning") = True
        NewRow.Item("UseDesktopAlerts") = True
        NewRow.Item("NotifyEmail") = False
        NewRow.Item("NotifySMS") = False
        NewRow.Item("PromptMode") = True
        NewRow.Item("CheckForUpdates") = True
        NewRow.Item("CheckForNews") = True
        NewRow.Item("CheckFeedback") = True
        NewRow.Item("SafeMode") = True
        NewRow.Item("WarnIfEndingSoon") = False
        NewRow.Item("GridDoubleClick") = "Show Auction Properties"
        NewRow.Item("GridMiddleClick") = "Open in Web Browser"
        NewRow.Item("ColorGridBackgrounds") = False
        ' ToArgb returns an Integer, and the string column stores it as text. For example,
        ' Color.Black becomes "-16777216", and a reader turns it back into a color with
        ' Color.FromArgb after converting the text to an Integer.
        NewRow.Item("GridTextColorNormal") = Color.Black.ToArgb
        NewRow.Item("GridTextColorBidding") = Color.MediumBlue.ToArgb
        NewRow.Item("GridTextColorBiddingWillLose") = Color.Blue.ToArgb
        NewRow.Item("GridTextColorWon") = Color.Green.ToArgb
        NewRow.Item("GridTextColorLost") = Color.Red.ToArgb
        NewRow.Item("GridTextColorClosed") = Color.Gray.ToArgb
        NewRow.Item("GridTextColorBlacklist") = Color.DarkGray.ToArgb
        NewRow.Item("GridTextColorWonReserveNotMet") = Color.Red.ToArgb
        NewRow.Item("GridBackgroundColorBidding") = Color.Khaki.ToArgb
        NewRow.Item("GridBackgroundColorBiddingWillLose") = Color.Yellow.ToArgb
        NewRow.Item("GridBackgroundColorWon") = Color.LightGreen.ToArgb
        NewRow.Item("GridBackgroundColorLost") = Color.LightCoral.ToArgb
        NewRow.Item("GridBackgroundColorClosed") = Color.LightGray.ToArgb
        NewRow.Item("GridBackgroundColorBlacklist") = Color.DarkGray.ToArgb
        NewRow.Item("GridBackgroundColorWonReserveNotMet") = Color.LightCoral.ToArgb
        NewRow.Item("UseProxyServer") = False
        NewRow.Item("ProxyAddress") = ""
        NewRow.Item("ProxyPort") = ""
        NewRow.Item("ProxyUsername") = ""
        NewRow.Item("ProxyPassword") = ""
        NewRow.Item("ProxyDomain") = ""
        NewRow.Item("UseWebServer") = False
        ' Port numbers are stored as strings, like every other numeric setting here, for example
        ' "8080" below and "25" for the mail server.
        NewRow.Item("WebServerPort") = "8080"
        NewRow.Item("WebServerUsername") = ""
        NewRow.Item("WebServerPassword") = ""
        NewRow.Item("DefaultTab") = "Auctions"
        NewRow.Item("StartupTab") = "Auctions"
        ' DefaultBidSecondsLeft is text. Callers parse "10" into a number before using it.
        NewRow.Item("DefaultBidSecondsLeft") = "10"
        NewRow.Item("ZIPCode") = ""
        NewRow.Item("ShowProperties") = True
        NewRow.Item("ShowPropertiesAuctionGrabber") = False
        NewRow.Item("AutosetSnipe") = False
        NewRow.Item("UseOldInternetMethod") = False
        NewRow.Item("UseRandomFeedbackComments") = True
        ' Or evaluates both tests. If the Sounds folder is missing, the scheme is "Dexter's
        ' Laboratory" whether or not that subfolder exists. If Sounds exists and contains that
        ' subfolder, the result is the same. Only a Sounds folder without that subfolder gives
        ' "(No Sounds)".
        If Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds") = False Or Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & "Dexter's Laboratory") = True Then
            NewRow.Item("SoundScheme") = "Dexter's Laboratory"
        Else
            NewRow.Item("SoundScheme") = "(No Sounds)"
        End If
        NewRow.Item("RegionName") = "United States"
        NewRow.Item("ViewItemPageRegionName") = "United States"
        NewRow.Item("AutomaticUpdates") = True
        NewRow.Item("UpdateInterval") = "15 minutes"
        NewRow.Item("AutomaticSyncs") = True
        NewRow.Item("SyncInterval") = "2 hours"
        NewRow.Item("DisplayName") = ""
        NewRow.Item("EmailAddress") = ""
        NewRow.Item("MailServer") = ""
        NewRow.Item("MailServerPort") = "25"
        NewRow.Item("EmailUsername") = ""
        NewRow.Item("EmailPassword") = ""
        NewRow.Item("UseOldEmailMethod") = False
        NewRow.Item("MailEnableSSL") = False
        NewRow.Item("CellularProvider") = "(None)"
        NewRow.Item("CellularNumber") = ""
        NewRow.Item("CellularEmail") = ""
        NewRow.Item("UseMinimumSellerFeedbackCheck") = True
        NewRow.Item("MinimumSellerFeedback") = "90"
        ' Both check times start at the local time when the database was created, not at an empty
        ' value.
        NewRow.Item("LastNewsCheck") = Now()
        NewRow.Item("LastBackupCheck") = Now()
        NewRow.Item("ColumnSortOrder") = "Auction Ends"
        NewRow.Item("ScreenWidth") = "792"
        NewRow.Item("ScreenHeight") = "528"
        ' ScreenX and ScreenY hold a literal dash rather than a number, so any code parsing them
        ' has to allow for that value. CheckForNewFields restores the same dash when they are
        ' missing.
        NewRow.Item("ScreenX") = "-"
        NewRow.Item("ScreenY") = "-"
        NewRow.Item("LogLines") = "5"
        NewRow.Item("SelectedTab") = "Auctions"
        NewRow.Item("RepairedArchives") = True
        NewRow.Item("TimeZoneOffset") = "none"
        NewRow.Item("AsianSupport") = False
        NewRow.Item("DefaultUserID") = ""
        ' NewRow only builds a row that matches the table's columns. The row becomes part of the
        ' table, and of the saved file, only after Rows.Add.
        NordaZoDataset.Tables("Settings").Rows.Add(NewRow)

        'Auctions by default
        NewRow = NordaZoDataset.Tables("Tabs").NewRow
        ' Only Name and ClosedTab are set here. ColumnSortOrder and DirectionSortOrder stay DBNull
        ' until the next load, when CheckForNewFields sets them to "Auction Ends" and 1
        ' (Ascending).
        NewRow.Item("Name") = "Auctions"
        NewRow.Item("ClosedTab") = "Auctions"
        NordaZoDataset.Tables("Tabs").Rows.Add(NewRow)

        'default columns
        Dim ColumnNameLength As Integer
        ' DefaultColumnNames, DefaultColumnAtStart and DefaultColumnWidths are read at the same
        ' index, so the other two arrays need at least as many entries as the names array. Rows
        ' are added in array order, so if only indexes 0 and 2 are flagged, the table gets the row
        ' for 0 and then the row for 2.
        For ColumnNameLength = 0 To UBound(GUI.DefaultColumnNames)
            'if this is a default column, add it to the database in order
            If GUI.DefaultColumnAtStart(ColumnNameLength) = True Then
                NewRow = NordaZoDataset.Tables("Columns").NewRow
                NewRow.Item("Name") = GUI.DefaultColumnNames(ColumnNameLength)
                NewRow.Item("Width") = GUI.DefaultColumnWidths(ColumnNameLength)
                NordaZoDataset.Tables("Columns").Rows.Add(NewRow)
            End If
        Next

        ' The comments are seeded last, after the settings, tab and column rows, so a new database
        ' is complete before OpenDatabase saves it.
        DefaultComments()
    End Sub

    ''' <summary>
    ''' DefaultComments is public and does not check for existing rows. Each call appends another
    ''' six comments, so calling it on a loaded database duplicates any that are already there.
    ''' </summary>
    Public Sub DefaultComments()
        Dim NewRow As System.Data.DataRow

        'Default comments
        Dim Comments(5) As String
        ' Dim Comments(5) declares six elements, indexes 0 to 5, so UBound returns 5 and the loop
        ' below adds six rows.
        Comments(0) = "Excellent Transaction!!! Thanks!"
        Comments(1) = "Fast smooth transaction Great communication looking forward to future deals"
        Comments(2) = "Great business experience. HONEST person to deal with!!!"
        Comments(3) = "Perfect transaction. Will do business with again"
        Comments(4) = "Prompt and courteous, with excellent communication and follow-up"
        Comments(5) = "Transaction Completed Successfully. Would deal with again!"

        Dim CommentNumber As Integer
        For CommentNumber = 0 To UBound(Comments)
            NewRow = NordaZoDataset.Tables("Comments").NewRow
            NewRow.Item("Comment") = Comments(CommentNumber)
            NordaZoDataset.Tables("Comments").Rows.Add(NewRow)
        Next

    End Sub

    'if some fields are not found in the database, 
    'set them to default values
    Private Sub CheckForNewFields()

        ' CheckForNewFields runs only after a file has been read. It replaces DBNull values in the
        ' columns it names with defaults and leaves every other column as loaded. Its changes stay
        ' in memory until SaveDatabase is called.
        Dim RowNumber As Integer

        If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
            For RowNumber = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                ' Each test replaces only DBNull, so values present in the file, including "" and
                ' False, are kept. Auction columns not named in this loop can still be DBNull
                ' afterwards.
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Title")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Title") = ""
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Bidders")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Bidders") = ""
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidOnItem2")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidOnItem2") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Changed")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Changed") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Feedback")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Feedback") = ""
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("ImmediatePaymentRequired")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("ImmediatePaymentRequired") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("ShutdownWindows")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("ShutdownWindows") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidLogicUseOr")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("BidLogicUseOr") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Adult")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Adult") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("WarnedEndingSoon")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("WarnedEndingSoon") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("SellerEmailAddress")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("SellerEmailAddress") = ""
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("DSTWarning")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("DSTWarning") = False
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Stok")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Stok") = ""
                If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Srt")) = True Then NordaZoDataset.Tables("Auctions").Rows(RowNumber).Item("Srt") = ""
            Next
        End If

        If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
            For RowNumber = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                ' A user row with no AdultLogin becomes False, and missing feedback counts become
                ' empty strings rather than zero.
                If IsDBNull(NordaZoDataset.Tables("Users").Rows(RowNumber).Item("AdultLogin")) = True Then NordaZoDataset.Tables("Users").Rows(RowNumber).Item("AdultLogin") = False
                If IsDBNull(NordaZoDataset.Tables("Users").Rows(RowNumber).Item("PositiveFeedback")) = True Then NordaZoDataset.Tables("Users").Rows(RowNumber).Item("PositiveFeedback") = ""
                If IsDBNull(NordaZoDataset.Tables("Users").Rows(RowNumber).Item("NegativeFeedback")) = True Then NordaZoDataset.Tables("Users").Rows(RowNumber).Item("NegativeFeedback") = ""
            Next
        End If

        If NordaZoDataset.Tables("Tabs").Rows.Count > 0 Then
            For RowNumber = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
                ' A missing ClosedTab takes the tab's own Name, so a tab named "Auctions" gets
                ' ClosedTab "Auctions", the same pairing DefaultSettings writes.
                If IsDBNull(NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("ClosedTab")) = True Then NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("ClosedTab") = NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("Name")
                If IsDBNull(NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("ColumnSortOrder")) = True Then NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("ColumnSortOrder") = "Auction Ends"
                ' SortOrder.Ascending is stored as 1 in the Int32 column.
                If IsDBNull(NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("DirectionSortOrder")) = True Then NordaZoDataset.Tables("Tabs").Rows(RowNumber).Item("DirectionSortOrder") = SortOrder.Ascending
            Next
        End If

        ' Everything from here to the end of the method reads Settings Rows(0), so the loaded file
        ' must contain at least one Settings row. Any rows after the first are not checked.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ZIPCode")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ZIPCode") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("LogLines")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("LogLines") = "5"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridDoubleClick")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridDoubleClick") = "Show Auction Properties"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridMiddleClick")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridMiddleClick") = "Open in Web Browser"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenX")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenX") = "-"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenY")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenY") = "-"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("TimeZoneOffset")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("TimeZoneOffset") = "none"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("AsianSupport")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("AsianSupport") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("CheckIfAlreadyRunning")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("CheckIfAlreadyRunning") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("CheckFeedback")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("CheckFeedback") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ShowProperties")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ShowProperties") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ShowPropertiesAuctionGrabber")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ShowPropertiesAuctionGrabber") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("DisplayName")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("DisplayName") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("EmailAddress")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("EmailAddress") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("MailServer")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("MailServer") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("EmailUsername")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("EmailUsername") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("EmailPassword")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("EmailPassword") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldEmailMethod")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldEmailMethod") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("CellularProvider")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("CellularProvider") = "(None)"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("CellularNumber")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("CellularNumber") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("CellularEmail")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("CellularEmail") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("NotifyEmail")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("NotifyEmail") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("NotifySMS")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("NotifySMS") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ColorGridBackgrounds")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ColorGridBackgrounds") = False
        ' The nested single-line If binds Else to the inner test. If DefaultUserID is missing and
        ' Users has rows beginning with "buyer1", it becomes "buyer1". If Users is empty, it
        ' becomes "". If DefaultUserID is already set, nothing changes.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID")) = True Then If NordaZoDataset.Tables("Users").Rows.Count > 0 Then NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = NordaZoDataset.Tables("Users").Rows(0).Item("UserID") Else NordaZoDataset.Tables("Settings").Rows(0).Item("DefaultUserID") = ""
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("AutosetSnipe")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("AutosetSnipe") = False
        ' Missing colors are filled as ARGB integers stored as text, the same form that
        ' DefaultSettings writes.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorNormal")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorNormal") = Color.Black.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBidding")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBidding") = Color.MediumBlue.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBiddingWillLose")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBiddingWillLose") = Color.CornflowerBlue.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorWon")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorWon") = Color.Green.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorLost")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorLost") = Color.Red.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorClosed")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorClosed") = Color.Gray.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBlacklist")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorBlacklist") = Color.DimGray.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorWonReserveNotMet")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridTextColorWonReserveNotMet") = Color.Red.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBidding")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBidding") = Color.Khaki.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBiddingWillLose")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBiddingWillLose") = Color.Yellow.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorWon")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorWon") = Color.LightGreen.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorLost")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorLost") = Color.LightCoral.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorClosed")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorClosed") = Color.LightGray.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBlacklist")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorBlacklist") = Color.DarkGray.ToArgb
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorWonReserveNotMet")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("GridBackgroundColorWonReserveNotMet") = Color.LightCoral.ToArgb

        If NordaZoDataset.Tables("Columns").Rows.Count > 0 Then
            For RowNumber = 0 To NordaZoDataset.Tables("Columns").Rows.Count - 1
                ' Only a Status column whose stored width is exactly the text "38" is changed to
                ' "20". Any other width, including one the user has set, is left alone.
                If NordaZoDataset.Tables("Columns").Rows(RowNumber).Item("Name") = "Status" AndAlso NordaZoDataset.Tables("Columns").Rows(RowNumber).Item("Width") = "38" Then NordaZoDataset.Tables("Columns").Rows(RowNumber).Item("Width") = "20"
            Next
        End If

        ' A missing UseSearchGrabber becomes False, the same value a new database starts with.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber") = False

        ' The mail port default is the text "25", matching DefaultSettings.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("MailServerPort")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("MailServerPort") = "25"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("MailEnableSSL")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("MailEnableSSL") = False
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesBuyer")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesBuyer") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesSeller")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("DownloadMHTFilesSeller") = True
        ' StartupTab and SelectedTab fall back to the first Tabs row's Name, so the file must
        ' contain at least one tab. With the default tab, both become "Auctions".
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("StartupTab")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("StartupTab") = NordaZoDataset.Tables("Tabs").Rows(0).Item("Name")
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("SelectedTab")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("SelectedTab") = NordaZoDataset.Tables("Tabs").Rows(0).Item("Name")

        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldInternetMethod")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldInternetMethod") = False
        ' A missing SafeMode is set to True, the same value DefaultSettings uses.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("SafeMode")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("SafeMode") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("UseMinimumSellerFeedbackCheck")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("UseMinimumSellerFeedbackCheck") = True
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("MinimumSellerFeedback")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("MinimumSellerFeedback") = "90"
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("WarnIfEndingSoon")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("WarnIfEndingSoon") = False
        ' A loaded file with no RepairedArchives value gets False, while a database created by
        ' DefaultSettings starts with True.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("RepairedArchives")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("RepairedArchives") = False
        ' A missing ViewItemPageRegionName gets "United States", matching the default for new
        ' databases. No save happens here, so these fills reach the file only when SaveDatabase is
        ' next called.
        If IsDBNull(NordaZoDataset.Tables("Settings").Rows(0).Item("ViewItemPageRegionName")) = True Then NordaZoDataset.Tables("Settings").Rows(0).Item("ViewItemPageRegionName") = "United States"
    End Sub

End Module
