' Runs the main form's startup and its recurring timer work. Load opens the dataset and may move a
' damaged or crash-marked database file into Backups before reopening it, then writes the
' running.tmp marker. It then builds folders, default columns, menus, the sound scheme, window
' geometry and the grid, signs in each account and enables the timers. Row 0 of the Settings table
' is the shared configuration read throughout. The Loading flag stops Resize from saving the
' window size, and FirstRun is cleared by HideProgram after its one balloon tip. The first tick of
' tmrUpdateCheck turns on the auction-check and grabber timers.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every later step reads Settings row 0, so OpenDatabase must succeed, or be retried on the
    ''' recovery path, before anything else runs.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again whenever a ShowInTaskbar change recreates the window (first
        ' activation, HideProgram); the program loads once.
        If Loaded Then Exit Sub
        Loaded = True

        ' The splash is shown only later if ShowSplashScreen is set, but the instance exists
        ' either way because the wait loop near the end of Load tests its Visible property.
        Dim Splash As frmSplash
        Splash = New frmSplash()

        Try
            OpenDatabase()
        Catch ex As Exception
            Dim strEx As String = ex.Message.ToString
            Dim strInnerEx As String = ""
            Dim strStackEx As String = ""
            If ex.InnerException IsNot Nothing Then strInnerEx = ex.InnerException.ToString
            If ex.StackTrace IsNot Nothing Then strStackEx = ex.StackTrace.ToString
            ' The raw message, inner exception and stack trace are shown before the recovery
            ' prompt, so the cause is seen even if the user then declines.
            MsgBox(strEx & vbCrLf & strInnerEx & vbCrLf & strStackEx, , "DB Crash")

            Dim SafeModePrompt As New cMessageBox
            SafeModePrompt.DefaultNo = True
            SafeModePrompt.Display("Your NordaZo database is damaged, the software may not have shut down correctly the last time you used it.  Would you like to remove all your settings and auctions to try to fix the problem?  You can later restore your last automatic backup from the file menu.", MsgBoxStyle.YesNo, "Safe Mode", 0)
            ' The prompt does not block, so messages are pumped until its Results is set to a
            ' nonzero answer.
            Do
                Application.DoEvents()
            Loop Until SafeModePrompt.Results <> 0
            ' On Yes, the file is copied to Backups before it is deleted, so the damaged data
            ' stays recoverable. Removing running.tmp keeps the SafeMode check below from asking a
            ' second time. On No, End stops the process at once.
            If SafeModePrompt.Results = vbYes Then
                If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml") Then
                    If Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Backups") Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Backups")
                    ' The name holds the year, abbreviated month, day and 12-hour time down to the
                    ' second with AM/PM, so backups taken in different seconds get different
                    ' names.
                    Dim backupFolder As String = "Backups\" & Format(Now, "yyyy MMM dd (hh.mm.ss tt)") & " NordaZo.xml"
                    FileCopy(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml", AppDomain.CurrentDomain.BaseDirectory & backupFolder)
                    File.Delete(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml")
                    OpenDatabase()
                    If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "running.tmp") Then File.Delete(AppDomain.CurrentDomain.BaseDirectory & "running.tmp")
                End If
            Else
                End
            End If
        End Try

        ' A running.tmp left over from the previous session is read as an unclean shutdown. The
        ' check runs only when the SafeMode setting is on.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("SafeMode") = True Then
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "running.tmp") Then
                Dim SafeModePrompt As New cMessageBox
                SafeModePrompt.DefaultNo = True
                SafeModePrompt.Display("NordaZo did not shut down correctly the last time you used it.  Would you like to remove all your settings and auctions to try to fix the problem?  You can later restore your last automatic backup from the file menu.", MsgBoxStyle.YesNo, "Safe Mode", 30)
                Do
                    Application.DoEvents()
                Loop Until SafeModePrompt.Results <> 0
                ' Unlike the crash path, running.tmp is not removed here, because it is recreated
                ' just below either way. On No, the existing database is kept and loading
                ' continues.
                If SafeModePrompt.Results = vbYes Then
                    If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml") Then
                        Dim myDir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Backups")
                        If Not myDir.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Backups")
                        Dim backupFolder As String = "Backups\" & Format(Now, "yyyy MMM dd (hh.mm.ss tt)") & " NordaZo.xml"
                        FileCopy(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml", AppDomain.CurrentDomain.BaseDirectory & backupFolder)
                        ' As in the crash path above, the database is then opened again without
                        ' the file. The file is gone when FirstRun is tested below, so this start
                        ' counts as a first run.
                        File.Delete(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml")
                        OpenDatabase()
                    End If
                End If
            End If
        End If

        ' FileMode.Create creates the file or truncates it to empty. Only its existence matters,
        ' and it stays in place for the rest of the session.
        Dim fsT As New FileStream(AppDomain.CurrentDomain.BaseDirectory & "running.tmp", FileMode.Create, FileAccess.Write)
        Dim swT As New StreamWriter(fsT)
        swT.Close()
        fsT.Close()


        PictureTooltip.Show()
        PictureTooltip.Hide()

        ' While Loading is True, Resize does not save the size. Without it, setting Me.Width below
        ' would fire Resize and write the still-default height into ScreenHeight before the stored
        ' height is read.
        Loading = True

        Me.Hide()
        Randomize()

        Dim tmpBitmap As Bitmap
        Dim MyHICON As IntPtr
        ' Frame 0 of imgTrayIcons is the idle tray icon. The colour at pixel (1,1) is treated as
        ' background and made transparent, the same as each animation frame in tmrBusy_Tick.
        tmpBitmap = CType(imgTrayIcons.Images(0), Bitmap)
        tmpBitmap.MakeTransparent(tmpBitmap.GetPixel(1, 1))
        MyHICON = tmpBitmap.GetHicon()
        Dim myIcon As Icon
        myIcon = Icon.FromHandle(MyHICON)
        appIcon.Icon = myIcon

        Randomize()

        ' The trial dialog is modal, so the rest of startup waits until it closes.
        Dim Trial As New frmTrial
        Trial.ShowDialog()

        Dim fiTester As New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "NordaZo.xml")
        If Not fiTester.Exists Then FirstRun = True

        Try
            ' Work around Skybound .NET 2.0 bug which causes ToolStrip docking settings to reset on load
            ToolStripManager.SaveSettings(Me, "RESET")
            ToolStripManager.LoadSettings(Me)
        Catch
            ' In case we encounter a condition where settings are either not found or not loadable.
        End Try

        ToolStrip.Visible = True
        MainMenuStrip.Visible = True

        If FirstRun Then
            Try
                Clipboard.SetText("")
            Catch
                ' Clipboard.SetText procedure sometimes fails on Vista.
                AlternateClipboardClear()
            End Try
        End If

        ' These folders must exist before use: Backups receives the timed copies, and
        ' Directory.GetFiles on Auctions below would fail if that folder were missing.
        Dim myDirB As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Logs")
        If Not myDirB.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Logs")

        Dim myDirC As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Web Server")
        If Not myDirC.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Web Server")

        Dim myDirD As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Backups")
        If Not myDirD.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Backups")

        Dim myDirE As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Auctions")
        If Not myDirE.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Auctions")

        Dim myDirF As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "Cookies")
        If Not myDirF.Exists Then Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Cookies")

        ' The default arrays must be filled here, before the column seeding and sound-scheme
        ' creation below index into them.
        InitializeDefaultColumns()
        InitializeDefaultSchemes()
        InitializeRegions()

        Dim rowNEWCOL As DataRow

        ' Columns are seeded only when the table is empty. The three default arrays are parallel,
        ' so one index picks a name and its width. For example, if only entries 0 and 3 have
        ' DefaultColumnAtStart set, two rows are added.
        If NordaZoDataset.Tables("Columns").Rows.Count = 0 Then
            For aryNumber As Integer = 0 To UBound(DefaultColumnNames)
                If DefaultColumnAtStart(aryNumber) = True Then
                    rowNEWCOL = NordaZoDataset.Tables("Columns").NewRow
                    rowNEWCOL.Item("Name") = DefaultColumnNames(aryNumber)
                    rowNEWCOL.Item("Width") = DefaultColumnWidths(aryNumber)
                    NordaZoDataset.Tables("Columns").Rows.Add(rowNEWCOL)
                End If
            Next
        End If

        Dim aryArguments() As String
        Dim intArgumentCounter As Integer
        ' The array starts with the executable path. Each argument is compared whole and without
        ' regard to case.
        aryArguments = Environment.GetCommandLineArgs()
        For intArgumentCounter = 0 To UBound(aryArguments)
            If aryArguments(intArgumentCounter).ToString.ToLower = "useoldinternetmethod" Then UseOldInternetMethod = True
            If aryArguments(intArgumentCounter).ToString.ToLower = "keepcookies" Then KeepCookies = True
        Next

        ' The setting can turn the old method on but never off, so a command-line request always
        ' holds. modInternet.Init runs after both so it sees the final value.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseOldInternetMethod") = True Then UseOldInternetMethod = True

        modInternet.Init()

        Dim R As Integer

        ' Auctions with no BiddingAccount are given the first user's UserID. This happens only on
        ' a non-first run that has at least one user.
        If FirstRun = False Then
            If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
                For R = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                    If IsDBNull(NordaZoDataset.Tables("Auctions").Rows(R).Item("BiddingAccount")) = True Then
                        NordaZoDataset.Tables("Auctions").Rows(R).Item("BiddingAccount") = NordaZoDataset.Tables("Users").Rows(0).Item("UserID")
                    End If
                Next
            End If
        End If

        DrawSearchesMenu()

        If NordaZoDataset.Tables("Settings").Rows(0).Item("CheckIfAlreadyRunning") = True Then
            ' Application.Exit returns to this method, so the load is left at once after it. The
            ' marker written above is removed so this refused start is not later read as a
            ' crash.
            If IsApplicationAlreadyRunning() = True Then
                MsgBox("You are already running NordaZo, you can reactivate it by double-clicking on it's icon in the system tray.  Click the arrow next to the tray if the icon is hidden.", MsgBoxStyle.Critical, "Application Already Running")
                If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "running.tmp") Then File.Delete(AppDomain.CurrentDomain.BaseDirectory & "running.tmp")
                ClosingBecauseAlreadyRunning = True
                Application.Exit()
                Exit Sub
            End If
        End If

        CreateAuctionStatusSubMenu()

        ' Val returns 0 for blank or non-numeric text, so a missing stored size keeps the designer
        ' size.
        If Val(NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenWidth")) > 0 Then Me.Width = NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenWidth")
        If Val(NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenHeight")) > 0 Then Me.Height = NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenHeight")

        SetLogSize()

        ' A stored "-" means no position has been saved, and the default location is kept.
        If Not NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenX") = "-" Then Me.Left = NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenX")
        If Not NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenY") = "-" Then Me.Top = NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenY")

        If NordaZoDataset.Tables("Settings").Rows(0).Item("ShowSplashScreen") = True Then
            Splash.Show()
        End If

        SetGridDoubleClick()

        appIcon.Visible = True

        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseAuctionGrabber") = True Then
            AuctionGrabberToolStripMenuItem.Checked = True
        End If

        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber") = True Then
            SearchGrabberToolStripMenuItem.Checked = True
        End If

        ShowTabs()

        ShowColumns()

        ' SelectedTab is set directly here because assigning SelectedIndex its current value
        ' raises no event. When the startup tab is the first tab, the handler never runs.
        SelectedTab = Tabs.TabPages(0).Text.Trim

        Dim R2 As Integer
        ' If either folder is missing, a "(No Sounds)" scheme is built with one record per default
        ' event name and an empty Location. That scheme is opened instead of the one named in
        ' SoundScheme. CreateDirectory does nothing when the folder already exists.
        If Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds") Or Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\(No Sounds)") Then
            Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Sounds")
            If Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "Sounds\(No Sounds)") Then
                Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "Sounds\(No Sounds)")
            End If
            dataSounds.Open(AppDomain.CurrentDomain.BaseDirectory & "Sounds\(No Sounds)\scheme.xml")
            For R2 = 0 To UBound(DefaultSchemeNames)
                dataSounds.NewRecord("Name", DefaultSchemeNames(R2))
                dataSounds.SetField("Location", "")
                dataSounds.Update()
            Next
        Else
            dataSounds.Open(AppDomain.CurrentDomain.BaseDirectory & "Sounds\" & NordaZoDataset.Tables("Settings").Rows(0).Item("SoundScheme") & "\scheme.xml")
        End If

        Dim R3 As Integer
        ' Stored cookies are cleared for every user and PrepareToBid is reset for every auction,
        ' so no session or pending bid state carries over from the last run.
        If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
            For R3 = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                NordaZoDataset.Tables("Users").Rows(R3).Item("Cookies") = ""
            Next
        End If

        Dim R4 As Integer
        If NordaZoDataset.Tables("Auctions").Rows.Count > 0 Then
            For R4 = 0 To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                NordaZoDataset.Tables("Auctions").Rows(R4).Item("PrepareToBid") = False
            Next
        End If

        Log.LoadLog()

        ' here is a copy for each control that need sort operation.
        search_lvs = New ListViewSorter(fMain.lstAuctions)

        DeleteOldAuctions()

        Dim tmpStartupTab As String

        ' "Last open tab" uses the name that Tabs_SelectedIndexChanged saved to Settings. Any
        ' other value is taken as a tab name itself.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("StartupTab") = "Last open tab" Then
            tmpStartupTab = NordaZoDataset.Tables("Settings").Rows(0).Item("SelectedTab")
        Else
            tmpStartupTab = NordaZoDataset.Tables("Settings").Rows(0).Item("StartupTab")
        End If

        Dim Z As Integer
        ' The row index Z is used as the tab page index. The first matching name wins, and if no
        ' name matches, the selection stays unchanged.
        For Z = 0 To NordaZoDataset.Tables("Tabs").Rows.Count - 1
            If NordaZoDataset.Tables("Tabs").Rows(Z).Item("Name") = tmpStartupTab Then
                Tabs.SelectedIndex = Z
                Exit For
            End If
        Next

        LoadGrid()

        ' When the splash was never shown, Visible is already False and the loop ends at once.
        ' Otherwise messages are pumped until the splash is no longer visible.
        Do
            Application.DoEvents()
        Loop Until Splash.Visible = False

        Splash = Nothing

        ' Switching TopMost on and then off brings the settings dialog to the front without
        ' leaving it always on top.
        If FirstRun = True Then
            appIcon.ShowBalloonTip(9000, "Welcome to NordaZo 8.2.200!", "You can double-click on this icon in the tray to show NordaZo again when it's hidden.", ToolTipIcon.Info)
            Dim fS As New frmSettings
            fS.StartingTab = "eBay Accounts"
            fS.TopMost = True
            fS.TopMost = False
            fS.ShowDialog()
        End If

        ' An existing database with no accounts also opens the settings dialog on the accounts
        ' tab.
        If FirstRun = False And NordaZoDataset.Tables("Users").Rows.Count = 0 Then
            With New frmSettings
                .StartingTab = "eBay Accounts"
                .ShowDialog()
            End With
        End If

        Dim Part2 As String
        ' Saved pages whose item number matches no auction row are deleted. For example,
        ' "...\Auctions\123456.mht" becomes "123456.mht" after the last separator, and then
        ' "123456" once the four-character extension is cut. A SeekRecord result of -1 means no
        ' match, so the file is deleted.
        Dim aryFiles() As String = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "Auctions", "*.mht")
        For Each strFile As String In aryFiles
            Part2 = strFile
            Dim pos As Integer = InStrRev(Part2, Path.DirectorySeparatorChar)
            If (pos > 0) Then
                Dim fileName As String = Trim(Mid(Part2, pos + 1))
                fileName = Mid(fileName, 1, Len(fileName) - 4)
                If SeekRecord("Auctions", "ItemNumber", fileName) = -1 Then
                    File.Delete(Part2)
                End If
            End If
        Next

        If NordaZoDataset.Tables("Settings").Rows(0).Item("ShowSplashScreen") = True Then
            Splash = Nothing
        End If

        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseWebServer") = True Then
            StartWebServer()
        End If

        Try
            CoInitialize(0)
        Catch ex As DllNotFoundException
            ' No OLE32 outside Windows: the UI thread keeps the apartment the runtime gave it.
        End Try

        ' Clocks are synced before any sign-in. Each stored user is then signed in with the flag
        ' True, and none of this happens when there is no connection.
        If IsConnected() = True Then
            SyncClocks()
            If NordaZoDataset.Tables("Users").Rows.Count > 0 Then
                For R = 0 To NordaZoDataset.Tables("Users").Rows.Count - 1
                    SignIn(NordaZoDataset.Tables("Users").Rows(R).Item("UserID"), True)
                Next
            End If
        End If

        Log.BlankLine()

        ' The archive repair runs once. The flag stored in Settings makes later starts skip it.
        If NordaZoDataset.Tables("Settings").Rows(0).Item("RepairedArchives") = False Then
            RepairArchives()
            NordaZoDataset.Tables("Settings").Rows(0).Item("RepairedArchives") = True
        End If

        ' The timers start only after the grid, accounts and sign-ins are ready. The first
        ' update-check tick then enables the auction-check and grabber timers.
        tmrUpdateCheck.Enabled = True
        tmrAutomaticUpdates.Enabled = True
        tmrAutomaticSyncs.Enabled = True

        If fMain.lstAuctions.Items.Count > 0 Then
            fMain.lstAuctions.Items(0).Selected = True
            fMain.lstAuctions.Focus()
        End If

        ' From here on, Resize records the window size into Settings.
        Loading = False
    End Sub

    ''' <summary>
    ''' The clicked item's caption is the status text, even though the variable is named
    ''' tmpCurrentAuction. The status is written to the auction whose ItemNumber equals the first
    ''' selected row's Tag. Exactly that caption is then checked in the submenu, and the row is
    ''' redrawn.
    ''' </summary>
    Public Sub mnuChangeStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If lstAuctions.SelectedItems.Count = 0 Then Exit Sub
        Dim tmpCurrentAuction As String
        Dim tmpCurrentIndex As Integer
        tmpCurrentAuction = CType(sender, MenuItem).Text
        Dim intLocation As Integer
        intLocation = SeekRecord("Auctions", "ItemNumber", lstAuctions.SelectedItems(0).Tag)
        If intLocation > -1 Then
            NordaZoDataset.Tables("Auctions").Rows(intLocation).Item("PurchaseStatus") = tmpCurrentAuction
            For tmpCurrentIndex = 0 To mnuAuctionsStatus.MenuItems.Count - 1
                If mnuAuctionsStatus.MenuItems(tmpCurrentIndex).Text = tmpCurrentAuction Then
                    mnuAuctionsStatus.MenuItems(tmpCurrentIndex).Checked = True
                Else
                    mnuAuctionsStatus.MenuItems(tmpCurrentIndex).Checked = False
                End If
            Next
            DrawGridLine(lstAuctions.SelectedItems(0).Index, intLocation, True)
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The five fixed statuses share one click handler. The loop bound 4 matches the array's last
    ''' index. Each call adds items, so this is run only once during Load.
    ''' </summary>
    Private Sub CreateAuctionStatusSubMenu()
        Dim strMenuItems() As [String] = {"New Transaction", "Waiting for payment instructions", "Waiting for item to arrive", "Waiting to post follow-up feedback", "Completed"}
        Dim menuItem As MenuItem
        Dim intCounter As Integer
        For intCounter = 0 To 4
            menuItem = New MenuItem(strMenuItems(intCounter))
            fMain.mnuAuctionsStatus.MenuItems.Add(menuItem)
            AddHandler menuItem.Click, New System.EventHandler(AddressOf mnuChangeStatus_Click)
        Next intCounter
    End Sub

    ''' <summary>
    ''' The timer is disabled while it works and re-enabled at the end. The interval counts again
    ''' from the end of the work, and the timer cannot fire during it.
    ''' </summary>
    Private Sub tmrUpdateCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateCheck.Tick
        tmrUpdateCheck.Enabled = False

        Dim UpdateIntervalCheck As Boolean
        Dim UpdateDelay As Integer = 86400000 '24 hours
        ' The first tick runs on the designer interval, which is under 86,400,000 ms (24 hours).
        ' It stretches the interval to a day and marks itself as first. Every later tick saves the
        ' database instead, so saving happens once a day but not on the first tick.
        If tmrUpdateCheck.Interval < UpdateDelay Then
            tmrUpdateCheck.Interval = UpdateDelay
            UpdateIntervalCheck = True
        Else
            SaveDatabase()
        End If

        If NordaZoDataset.Tables("Settings").Rows(0).Item("CheckForNews") = True Then
            CheckForNews()
        End If
        If UpdateIntervalCheck = True Then tmrCheckAuctions.Enabled = True

        If NordaZoDataset.Tables("Settings").Rows(0).Item("CheckForUpdates") = True Then CheckForUpdates()

        ' The auction checks and grabbers start only on the first tick. Each grabber follows its
        ' setting.
        If UpdateIntervalCheck = True Then
            tmrCheckAuctions.Enabled = True
            tmrAuctionGrabber.Enabled = NordaZoDataset.Tables("Settings").Rows(0).Item("UseAuctionGrabber")
            tmrSearchGrabber.Enabled = NordaZoDataset.Tables("Settings").Rows(0).Item("UseSearchGrabber")
        End If

        tmrUpdateCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' Frames 1 to 45 cycle, and reaching 46 wraps to 1. Busy state is tested only at the wrap, so
    ''' an animation always finishes its cycle. If BusyFlag is False then, the timer stops and frame
    ''' 0, the idle icon, is shown. For example, frame 45 goes to 46, then 1, then 0 when not busy.
    ''' </summary>
    Private Sub tmrBusy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBusy.Tick
        Dim tmpHandle As IntPtr
        AnimationFrame = AnimationFrame + 1
        If AnimationFrame = 46 Then
            AnimationFrame = 1
            If BusyFlag = False Then
                tmrBusy.Enabled = False
                AnimationFrame = 0
            End If
        End If
        Try
            Dim tmpBitmap As Bitmap
            tmpBitmap = CType(imgTrayIcons.Images(AnimationFrame), Bitmap)
            tmpBitmap.MakeTransparent(tmpBitmap.GetPixel(1, 1))
            tmpHandle = tmpBitmap.GetHicon()
            Dim myIcon As Icon
            myIcon = Icon.FromHandle(tmpHandle)
            ' A clone is assigned so the handle from GetHicon can be destroyed each tick. Any
            ' failure building a frame leaves the previous icon in place.
            appIcon.Icon = CType(myIcon.Clone(), Icon)
            DestroyIcon(tmpHandle)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The form is minimized and taken off the taskbar, so it can be reached only through the tray
    ''' icon. FirstRun is cleared so the balloon appears once.
    ''' </summary>
    Private Sub HideProgram()
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Application.DoEvents()
        If FirstRun = True Then
            appIcon.ShowBalloonTip(10000, "NordaZo Still Running", "Dravora NordaZo is still running.  Please double-click this icon when you wish to show the application again.", ToolTipIcon.Info)
            FirstRun = False
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Load hid the form, so the first activation either shows it or, with an "automatic" argument,
    ''' sends it straight to the tray. CantHideOnStartWorkaround makes this run only once, while the
    ''' log scroll runs on every activation.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lstLog.Items.Count > 0 Then lstLog.EnsureVisible(lstLog.Items.Count - 1)
        If Not CantHideOnStartWorkaround Then
            CantHideOnStartWorkaround = True
            Dim aryCounter As Integer
            Dim ShowNormally As Boolean = True
            Dim aryArguments() As String = Environment.GetCommandLineArgs()
            For aryCounter = 0 To UBound(aryArguments)
                If aryArguments(aryCounter).ToString.ToLower = "automatic" Then ShowNormally = False
            Next
            If ShowNormally = False Then
                Me.Show()
                Me.ShowInTaskbar = True
                Me.WindowState = FormWindowState.Minimized
                HideProgram()
            Else
                Me.Show()
                Me.ShowInTaskbar = True
                Me.TopMost = True
                Me.TopMost = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' ChangingTabs lets other code change tabs without a reload. The saved name is what "Last open
    ''' tab" restores at the next start. A new sorter is created before LoadGrid, and the first row
    ''' is then selected.
    ''' </summary>
    Private Sub Tabs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tabs.SelectedIndexChanged
        If ChangingTabs = True Then Exit Sub
        If Tabs.TabPages.Count = 0 Then Exit Sub
        SelectedTab = Tabs.SelectedTab.Text.Trim
        NordaZoDataset.Tables("Settings").Rows(0).Item("SelectedTab") = SelectedTab
        search_lvs = Nothing
        search_lvs = New ListViewSorter(fMain.lstAuctions)
        LoadGrid()
        If fMain.lstAuctions.Items.Count > 0 Then
            fMain.lstAuctions.Items(0).Selected = True
            fMain.lstAuctions.Focus()
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Select Case Me.WindowState
            Case Else
        End Select
        ' The message column takes the rest of the width, less 31 pixels. For example, with a
        ' 600-pixel list and a 150-pixel first column, the second column gets 419 pixels.
        lstLog.Columns(1).Width = lstLog.Size.Width - lstLog.Columns(0).Width - 26 - 5
        If lstLog.Items.Count > 0 Then lstLog.EnsureVisible(lstLog.Items.Count - 1)
        ' Minimizing sends the program to the tray. The size is saved only for other states, once
        ' the dataset exists and Load has finished.
        If Me.WindowState = FormWindowState.Minimized Then
            HideProgram()
        Else
            If Not NordaZoDataset Is Nothing Then
                If Not Loading Then
                    NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenWidth") = fMain.Width
                    NordaZoDataset.Tables("Settings").Rows(0).Item("ScreenHeight") = fMain.Height
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Backups are taken at most every three days. DateDiff counts calendar-day boundaries, so
    ''' 23:59 on one day to 00:01 three days later counts as 3. LastBackupCheck is updated before
    ''' the copy, and the auction checks run after the backup step.
    ''' </summary>
    Private Sub tmrCheckAuctions_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckAuctions.Tick
        tmrCheckAuctions.Enabled = False
        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseAutomaticBackups") = True Then
            If DateDiff(DateInterval.Day, NordaZoDataset.Tables("Settings").Rows(0).Item("LastBackupCheck"), Now) >= 3 Then
                NordaZoDataset.Tables("Settings").Rows(0).Item("LastBackupCheck") = Now
                Dim backupFolder As String = "Backups\" & Format(Now, "yyyy MMM dd (hh.mm.ss tt)") & " NordaZo.xml"
                FileCopy(AppDomain.CurrentDomain.BaseDirectory & "nordazo.xml", AppDomain.CurrentDomain.BaseDirectory & backupFolder)
                Log.StatusLog("A backup of your NordaZo database has automatically been created.", 1, -1)
            End If
        End If
        UpdateTimeLeftColumn()
        CheckAuctions()
        tmrCheckAuctions.Enabled = True
    End Sub
End Class
