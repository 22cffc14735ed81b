' Wraps one accepted TcpClient so a background thread can read from it and raise events, while
' callers on other threads send text or files over the same stream. The constructor only creates
' and names the thread, so ClientThread must be started before anything arrives. DoClientListen
' then raises ClientConnect, raises DataReceived once per successful read, and raises ClientClose
' when its loop ends. The shared Connected flag lets CloseClientConnection stop that loop and also
' gates both send methods.
Namespace TCPServer
Public Class ThreadedClient
    Public Connected As Boolean
    Public Client As System.Net.Sockets.TcpClient
    Public cServer As ThreadedServer
    Public ClientThread As System.Threading.Thread
    Public sExtraData As String
    Public sExtraValues As System.ValueType
    Public Event ClientConnect(ByVal sender As ThreadedClient)
    Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event ClientClose(ByVal sender As ThreadedClient)

    Public Sub New(ByVal ConSocket As System.Net.Sockets.TcpClient, ByVal ConServer As ThreadedServer)
        cServer = ConServer
        Client = ConSocket
        Connected = True
        ClientThread = New System.Threading.Thread(AddressOf DoClientListen)
        ' The name joins hour, minute and second with no separators, so 9:05:03 gives "Client
        ' Thread 953".
        ClientThread.Name = "Client Thread " & Microsoft.VisualBasic.Hour(Now) & Microsoft.VisualBasic.Minute(Now) & Microsoft.VisualBasic.Second(Now)
    End Sub

    Private Sub DoClientListen()
        Try
            Dim Received As String
            Dim numberOfBytesReceived As Integer
            Dim myReadBuffer() As Byte
            Dim NWStream As System.Net.Sockets.NetworkStream

            NWStream = Client.GetStream
            RaiseEvent ClientConnect(Me)
            Connected = True
            ' The 500 ms timeout makes Read give up regularly, so the loop can recheck Connected
            ' and cServer.isRunning even when the peer sends nothing.
            Client.ReceiveTimeout = 500

            While True
                Try

                    If Not Connected Then Exit While
                    If Not cServer.isRunning Then Exit While

                    System.Threading.Thread.Sleep(100)
                    ' ReDim takes an upper bound, so the array has ReceiveBufferSize + 1 bytes,
                    ' which is one more than Read is asked to fill.
                    ReDim myReadBuffer(Client.ReceiveBufferSize)
                    numberOfBytesReceived = NWStream.Read(myReadBuffer, 0, CInt(Client.ReceiveBufferSize))

                    ' A zero-byte read means the peer closed its side of the connection.
                    If numberOfBytesReceived < 1 Then
                        Connected = False
                        Exit While
                    End If

                    Received = System.Text.Encoding.ASCII.GetString(myReadBuffer)
                    ' GetString decodes the whole buffer, including the unused bytes. ASCII maps
                    ' one byte to one character, so keeping the first numberOfBytesReceived
                    ' characters keeps exactly what was read.
                    Received = Mid$(Received, 1, numberOfBytesReceived)

                    RaiseEvent DataReceived(Me, Received)
                    Received = ""

                Catch ex As System.IO.IOException
                    ' A receive timeout is expected (TimedOut on Windows, WouldBlock under Mono); any
                    ' other socket failure ends the connection.
                    Dim sockEx As System.Net.Sockets.SocketException = TryCast(ex.InnerException, System.Net.Sockets.SocketException)
                    If sockEx Is Nothing OrElse (sockEx.SocketErrorCode <> System.Net.Sockets.SocketError.TimedOut AndAlso sockEx.SocketErrorCode <> System.Net.Sockets.SocketError.WouldBlock) Then
                        Connected = False
                        Exit While
                    End If
                Catch ex As Exception
                End Try
            End While

            Connected = False
            RaiseEvent ClientClose(Me)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CloseClientConnection()
        Connected = False
        Client.GetStream.Flush()
        Client.Close()
        ' A listener thread that is still alive sees Connected = False and raises ClientClose
        ' itself. This call covers only a thread that has already exited.
        If Not ClientThread.IsAlive Then RaiseEvent ClientClose(Me)
    End Sub

    Public Sub SendData(ByVal Data As String)
        If Connected = True Then
            ' StreamWriter encodes with its default UTF-8, while received data is decoded as
            ' ASCII.
            Dim sWriter As New System.IO.StreamWriter(Client.GetStream)
            sWriter.Write(Data)
            sWriter.Flush()
        End If
    End Sub

    Public Sub SendFile(ByVal sFilename As String)
        If Connected = True Then
            Dim NWStream As System.Net.Sockets.NetworkStream
            Dim ByteArray As Byte()
            Dim numberOfBytesRead As Integer
            Dim TotalBytesRead As Integer
            Dim inFile As System.IO.FileInfo
            Dim oStream As System.IO.FileStream
            Dim bStream As System.IO.BinaryReader

            NWStream = Client.GetStream
            ReDim ByteArray(Client.SendBufferSize)
            inFile = New System.IO.FileInfo(sFilename)

            oStream = New System.IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read)
            bStream = New System.IO.BinaryReader(oStream)

            Try
                ' The file is sent in chunks until the running total reaches the length reported
                ' by FileInfo. For example, a 20000-byte file with an 8192-byte SendBufferSize
                ' goes out as 8193, 8193 and 3614 bytes.
                While TotalBytesRead < inFile.Length
                    numberOfBytesRead = oStream.Read(ByteArray, 0, ByteArray.Length)
                    NWStream.Write(ByteArray, 0, numberOfBytesRead)
                    TotalBytesRead += numberOfBytesRead
                End While

                NWStream.Flush()
            Finally
                oStream.Close()
                bStream.Close()
            End Try
        End If
    End Sub

End Class
End Namespace
