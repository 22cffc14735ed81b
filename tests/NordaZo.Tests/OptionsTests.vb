Imports System.Threading

''' <summary>The Options dialog as File > Options opens it: OK keeps, Cancel puts back, accounts.</summary>
<Collection("Program")>
Public Class OptionsTests

    Private ReadOnly fx As ProgramFixture

    ''' <summary>
    ''' Each test gets its own instance of this class, so Reset runs before each one.
    ''' </summary>
    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    ' Opens Options as the program does (modal) on a page, and returns it once it shows.
    Private Function OpenOptions(ByVal Page As String) As frmSettings
        ' Posted rather than run because ShowDialog blocks until the form closes. Call lets the
        ' New expression stand as a statement.
        fx.Post(Sub() Call New frmSettings With {.StartingTab = Page}.ShowDialog())
        Return fx.WaitForForm(Of frmSettings)()
    End Function

    ' Plays the user on the next input box that opens over Options: types the text and presses OK.
    Private Sub Answer(ByVal Text As String)
        ' Polls every 100 ms for up to 20 seconds and throws TimeoutException naming the text if
        ' no box appears.
        Dim limit As Date = Now.AddSeconds(20)
        Do
            Dim done As Boolean = fx.Run(Function()
                                             For Each f As Form In Application.OpenForms
                                                 ' Skips hidden forms, the main window and Options,
                                                 ' so only a box opened over them is answered.
                                                 If Not f.Visible OrElse TypeOf f Is frmMain OrElse TypeOf f Is frmSettings Then Continue For
                                                 Dim box = f.Controls.OfType(Of TextBox).FirstOrDefault
                                                 ' Ampersands are removed so a button labelled "&OK"
                                                 ' also matches.
                                                 Dim ok = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                                                 If box Is Nothing OrElse ok Is Nothing Then Continue For
                                                 box.Text = Text
                                                 ok.PerformClick()
                                                 Return True
                                             Next
                                             Return False
                                         End Function)
            If done Then Exit Sub
            Thread.Sleep(100)
        Loop Until Now > limit
        Throw New TimeoutException("no input box for " & Text)
    End Sub

    <Fact>
    Public Sub SettingOkdIsStoredAndReloads()
        Dim f As frmSettings = OpenOptions("General")
        fx.Run(Sub()
                   ' Choosing the Proxy node switches the pane to its tab, which the assertion
                   ' checks.
                   f.treeOptions.SelectedNode = f.treeOptions.Nodes("Proxy")
                   Assert.Equal("Proxy", f.Pane.SelectedTab.Text)
                   f.txtProxyDomain.Text = "office"
                   f.cmdOK.PerformClick()
               End Sub)
        ' OK wrote the value to the Settings row, and reopening on the Proxy page shows it again.
        ' The second dialog is closed with Cancel.
        Assert.Equal("office", fx.Run(Function() CStr(NordaZoDataset.Tables("Settings").Rows(0)("ProxyDomain"))))
        f = OpenOptions("Proxy")
        Assert.Equal("office", fx.Run(Function() f.txtProxyDomain.Text))
        fx.Run(Sub() f.cmdCancel.PerformClick())
    End Sub

    <Fact>
    Public Sub CancelPutsBackALiveTabEdit()
        Dim f As frmSettings = OpenOptions("Tabs")
        Dim tabs As Integer = fx.Run(Function() NordaZoDataset.Tables("Tabs").Rows.Count)
        ' Posted because the click opens a modal input box and would block. Answer then fills that
        ' box.
        fx.Post(Sub() f.cmdAddTab.PerformClick())
        Answer("Garden")
        ' The tab is added once the input box's own message loop has ended.
        fx.WaitFor(Function() NordaZoDataset.Tables("Tabs").Rows.Count = tabs + 1, 10, False)
        Assert.Equal(tabs + 1, fx.Run(Function() NordaZoDataset.Tables("Tabs").Rows.Count))
        fx.Run(Sub() f.cmdCancel.PerformClick())
        ' Cancel must take out the tab added while the dialog was open: the row count drops back
        ' and "Garden" is no longer found.
        Assert.Equal(tabs, fx.Run(Function() NordaZoDataset.Tables("Tabs").Rows.Count))
        Assert.Equal(-1, fx.Run(Function() SeekRecord("Tabs", "Name", "Garden")))
    End Sub

    <Fact>
    Public Sub AddedAccountKeepsItsPasswordEnciphered()
        ' The new account's sign-in test goes to a closed port on this machine and fails at once.
        fx.Run(Sub()
                   NordaZoDataset.Tables("Settings").Rows(0)("UseProxyServer") = True
                   NordaZoDataset.Tables("Settings").Rows(0)("ProxyAddress") = "127.0.0.1"
                   NordaZoDataset.Tables("Settings").Rows(0)("ProxyPort") = "1"
               End Sub)
        Dim f As frmSettings = OpenOptions("eBay Accounts")
        fx.Post(Sub() f.cmdAccountAdd.PerformClick())
        ' The add asks twice, first for the user ID and then for the password, each in its own
        ' input box.
        Answer("optionsbuyer")
        Answer("s3cret pass")
        Dim row As Integer = -1
        ' The Users row shows up only after the failed sign-in test, so this polls for up to 30
        ' seconds.
        Dim limit As Date = Now.AddSeconds(30)
        Do Until row > -1 OrElse Now > limit
            Thread.Sleep(100)
            row = fx.Run(Function() SeekRecord("Users", "UserID", "optionsbuyer"))
        Loop
        Assert.True(row > -1)
        Dim stored As String = fx.Run(Function() CStr(NordaZoDataset.Tables("Users").Rows(row)("Password")))
        Assert.NotEqual("s3cret pass", stored)
        ' The stored password differs from the typed one, but Cipher.Decrypt gives the typed one
        ' back.
        Assert.Equal("s3cret pass", Cipher.Decrypt(stored))
        fx.Run(Sub()
                   ' ToList copies OpenForms before any form closes, because closing changes that
                   ' collection. Reverse closes the most recently opened forms first.
                   For Each Open As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                       If Not Open Is fMain Then Open.Close()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub EveryStoredFeedbackCommentCanBeRemoved()
        ' Commits the Comments table first, so it starts this test with no pending changes.
        fx.Run(Sub() NordaZoDataset.Tables("Comments").AcceptChanges())
        Dim f As frmSettings = OpenOptions("Feedback Comments")
        fx.Run(Sub()
                   Try
                       ' The test passes only by reaching an empty list. A comment that cannot be
                       ' removed keeps this loop running.
                       Do While f.lstComments.Items.Count > 0
                           f.lstComments.Items(0).Selected = True
                           f.cmdCommentRemove.PerformClick()
                       Loop
                   Finally
                       ' Cancel runs in the Finally, so the dialog closes even if a removal
                       ' throws.
                       f.cmdCancel.PerformClick()
                   End Try
               End Sub)
    End Sub

End Class
