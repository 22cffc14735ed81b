Imports System.IO
Imports System.Text
Imports System.Net

Public Class RequestState
    ' This class stores the State of the request.
    Private Shared BUFFER_SIZE As Integer = 1024
    Public Data As StringBuilder
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds BUFFER_SIZE + 1 bytes, 1025 by default.
    ''' </summary>
    Public Buffer(BUFFER_SIZE) As Byte
    Public Request As HttpWebRequest = Nothing
    Public Response As HttpWebResponse
    Public ResponseStream As Stream = Nothing
    Public StatusCallback As StatusCallbackDelegate = Nothing
    Public ByteLen As Long = 0
    Public lResumeStart As Long
    Public OutputFileStream As FileStream
End Class
