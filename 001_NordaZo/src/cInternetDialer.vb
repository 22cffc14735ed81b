' Starts and ends a dial-up Internet connection through the WinINet autodial functions. Dialup
' picks the autodial flag from a method name, and HangUp drops the connection.
Option Strict Off
Option Explicit On

Public Class cInternetDialer
  Public Declare Function InternetAutodial Lib "wininet.dll" (ByVal dwFlags As Integer, _
                         ByVal dwReserved As IntPtr) As Integer
  Private Declare Function InternetAutodialHangup Lib "wininet.dll" (ByVal dwReserved As IntPtr) As Integer
  Private Const INTERNET_AUTODIAL_FORCE_ONLINE As Integer = 1
  Private Const INTERNET_AUTODIAL_FORCE_UNATTENDED As Integer = 2

  Sub Dialup(Optional ByVal sMethod As String = "Auto")
      Try
          ' Only the names "Prompt" and "Auto" dial; any other string makes no call, and any
          ' exception the call raises is discarded.
          Select Case sMethod
              Case "Prompt" ' Always prompt for connection
                  Call InternetAutodial(INTERNET_AUTODIAL_FORCE_ONLINE, 0)
              Case "Auto" ' Only if not online automatically connect
                  Call InternetAutodial(INTERNET_AUTODIAL_FORCE_UNATTENDED, 0)
          End Select
      Catch ex As Exception

      End Try
  End Sub

  Sub HangUp()
    Call InternetAutodialHangup(0)
  End Sub
End Class
