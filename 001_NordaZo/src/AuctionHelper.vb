' The types cAddAuction declares its connection and add/edit control fields with. The dialog
' uses neither field, so they hold nothing.
Namespace AuctionHelper
    Friend Class cConnection
    End Class
    Friend Class cAddEditControl
    End Class
End Namespace
