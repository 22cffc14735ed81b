''' <summary>
''' Starts the eBay stand-in (EbayStandIn.exe, copied beside the tests by its project reference) on a free
''' port on this machine and points the program's proxy settings at it, as Options > Proxy does.
''' </summary>
Public Module StandIns

    ''' <summary>Store is the stand-in's store file; "" takes the store.xml beside it.</summary>
    Public Function StartEbay(Optional ByVal Store As String = "") As Process
        Dim tListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tListener.Start()
        Dim tPort As Integer = CType(tListener.LocalEndpoint, Net.IPEndPoint).Port
        tListener.Stop()
        Dim tExe As String = AppDomain.CurrentDomain.BaseDirectory & "EbayStandIn.exe"
        Dim tProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & tExe & """ " & tPort & If(Store = "", "", " """ & Store & """")) With {.UseShellExecute = False})
        NordaZoDataset.Tables("Settings").Rows(0)("UseProxyServer") = True
        NordaZoDataset.Tables("Settings").Rows(0)("ProxyAddress") = "127.0.0.1"
        NordaZoDataset.Tables("Settings").Rows(0)("ProxyPort") = tPort.ToString
        For i As Integer = 1 To 50
            Try
                Using tClient As New Net.Sockets.TcpClient("127.0.0.1", tPort)
                End Using
                Exit For
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return tProcess
    End Function

End Module
