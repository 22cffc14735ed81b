Imports System.IO
Imports System.Text
Imports System.Net

Public Class RequestState
    ' This class stores the State of the request.
    Private Shared BUFFER_SIZE As Integer = 1024
    ''' <summary>
    ''' Collects the decoded text chunk by chunk as reads complete; the Data property returns it as
    ''' one string.
    ''' </summary>
    Public Data As StringBuilder
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds BUFFER_SIZE + 1 bytes, 1025 by default.
    ''' </summary>
    Public Buffer(BUFFER_SIZE) As Byte
    Public Request As HttpWebRequest = Nothing
    Public Response As HttpWebResponse
    Public ResponseStream As Stream = Nothing
    Public StatusCallback As StatusCallbackDelegate = Nothing
    ''' <summary>
    ''' Running total of raw bytes received. It is passed to every status callback and used for the
    ''' download percentage.
    ''' </summary>
    Public ByteLen As Long = 0
    Public lResumeStart As Long
    Public OutputFileStream As FileStream
End Class

''' <summary>
''' The classic transport: one asynchronous HttpWebRequest whose state travels in a RequestState.
''' Each step is told to StatusCallBack; a request ends with SE_COMPLETED, SE_REQUESTFAILED or
''' SE_REQUESTABORTED.
''' </summary>
Public Class clsWebRequest
    Public RequestObj As HttpWebRequest = Nothing
    Public ResponseObj As HttpWebResponse
    Public StatusCallBack As StatusCallbackDelegate = Nothing
    Public UseSmartRedirection As Boolean
    ''' <summary>
    ''' One RequestState per object, filled in by ProcessRequest and shared by both callbacks, so
    ''' each instance carries one request.
    ''' </summary>
    Private State As New RequestState
    Private Aborted As Boolean
    ''' <summary>
    ''' A Decoder is used rather than Encoding.GetString because it keeps trailing bytes between
    ''' calls, so a multi-byte character split across two buffers still decodes correctly.
    ''' </summary>
    Private Decoder As Decoder = Encoding.Default.GetDecoder

    ''' <summary>
    ''' A bad URL leaves RequestObj Nothing.
    ''' </summary>
    Public Sub New(ByVal URL As String)
        Try
            ' The cast throws for a non-HTTP scheme, and Create throws for a malformed URL; both
            ' cases land in the Catch.
            RequestObj = CType(WebRequest.Create(URL), HttpWebRequest)
        Catch
            RequestObj = Nothing
        End Try
        State.Data = New StringBuilder
    End Sub

    Public ReadOnly Property Data() As String
        Get
            Return State.Data.ToString
        End Get
    End Property

    Private Sub Status(ByVal StatusEvent As ReqEvent, Optional ByVal iPercent As Integer = 0)
        ' The callback receives the event, the bytes received so far, the content length (0 before
        ' headers arrive) and a percent that defaults to 0.
        If Not State.StatusCallback Is Nothing Then State.StatusCallback(StatusEvent, State.ByteLen, ResponseObjLength(), iPercent)
    End Sub

    Private Function ResponseObjLength() As Long
        If ResponseObj Is Nothing Then Return 0
        ' ContentLength is -1 when the server sends no length header, which is why callers test
        ' for a value above zero.
        Return ResponseObj.ContentLength
    End Function

    ''' <summary>
    ''' Sends the request (a POST of PostData when it is given) and returns at once.
    ''' </summary>
    Public Sub ProcessRequest(ByVal PostData As String)
        State.Request = RequestObj
        State.StatusCallback = StatusCallBack
        RequestObj.AllowAutoRedirect = UseSmartRedirection
        Try
            Status(ReqEvent.SE_CONNECTING)
            ' In VB, Nothing compares equal to "", so both an empty and a missing PostData send a
            ' plain GET.
            If PostData <> "" Then
                Status(ReqEvent.SE_POSTINGDATA)
                Dim tBytes() As Byte = Encoding.Default.GetBytes(PostData)
                RequestObj.Method = "POST"
                RequestObj.ContentType = "application/x-www-form-urlencoded"
                ' ContentLength has to be set before GetRequestStream is called. The body is
                ' written synchronously, and Using closes the stream before the response is
                ' requested.
                RequestObj.ContentLength = tBytes.Length
                Using tStream As Stream = RequestObj.GetRequestStream()
                    tStream.Write(tBytes, 0, tBytes.Length)
                End Using
            End If
            Status(ReqEvent.SE_REQUESTINGHEADER)
            RequestObj.BeginGetResponse(AddressOf ResponseCallback, State)
        Catch
            Failed()
        End Try
    End Sub

    Private Sub ResponseCallback(ByVal ar As IAsyncResult)
        Try
            ' EndGetResponse throws for HTTP error statuses and after Abort, so those cases reach
            ' Failed.
            State.Response = CType(State.Request.EndGetResponse(ar), HttpWebResponse)
            ResponseObj = State.Response
            Status(ReqEvent.SE_HEADERRECEIVED)
            State.ResponseStream = State.Response.GetResponseStream()
            State.ResponseStream.BeginRead(State.Buffer, 0, State.Buffer.Length, AddressOf ReadCallback, State)
        Catch
            Failed()
        End Try
    End Sub

    Private Sub ReadCallback(ByVal ar As IAsyncResult)
        Try
            Dim BytesRead As Integer = State.ResponseStream.EndRead(ar)
            If BytesRead > 0 Then
                ' GetCharCount can be zero while a partial character is held back; the upper bound
                ' of -1 then gives an empty array.
                Dim tChars(Decoder.GetCharCount(State.Buffer, 0, BytesRead) - 1) As Char
                Decoder.GetChars(State.Buffer, 0, BytesRead, tChars, 0)
                State.Data.Append(tChars)
                State.ByteLen += BytesRead
                If ResponseObjLength() > 0 Then
                    ' Integer division: 512 of 2048 bytes gives 512 * 100 \ 2048 = 25.
                    Status(ReqEvent.SE_DOWNLOADING, CInt(State.ByteLen * 100 \ ResponseObjLength()))
                Else
                    Status(ReqEvent.SE_DOWNLOADING)
                End If
                ' Each completed read starts the next one, so reads continue one after another
                ' until the stream ends.
                State.ResponseStream.BeginRead(State.Buffer, 0, State.Buffer.Length, AddressOf ReadCallback, State)
            Else
                ' A read of zero bytes means the end of the stream.
                State.ResponseStream.Close()
                State.Response.Close()
                Status(ReqEvent.SE_COMPLETED, 100)
            End If
        Catch
            Failed()
        End Try
    End Sub

    Private Sub Failed()
        ' The Aborted flag is the only thing that distinguishes a user abort from a real failure;
        ' both arrive here as exceptions.
        If Aborted Then Status(ReqEvent.SE_REQUESTABORTED) Else Status(ReqEvent.SE_REQUESTFAILED)
    End Sub

    ''' <summary>
    ''' The request in progress then ends with SE_REQUESTABORTED.
    ''' </summary>
    Public Sub Abort()
        ' The flag is set before aborting, so the exception that Abort causes in a pending
        ' callback is already reported as aborted.
        Aborted = True
        If Not RequestObj Is Nothing Then RequestObj.Abort()
    End Sub
End Class
