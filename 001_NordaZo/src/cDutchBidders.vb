''' <summary>
''' Form holding dataset, table, auction, integer and timer fields, plus a parameterless
''' currency-adjust delegate type.
''' </summary>
Public Class cDutchBidders
    Inherits System.Windows.Forms.Form

    Private oDS As DataSet
    Private oDT As DataTable
    Private auction As structAuction
    Private tForce As Integer
    Private tmr As Timer
    Public Delegate Sub AdjustCurrentCurrencyDelegate()

End Class
