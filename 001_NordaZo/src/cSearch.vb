''' <summary>
''' Find dialog that searches the Auctions table for a keyword in a chosen column and selects the
''' matching row in the main form's auction list. SearchingTab, FirstTab and ListIndex persist
''' between clicks. Editing the keyword resets them to the current tab and row 0. Each Find Next
''' resumes scanning at ListIndex within SearchingTab. When that tab runs out, the search moves to
''' the next tab page, wrapping from the last page to the first, and stops once it would come back
''' to FirstTab.
''' </summary>
Public Class cSearch

    ' Allows the form to have a drop shadow on Windows XP
    ' Windows Vista (and later) have native forms drop shadow support, so this code is not needed there
    Const CS_DROPSHADOW = &H20000
    ''' <summary>
    ''' The shadow style is added only when DetectOS reports XP or newer and not Vista.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim CP As CreateParams = MyBase.CreateParams
            If DetectOS.RunningXPorNewer() = True And DetectOS.RunningVista() = False Then
                CP.ClassStyle = CP.ClassStyle Or CS_DROPSHADOW
            End If
            Return CP
        End Get
    End Property

    Dim SearchingTab As String
    Dim FirstTab As String
    Dim ListIndex As Integer

    Private Sub cSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = fMain.Icon

        cboColumns.Items.Clear()
        cboColumns.Items.Add("Item Number")
        cboColumns.Items.Add("Description")
        cboColumns.Items.Add("High Bidder")
        cboColumns.Items.Add("Seller")
        cboColumns.Items.Add("Notes")
        cboColumns.SelectedIndex = 0
        Me.TopMost = True
        ' Places the dialog at the bottom-right of the main form, inset by 35 pixels on each side.
        Me.Left = fMain.Left + fMain.Width - Me.Width - 35
        Me.Top = fMain.Top + fMain.Height - Me.Height - 35

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    Private Sub txtKeyword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyword.TextChanged

        If txtKeyword.Text <> "" Then
            cmdFindNext.Enabled = True
            SearchingTab = GUI.SelectedTab
            FirstTab = GUI.SelectedTab
            ListIndex = 0

        Else
            cmdFindNext.Enabled = False
        End If

    End Sub

    Private Sub cmdFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindNext.Click

        Dim i As Integer
        Dim x As Integer
        Dim j As Integer
        Dim NextTab As Integer

        Dim cn As String
        ' Removing spaces turns the display label into a column name, e.g. "High Bidder" becomes
        ' "HighBidder". Description is the one label whose column has a different name, Title.
        cn = Replace(cboColumns.SelectedItem, " ", "")
        If cn = "Description" Then cn = "Title"

NextItem:

        If ListIndex <= NordaZoDataset.Tables("Auctions").Rows.Count - 1 Then

            For i = ListIndex To NordaZoDataset.Tables("Auctions").Rows.Count - 1
                With NordaZoDataset.Tables("Auctions").Rows(i)
                    If .Item("Tab") = SearchingTab Then

                        ' The match is case-insensitive and a substring match, because both sides
                        ' are lowercased. InStr returns a 1-based position, or 0 when the keyword
                        ' is absent.
                        If InStr(LCase(.Item(cn)), txtKeyword.Text.ToLower) > 0 Then

                            ' Make sure the correct tab is selected...
                            If SearchingTab <> GUI.SelectedTab Then

                                ' GoTo leaves the loop as soon as the tab is switched. If no page
                                ' title matches, control still reaches ItemFound and the item is
                                ' selected on the current tab.
                                For x = 0 To (fMain.Tabs.TabPages.Count - 1)
                                    If fMain.Tabs.TabPages(x).Text.Trim = SearchingTab Then
                                        fMain.Tabs.SelectedIndex = x
                                        GoTo ItemFound
                                    End If
                                Next x

                            End If

ItemFound:

                            ' Clear and select the item...
                            fMain.lstAuctions.SelectedItems.Clear()
                            For j = 0 To (fMain.lstAuctions.Items.Count - 1)
                                ' List items are matched through their Tag. Every item whose Tag
                                ' equals the row's ItemNumber is selected.
                                If fMain.lstAuctions.Items(j).Tag = .Item("ItemNumber") Then
                                    fMain.lstAuctions.Items(j).Selected = True
                                    fMain.lstAuctions.EnsureVisible(j)
                                End If
                            Next j
                            ' The next click resumes at the row after this match, so the same row
                            ' is not found twice in a row.
                            ListIndex = i + 1
                            fMain.Focus()
                            Exit Sub

                        End If
                    End If

                End With

            Next i

        End If

        ' We Have Reached The End Of The List View...

        If fMain.Tabs.TabPages.Count = 0 Then
            MsgBox("No more occurrences of your keyword were found.", , "Find")
            txtKeyword.Focus()
            SearchingTab = GUI.SelectedTab
            FirstTab = GUI.SelectedTab
            ListIndex = 0
            Exit Sub
        End If

        ' If no page title equals SearchingTab, NextTab keeps its earlier value, 0 on a fresh
        ' call.
        For x = 0 To (fMain.Tabs.TabPages.Count - 1)
            If fMain.Tabs.TabPages(x).Text.Trim = SearchingTab Then
                NextTab = x
                Exit For
            End If
        Next x

        NextTab += 1

        ' With three pages and SearchingTab on index 2, NextTab becomes 3 and wraps to 0.
        If NextTab > fMain.Tabs.TabPages.Count - 1 Then NextTab = 0

        ' Coming back to the starting tab means every tab has been scanned, so the search reports
        ' nothing more and resets.
        If fMain.Tabs.TabPages(NextTab).Text.Trim = FirstTab Then
            MsgBox("No more occurrences of your keyword were found.", , "Find")
            txtKeyword.Focus()
            SearchingTab = GUI.SelectedTab
            FirstTab = GUI.SelectedTab
            ListIndex = 0
            Exit Sub
        End If

        SearchingTab = fMain.Tabs.TabPages(NextTab).Text.Trim
        ListIndex = 0

        ' Starts scanning the new tab from its first row.
        GoTo NextItem

    End Sub

End Class
