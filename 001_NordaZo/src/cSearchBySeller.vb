Option Explicit On

''' <summary>
''' Import > From Seller: asks for a seller's user ID and adds that seller's items, not already in
''' the list, to the selected tab, page by page as AddAllAuctions reads My eBay.
''' </summary>
Public Class cSearchBySeller

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' As in the other dialogs, the shadow is kept off Vista and older systems.
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Private Sub cSearchBySeller_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A blank entry beeps and leaves the dialog open for another try.
        Dim tSeller As String = Me.txtSeller.Text.Trim
        Dim strAuctions As String
        Dim tItemNumber As String
        Dim tIndex1, tIndex2, tLogID As Integer
        Dim tPage As Integer = 1
        Dim tCount As Integer = 0
        Dim tAuction As Ebay.structAuction

        If tSeller = "" Then
            Beep()
            Exit Sub
        End If

        ' The dialog is hidden, not closed, while the pages load, and the program stays busy until
        ' the end, where SetBusy(False) comes before Close.
        Me.Hide()
        SetBusy(True)

        ' Each pass reads one page of up to 200 rows. tPage counts from 1, and setting it to 0
        ' ends the loop.
        Do
            Log.BlankLine()
            tLogID = Log.StatusLog("Searching for items offered by " & tSeller & "... ", LogItem.LogStatus.NormalPending, -1)
            strAuctions = OpenURL("http://cgi6.ebay.com/ws/eBayISAPI.dll?ViewSellersOtherItems&userid=" & tSeller & "&rows=200&page=" & tPage.ToString)
            Log.StatusLog("complete.", LogItem.LogStatus.NormalPending, tLogID)

            ' Items are the /itm/<number>? links, as in AddAllAuctions; known items are skipped.
            tIndex1 = InStr(1, strAuctions, "/itm/")
            Do While tIndex1 > 0
                tIndex2 = InStr(tIndex1, strAuctions, "?")
                If tIndex2 = 0 Then Exit Do
                ' For "/itm/123456?x", the number starts 5 characters after the "/" and runs to
                ' the "?", giving "123456". A link whose text there is not a number gives Val 0
                ' and is skipped.
                tItemNumber = Mid(strAuctions, tIndex1 + 5, tIndex2 - tIndex1 - 5)
                If Val(tItemNumber) > 0 AndAlso SeekRecord("Auctions", "ItemNumber", tItemNumber) = -1 Then
                    If AddAuction(tItemNumber, SelectedTab, False, tAuction) Then tCount = tCount + 1
                End If
                ' The search starts again one character after this match, so the same link is not
                ' found twice.
                tIndex1 = InStr(tIndex1 + 1, strAuctions, "/itm/")
            Loop

            ' Any one of the three next-page markers means another page. Without them, tPage
            ' becomes 0 and the loop ends.
            If InStr(1, strAuctions, "Next</a>") > 0 Or InStr(1, strAuctions, "btnsquarertArrow.gif") > 0 Or InStr(1, strAuctions, "title=""Next page"">") > 0 Then
                tPage = tPage + 1
            Else
                tPage = 0
            End If
        Loop Until tPage = 0

        ' Only items AddAuction accepted are counted, so skipped or failed items do not add to the
        ' total.
        If tCount = 0 Then
            Log.StatusLog("No new auctions were found.", LogItem.LogStatus.NormalOutdent, -1)
        Else
            Log.StatusLog(tCount.ToString & " new auction" & S(tCount) & " " & WasWere(tCount) & " added.", LogItem.LogStatus.NormalOutdent, -1)
        End If

        SetBusy(False)
        Me.Close()
    End Sub

End Class
