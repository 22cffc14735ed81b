' Handles focus, keyboard and click events for an auction's properties window: activation looks up
' the item in the Auctions table to choose a focused control, and the other handlers submit the
' bid, open seller feedback, enter edit mode or copy the item number.
Partial Public Class frmProperties
    Inherits System.Windows.Forms.Form

    Private Sub frmProperties_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' SeekRecord returns -1 when the item is missing, so nothing is focused then.
        If SeekRecord("Auctions", "ItemNumber", ItemNumber) <> -1 Then
            ' The row is looked up a second time to read its Seller.
            If Not IsMyAccount(CStr(NordaZoDataset.Tables("Auctions").Rows(SeekRecord("Auctions", "ItemNumber", ItemNumber)).Item("Seller"))) Then
                If AuctionClosed = False Then
                    ' Select My Bid box so user can start typing
                    If NordaZoDataset.Tables("Settings").Rows(0).Item("AutosetSnipe") = True Then txtMyBidAmount.Focus()
                End If
            End If

            ' This runs after the bid-box focus, so on the first tab the Update button always ends
            ' up focused.
            If Tabs.SelectedIndex = 0 Then cmdUpdate.Focus()
        End If
    End Sub

    Private Sub txtMyBidAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMyBidAmount.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            cmdOK_Click(sender, e)
            ' Marking the key handled stops the text box from also processing Enter.
            e.Handled = True
        End If
    End Sub

    Private Sub lblSeller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSeller.Click
        ' Builds the seller's feedback page address from GetServer("") and the seller name shown
        ' in the label.
        RunProgram("http://feedback." & GetServer("") & "/ws/eBayISAPI.dll?ViewFeedback&userid=" & lblSeller.Text)
    End Sub

    Private Sub cmdEditAuction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditAuction.Click
        EditMode = True
        txtHighBidder.Visible = True
        txtHighBidder.Focus()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Clipboard.SetText(lblItemNumber.Text)
    End Sub
End Class
