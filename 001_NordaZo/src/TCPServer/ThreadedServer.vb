' Accepts TCP connections on a background thread, wraps each in a ThreadedClient, keeps them in a
' shared hashtable and passes the clients' connect, data and close events on to its own
' subscribers. StartServer has to run first: it launches ListenForConnections, which creates the
' listener that StopServer later stops. The accept loop and the shutdown paths both change
' Clients, so every add and remove locks it.
Imports System
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text.Encoding
Imports ICSharpCode.SharpZipLib.Zip


Namespace TCPServer
Public Class ThreadedServer

    ''' <summary>
    ''' Set by StartServer and cleared only after the accept loop ends on an exception, such as the
    ''' one AcceptTcpClient throws once StopServer stops the listener.
    ''' </summary>
    Public isRunning As Boolean

    Public Event StatusUpdate(ByVal sStatus As String)
    Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event ClientConnected(ByVal sender As ThreadedClient)
    Public Event ClientDisConnected(ByVal sender As ThreadedClient)

    ''' <summary>
    ''' Read only when ListenForConnections builds the listener, so changes must be made before
    ''' StartServer; the listener binds on every local interface.
    ''' </summary>
    Public LocalPort As Integer = 1000
    Public listener As TcpListener
    Public Clients As Hashtable = New Hashtable
    Public ServerThread As Thread

    Public Sub StartServer()
        isRunning = True
        ServerThread = New Thread(AddressOf ListenForConnections)
        ServerThread.Name = "Server Thread"
        ServerThread.Start()
    End Sub
    Public Sub StopServer()
        ' Errors are skipped, so a listener that is still Nothing does not stop the clients from
        ' being closed.
        On Error Resume Next
        listener.Stop()
        Dim Client As ThreadedClient
        ' The keys are copied first because CloseClient removes entries from Clients, which would
        ' break an enumerator over the hashtable itself.
        Dim ClientEnum As IEnumerator = New ArrayList(Clients.Keys).GetEnumerator
        Do While ClientEnum.MoveNext
            Client = ClientEnum.Current
            CloseClient(Client)
        Loop
        RaiseEvent StatusUpdate("Server stopped")
    End Sub

    Public Sub CloseClient(ByVal cClient As ThreadedClient)

        On Error Resume Next
        Dim Stream As NetworkStream = cClient.Client.GetStream()
        cClient.Connected = False
        cClient.Client.Close()
        Stream.Flush()
        Stream.Close()
        ' Whatever step fails here, the client is still removed from Clients and the disconnect
        ' event still fires.
        cClient.ClientThread.Abort()

        SyncLock Clients
            Clients.Remove(cClient)
        End SyncLock
        RaiseEvent ClientDisConnected(cClient)


    End Sub

    Public Sub ListenForConnections()
        RaiseEvent StatusUpdate("Server started")
        'while the server thread is running
        Try
            ' Set the TcpListener on the local port.
            listener = New TcpListener(IPAddress.Any, LocalPort)

            ' Start listening for client requests.
            listener.Start()

            'While the server's up and ready for connections
            While 1
                'accept an incoming connection
                Dim newClient As TcpClient = listener.AcceptTcpClient()
                'create a new instance of the ThreadedClient class
                RaiseEvent StatusUpdate("Client Connecting...")
                Try
                    ' Each new connection overwrites this shared field, so it holds only the most
                    ' recent client's address.
                    modWebServer.ClientIP = CType(newClient.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
                Catch
                    Console.WriteLine("ERROR: Couldn't get IP address")
                End Try

                Dim Client As New ThreadedClient(newClient, Me)

                'set the client's event handlers to this class
                AddHandler Client.DataReceived, AddressOf OnDataReceived
                AddHandler Client.ClientClose, AddressOf OnClientDisconnect
                AddHandler Client.ClientConnect, AddressOf OnClientConnect

                'put the client in the hashtable
                SyncLock Clients
                    ' The client is both key and value, so removing that same instance deletes its
                    ' entry.
                    Clients.Add(Client, Client)
                End SyncLock

                'start the client thread
                Client.ClientThread.Start()
            End While
        Catch

        End Try
        ' Reached only through the Catch, since While 1 never ends on its own.
        isRunning = False
    End Sub
    Public Sub OnDataReceived(ByVal sender As ThreadedClient, ByVal data As String)
        ' Empty strings are dropped, so DataReceived subscribers only get non-empty data.
        If Len(data) > 0 Then
            RaiseEvent DataReceived(sender, data)
        End If

    End Sub

    'Gets called when a client connects to the server
    Public Sub OnClientConnect(ByVal sender As ThreadedClient)
        RaiseEvent ClientConnected(sender)
    End Sub

    'Gets called when a client disconnects
    Public Sub OnClientDisconnect(ByVal sender As ThreadedClient)
        On Error Resume Next
        RaiseEvent ClientDisConnected(sender)
        Dim Stream As NetworkStream = sender.Client.GetStream()
        sender.Connected = False
        Stream.Flush()
        Stream.Close()
        sender.Client.Close()
        SyncLock Clients
            Clients.Remove(sender)
        End SyncLock
        sender = Nothing
    End Sub
End Class

End Namespace
