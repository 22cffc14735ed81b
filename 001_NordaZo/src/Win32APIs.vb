''' <summary>
''' Status events and a progress callback for reporting HTTP request stages and byte counts while
''' data downloads.
''' </summary>
Public Enum ReqEvent As Integer
    SE_POSTINGDATA
    SE_REQUESTINGHEADER
    SE_HEADERRECEIVED
    SE_CONNECTING
    SE_DOWNLOADING = 4
    SE_COMPLETED
    SE_REDIRECTED

    SE_REQUESTFAILED = 16
    SE_REQUESTABORTED

End Enum

Public Delegate Sub StatusCallbackDelegate(ByVal StatusEvent As ReqEvent, ByVal lBytesComplete As Long, ByVal lBytesTotal As Long, ByVal iPercent As Integer)
