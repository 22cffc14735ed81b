Imports System.Net
Imports System.Net.Sockets

Namespace VeldeTra.NetworkTime

    ''' <summary>
    ''' NTP Time Module
    ''' </summary>
    Module NetworkTimeClient

        ''' <summary>
        ''' Function to get the time from an NTP Server (converted to local time)
        ''' </summary>
        ''' <param name="_Server">NTP Server</param>
        ''' <param name="_Port">NTP Port</param>
        ''' <returns>DateTime or Nothing</returns>
        Public Function GetNetworkTime(Optional ByVal _Server As String = "time.nist.gov", Optional ByVal _Port As Integer = 123) As Nullable(Of Date)
            Dim sckClient As UdpClient = Nothing
            Const iTimeStructureLength As Integer = 48
            Dim iTimeByteArray(iTimeStructureLength - 1) As Byte
            Dim iTransmitTimeoffset As Byte = 40
            Dim sTimeServer As String = _Server
            Dim sTimeServerPort As Integer = _Port

            Try
                ' Only the first resolved address is tried.
                Dim oHostEntry As IPHostEntry = Dns.Resolve(sTimeServer)
                Dim oTimeServer As New IPEndPoint(oHostEntry.AddressList(0), sTimeServerPort)
                sckClient = New UdpClient
                ' Both waits are 10 seconds; a timed-out send or receive raises SocketException,
                ' which returns Nothing below.
                sckClient.Client.ReceiveTimeout = 10000
                sckClient.Client.SendTimeout = 10000
                sckClient.Connect(oTimeServer)
                iTimeByteArray(0) = 27 'Sets up the request header (simple copy of win2k client for w32time)

                For i = 1 To iTimeStructureLength - 1
                    iTimeByteArray(i) = 0
                Next

                Dim dDateTime As DateTime 'for RoundtripTime test
                sckClient.Send(iTimeByteArray, iTimeByteArray.Length) 'Sends the request out
                iTimeByteArray = sckClient.Receive(oTimeServer)
                dDateTime = Date.Now

                Dim oSec As ULong = 0
                Dim oMillSec As ULong = 0

                'Gets the whole seconds from the transmit timestamp
                For i = 0 To 3
                    ' Big-endian: each byte shifts the total left by 8 bits, so bytes 00 00 01 00
                    ' give 256 seconds.
                    oSec = CULng(256 * oSec + iTimeByteArray(iTransmitTimeoffset + i))
                Next

                'Gets the fraction of a second from the transmit timestamp
                For i = 4 To 7
                    ' The fraction counts units of 1/2^32 second; e.g. 2147483648 becomes 500 ms,
                    ' rounded to whole milliseconds.
                    oMillSec = CULng(256 * oMillSec + iTimeByteArray(iTransmitTimeoffset + i))
                Next

                'Create a net time timespan
                Dim ts As TimeSpan = TimeSpan.FromMilliseconds(CULng(oSec * 1000 + (oMillSec * 1000) / 4294967296L))

                'Create a new datetime and add the network time TimeSpan
                Dim oNetTime As New DateTime(1900, 1, 1)
                ' Server seconds count from the start of 1900, in UTC.
                oNetTime += ts

                'Convert the network time to local time
                Dim tsOffset As TimeSpan = TimeZoneInfo.Local.GetUtcOffset(DateTime.SpecifyKind(oNetTime, DateTimeKind.Utc))
                ' Adds this machine's UTC offset to turn UTC into local time.
                Dim oLocalTime As DateTime = oNetTime + tsOffset
                Return oLocalTime

                'Note: I don't usually swallow exceptions but that could have been expected
            Catch ex As SocketException
                ' This is an empty Nullable, so callers must check HasValue.
                Return Nothing
            Finally
                'Cleanup the manual socket
                If sckClient IsNot Nothing Then
                    Try
                        ' Close errors are ignored so cleanup never hides the result or the
                        ' original exception.
                        sckClient.Close()
                    Catch
                    End Try
                End If
            End Try

        End Function

    End Module

End Namespace
