Namespace TCPServer
''' <summary>
''' The Remote Access web server. It listens through a ThreadedServer on the WebServerPort setting and
''' answers a GET with a file from RootDirectory (StartFile for "/"); a POST's form goes to
''' modWebServer.ProcessWebRequest on the UI thread, and the page it names is sent back.
''' </summary>
Public Class HTTPServer
    Public StartFile As String
    Public RootDirectory As String
    Public WithEvents cServer As New ThreadedServer

    Public Sub StartServer()
        ' Options starts it on each Apply and a first run's start-up starts it again: one already
        ' listening on the port carries on. Otherwise a new ThreadedServer, so a stopped one's
        ' listener thread can't clear the new one's isRunning.
        Dim Port As Integer = Val(NordaZoDataset.Tables("Settings").Rows(0)("WebServerPort"))
        If cServer.isRunning And cServer.LocalPort = Port Then Exit Sub
        cServer = New ThreadedServer
        cServer.LocalPort = Port
        cServer.StartServer()
    End Sub

    ''' <summary>
    ''' Gathers a client's request in sExtraData until its header and Content-Length body are in,
    ''' then answers it and closes the connection.
    ''' </summary>
    Private Sub cServer_DataReceived(ByVal sender As ThreadedClient, ByVal Data As String) Handles cServer.DataReceived
        sender.sExtraData &= Data
        Dim HeaderEnd As Integer = InStr(sender.sExtraData, vbCrLf & vbCrLf)
        If HeaderEnd = 0 Then Exit Sub

        Dim Lines() As String = Split(Left(sender.sExtraData, HeaderEnd - 1), vbCrLf)
        Dim Body As String = Mid(sender.sExtraData, HeaderEnd + 4)
        Dim Length As Integer = 0
        For Each Line As String In Lines
            If Line.ToLower.StartsWith("content-length:") Then Length = Val(Mid(Line, 16))
        Next
        If Len(Body) < Length Then Exit Sub
        sender.sExtraData = ""

        Dim RequestLine() As String = Split(Lines(0), " ")
        Dim Page As String
        If RequestLine(0) = "POST" Then
            Page = Globals.fMain.Invoke(New Func(Of String, String)(AddressOf modWebServer.ProcessWebRequest), Left(Body, Length))
        Else
            Page = System.Web.HttpUtility.UrlDecode(Split(RequestLine(1), "?")(0)).TrimStart("/"c)
            If Page = "" Then Page = StartFile
        End If

        Dim Root As String = IO.Path.GetFullPath(RootDirectory).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Dim FileName As String = IO.Path.GetFullPath(IO.Path.Combine(Root, Page.Replace("\"c, "/"c)))
        If FileName.StartsWith(Root) And IO.File.Exists(FileName) Then
            Dim ContentType As String = "application/octet-stream"
            Select Case IO.Path.GetExtension(FileName).ToLower
                Case ".html", ".htm" : ContentType = "text/html"
                Case ".gif" : ContentType = "image/gif"
            End Select
            sender.SendData("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: " & ContentType & vbCrLf & "Content-Length: " & New IO.FileInfo(FileName).Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            sender.SendFile(FileName)
        Else
            sender.SendData("HTTP/1.1 404 Not Found" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        End If
        sender.CloseClientConnection()
    End Sub
End Class
End Namespace
