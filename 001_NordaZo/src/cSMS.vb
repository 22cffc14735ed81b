''' <summary>
''' Sends a text message by email, addressed to a carrier's email-to-SMS gateway. The constructor
''' fills a fixed table of nine carrier names and gateway domains. SendSMS looks up the carrier by
''' name, strips punctuation from the phone number, joins number and domain, and passes the address
''' to SendMail. A non-empty Email value is used as the domain when no carrier matches.
''' </summary>
Public Class cSMS


    ''' <summary>
    ''' Upper bound 8 gives nine slots, indices 0 to 8, each filled by New.
    ''' </summary>
    Public Providers(8) As structProvider
    Public Structure structProvider
        Dim Name As String
        Dim URL As String
    End Structure

    Public Sub New()

        Providers(0).Name = "Cellular One"
        Providers(0).URL = "mobile.celloneusa.com"

        Providers(1).Name = "AT&T"
        Providers(1).URL = "txt.att.net"

        Providers(2).Name = "Cingular"
        Providers(2).URL = "mobile.mycingular.com"

        Providers(3).Name = "Nextel"
        Providers(3).URL = "messaging.nextel.com"

        Providers(4).Name = "U.S. Cellular"
        Providers(4).URL = "email.uscc.net"

        Providers(5).Name = "Verizon"
        Providers(5).URL = "vzwpix.com"

        Providers(6).Name = "Sprint PCS"
        Providers(6).URL = "messaging.sprintpcs.com"

        Providers(7).Name = "T-Mobile"
        Providers(7).URL = "tmomail.net"

        Providers(8).Name = "ALLTEL"
        Providers(8).URL = "message.alltel.com"

    End Sub


    Public Function CleanPhoneNumber(ByVal text As String) As String

        text = Replace(text, "(", "")
        text = Replace(text, ")", "")
        text = Replace(text, "-", "")
        text = Replace(text, " ", "")

        ' Example: "1 (555) 123-4567" becomes "15551234567", which is eleven characters starting
        ' with 1, so the result is "5551234567".
        If Len(text) = 11 And Left(text, 1) = "1" Then
            text = Mid(text, 2)
        End If

        Return text

    End Function


    Public Function SendSMS(ByVal Provider As String, ByVal PhoneNumber As String, ByVal Email As String, ByVal Message As String) As Boolean

        Dim URL As String = Nothing
        Dim i As Integer

        For i = 0 To UBound(Providers)
            ' Case and surrounding spaces are ignored on both sides, and the first match wins.
            If Providers(i).Name.ToLower.Trim = Provider.ToLower.Trim Then
                URL = Providers(i).URL : Exit For
            End If
        Next i

        ' URL starts as Nothing, which VB string comparison treats as equal to "".
        If URL = "" AndAlso Email <> "" Then URL = Email

        If URL <> "" Then
            ' True only means SendMail was called.
            SendMail(CleanPhoneNumber(PhoneNumber) & "@" & URL, Message, "") : Return True
        Else
            Return False
        End If

    End Function


End Class
