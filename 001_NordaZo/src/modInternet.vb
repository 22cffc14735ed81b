Imports System.Web
Imports System.Net
Imports System.Timers
''' <summary>
''' These fields carry one request's state between the calling thread and its worker thread, so each
''' new request overwrites the previous one's URL, HTML and status.
''' </summary>
Module modInternet

    ''' <summary>
    ''' Declared without a type, so calls on them bind late; InitChilkat must run before any
    ''' non-classic request uses them.
    ''' </summary>
    Public HTTP, Request
    ''' <summary>
    ''' Ticks every 1000 ms; TimerFired counts the ticks since the last callback event.
    ''' </summary>
    Dim InternetTimeout As System.Timers.Timer = New System.Timers.Timer(1000)
    Dim HTML As String
    Dim HTTPDone As Boolean
    Dim HTTPLastErrorText As String
    Dim HTTPLastStatus As String
    Dim HTTPLastResponseHeader As String
    Dim URL As String
    Dim OutputFile As String
    Dim CookieUserID As String
    Dim wr As clsWebRequest
    Dim Cookies As String
    Dim UserID As String
    Public ClassicInternet As Boolean '     = False set to true to use classic internet (until we can get this ebay chilkat dll approved it wont help anyone)
    Dim SecondsSinceLastDataReceived As Integer

    Public Function Running2000orNewer() As Boolean
        If UseOldInternetMethod = True Then Return False 'that simple

        '        Note: I found the version of Windows NT will still show it is 5.0 when it is Windows XP patched up.
        '        This code tests for the OSVersion.Version.Minor and is a work around for our software's old implementations
        '         because we use version compatibility and our "old code" will work just fine with Windows XP etc!
        With Environment.OSVersion
            Select Case .Platform
                Case PlatformID.Win32NT ' I'm working with NT
                    ' Select which major version we are working with
                    Select Case .Version.Major
                        Case 3 ' Version 3 kernel
                            Return False '"Windows NT 3.51"
                        Case 4 ' Versio 4 kernel
                            Return False '"Windows NT 4.0"
                        Case 5
                            ' there are 3 versions here; 2000, XP, 2003
                            Select Case .Version.Minor
                                Case 0
                                    Return True '"Windows 2000"
                                Case 1
                                    Return True '"Windows XP"
                                Case 2
                                    Return True '"Windows 2003 Server"
                                Case Else
                                    Return True
                            End Select
                        Case Is >= 6
                            Return True 'windows vista and up
                    End Select
                Case PlatformID.Win32Windows ' I'm working with 95 or 98
                    ' Select which minor version we are working with
                    Select Case .Version.Minor
                        Case 0 ' Version 0
                            ' We are working with 95 or 95 OSR2
                            Return False '"Windows 95"
                        Case 10 ' Version 10
                            ' Here I check for the OSR2 version
                            Select Case .Version.Revision.ToString
                                Case "2222A"
                                    Return False '"Windows 98 Second Edition"
                                Case Else
                                    Return False '"Windows 98"
                            End Select
                        Case 90 ' Version 90
                            Return False '"Windows Me"
                    End Select
                Case Else
                    Return True '"Unknown"
            End Select
        End With
    End Function

    Private Sub GetCookies(ByVal Text As String)
        Dim SPos As Integer
        Dim EPos As Integer
        Dim Cookies As String
        Dim ebaycookies As String
        Dim sessioncookies As String
        Dim recno As Integer

        'read the eBay account signin cookie
        SPos = InStr(1, Text.ToLower, "set-cookie:", CompareMethod.Binary)
        If SPos = 0 Then Exit Sub

        EPos = InStr(SPos, Text, vbCrLf, CompareMethod.Binary)
        If EPos > 0 Then
            ' Skips the 11 characters of the header name. For "Set-Cookie: a=1" then CRLF at
            ' position 1, EPos is 16 and the length is 16 - 1 - 11 = 4, giving " a=1" with its
            ' leading space.
            Cookies = Mid$(Text, SPos + 11, EPos - SPos - 11)
        End If

        SPos = InStr(1, Cookies, "ebay", CompareMethod.Binary)
        If SPos > 0 Then
            ebaycookies = Mid(Cookies, SPos)
            SPos = InStr(1, ebaycookies, ";", CompareMethod.Binary)
            If SPos > 0 Then ebaycookies = Left(ebaycookies, SPos - 1)
        End If

        'strip out the useless wl cookie from ebaycookies
        SPos = InStr(1, ebaycookies, "wl%3D", CompareMethod.Binary)
        If SPos > 0 Then
            EPos = InStr(SPos, ebaycookies, "%5E", CompareMethod.Binary)
            If EPos > 0 Then
                ebaycookies = Left(ebaycookies, SPos - 1) & Mid(ebaycookies, EPos + 3)
            Else
                ebaycookies = Left(ebaycookies, SPos - 1)
            End If
        End If

        'now based upon the new handling for cookies, search for the new session cookie that allows us
        'to sign in with both restricted signin accounts and unrestricted ones.
        'this isn't optimized, but it shows ,s= cookie, or else ^sin=in with ,s=
        'then below it adds the ,s= cookie which contains both the star rating and sign in value of in
        SPos = InStr(1, Cookies, ",s=", CompareMethod.Binary)
        If SPos > 0 Then
            ' SPos + 1 skips the comma, so the value kept starts at "s=" and runs to the next
            ' semicolon.
            sessioncookies = Mid(Cookies, SPos + 1)
            SPos = InStr(1, sessioncookies, ";", CompareMethod.Binary)
            If SPos > 0 Then sessioncookies = Left(sessioncookies, SPos - 1)
        End If

        'so for now we will check to see if ^sin=in exists with ,s=newcode now, and if it does
        'place it in front, if not just return the ,s= cookie
        If InStr(1, Cookies, "^sin=in", CompareMethod.Binary) > 0 Then
            Cookies = "^sin=in;" & sessioncookies
        Else
            Cookies = sessioncookies
        End If
        Cookies = sessioncookies

        'must signin with both the ,
        If ebaycookies <> "" Then
            Cookies = Cookies & ";" & ebaycookies
        End If

        'save these session Cookies 
        recno = SeekRecord("Users", "UserID", UserID)
        If recno > -1 Then NordaZoDataset.Tables("Users").Rows(recno).Item("Cookies") = Cookies
    End Sub

    ''' <summary>
    ''' Keeps only the s= part of the first Set-Cookie header and stores it for the current UserID.
    ''' </summary>
    Private Sub PreGetCookies(ByVal Text As String)
        Dim SPos As Integer
        Dim EPos As Integer
        Dim recno As Integer

        SPos = InStr(1, Text.ToLower, "set-cookie:", CompareMethod.Binary)
        If SPos = 0 Then Exit Sub

        EPos = InStr(SPos, Text, vbCrLf, CompareMethod.Binary)
        If EPos > 0 Then
            Cookies = Mid$(Text, SPos + 11, EPos - SPos - 11)
        End If

        SPos = InStr(1, Cookies, ",s=", CompareMethod.Binary)
        If SPos > 0 Then
            Cookies = Mid(Cookies, SPos + 1)
        End If

        SPos = InStr(1, Cookies, ";", CompareMethod.Binary)
        If SPos > 0 Then
            Cookies = Left(Cookies, SPos - 1)
        End If

        recno = SeekRecord("Users", "UserID", UserID)
        If recno > -1 Then NordaZoDataset.Tables("Users").Rows(recno).Item("Cookies") = Cookies
    End Sub

    ''' <summary>
    ''' Every event resets the idle counter, so the timeout measures time since the last event.
    ''' Completed, failed and aborted all set HTML, which ends the wait loop in OpenURL_Classic.
    ''' </summary>
    Public Sub ReqCallBack(ByVal StatusEvent As ReqEvent, ByVal lBytesComplete As Long, ByVal lBytesTotal As Long, ByVal iPercent As Integer)
        SecondsSinceLastDataReceived = 0

        Select Case StatusEvent
            Case ReqEvent.SE_HEADERRECEIVED
                GetCookies(wr.ResponseObj.Headers.ToString)
            Case ReqEvent.SE_COMPLETED
                HTML = wr.Data
                wr = Nothing
            Case ReqEvent.SE_REQUESTFAILED
                HTML = "ERROR"
                wr = Nothing
            Case ReqEvent.SE_REQUESTABORTED
                HTML = "ERROR"
                wr = Nothing
            Case ReqEvent.SE_POSTINGDATA

            Case ReqEvent.SE_REQUESTINGHEADER
            Case ReqEvent.SE_CONNECTING
            Case ReqEvent.SE_DOWNLOADING
        End Select
    End Sub

    Public Sub SwitchCookies(ByVal UserID As String)
        Dim recno As Integer

        recno = SeekRecord("Users", "UserID", UserID)
        If recno > -1 Then
            Cookies = NordaZoDataset.Tables("Users").Rows(recno).Item("Cookies")
        End If
    End Sub

    Public Sub CheckCookies_Classic(ByVal UserID As String)
        Dim recno As Integer

        recno = SeekRecord("Users", "UserID", UserID)
        If recno > -1 Then
            If NordaZoDataset.Tables("Users").Rows(recno).Item("Cookies") = "" Then
                Ebay.SignIn(UserID, True)
            End If
        End If
    End Sub

    Public Function OpenURL_Classic(ByVal URL As String, Optional ByVal CookieUserID As String = "") As String
        Dim recno As Integer

        wr = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()

        HTML = ""
        wr = New clsWebRequest(URL)

        ProxySettings()

        If CookieUserID = "" Then
            Cookies = ""
            ' Clearing UserID stops GetCookies from saving this response's cookies to the previous
            ' user.
            UserID = ""
        Else
            recno = SeekRecord("Users", "UserID", CookieUserID)
            ' An unknown user leaves Cookies holding whatever the last request used.
            If recno > -1 Then
                Cookies = NordaZoDataset.Tables("Users").Rows(recno).Item("Cookies")
            End If
            UserID = CookieUserID
        End If

        ' When RequestObj is Nothing, the function ends without a Return and gives Nothing to the
        ' caller.
        If Not wr.RequestObj Is Nothing Then
            wr.StatusCallBack = New StatusCallbackDelegate(AddressOf ReqCallBack)
            wr.UseSmartRedirection = True

            wr.RequestObj.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1)"
            wr.RequestObj.KeepAlive = True

            If Cookies <> "" Then
                wr.RequestObj.Headers.Add("Cookie", Cookies)
            End If

            ' Reset before enabling, so a count left from the last request can't trip the timeout
            ' early.
            SecondsSinceLastDataReceived = 0
            InternetTimeout.Enabled = True
            wr.ProcessRequest(Nothing)

            ' Ends only once HTML is non-empty, meaning a page, "ERROR" or "TIMEOUT". DoEvents
            ' keeps the form responsive while the callback runs.
            Do
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop Until HTML <> ""
            InternetTimeout.Enabled = False

            ' Both failure sentinels reach the caller as an empty string. The message is logged
            ' only if the last log line doesn't already hold it, so repeated failures add one
            ' line.
            If HTML = "TIMEOUT" Then HTML = "ERROR"

            If HTML = "ERROR" Then
                HTML = ""
                If InStr(1, fMain.lstLog.Items(fMain.lstLog.Items.Count - 1).SubItems(1).Text, "Unable to communicate with eBay.") = 0 Then
                    Log.StatusLog("Unable to communicate with eBay.", 3, -1)
                End If
            End If

            HTML = Replace(HTML, Chr(160), " ")
            HTML = Replace(HTML, Chr(194), "")

            If HTML Is Nothing Then HTML = ""

            Return HTML
        End If
    End Function

    Function DownloadFile_Classic(ByVal URL As String, ByVal Outfile As String) As String
        Dim WebResp As System.Net.WebResponse
        Dim WebReq As HttpWebRequest = HttpWebRequest.Create(URL)
        WebResp = WebReq.GetResponse()
        Dim ImgFile As System.IO.FileStream = Nothing
        Dim ResponseStream As System.IO.Stream = Nothing
        Try
            ImgFile = New System.IO.FileStream(Outfile, IO.FileMode.Create)
            ResponseStream = WebResp.GetResponseStream()
            ' 8192-byte buffer. BytesRead starts at 1 so the loop runs at least once, and Read returns
            ' 0 at end of stream.
            Dim Picture(8191) As Byte
            Dim BytesRead As Integer
            BytesRead = 1
            Do While BytesRead <> 0
                BytesRead = ResponseStream.Read(Picture, 0, Picture.Length)
                ImgFile.Write(Picture, 0, BytesRead)
            Loop
        Finally
            If ResponseStream IsNot Nothing Then ResponseStream.Close()
            If ImgFile IsNot Nothing Then ImgFile.Close()
            WebResp.Close()
        End Try
    End Function

    Private Sub ProxySettings_Classic()
        If NordaZoDataset.Tables("Settings").Rows(0).Item("UseProxyServer") = True Then
            wr.RequestObj.Proxy = New WebProxy(CStr(NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyAddress")), CInt(Val(NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyPort"))))
        End If
    End Sub

    Public Sub Init_Classic()
        ' Call once: each call adds another handler, and two handlers would count two seconds per
        ' tick.
        AddHandler InternetTimeout.Elapsed, New ElapsedEventHandler(AddressOf TimerFired)
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, not the UI thread.
    ''' </summary>
    Public Sub TimerFired(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        SecondsSinceLastDataReceived = SecondsSinceLastDataReceived + 1

        ' Fires on the 181st tick without an event, roughly three minutes of silence, whatever the
        ' total request time.
        If SecondsSinceLastDataReceived > 180 Then
            Log.StatusLog("TIMEOUT", 3, -1)
            HTML = "TIMEOUT"
            wr.Abort()
        End If
    End Sub

    Public Function IsConnected() As Boolean
        Dim oldBusyFlag As Boolean

        ' Busy is cleared afterwards only if it was clear before, so a caller that was already
        ' busy stays busy.
        oldBusyFlag = BusyFlag
        SetBusy(True)
        Dim PageText As String = OpenURL("http://www.google.com")
        If oldBusyFlag = False Then SetBusy(False)

        ' Any non-empty page counts as connected. A failure here is not logged, because this URL
        ' is excluded in OpenURL.
        If PageText = "" Then Return False Else Return True
    End Function

    Public Sub Init()
        ' Classic mode is chosen once here; every public entry point branches on ClassicInternet.
        If Running2000orNewer() = False Or UseOldInternetMethod = True Then
            ClassicInternet = True
            Init_Classic()
        Else
            InitChilkat()
        End If
    End Sub

    Public Sub InitChilkat()
        HTTP = New Chilkat.Http
        Request = New Chilkat.HttpRequest

        ' A failed unlock only shows a message; initialisation carries on.
        If HTTP.UnlockComponent("CHILKAT_UNLOCK_CODE") = False Then
            MsgBox("Failed to unlock HTTP component")
        End If

        ' Caching is off both ways, so every request goes to the server.
        HTTP.UpdateCache = False
        HTTP.FetchFromCache = False
        HTTP.mimicfirefox = True
    End Sub


    Public Sub CheckCookies(ByVal UserID As String)
        If ClassicInternet = True Then
            CheckCookies_Classic(UserID)
        Else
            ' In Chilkat mode sign-in is triggered by a missing per-user cookie file; in classic
            ' mode, by an empty stored cookie string.
            If UserID <> "Dutch" Then
                If IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(UserID) & "\ebay_com.xml") = False Then
                    Ebay.SignIn(UserID, False)
                End If
            End If
        End If
    End Sub

    Private Sub ProxySettings()
        If ClassicInternet = True Then
            ProxySettings_Classic()
        Else
            ' Proxy values are set only while the setting is on; turning it off does not clear
            ' values set earlier on the shared HTTP object. Val turns a non-numeric port into 0.
            If NordaZoDataset.Tables("Settings").Rows(0).Item("UseProxyServer") = True Then
                HTTP.ProxyDomain = NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyAddress")
                HTTP.ProxyPort = Val(NordaZoDataset.Tables("Settings").Rows(0).Item("ProxyPort"))
            End If
        End If
    End Sub

    Private Sub ThreadPostURL()
        Dim Tries As Integer    'number of times we have connected to the server since it returned no HTML after connecting
        Dim Redirected As Boolean   'true once we have been redirected, so that we dont endlessly loop

        ' With a user, Chilkat reads and writes cookies in that user's own folder; without one,
        ' cookies are neither sent nor saved.
        If CookieUserID <> "" Then
            If New IO.DirectoryInfo(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID)).Exists = False Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID))
            End If
            HTTP.CookieDir = System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID)
            HTTP.SaveCookies = True
            HTTP.SendCookies = True
        Else
            HTTP.SaveCookies = False
            HTTP.SendCookies = False
        End If

        'Connect to website if there is an error in retrieving HTML,switch to classic wininet internet connection method
        Do
            HTTP.FollowRedirects = True
            Dim Response As Chilkat.HttpResponse = HTTP.PostUrlEncoded(URL, Request)

            If Response Is Nothing Then     'there was an issue with connecting
                'try again one more time and increment our try counter
                Tries += 1
                If Tries < 2 Then Continue Do

                'this strechher prevents us from fiddling with logs in other threads, well more than we already do
                'but dont clear valid data
                HTML = ""
            End If
            If Not Response Is Nothing Then
                HTML = Response.BodyStr
            End If
            'this isnt the best way to check for 'nothing' could be expanded as things go, but this covers 3 known cases

            '//////////////////////////////////////////////////////////////////////////////////////////////
            'IF ADDING TO THIS, PLEASE PUT YOUR NAME HERE FOR AUDIT TRACKING AND SOURCE CONTROL PURPOSES   //
            '//////////////////////////////////////////////////////////////////////////////////////////////

            If Not HTTP.FinalRedirectUrl = "" And HTML = "" And Not Redirected Then
                ' The server redirected us but didn't finish the request.
                ' Redirect manually.
                Redirected = True
                URL = HTTP.FinalRedirectUrl
                Continue Do
            End If
            Exit Do
        Loop

        ' Applied once, to whichever body the retries and redirect ended with.
        HTML = Replace(HTML, Chr(160), " ")
        HTML = Replace(HTML, Chr(194), "")

        ' HTTPDone must be set last: the caller stops waiting as soon as it turns True and reads
        ' HTML and these fields straight away.
        HTTPLastErrorText = HTTP.LastErrorText
        HTTPLastStatus = HTTP.LastStatus
        HTTPLastResponseHeader = HTTP.LastResponseHeader
        HTTPDone = True
    End Sub

    Public Function PostURL(ByVal sURL As String, ByVal sRequest As Chilkat.HttpRequest, Optional ByVal sCookieUserID As String = "") As String
        HTML = "" : URL = "" : HTTPLastStatus = ""

        ' ConnectTimeout and ReadTimeout are in seconds. Only an exact, case-insensitive match of
        ' this URL gets the short 10/20 limits that IsConnected relies on; any other form, even
        ' with a trailing slash, gets 60/90.
        If LCase(sURL) = "http://www.google.com" Then
            HTTP.ConnectTimeout = 10
            HTTP.ReadTimeout = 20
        Else
            HTTP.ConnectTimeout = 60
            HTTP.ReadTimeout = 90
        End If

        ' Clear the flag before starting the thread; a True left over from the previous request
        ' would end the wait loop at once.
        HTTPDone = False
        URL = sURL
        CookieUserID = sCookieUserID
        Request = sRequest

        ProxySettings()

        Dim t As New System.Threading.Thread(AddressOf ThreadPostURL)
        t.Start()

        Do
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop Until HTTPDone = True

        If HTML Is Nothing Then HTML = ""

        'log for timeouts or drops
        If HTML = "" AndAlso (HTTPLastStatus <> "404" And
            InStr(1, URL.ToLower, "http://www.galvaza.example") <= 0 And
            InStr(1, URL.ToLower, "http://www.google.com") <= 0) Then


            Log.StatusLog("An internet problem has occured while communicating with eBay.", 3, -1)
            Log.StatusLog("If this problem continues please check your firewall settings.  The reported reason was:", 3, -1)

            Dim ResponseLines() As String = Split(HTTPLastErrorText, vbCrLf)
            For i As Integer = 0 To UBound(ResponseLines)
                If Not ResponseLines(i) = "" Then
                    Log.StatusLog("    " & ResponseLines(i), 3, -1)
                End If
            Next
            Log.BlankLine()
        End If

        Return HTML
    End Function

    Private Sub ThreadOpenURL()
        Dim Tries As Integer    'number of times we have connected to the server since it returned no HTML after connecting
        Dim Redirected As Boolean   'true once we have been redirected, so that we dont endlessly loop

        If CookieUserID <> "" Then
            If New IO.DirectoryInfo(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID)).Exists = False Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID))
            End If
            HTTP.CookieDir = System.AppDomain.CurrentDomain.BaseDirectory & "Cookies\" & MakeSafeFilename(CookieUserID)
            HTTP.SaveCookies = True
            HTTP.SendCookies = True
        Else
            HTTP.SaveCookies = False
            HTTP.SendCookies = False
        End If

        'Connect to website
        Do
            HTTP.FollowRedirects = True
            HTML = HTTP.QuickGetStr(URL)

            If HTML Is Nothing Then     'there was an issue with connecting
                'try again one more time and increment our try counter
                Tries += 1
                If Tries < 2 Then Continue Do

                'this strechher prevents us from fiddling with logs in other threads, well more than we already do
                'but dont clear valid data
                HTML = ""
            End If
            'this isnt the best way to check for 'nothing' could be expanded as things go, but this covers 3 known cases

            '//////////////////////////////////////////////////////////////////////////////////////////////
            'IF ADDING TO THIS, PLEASE PUT YOUR NAME HERE FOR AUDIT TRACKING AND SOURCE CONTROL PURPOSES   //
            '//////////////////////////////////////////////////////////////////////////////////////////////

            If Not HTTP.FinalRedirectUrl = "" And HTML = "" And Not Redirected Then
                ' The server redirected us but didn't finish the request.
                ' Redirect manually.
                Redirected = True
                URL = HTTP.FinalRedirectUrl
                Continue Do
            End If
            Exit Do
        Loop

        HTML = Replace(HTML, Chr(160), " ")
        HTML = Replace(HTML, Chr(194), "")

        ' HTTPDone must be set last, after every field the caller reads.
        HTTPLastErrorText = HTTP.LastErrorText
        HTTPLastStatus = HTTP.LastStatus
        HTTPLastResponseHeader = HTTP.LastResponseHeader
        HTTPDone = True
    End Sub

    Public Function OpenURL(ByVal sURL As String, Optional ByVal sCookieUserID As String = "") As String
        If ClassicInternet = True Then
            Return OpenURL_Classic(sURL, sCookieUserID)
        Else
            HTML = "" : URL = "" : HTTPLastStatus = ""

            If LCase(sURL) = "http://www.google.com" Then
                HTTP.ConnectTimeout = 10
                HTTP.ReadTimeout = 20
            Else
                HTTP.ConnectTimeout = 60
                HTTP.ReadTimeout = 90
            End If

            HTTPDone = False
            URL = sURL
            CookieUserID = sCookieUserID

            ProxySettings()

            Dim t As New System.Threading.Thread(AddressOf ThreadOpenURL)
            t.Start()

            Do
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop Until HTTPDone = True

            If HTML Is Nothing Then HTML = ""

            'log for timeouts or drops
            If HTML = "" AndAlso (HTTPLastStatus <> "404" And
                InStr(1, URL.ToLower, "http://www.galvaza.example") <= 0 And
                InStr(1, URL.ToLower, "http://www.google.com") <= 0) Then


                Log.StatusLog("An internet problem has occured while communicating with eBay.", 3, -1)
                Log.StatusLog("If this problem continues please check your firewall settings.  The reported reason was:", 3, -1)

                Dim ResponseLines() As String = Split(HTTPLastErrorText, vbCrLf)
                For i As Integer = 0 To UBound(ResponseLines)
                    If Not ResponseLines(i) = "" Then
                        Log.StatusLog("    " & ResponseLines(i), 3, -1)
                    End If
                Next
                Log.BlankLine()
            End If

            Return HTML

        End If
    End Function

    ''' <summary>
    ''' An empty body is retried once; after two empty results no file is written.
    ''' </summary>
    Private Sub ThreadDownloadFile()
        Dim Tries As Integer    'number of times we have connected to the server since it returned no picture after connecting

        'Connect to website
        Do
            Dim bin() As Byte = HTTP.QuickGet(URL)

            If bin.Length = 0 Then        'there was no picture
                'try again one more time and increment our try counter
                Tries += 1
                If Tries < 2 Then Continue Do
                'if after second time it fails, we never saved a zero length file.
                Exit Do
            End If

            ' CreateNew requires that OutputFile not already exist.
            Dim fs As New System.IO.FileStream(OutputFile, System.IO.FileMode.CreateNew)
            Dim oWriter As System.IO.BinaryWriter = _
                New System.IO.BinaryWriter(fs)

            oWriter.Write(bin)
            oWriter.Close()
            fs.Close()

            Exit Do
        Loop

        HTTPDone = True
    End Sub

    ''' <summary>
    ''' Returns nothing; the caller checks the output file. The classic path runs synchronously on
    ''' the calling thread.
    ''' </summary>
    Public Sub DownloadFile(ByVal sURL As String, ByVal sOutfile As String)
        If ClassicInternet = True Then
            DownloadFile_Classic(sURL, sOutfile)
        Else
            If LCase(sURL) = "http://www.google.com" Then
                HTTP.ConnectTimeout = 10
                HTTP.ReadTimeout = 20
            Else
                HTTP.ConnectTimeout = 60
                HTTP.ReadTimeout = 90
            End If

            HTTPDone = False
            URL = sURL
            OutputFile = sOutfile

            ProxySettings()

            Dim t As New System.Threading.Thread(AddressOf ThreadDownloadFile)
            t.Start()

            Do
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop Until HTTPDone = True
        End If
    End Sub

End Module
