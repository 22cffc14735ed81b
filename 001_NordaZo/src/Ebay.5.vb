' Text helpers and an auction record for the Ebay module. One function forces a string into the
' ASCII range, another removes angle-bracket tags, and the structure holds the fields of one
' auction listing.
Imports System.Web

Partial Module Ebay

    Public Function ConvertToAscii(ByVal Text As String) As String
        ' A Nothing input yields an empty string rather than an exception from GetBytes.
        If Text Is Nothing Then Return ""
        Dim ascii As New System.Text.ASCIIEncoding()
        ' Characters outside ASCII cannot be encoded and come back as question marks after this
        ' round trip, so accents and symbols are lost.
        Dim bytes() As Byte = ascii.GetBytes(Text)
        Return ascii.GetString(bytes)
    End Function
    ''' <summary>
    ''' Prices, counts and bidder data are held as text rather than numbers; Closes and StartDate
    ''' are the only date fields.
    ''' </summary>
    Public Structure structAuction
        Dim Valid As Boolean
        Dim ItemNumber As String
        Dim Title As String
        Dim Closes As DateTime
        Dim Seller As String
        Dim MinimumBid As String
        Dim NumberOfBids As String
        Dim HighBidder As String
        Dim Notes As String
        Dim StartDate As Date
        Dim Duration As String
        Dim Quantity As String
        Dim BuyItNowPrice As String
        Dim Shipping As String
        Dim CurrentBid As String
        Dim eBayMotors As Boolean
        Dim DutchBidders As String
        Dim Bidders As String
        Dim StartingBid As String
        Dim Reserve As Boolean
        Dim ReserveMet As Boolean
        Dim Feedback As String
        Dim FeedbackPositivePercentage As String
        Dim HTML As String
        Dim CalculateShipping As Boolean
        Dim Adult As Boolean
        Dim ImmediatePaymentRequired As Boolean
    End Structure

    Function StripTags(ByVal html As String) As String
        Dim Start As Integer
        Dim finish As Integer
        Dim Result As String
        ' Remove HTML tags.
        Result = html
        ' Each pass cuts the first tag from its '<' through the next '>', e.g. "a<b>c" becomes
        ' "ac". The loop stops once no '<' remains, or once the first '<' has no closing '>', and
        ' that '<' is left in the text.
        Do
            Start = InStr(1, Result, "<")
            If Start > 0 Then
                finish = InStr(Start, Result, ">")
                If finish > 0 Then
                    Result = Left(Result, Start - 1) & Mid(Result, finish + 1)
                End If
            End If
        Loop Until Start = 0 Or finish = 0

        Return (Result)
    End Function

End Module
