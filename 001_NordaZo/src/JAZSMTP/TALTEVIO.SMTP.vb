' Sends one email over a plain SMTP connection. The caller fills the sender, recipient lists,
' subject, body and attachment file names through the properties and Add methods, and then calls
' Send. Send walks the SMTP dialogue in a fixed order: greeting, HELO, MAIL FROM, RCPT TO for each
' list, DATA, headers and MIME body, the dot terminator, then QUIT. Each command goes out through
' SendMessage, and each reply is read by GetResponse and checked by its three-digit code. Progress
' and failures are reported through events. Each failure closes the stream and the client and
' returns an SMTPErrors code.
Namespace JAZSMTP
Public Class SMTP
    Private mvarServer As String = ""
    ''' <summary>
    ''' Default TCP port for the connection that Send opens; the Port property overrides it.
    ''' </summary>
    Private mvarPort As Integer = 25
    ''' <summary>
    ''' Each RCPT TO loop in SendToRecipients removes addresses that the server rejects with 550
    ''' from these collections. The lists therefore change during Send.
    ''' </summary>
    Private mvarRecipients As New Recipients
    Private mvarCCRecipients As New Recipients
    Private mvarBCCRecipients As New Recipients
    ''' <summary>
    ''' Holds file paths. Send reads each file from disk at send time, so every path must still be
    ''' readable then.
    ''' </summary>
    Private mvarAttachments As New Attachments
    Private mvarFrom As String
    Private mvarFromName As String
    ''' <summary>
    ''' Seconds that GetResponse waits for any reply bytes before it gives up with ErrorTimeOut.
    ''' </summary>
    Private mvarTimeOut As Integer = 30
    Private mvarSubject As String
    Private mvarMessageText As String = ""
    Private mvarMessageHTML As String = ""

    ''' <summary>
    ''' Send returns these codes. Reaching the end of Send without an explicit Return yields the
    ''' default 0, NoError. ErrorRecipientNotFound is only reported through OnError, never returned.
    ''' </summary>
    Public Enum SMTPErrors
        NoError = 0
        ErrorTimeOut = 1
        ErrorSendMessage = 2
        ErrorGetResponse = 3
        ErrorInvalidResponse = 4
        ErrorRecipientNotFound = 5
        ErrorNoRecipients = 6
        ErrorConnect = 7
        ErrorReadingAttachment = 8
    End Enum

    ''' <summary>
    ''' Raised through OnStatusChange in roughly this order during one Send. StartFileEncode and
    ''' EndFileEncode repeat once per attachment.
    ''' </summary>
    Public Enum SMTPStatus
        StatusConnect = 0
        StatusTORecipients = 1
        StatusCCRecipients = 2
        StatusBCCRecipients = 3
        StatusStartMessage = 4
        StatusEndMessage = 5
        StatusStartFileEncode = 6
        StatusEndFileEncode = 7
        StatusClose = 8
    End Enum
    'Events
    Public Event OnResponse(ByVal strResponse As String)
    ''' <summary>
    ''' Raised right before an error code is returned, and also for 550 recipient rejections and
    ''' unreadable attachments, which do not stop the send.
    ''' </summary>
    Public Event OnError(ByVal strErrorMsg As String, ByVal e As SMTPErrors)
    Public Event OnStatusChange(ByVal s As SMTPStatus)
    'Properties
    Property MessageText() As String
        Get
            Return mvarMessageText
        End Get
        Set(ByVal Value As String)
            mvarMessageText = Value
        End Set
    End Property
    Property MessageHTML() As String
        Get
            Return mvarMessageHTML
        End Get
        Set(ByVal Value As String)
            mvarMessageHTML = Value
        End Set
    End Property
    Property Subject() As String
        Get
            Return mvarSubject
        End Get
        Set(ByVal Value As String)
            mvarSubject = Value
        End Set
    End Property
    Property Timeout() As Integer
        Get
            Return mvarTimeOut
        End Get
        Set(ByVal Value As Integer)
            mvarTimeOut = Value
        End Set
    End Property
    Property From() As String
        Get
            Return mvarFrom
        End Get
        Set(ByVal Value As String)
            mvarFrom = Value
        End Set
    End Property
    Property FromName() As String
        Get
            Return mvarFromName
        End Get
        Set(ByVal Value As String)
            mvarFromName = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a new collection replaces the list that AddRecipient, RemoveRecipient and Send use
    ''' from then on.
    ''' </summary>
    Property ToRecipients() As Recipients
        Get
            Return mvarRecipients
        End Get
        Set(ByVal Value As Recipients)
            mvarRecipients = Value
        End Set
    End Property
    ''' <summary>
    ''' Wraps the address and display name in a Recipient and appends it to the TO list. CC and BCC
    ''' have matching methods below.
    ''' </summary>
    Sub AddRecipient(ByVal ToAddress As String, ByVal ToName As String)
        Dim MyRecip As New Recipient(ToAddress, ToName)
        mvarRecipients.AddRecipient(MyRecip)
    End Sub
    Sub RemoveRecipient(ByVal Recip As Recipient)
        mvarRecipients.RemoveRecipient(Recip)
    End Sub
    Property CCRecipients() As Recipients
        Get
            Return mvarCCRecipients
        End Get
        Set(ByVal Value As Recipients)
            mvarCCRecipients = Value
        End Set
    End Property
    Sub AddCCRecipient(ByVal ToAddress As String, ByVal ToName As String)
        Dim MyRecip As New Recipient(ToAddress, ToName)
        mvarCCRecipients.AddRecipient(MyRecip)
    End Sub
    Sub RemoveCCRecipient(ByVal Recip As Recipient)
        mvarCCRecipients.RemoveRecipient(Recip)
    End Sub
    Property Attachments() As Attachments
        Get
            Return mvarAttachments
        End Get
        Set(ByVal Value As Attachments)
            mvarAttachments = Value
        End Set
    End Property
    Property BCCRecipients() As Recipients
        Get
            Return mvarBCCRecipients
        End Get
        Set(ByVal Value As Recipients)
            mvarBCCRecipients = Value
        End Set
    End Property
    Sub AddBCCRecipient(ByVal ToAddress As String, ByVal ToName As String)
        Dim MyRecip As New Recipient(ToAddress, ToName)
        mvarBCCRecipients.AddRecipient(MyRecip)
    End Sub
    Sub RemoveBCCRecipient(ByVal Recip As Recipient)
        mvarBCCRecipients.RemoveRecipient(Recip)
    End Sub
    ''' <summary>
    ''' Stores only the path; the file is opened and encoded later, inside Send.
    ''' </summary>
    Sub AddAttachment(ByVal FileName As String)
        mvarAttachments.AddAttachment(FileName)
    End Sub
    Sub RemoveAttachment(ByVal FileName As String)
        mvarAttachments.RemovemAttachment(FileName)
    End Sub
    Property Server() As String
        Get
            Return mvarServer
        End Get
        Set(ByVal Value As String)
            mvarServer = Value
        End Set
    End Property
    Property Port() As Integer
        Get
            Return mvarPort
        End Get
        Set(ByVal Value As Integer)
            mvarPort = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs the whole SMTP session synchronously and returns the first error met. GetResponse pumps
    ''' the Windows Forms message loop while it waits, so events can fire and the UI stays live
    ''' during the call.
    ''' </summary>
    Public Function Send() As SMTPErrors
        Dim strTemp As String
        Dim strResponse As String = String.Empty
        Dim respError As SMTPErrors

        Dim TcpClient As System.Net.Sockets.TcpClient
        Dim strmStream As System.Net.Sockets.NetworkStream
        ' Both the DNS lookup and the TCP connect happen in the TcpClient constructor, so any
        ' failure there maps to ErrorConnect.
        Try
            'Connect To The SMTP Server
            TcpClient = New Net.Sockets.TcpClient(mvarServer, mvarPort)
        Catch ex As Exception
            RaiseEvent OnError("Error Connecting To " & mvarServer, SMTPErrors.ErrorConnect)
            Return SMTPErrors.ErrorConnect
        End Try
        Try
            strmStream = TcpClient.GetStream()
        Catch ex As Exception
            RaiseEvent OnError("Error Connecting To " & mvarServer, SMTPErrors.ErrorConnect)
            Return SMTPErrors.ErrorConnect
        End Try

        ' The server speaks first. A reply that does not start with 220 ends the session before
        ' any command is sent.
        respError = GetResponse(strResponse, strmStream)
        If respError = SMTPErrors.NoError Then
            ' Only the first three characters of the reply are compared; the rest of the text is
            ' passed on through OnError.
            If strResponse.Substring(0, 3) <> "220" Then
                RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                strmStream.Close()
                TcpClient.Close()
                Return SMTPErrors.ErrorInvalidResponse
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        'at this point we are ready to send the HELO
        RaiseEvent OnStatusChange(SMTPStatus.StatusConnect)
        ' The HELO argument is taken from the Server property, with CR and LF removed.
        strTemp = "HELO " & StripLineBreaks(mvarServer) & vbCrLf
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError = SMTPErrors.NoError Then
            respError = GetResponse(strResponse, strmStream)
            If respError = SMTPErrors.NoError Then
                If strResponse.Substring(0, 3) <> "250" Then
                    RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                    strmStream.Close()
                    TcpClient.Close()
                    Return SMTPErrors.ErrorInvalidResponse
                End If
            Else
                strmStream.Close()
                TcpClient.Close()
                Return respError
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        'at this point we are ready to send the FROM command

        strTemp = "MAIL FROM:<" & StripLineBreaks(mvarFrom) & ">" & vbCrLf
        ' The envelope sender is stripped of line breaks so the value cannot start a second SMTP
        ' command.
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError = SMTPErrors.NoError Then
            respError = GetResponse(strResponse, strmStream)
            If respError = SMTPErrors.NoError Then
                If strResponse.Substring(0, 3) <> "250" Then
                    RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                    strmStream.Close()
                    TcpClient.Close()
                    Return SMTPErrors.ErrorInvalidResponse
                End If
            Else
                strmStream.Close()
                TcpClient.Close()
                Return respError
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        'Send Recipients
        'at this point we are ready to send the TO and CC Recipients
        RaiseEvent OnStatusChange(SMTPStatus.StatusTORecipients)
        ' TO goes before the empty-list check on purpose. A 550 for every TO address empties the
        ' list, and the check below then fails with ErrorNoRecipients. For example, two TO
        ' addresses both answered with 550 leave a count of 0.
        respError = SendToRecipients(mvarRecipients, strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        ' Only the TO list must be non-empty; CC and BCC may be empty.
        If mvarRecipients.Count = 0 Then
            RaiseEvent OnError("No Recipients", SMTPErrors.ErrorNoRecipients)
            strmStream.Close()
            TcpClient.Close()
            Return SMTPErrors.ErrorNoRecipients
        End If
        RaiseEvent OnStatusChange(SMTPStatus.StatusCCRecipients)
        ' Rejected CC or BCC addresses are dropped silently apart from OnError, and the send goes
        ' on.
        respError = SendToRecipients(mvarCCRecipients, strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        RaiseEvent OnStatusChange(SMTPStatus.StatusBCCRecipients)
        ' BCC addresses get RCPT TO commands here but no header line later, so other recipients
        ' never see them.
        respError = SendToRecipients(mvarBCCRecipients, strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        'at this point we can send the body of the message
        RaiseEvent OnStatusChange(SMTPStatus.StatusStartMessage)
        ' The server must answer 354 before any header or body text may be written.
        strTemp = "DATA" & vbCrLf
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError = SMTPErrors.NoError Then
            respError = GetResponse(strResponse, strmStream)
            If respError = SMTPErrors.NoError Then
                If strResponse.Substring(0, 3) <> "354" Then
                    RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                    strmStream.Close()
                    TcpClient.Close()
                    Return SMTPErrors.ErrorInvalidResponse
                End If
            Else
                strmStream.Close()
                TcpClient.Close()
                Return respError
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        'send the DATA
        strTemp = "Date: "
        ' Formats the header date in the invariant culture so day and month names stay in English
        ' on any machine.
        strTemp += Date.UtcNow.ToString("ddd, d MMM yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        ' The date and the time of day are both taken from UTC.
        strTemp += " +0000" & vbCrLf
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        Dim MyRecip As Recipient
        ' Builds one "TO:" header line per remaining recipient. The name form puts the address in
        ' angle brackets right after the name, and the bare form sends just the address.
        For Each MyRecip In mvarRecipients
            If MyRecip.RecipientName <> "" Then
                strTemp = "TO: " & StripLineBreaks(MyRecip.RecipientName) & "<" & StripLineBreaks(MyRecip.EMailAddress) & ">" & vbCrLf
            Else
                strTemp = "TO: " & StripLineBreaks(MyRecip.EMailAddress) & vbCrLf
            End If
            respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
            If respError <> SMTPErrors.NoError Then
                strmStream.Close()
                TcpClient.Close()
                Return respError
            End If
        Next
        For Each MyRecip In mvarCCRecipients
            If MyRecip.RecipientName <> "" Then
                strTemp = "CC: " & StripLineBreaks(MyRecip.RecipientName) & "<" & StripLineBreaks(MyRecip.EMailAddress) & ">" & vbCrLf
            Else
                strTemp = "CC: " & StripLineBreaks(MyRecip.EMailAddress) & vbCrLf
            End If
            respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
            If respError <> SMTPErrors.NoError Then
                strmStream.Close()
                TcpClient.Close()
                Return respError
            End If
        Next

        ' sender's address
        strTemp = "Reply-To: " & StripLineBreaks(mvarFrom) & vbCrLf
        ' Reply-To is always the sender address. It comes before Subject and From in the header
        ' order written here.
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        strTemp = "Subject: " & StripLineBreaks(mvarSubject) & vbCrLf
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        ' An empty display name gives a bare address, the same rule as the TO and CC lines.
        If mvarFromName <> "" Then
            strTemp = "From: " & StripLineBreaks(mvarFromName) & "<" & StripLineBreaks(mvarFrom) & ">" & vbCrLf
        Else
            strTemp = "From: " & StripLineBreaks(mvarFrom) & vbCrLf
        End If
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        'Send The Body of The Message
        strTemp = ""
        ' Any attachments make the message multipart/mixed. The boundary string declared here must
        ' match the delimiter lines written below.
        If mvarAttachments.Count > 0 Then
            strTemp += "Content-type: multipart/mixed;"
            strTemp += "boundary = ""#TALTEVIO_FILE_BOUNDARY#""" & vbCrLf
        End If
        ' A non-empty HTML body wins, and MessageText is then not sent at all. Only one text part
        ' is ever written.
        If mvarMessageHTML <> "" Then
            strTemp += "MIME-Version: 1.0" & vbCrLf
            If mvarAttachments.Count > 0 Then
                strTemp += vbCrLf & "--#TALTEVIO_FILE_BOUNDARY#" & vbCrLf
            End If
            strTemp += "Content-Type: text/html;"
            strTemp += " charset=""iso-8859-1""" & vbCrLf
            strTemp += "Content-Transfer-Encoding: quoted-printable" & vbCrLf
            ' The HTML is turned into ISO-8859-1 bytes before quoted-printable encoding, matching
            ' the charset declared above.
            strTemp += vbCrLf & EncodeQuotedPrintable(mvarMessageHTML, System.Text.Encoding.GetEncoding("iso-8859-1")) & vbCrLf
        Else
            strTemp += "MIME-Version: 1.0" & vbCrLf
            If mvarAttachments.Count > 0 Then
                strTemp += vbCrLf & "--#TALTEVIO_FILE_BOUNDARY#" & vbCrLf
            End If
            strTemp += "Content-Type: text/plain; charset=us-ascii" & vbCrLf
            strTemp += "Content-Transfer-Encoding: quoted-printable" & vbCrLf

            ' The plain body goes through ASCII bytes. Characters above 127 become "?" before
            ' quoted-printable encoding runs.
            strTemp += vbCrLf & EncodeQuotedPrintable(mvarMessageText, System.Text.Encoding.ASCII) & vbCrLf
        End If

        If mvarAttachments.Count > 0 Then
            Dim strFileName As String
            For Each strFileName In mvarAttachments
                RaiseEvent OnStatusChange(SMTPStatus.StatusStartFileEncode)
                ' Each attachment part starts with a blank line and the boundary delimiter, then
                ' its headers and a blank line.
                strTemp += vbCrLf & vbCrLf & "--#TALTEVIO_FILE_BOUNDARY#" & vbCrLf
                strTemp += "Content-Type: application/octet-stream; name=" & StripLineBreaks(System.IO.Path.GetFileName(strFileName.ToString)) & vbCrLf
                strTemp += "Content-Transfer-Encoding: base64" & vbCrLf
                strTemp += "Content-Disposition: attachment; filename=" & StripLineBreaks(System.IO.Path.GetFileName(strFileName.ToString)) & vbCrLf & vbCrLf
                ' A file that cannot be read gives an empty string here. OnError is raised, and
                ' the part is still sent with no content.
                strTemp += ConvertToBase64(strFileName)
                RaiseEvent OnStatusChange(SMTPStatus.StatusEndFileEncode)
            Next
            ' The trailing "--" marks the last boundary and closes the multipart body.
            strTemp += vbCrLf & "--#TALTEVIO_FILE_BOUNDARY#--" & vbCrLf
        End If
        ' A line holding only "." ends the DATA phase. EncodeQuotedPrintable escapes leading dots,
        ' so the body cannot end early.
        strTemp += vbCrLf & "." & vbCrLf
        ' ASCII encoding replaces any character above 127 with "?"; the body text is already
        ' quoted-printable encoded at this point.
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        RaiseEvent OnStatusChange(SMTPStatus.StatusEndMessage)
        ' After the terminator, a 250 reply means the server accepted the message.
        respError = GetResponse(strResponse, strmStream)
        If respError = SMTPErrors.NoError Then
            If strResponse.Substring(0, 3) <> "250" Then
                RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                strmStream.Close()
                TcpClient.Close()
                Return SMTPErrors.ErrorInvalidResponse
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        'QUIT
        strTemp = "QUIT" & vbCrLf
        ' QUIT is sent only after the message was accepted. A failure from here on is still
        ' returned as an error, although the message was already delivered.
        respError = SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), strmStream)
        If respError <> SMTPErrors.NoError Then
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If

        respError = GetResponse(strResponse, strmStream)
        If respError = SMTPErrors.NoError Then
            ' 221 is the closing reply that Send requires before it reports success.
            If strResponse.Substring(0, 3) <> "221" Then
                RaiseEvent OnError("Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                strmStream.Close()
                TcpClient.Close()
                Return SMTPErrors.ErrorInvalidResponse
            End If
        Else
            strmStream.Close()
            TcpClient.Close()
            Return respError
        End If
        ' Success path: the connection is closed here, and the function falls through to return
        ' NoError.
        RaiseEvent OnStatusChange(SMTPStatus.StatusClose)
        strmStream.Close()
        TcpClient.Close()
    End Function
    ''' <summary>
    ''' Writes the whole buffer in one call and turns any stream exception into ErrorSendMessage,
    ''' raising OnError with the exception text.
    ''' </summary>
    Private Function SendMessage(ByVal bSendData() As Byte, ByVal ThisStream As System.Net.Sockets.NetworkStream) As SMTPErrors
        Try
            ThisStream.Write(bSendData, 0, bSendData.Length)
            Return SMTPErrors.NoError
        Catch ex As Exception
            RaiseEvent OnError("Error Wirting Data :" & ex.Message, SMTPErrors.ErrorSendMessage)
            Return SMTPErrors.ErrorSendMessage
        End Try
    End Function
    ''' <summary>
    ''' Waits for the first bytes to arrive, then does a single Read into the buffer. The reply is
    ''' decoded as ASCII, passed to OnResponse and returned through the ByRef parameter.
    ''' </summary>
    Private Function GetResponse(ByRef strResponse As String, ByVal ThisStream As System.Net.Sockets.NetworkStream) As SMTPErrors
        ' VB array bounds are inclusive, so this buffer holds 2049 bytes. A longer reply is cut at
        ' that size by the single Read.
        Dim bResponse(2048) As Byte
        Dim iTimeStart As Double
        ' The start time is kept as fractional seconds, so the timeout compare below works in the
        ' same unit as Timeout.
        iTimeStart = Date.UtcNow.Ticks / TimeSpan.TicksPerSecond
        Try
            Dim i As Integer
            ' Polls DataAvailable until bytes arrive. With Timeout = 30, a silent server is
            ' dropped once more than 30 seconds have passed since the start.
            While Not ThisStream.DataAvailable()
                If (Date.UtcNow.Ticks / TimeSpan.TicksPerSecond - iTimeStart) > mvarTimeOut Then
                    RaiseEvent OnError("Timeout waiting for data ", SMTPErrors.ErrorTimeOut)
                    Return SMTPErrors.ErrorTimeOut
                End If
                ' Keeps the UI thread pumping while it polls. This means event handlers and other
                ' UI code can run re-entrantly during Send.
                System.Windows.Forms.Application.DoEvents()
            End While

            If (ThisStream.DataAvailable() = True) Then
                ' Reads whatever is already buffered, which may be only part of a multi-line or
                ' multi-packet reply.
                i = ThisStream.Read(bResponse, 0, bResponse.Length)
                strResponse = System.Text.Encoding.ASCII.GetString(bResponse, 0, i)

                RaiseEvent OnResponse(strResponse)
                Return SMTPErrors.NoError
            Else
                RaiseEvent OnError("No Data to read", SMTPErrors.ErrorGetResponse)
                Return SMTPErrors.ErrorGetResponse
            End If
        Catch ex As Exception
            RaiseEvent OnError("Error Reading Data :" & ex.Message, SMTPErrors.ErrorGetResponse)
            Return SMTPErrors.ErrorGetResponse
        End Try
    End Function
    ''' <summary>
    ''' Sends RCPT TO for every address in the list and collects 550 rejections. Any other code
    ''' other than 250 aborts. Reaching the end returns the default value, NoError.
    ''' </summary>
    Private Function SendToRecipients(ByRef Recip As Recipients, ByVal ThisStream As System.Net.Sockets.NetworkStream) As SMTPErrors
        Dim MyRecip As Recipient
        Dim al As New ArrayList()
        Dim strTemp As String
        Dim strResponse As String = String.Empty
        Dim respError As SMTPErrors

        For Each MyRecip In Recip
            ' Only the bare address is used in the envelope; display names appear only in headers.
            strTemp = "RCPT TO:<" & StripLineBreaks(MyRecip.EMailAddress) & ">" & vbCrLf
            SendMessage(System.Text.Encoding.ASCII.GetBytes(strTemp), ThisStream)
            respError = GetResponse(strResponse, ThisStream)
            If respError = SMTPErrors.NoError Then
                Select Case strResponse.Substring(0, 3)
                    Case "250"
                    ' A 550 is recorded instead of failing the send. The address is removed from
                    ' the collection after the loop ends.
                    Case "550"
                        RaiseEvent OnError("Removed Address (Not Found): " & strResponse, SMTPErrors.ErrorRecipientNotFound)
                        al.Add(MyRecip)
                    ' Any code other than 250 or 550, for example 451, stops the whole send with
                    ' ErrorInvalidResponse.
                    Case Else
                        RaiseEvent OnError("RCPT TO Error: " & strResponse, SMTPErrors.ErrorInvalidResponse)
                        Return SMTPErrors.ErrorInvalidResponse
                End Select
            Else
                Return respError
            End If
        Next
        ' Removal happens after the loop, so the collection is not changed while For Each is still
        ' walking it.
        Dim Rejected As Recipient
        For Each Rejected In al
            Recip.RemoveRecipient(Rejected)
        Next
    End Function
    ''' <summary>
    ''' Reads the whole file into memory, Base64-encodes it and breaks the text into lines. On any
    ''' exception it raises OnError and returns an empty string.
    ''' </summary>
    Private Function ConvertToBase64(ByVal strFile As String) As String
        Dim fsReader As System.IO.FileStream
        Dim bReadBuffer() As Byte
        Dim strBase64 As String
        Try
            fsReader = System.IO.File.OpenRead(strFile)
            ' The array is sized to the file length, so the whole file must fit in one byte array.
            ReDim bReadBuffer(0 To fsReader.Length - 1)
            fsReader.Read(bReadBuffer, 0, fsReader.Length)
            fsReader.Close()
            strBase64 = System.Convert.ToBase64String(bReadBuffer)
            Dim sb As New System.Text.StringBuilder(strBase64)
            ' Inserts CRLF at every 73rd index of the growing string. The first line holds 73
            ' characters, and later lines hold 71, because each inserted pair shifts the text by
            ' two. Every line stays below the 76-character mail limit.
            Dim I As Integer = 73
            While I < sb.Length
                sb.Insert(I, vbCrLf)
                I += 73
            End While
            ConvertToBase64 = sb.ToString
        Catch ex As Exception
            RaiseEvent OnError("Error Converting " & strFile & " to Base64: " & ex.Message, SMTPErrors.ErrorReadingAttachment)
            ConvertToBase64 = ""
        End Try
    End Function
    ''' <summary>
    ''' Nothing passes through unchanged, and every CR and LF is removed. For example, "a" &amp;
    ''' vbCrLf &amp; "b" becomes "ab".
    ''' </summary>
    Private Function StripLineBreaks(ByVal Value As String) As String
        If Value Is Nothing Then Return Value
        Return Value.Replace(vbCr, "").Replace(vbLf, "")
    End Function
    ''' <summary>
    ''' Encodes the text as quoted-printable using the given encoding's bytes. Source line ends are
    ''' kept as hard CRLF breaks, and encoded lines are wrapped at 76 characters with soft breaks.
    ''' </summary>
    Private Function EncodeQuotedPrintable(ByVal Value As String, ByVal Enc As System.Text.Encoding) As String
        If Value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder()
        ' CRLF, lone CR and lone LF all become LF first, so every kind of line end splits the text
        ' exactly once.
        Dim lines() As String = Value.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
        For n As Integer = 0 To lines.Length - 1
            Dim bytes() As Byte = Enc.GetBytes(lines(n))
            Dim lineLen As Integer = 0
            For j As Integer = 0 To bytes.Length - 1
                Dim b As Byte = bytes(j)
                Dim s As String
                ' Printable ASCII except "=" passes through as is. Space and tab stay literal
                ' unless they are the last byte of the line, so "a b " encodes as "a b=20".
                If (b >= 33 AndAlso b <= 126 AndAlso b <> 61) OrElse ((b = 32 OrElse b = 9) AndAlso j < bytes.Length - 1) Then
                    s = ChrW(b)
                Else
                    s = "=" & b.ToString("X2")
                End If
                ' Wraps before a token would push the line past 75 characters, so with the "="
                ' soft break each encoded line is at most 76 characters.
                If lineLen + s.Length > 75 Then
                    sb.Append("=" & vbCrLf)
                    lineLen = 0
                End If
                ' A dot at the start of an encoded line becomes =2E, so a lone "." line can never
                ' end DATA early.
                If b = 46 AndAlso lineLen = 0 Then s = "=2E"
                sb.Append(s)
                lineLen += s.Length
            Next
            ' Line breaks go only between source lines, so the text gains no CRLF after its last
            ' line.
            If n < lines.Length - 1 Then sb.Append(vbCrLf)
        Next
        Return sb.ToString
    End Function

End Class
End Namespace
