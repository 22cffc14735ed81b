Imports System.Reflection

''' <summary>
''' Same xUnit collection as the other program tests, so they share one fixture and never run at the
''' same time.
''' </summary>
<Collection("Program")>
Public Class StartTests

    Private ReadOnly fx As ProgramFixture

    ''' <summary>
    ''' Each test gets a new instance, and so a freshly reset fixture.
    ''' </summary>
    Public Sub New(ByVal fixture As ProgramFixture)
        fx = fixture
        fx.Reset()
    End Sub

    <Fact>
    Public Sub MainWindowStartsOverFreshDataFileWithItsTabs()
        Assert.True(File.Exists(ProgramFixture.Folder & "NordaZo.xml"))
        fx.Run(Sub()
                   Assert.True(fMain.Visible)
                   Assert.True(fMain.appIcon.Visible)
                   ' There is one tab page for each row of Tabs and one grid column for each row
                   ' of Columns, with "Auctions" as the first tab.
                   Assert.Equal(NordaZoDataset.Tables("Tabs").Rows.Count, fMain.Tabs.TabPages.Count)
                   Assert.Equal("Auctions", fMain.Tabs.TabPages(0).Text.Trim)
                   Assert.Equal(NordaZoDataset.Tables("Columns").Rows.Count, fMain.lstAuctions.Columns.Count)
                   Assert.True(fMain.ToolStrip.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PasswordStoredByOptionsIsEncipheredAndReadBack()
        ' Apply stores the typed password in Settings. The stored text must differ from what was
        ' typed and must not be empty.
        Dim stored As String = fx.Run(Function()
                                          Dim f As New frmSettings
                                          f.Show()
                                          f.txtProxyPassword.Text = "pa$$ w0rd"
                                          f.cmdApply.PerformClick()
                                          f.Close()
                                          Return CStr(NordaZoDataset.Tables("Settings").Rows(0)("ProxyPassword"))
                                      End Function)
        Assert.NotEqual("pa$$ w0rd", stored)
        Assert.NotEqual("", stored)
        ' A second, new Options form must show the plain password again, so the stored text is
        ' deciphered for display.
        Dim shown As String = fx.Run(Function()
                                         Dim f As New frmSettings
                                         f.Show()
                                         Dim text As String = f.txtProxyPassword.Text
                                         f.Close()
                                         Return text
                                     End Function)
        Assert.Equal("pa$$ w0rd", shown)
    End Sub

    <Fact>
    Public Sub SoundSchemeIsWrittenAndReadBack()
        ' Written as Options writes a new scheme and a chosen sound, read back as the start reads it.
        Dim scheme As String = ProgramFixture.Folder & "Sounds\Core Test\scheme.xml"
        ' Any scheme folder left by an earlier run is removed, so the record count below counts
        ' only this run's records.
        If Directory.Exists(ProgramFixture.Folder & "Sounds\Core Test") Then Directory.Delete(ProgramFixture.Folder & "Sounds\Core Test", True)
        Directory.CreateDirectory(ProgramFixture.Folder & "Sounds\Core Test")
        Dim names() As String = fx.Run(Function() DefaultSchemeNames)
        Dim writer As New cXMLSounds
        writer.Open(scheme)
        ' One record is written per default sound name, each with an empty Location.
        For Each name As String In names
            writer.NewRecord("Name", name)
            writer.SetField("Location", "")
            writer.Update()
        Next
        ' The third record is sought and its Location set; Update writes the change.
        writer.Seek("Name", names(2))
        writer.SetField("Location", "ding.wav")
        writer.Update()

        Dim reader As New cXMLSounds
        reader.Open(scheme)
        Assert.Equal(names.Length, reader.RecordCount)
        reader.FirstRecord()
        ' The records must read back in the order they were written.
        For Each name As String In names
            Assert.Equal(name, reader.GetField("Name"))
            reader.NextRecord()
        Next
        Assert.True(reader.Seek("Name", names(2)))
        ' A name not in the scheme leaves the cursor where it was (ShowSoundFilenames relies on it).
        Assert.False(reader.Seek("Name", "Core Test"))
        ' The failed seek above left the cursor on names(2), so this is the Location set on it.
        Assert.Equal("ding.wav", reader.GetField("Location"))
    End Sub

    <Fact>
    Public Sub ColumnSortIsKeptForTheTab()
        fx.Run(Sub()
                   Dim grid As ListView = fMain.lstAuctions
                   ' OnColumnClick is protected, so reflection raises the header click as a user's
                   ' click would.
                   Dim click = Sub(col As Integer) GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New ColumnClickEventArgs(col)})
                   Dim order = Function() String.Join("", grid.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
                   ' Three made-up rows whose third column (index 2) reads b, a, c.
                   grid.Items.Clear()
                   For Each s As String In {"b", "a", "c"}
                       Dim item As ListViewItem = grid.Items.Add("")
                       item.SubItems.Add("1")
                       item.SubItems.Add(s)
                   Next
                   ' The first click sorts ascending and the second descending. The Tabs row for
                   ' Auctions then keeps the column's header text and the Descending direction.
                   click(2)
                   Assert.Equal("abc", order())
                   click(2)
                   Assert.Equal("cba", order())
                   Dim row As DataRow = NordaZoDataset.Tables("Tabs").Rows(SeekRecord("Tabs", "Name", "Auctions"))
                   Assert.Equal(grid.Columns(2).Text, row("ColumnSortOrder"))
                   Assert.Equal(CInt(SortOrder.Descending), CInt(row("DirectionSortOrder")))

                   ' A new sorter, as a tab change makes, and the tab's rows refilled: SortGrid restores the sort.
                   search_lvs = New ListViewSorter(grid)
                   ' Appending a copy of row 1 and removing the original turns c, b, a into c, a,
                   ' b. SortGrid must bring back c, b, a from the kept sort.
                   grid.Items.Add(grid.Items(1).Clone)
                   grid.Items.RemoveAt(1)
                   SortGrid()
                   Assert.Equal(2, search_lvs.Column)
                   Assert.Equal("cba", order())
                   ' Cleared so the made-up rows do not stay in the grid.
                   grid.Items.Clear()
               End Sub)
    End Sub

End Class
