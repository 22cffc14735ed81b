''' <summary>
''' Shared helpers for the main window and its background work: polling an HTTP server for updates
''' and news, a single-instance mutex, busy-state cursors, launching URLs and files, and small
''' string, number and date formatting routines. CheckForUpdates and CheckForNews both do nothing
''' while Globals.BusyFlag is set, and CheckForNews wraps its download in SetBusy(True) and
''' SetBusy(False) so that other callers back off in the meantime. When an update check fails,
''' SaveHTMLDebugFile saves the server reply to the Logs folder and the status log records that file
''' name. The news and relative-date routines lowercase the am/pm marker in the text they produce.
''' </summary>
Module Utilities

    ''' <summary>
    ''' Laid out like the native list-view background-image record so that it can be passed by
    ''' reference through the SendMessage overload below.
    ''' </summary>
    Private Structure LVBKIMAGE
        Public ulFlags As Integer
        Public hbm As IntPtr
        Public pszImage As String
        Public cchImageMax As Integer
        Public xOffsetPercent As Integer
        Public yOffsetPercent As Integer
    End Structure

    Private Const NOERROR As Integer = 0

    Private Const S_OK As Integer = 0
    Private Const S_FALSE As Integer = 1
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' List-view message codes are offsets from LVM_FIRST.
    ''' </summary>
    Private Const LVM_SETBKIMAGE As Integer = LVM_FIRST + 68
    Private Const LVM_SETTEXTBKCOLOR As Integer = LVM_FIRST + 38

    Private Const LVBKIF_SOURCE_URL As Integer = &H2&
    Private Const LVBKIF_STYLE_TILE As Integer = &H10

    Private Const CLR_NONE As Integer = &HFFFFFFFF

    <System.Runtime.InteropServices.DllImport("OLE32.DLL")> _
    Public Sub CoUninitialize()
    End Sub

    <System.Runtime.InteropServices.DllImport("OLE32.DLL")> _
    Function CoInitialize(ByVal pvReserved As Integer) As Integer
    End Function

    Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As LVBKIMAGE) As Integer

    ''' <summary>
    ''' Keeps the single-instance mutex referenced for the life of the process after
    ''' IsApplicationAlreadyRunning acquires it.
    ''' </summary>
    Private objMutex As System.Threading.Mutex

    ''' <summary>
    ''' Adds Rate to each channel and caps at 255, with alpha forced opaque; for example (250,100,0)
    ''' with Rate 10 gives (255,110,10).
    ''' </summary>
    Private Function Brighten(ByVal nColor As Color, ByVal Rate As Integer) As Color
        Dim nRed, nGreen, nBlue As Integer
        nRed = nColor.R + Rate
        nGreen = nColor.G + Rate
        nBlue = nColor.B + Rate
        If nRed > 255 Then nRed = 255
        If nGreen > 255 Then nGreen = 255
        If nBlue > 255 Then nBlue = 255
        Return Color.FromArgb(255, nRed, nGreen, nBlue)
    End Function

    Public Function SaveHTMLDebugFile(ByVal filename As String, ByVal html As String) As String
        ' The timestamp prefix gives each dump its own name, so repeated failures from the same
        ' caller do not overwrite each other.
        Dim debugfilename As String = Format(Now, "yyyy MMM dd (hh.mm.ss tt)") & " " & filename & ".htm"
        Try
            Dim strContent As String = html
            ' The Logs folder under the application directory must already exist; any write error
            ' is swallowed, and the name is returned either way.
            Dim fsOut As New System.IO.FileStream(AppDomain.CurrentDomain.BaseDirectory & "Logs\" & debugfilename, IO.FileMode.Create, IO.FileAccess.Write)
            Dim srOut As New System.IO.StreamWriter(fsOut)
            srOut.Write(strContent)
            srOut.Close()
            fsOut.Close()
        Catch ex As Exception

        End Try
        Return debugfilename
    End Function

    Public Function CheckForUpdates() As Boolean
        If Globals.BusyFlag Then Exit Function '(if busy then don't check right now)
        If Not IsConnected() Then Exit Function '(if not connected then don't check)
        Dim html As String
        Dim debugfilename As String
        Try
            ' The reply is expected as "version:releasedate", split at the first colon.
            html = modInternet.OpenURL("http://www.galvaza.example/nordazo/currentversion8.txt", "")
            Dim i As Integer = InStr(1, html, ":")
            ' InStr returns 0 when there is no colon, and 0 compares equal to Nothing for an
            ' Integer, so a reply without a colon ends the check.
            If i = Nothing Then
                SetBusy(False)
                Exit Function
            End If
            Dim servercurrentversion As String = Left(html, i - 1)
            Dim serverreleasedate As String = Mid(html, i + 1)
            ' The installed version is fixed here; see IsNewVersionAvailable for how the two
            ' strings are compared.
            If IsNewVersionAvailable(servercurrentversion, "8.2.200") Then
                i = DateDiff(DateInterval.Day, CDate(serverreleasedate), Now)
                Dim sTimeAgo As String
                If i = 0 Then sTimeAgo = "today"
                If i = 1 Then sTimeAgo = "1 day ago"
                If i > 1 Then sTimeAgo = i & " days ago"
                Dim dResult As New cMessageBox
                dResult.Display("NordaZo has found that a new version, v" & servercurrentversion & ", has become available " & sTimeAgo & ".  Would you like to goto the web page for more details?", cMessageBox.Buttons.YesNo, "New Update Found", 0)
                ' Keeps pumping window messages until the message box records an answer, so the UI
                ' stays responsive while this call waits.
                Do
                    Application.DoEvents()
                Loop Until dResult.Results <> 0
                If dResult.Results = MsgBoxResult.Yes Then
                    RunProgram("http://www.galvaza.example/nordazo/downloads.htm")
                End If
                ' Returns True whenever a newer version exists, whatever the user answered.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            debugfilename = SaveHTMLDebugFile("CheckForUpdates", html)
            Globals.Log.StatusLog("NordaZo was unable to check for new updates.", 3, -1)
            Globals.Log.StatusLog("The reason has been saved at Logs\" & debugfilename, 3, -1)
            Globals.Log.BlankLine()
            Return False
        End Try
    End Function

    Public Function IsApplicationAlreadyRunning() As Boolean
        ' The mutex name depends on the main form's caption, so only instances with the same title
        ' count as duplicates.
        objMutex = New System.Threading.Mutex(False, "SINGLE_INSTANCE_APP_MUTEX_" & Globals.fMain.Text)
        ' A zero timeout makes this a non-blocking try; failure means another process owns the
        ' name, so this handle is released and True is returned.
        If Not (objMutex.WaitOne(0, False)) Then
            objMutex.Close()
            objMutex = Nothing
            Return True
        End If
        Return False
    End Function

    Public Function URLEncode(ByVal s As String) As String
        Dim i As Long
        Dim c As String
        Dim result As String
        Dim slen As Long
        slen = Len(s)
        For i = 1 To slen
            c = Mid$(s, i, 1)
            Select Case c
                Case "?", _
                " ", _
                "%", _
                "+", _
                "/", _
                "#", _
                "*", _
                "!", _
                "^", _
                "|", _
                "~", _
                "&"
                    ' Hex of the character code gives the escape; for example "?" (63) becomes
                    ' "%3F" and a space becomes "%20". Every listed character is at least 32, so
                    ' the result is always two hex digits.
                    c = "%" & Hex(Asc(c))
            End Select

            result = result + c
        Next
        URLEncode = result
    End Function

    Public Function GetListViewSelected(ByVal lv As ListView) As Integer
        ' If no item is selected the loop finishes without returning, and the function gives back
        ' Integer's default of 0.
        For i As Integer = 0 To lv.Items.Count - 1
            If lv.Items(i).Selected = True Then
                Return i
            End If
        Next
    End Function

    Public Function S(ByVal value As Integer) As String
        If value = 1 Then
            ' Returning Nothing adds no plural suffix for exactly one; 0 and every other count get
            ' "s".
            Return Nothing
        Else
            Return "s"
        End If
    End Function

    Public Function WasWere(ByVal value As String) As String
        If value = 1 Then
            Return "was"
        Else
            Return "were"
        End If
    End Function

    Public Sub CheckForNews()
        Dim fNews As New cNews
        Dim srvData As String
        Dim line As String
        Dim thesenews() As String
        Dim newNewsAvailable As Boolean
        Dim postdate As Date
        Dim posttitle As String
        Dim posttext As String
        Dim i As Integer
        Try
            If Globals.BusyFlag Then Exit Sub '(if busy then don't check right now)
            SetBusy(True)
            ' The news text holds blocks made of a date line, a title line, and body lines ended
            ' by a line holding only "#". A reply that is empty or "none" means there is nothing
            ' to show.
            srvData = modInternet.OpenURL("http://www.galvaza.example/nordazo/news.txt", "")
            If srvData = "" Or srvData = "none" Then SetBusy(False) : Exit Sub

            thesenews = Split(srvData, vbLf)

            fNews.txtNews.Clear()
            Do
                posttext = ""
                ' Mono's Format hands back the pattern itself for a String, so the line is read as a date directly.
                postdate = CDate(thesenews(i))
                i = i + 1
                ' A block cut short after its date or title line ends processing here.
                If i = UBound(thesenews) Then Exit Sub
                posttitle = thesenews(i)
                i = i + 1
                If i = UBound(thesenews) Then Exit Sub

                Do
                    line = thesenews(i)
                    i = i + 1
                    If line = "#" Then
                        'blank line
                    Else
                        posttext = posttext & line & vbCrLf
                        ' The body also ends when the lines run out, even if no "#" line closes
                        ' it.
                        If i > UBound(thesenews) Then Exit Do
                    End If
                Loop Until line = "#"

                ' Only posts newer than the stored LastNewsCheck setting are added to the form.
                If postdate > Databases.NordaZoDataset.Tables("Settings").Rows(0)("LastNewsCheck") Then
                    ' Puts a blank line between consecutive new posts.
                    If newNewsAvailable Then fNews.txtNews.SelectedText = vbCrLf
                    line = Format(postdate, "MMMM dd, yyyy h:mm tt")
                    ' Lowercases the AM/PM marker, so "... 3:05 PM" becomes "... 3:05 pm".
                    If Right(line, 2) = "AM" Then
                        line = Left(line, Len(line) - 2) & "am"
                    Else
                        line = Left(line, Len(line) - 2) & "pm"
                    End If
                    fNews.txtNews.SelectionFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                    fNews.txtNews.SelectionColor = Color.Black
                    fNews.txtNews.SelectedText = posttitle & vbCrLf
                    fNews.txtNews.SelectionFont = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
                    fNews.txtNews.SelectionColor = Color.Gray
                    fNews.txtNews.SelectedText = line & vbCrLf & vbCrLf
                    fNews.txtNews.SelectionFont = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
                    fNews.txtNews.SelectionColor = Color.Black
                    fNews.txtNews.SelectedText = posttext
                    newNewsAvailable = True
                End If
            Loop Until i > UBound(thesenews)
            SetBusy(False)
            If newNewsAvailable Then
                fNews.Show()
                fNews.TopMost = True
                ' Setting TopMost and then clearing it brings the window to the front without
                ' leaving it pinned above other windows.
                fNews.TopMost = False
                PlayScheme("An important notice has arrived")
                ' Records the time of this check so that the same posts are not shown again next
                ' time.
                Databases.NordaZoDataset.Tables("Settings").Rows(0)("LastNewsCheck") = Now
            End If
        Catch ex As Exception
            SetBusy(False)
        End Try
    End Sub

    Public Sub SetBusy(ByVal state As Boolean)
        ' The busy timer is started only on the change from idle to busy, not on repeated
        ' SetBusy(True) calls.
        If Not (Globals.BusyFlag) And state Then Globals.fMain.tmrBusy.Enabled = True
        Globals.BusyFlag = state
        If Globals.BusyFlag Then
            Globals.fMain.Cursor = Cursors.WaitCursor
            Globals.fMain.lstLog.Cursor = Cursors.WaitCursor
            Globals.fMain.lstAuctions.Cursor = Cursors.WaitCursor
        Else
            Globals.fMain.Cursor = Cursors.Default
            Globals.fMain.lstLog.Cursor = Cursors.Default
            Globals.fMain.lstAuctions.Cursor = Cursors.Default
        End If
    End Sub

    Public Sub RunProgram(ByVal text As String)
        Try
            ' Text starting with http or mailto is passed straight to the shell. Anything else
            ' must be an existing file or folder, or the call does nothing.
            If Not (text.ToLower.StartsWith("http") Or text.ToLower.StartsWith("mailto")) Then
                If Not (IO.File.Exists(text) Or IO.Directory.Exists(text)) Then Exit Sub
                ' Help files are opened directly; other paths are handed to explorer as an
                ' argument.
                If Not text.ToLower.EndsWith(".chm") Then
                    Dim proc As New ProcessStartInfo
                    Dim ex As New Process
                    proc.FileName = "explorer"
                    proc.Arguments = text
                    Process.Start(proc)
                Else
                    Process.Start(text)
                End If
            Else
                Process.Start(text)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function MakeSafeFilename(ByVal strAny$) As String
        Dim sTestString$, sReplaceString$, i%

        ' Between the brackets, this pattern string is used only as a list of characters. Each
        ' character in it, including the brackets themselves, is replaced with "_", so "a:b/c"
        ' becomes "a_b_c".
        sTestString = "[\/\\\:\*\?\""\<\>\|]"
        sReplaceString = strAny

        For i = 1 To Len(sTestString)
            sReplaceString = Replace(sReplaceString, Mid$(sTestString, i, 1), "_")
        Next

        Return sReplaceString

    End Function

    ''' <summary>
    ''' Returns False for Nothing, for any string that System.Version cannot parse, and when the
    ''' versions are equal or the current one is higher.
    ''' </summary>
    Public Function IsNewVersionAvailable(ByVal strNewestVersion As String, ByVal strCurrentVersion As String) As Boolean

        If strNewestVersion Is Nothing Then Return False
        Try
            Dim vbcurrent As New System.Version(strCurrentVersion)
            Dim vbnewest As New System.Version(strNewestVersion)

            ' Version compares component by component as numbers, so "8.10.0" is newer than
            ' "8.2.200" because 10 > 2.
            Dim apprun As Integer = vbcurrent.CompareTo(vbnewest)

            If apprun < 0 Then
                Return True
            ElseIf apprun = 0 Then
                Return False
            ElseIf apprun > 0 Then
                Return False
            End If

            Return False
        Catch
            Return False
        End Try

    End Function

    Public Sub PrintHTMLfile(ByVal filename As String)
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\"

        ' The file name is quoted so that paths containing spaces reach PrintHTML as one argument,
        ' and Wait is False so the caller does not block.
        Shell(path & "rundll32.exe " & path & "mshtml.dll,PrintHTML " & Chr(34) & filename & Chr(34), , False)
    End Sub

    Public Function OnlyNumbers(ByVal text As String) As Boolean
        Dim i As Integer

        For i = 1 To Len(text)
            ' Accepts only the ASCII digits 0 to 9 (codes 48 to 57), and an empty string returns
            ' True.
            If Asc(Mid(text, i, 1)) < 48 Or Asc(Mid(text, i, 1)) > 57 Then Return False
        Next

        Return True
    End Function

    Public Function ConvertToStandardTime(ByVal text As String) As String
        ' Text already ending in am or pm, in any case, is returned unchanged.
        If (Right(text.Trim.ToLower, 2) = "am") Or (Right(text.Trim.ToLower, 2) = "pm") Then Return text

        Dim j As Integer
        Dim i As Integer = InStr(1, text, " ")
        If i > 0 Then
            j = InStr(i, text, ":")
            If j > 0 Then
                ' Reads the hour between the first space and the next colon; "Tue 14:30" gives 14
                ' and becomes "Tue 14:30 PM". The hour itself is not changed to 12-hour form.
                If Val(Mid(text, i + 1, j - i - 1)) > 11 Then
                    Return text.Trim & " PM"
                Else
                    Return text.Trim & " AM"
                End If
            Else
                Return text
            End If
        Else
            Return text
        End If
    End Function

    ''' <summary>
    ''' Treats the text as pairs of "number unit" added to the current time; "1 d 5 h" gives now
    ''' plus one day and five hours. Only the first letter of the unit counts, so any unit starting
    ''' with m adds minutes, and unknown letters are ignored.
    ''' </summary>
    Public Function DateFromText(ByVal text As String) As String
        Dim i As Integer
        Dim t As String
        Dim value As Integer
        Dim result As Date = Now

        Do
            i = InStr(1, text, " ")
            If i > 0 Then
                ' CInt throws if the token before the space is not numeric.
                value = CInt(Left(text, i - 1))
                text = Mid(text, i + 1)
                i = InStr(1, text, " ")
                If i = 0 Then
                    t = text
                    text = ""
                Else
                    t = Mid(text, 1, i - 1)
                    text = Mid(text, i + 1)
                End If
                Select Case Left(t, 1)
                    Case "d" : result = result.AddDays(value)
                    Case "h" : result = result.AddHours(value)
                    Case "m" : result = result.AddMinutes(value)
                    Case "s" : result = result.AddSeconds(value)
                End Select
            Else
                ' Text with no space, such as "5d", leaves the result at the current time.
                Exit Do
            End If
        Loop Until text = ""

        Dim formatted As String = Format(result, "MMM-dd-yy hh:mm tt")

        If formatted.Substring(Len(formatted) - 2) = "AM" Then
            formatted = Mid(formatted, 1, Len(formatted) - 2) & "am"
        Else
            formatted = Mid(formatted, 1, Len(formatted) - 2) & "pm"
        End If

        Return formatted
    End Function

End Module
