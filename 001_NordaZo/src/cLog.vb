Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Public Class cLog
    ''' <summary>
    ''' These codes pick the text colour in DoStatusLog and are stored as the third field of each
    ''' file line.
    ''' </summary>
    Public Const colorNormal As Integer = 1
    Public Const colorInformation As Integer = 2
    Public Const colorWarning As Integer = 3
    Public Const colorHeader As Integer = 4
    Public Const colorWinner As Integer = 5

    ''' <summary>
    ''' True while LoadLog replays the file, so rows take their timestamp from TimeStamp and the
    ''' file is not rewritten after each row.
    ''' </summary>
    Private lLoading As Boolean
    ''' <summary>
    ''' First field of the file line being replayed, set by LoadLog before each StatusLog call.
    ''' </summary>
    Private TimeStamp As String
    Private blnUpdate As Boolean
    ''' <summary>
    ''' Set while the list or the file is being written or read, so that other callers pump messages
    ''' until it clears.
    ''' </summary>
    Private blnBusy As Boolean

    Public ReadOnly Property Busy As Boolean
        Get
            Busy = blnBusy
        End Get
    End Property

    Public Sub BeginUpdate()
        blnUpdate = False
    End Sub

    Public Sub EndUpdate()
        blnUpdate = True
    End Sub

    ''' <summary>
    ''' Returns the index of the row it wrote, which a caller can pass back as ListIndex to extend
    ''' or replace that same row later.
    ''' </summary>
    Function StatusLog(ByVal text As String, Optional ByVal MyColor As Integer = colorNormal, Optional ByVal ListIndex As Integer = -1) As Integer
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While (blnBusy)
        blnBusy = True
        StatusLog = DoStatusLog(text, MyColor, ListIndex)
        blnBusy = False
        fMain.lstLog.Refresh()
    End Function

    ''' <summary>
    ''' A ListIndex of -1 appends a new row, and any other value edits that existing row. If any
    ''' step throws, the error is swallowed and the function returns 0.
    ''' </summary>
    Function DoStatusLog(ByVal text As String, ByVal MyColor As Integer, Optional ByVal ListIndex As Integer = -1) As Integer
        Try
            Dim Item As ListViewItem
            Dim ToolTipText As String

            If ListIndex = -1 Then
                If lLoading = True Then
                    ' Blank text gets an empty time cell, so separator rows carry no time;
                    ' BlankLine relies on this to spot them.
                    If text = "" Then
                        Item = fMain.lstLog.Items.Add("")
                    Else
                        Item = fMain.lstLog.Items.Add(TimeStamp)
                    End If
                    Item.UseItemStyleForSubItems = False
                    Item.SubItems(0).ForeColor = System.Drawing.Color.Gray
                Else
                    ' Builds the live time cell from the month abbreviation and day, followed by a
                    ' lowercased time such as 3:07:09 pm.
                    ToolTipText = Format(Now, "h:mm:ss tt")
                    ToolTipText = ToolTipText.ToLower
                    ToolTipText = Format(Now, "MMM-dd") & " " & ToolTipText
                    If text = "" Then
                        Item = fMain.lstLog.Items.Add("")
                    Else
                        Item = fMain.lstLog.Items.Add(ToolTipText)
                    End If
                    Item.UseItemStyleForSubItems = False
                    Item.SubItems(0).ForeColor = System.Drawing.Color.Gray
                End If
                ' The message goes in the second column; SubItems(0) is the item's own time text.
                Item.SubItems.Add(text)
                ListIndex = fMain.lstLog.Items.Count - 1
            Else
                ' With a leading "#", the rest of the text replaces the row, so "#Ready" shows
                ' "Ready". Any other text is appended, so " done" turns "Checking" into "Checking
                ' done".
                If Left(text, 1) = "#" Then
                    fMain.lstLog.Items(ListIndex).SubItems(1).Text = Mid(text, 2)
                Else
                    fMain.lstLog.Items(ListIndex).SubItems(1).Text = fMain.lstLog.Items(ListIndex).SubItems(1).Text & text
                End If
            End If

            ' Codes outside 1 to 5 leave the colour unchanged, but the code is still stored in Tag
            ' and saved; for example, LoadLog passes 0 when the colour field does not parse.
            Select Case MyColor
                Case Is = 1
                    fMain.lstLog.Items(ListIndex).SubItems(1).ForeColor = System.Drawing.Color.Black
                Case Is = 2
                    fMain.lstLog.Items(ListIndex).SubItems(1).ForeColor = System.Drawing.Color.Blue
                Case Is = 3
                    fMain.lstLog.Items(ListIndex).SubItems(1).ForeColor = System.Drawing.Color.Red
                Case Is = 4
                    fMain.lstLog.Items(ListIndex).SubItems(1).ForeColor = System.Drawing.Color.Navy
                Case Is = 5
                    fMain.lstLog.Items(ListIndex).SubItems(1).ForeColor = System.Drawing.Color.Green
            End Select
            fMain.lstLog.Items(ListIndex).Tag = MyColor.ToString
            ' Scrolls to the last row even when an earlier row was edited.
            fMain.lstLog.EnsureVisible(fMain.lstLog.Items.Count - 1)
            ' During a load the file is left alone; it is written again on the first live entry.
            If lLoading = False Then
                SaveLog()
                fMain.lstLog.Refresh()
            End If
            DoStatusLog = ListIndex
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the whole file from the list each time, since FileMode.Create truncates it, so the
    ''' file always matches the list. Each row is saved as time|text|Tag; an empty list leaves the
    ''' file untouched.
    ''' </summary>
    Sub SaveLog()
        Try
            'save to file
            Dim lCount As Integer
            If fMain.lstLog.Items.Count = 0 Then Exit Sub
            blnBusy = True
            Dim aFileStream As FileStream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "Log.txt", FileMode.Create, FileAccess.Write)
            Dim aStreamWriter As StreamWriter = New StreamWriter(aFileStream)
            For lCount = 0 To fMain.lstLog.Items.Count - 1
                aStreamWriter.WriteLine(fMain.lstLog.Items(lCount).SubItems(0).Text & "|" & fMain.lstLog.Items(lCount).SubItems(1).Text & "|" & fMain.lstLog.Items(lCount).Tag)
            Next
            blnBusy = False
            aStreamWriter.Close()
            aFileStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TrimLog()
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Log.txt") Then
            'we need to see if the log length is longer than 6000 entries
            Dim aStreamReader As StreamReader = File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
            Dim aLogFile As String = aStreamReader.ReadToEnd()
            aStreamReader.Close()
            Dim lNum As Integer = aLogFile.Split(Chr(13)).GetUpperBound(0)
            If lNum > 6000 Then
                'we need to keep only the last 5000 entries
                If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Log.tmp") Then
                    File.Delete(AppDomain.CurrentDomain.BaseDirectory & "Log.tmp")
                End If
                File.Move(AppDomain.CurrentDomain.BaseDirectory & "Log.txt", AppDomain.CurrentDomain.BaseDirectory & "Log.tmp")
                aStreamReader = File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "Log.tmp")
                Dim aStreamWriter As StreamWriter = File.AppendText(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
                Dim lCount As Integer
                While aStreamReader.Peek() > -1
                    aLogFile = aStreamReader.ReadLine()
                    lCount = lCount + 1
                    If lCount > (lNum - 5000) Then
                        aStreamWriter.WriteLine(aLogFile)
                    End If
                End While
                aStreamReader.Close()
                aStreamWriter.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Trimming runs before the read, so the list is filled from the shortened file. Without a
    ''' file, the list only gets the start header.
    ''' </summary>
    Public Sub LoadLog()
        TrimLog()
        fMain.lstLog.Items.Clear()

        Dim aFileInfo As FileInfo = New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
        If aFileInfo.Exists = False Then
            Call Started()
            Exit Sub
        End If

        ' Stops the list from repainting while the many replayed rows are added.
        fMain.lstLog.BeginUpdate()
        Dim strTemp As String
        Dim pos As Integer
        Dim aText As String
        Dim aColor As Integer
        ' Open the log file for reading.
        Dim aStreamReader As StreamReader = File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")

        lLoading = True
        ' Loop till all the content is read.
        While aStreamReader.Peek() > -1
            strTemp = aStreamReader.ReadLine()
            ' Lines without two pipes are skipped. The text lies between the first and second
            ' pipe, and Val reads the rest, so "…|Done|5" logs "Done" in colour 5.
            pos = InStr(1, strTemp, "|")
            If pos > 0 Then
                TimeStamp = Left(strTemp, pos - 1)
                strTemp = Mid(strTemp, pos + 1)
                pos = InStr(1, strTemp, "|")
                If pos > 0 Then
                    aText = Left(strTemp, pos - 1)
                    Try
                        aColor = Val(Mid(strTemp, pos + 1))
                    Catch
                        aColor = 0
                    End Try
                    ' Goes through StatusLog, so the busy wait applies, while lLoading keeps the
                    ' stored time and skips the save.
                    Call StatusLog(aText, aColor)
                End If
            End If
        End While
        aStreamReader.Close()
        fMain.lstLog.EndUpdate()
        ' Started clears lLoading before it logs, so the header gets the current time and the file
        ' is rewritten with the replayed rows.
        Call Started()
        lLoading = False
    End Sub

    ''' <summary>
    ''' Adds a blank row only when the last row's time cell is not empty, so blank rows never follow
    ''' one another. The list must have at least one row, which Started checks before calling.
    ''' </summary>
    Public Sub BlankLine()
        If fMain.lstLog.Items(fMain.lstLog.Items.Count - 1).Text <> "" Then Log.StatusLog("", cLog.colorNormal)
    End Sub

    ''' <summary>
    ''' Separates a new session from replayed rows with a blank row, then logs a header entry.
    ''' </summary>
    Public Sub Started()
        If fMain.lstLog.Items.Count > 0 Then BlankLine()
        lLoading = False
        Call Log.StatusLog("NordaZo 8.2.200 has started.", colorHeader)
    End Sub

    ''' <summary>
    ''' Deletes the file and empties the list; Started's header entry then writes a new file holding
    ''' only that line.
    ''' </summary>
    Sub Clear()
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While (blnBusy)
        Dim aFileInfo As FileInfo = New FileInfo(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
        If aFileInfo.Exists = True Then File.Delete(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
        fMain.lstLog.Items.Clear()
        Started()
    End Sub

    ''' <summary>
    ''' Works from the file rather than the list. It removes the "|1" to "|5" colour suffixes, then
    ''' turns the remaining pipes into three spaces, so "t|Done|5" becomes "t   Done".
    ''' </summary>
    Sub CopyToClipboard()
        Dim sTemp As String
        Dim aDataObject As New DataObject
        If fMain.lstLog.Items.Count <> 0 Then
            Do
                System.Windows.Forms.Application.DoEvents()
            Loop While (blnBusy)
            blnBusy = True
            Try
            Dim aStreamReader As StreamReader = File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
            sTemp = aStreamReader.ReadToEnd()
            aStreamReader.Close()
            sTemp = Replace(sTemp, "|1", "")
            sTemp = Replace(sTemp, "|2", "")
            sTemp = Replace(sTemp, "|3", "")
            sTemp = Replace(sTemp, "|4", "")
            sTemp = Replace(sTemp, "|5", "")
            sTemp = Replace(sTemp, "|", "   ")
            aDataObject.SetData(DataFormats.Text, sTemp)
            Clipboard.SetDataObject(aDataObject)
            Finally
            ' Clears the flag even when the file read fails, so waiting callers are released.
            blnBusy = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Applies the same clean-up as CopyToClipboard, writes the result to ShowLog.txt and passes
    ''' that path to RunProgram once the busy flag is cleared.
    ''' </summary>
    Sub ShowInNotepad()
        If fMain.lstLog.Items.Count <> 0 Then
            Do
                System.Windows.Forms.Application.DoEvents()
            Loop While (blnBusy)
            blnBusy = True
            Try
            Dim aStreamReader As StreamReader = File.OpenText(AppDomain.CurrentDomain.BaseDirectory & "Log.txt")
            Dim sTemp As String = aStreamReader.ReadToEnd()
            aStreamReader.Close()
            sTemp = Replace(sTemp, "|1", "")
            sTemp = Replace(sTemp, "|2", "")
            sTemp = Replace(sTemp, "|3", "")
            sTemp = Replace(sTemp, "|4", "")
            sTemp = Replace(sTemp, "|5", "")
            sTemp = Replace(sTemp, "|", "   ")
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "ShowLog.txt") Then
                File.Delete(AppDomain.CurrentDomain.BaseDirectory & "ShowLog.txt")
            End If
            Dim aFileStream As FileStream = New FileStream(AppDomain.CurrentDomain.BaseDirectory & "ShowLog.txt", FileMode.Create, FileAccess.Write)
            Dim aStreamWriter As StreamWriter = New StreamWriter(aFileStream)
            aStreamWriter.WriteLine(sTemp)
            aStreamWriter.Close()
            aFileStream.Close()
            Finally
            blnBusy = False
            End Try
            Call RunProgram(AppDomain.CurrentDomain.BaseDirectory & "ShowLog.txt")
        End If
    End Sub
End Class

''' <summary>
''' Names the callers give the colour codes StatusLog takes.
''' </summary>
Public Class LogItem
    ''' <summary>
    ''' NormalPending and NormalOutdent both equal colorNormal, so the log cannot tell them apart
    ''' once a row is written.
    ''' </summary>
    Public Enum LogStatus As Integer
        NormalPending = cLog.colorNormal
        Failed = cLog.colorWarning
        NormalOutdent = cLog.colorNormal
    End Enum
End Class

''' <summary>
''' Further names for the same codes, for callers that log by type instead of by colour.
''' </summary>
Public Enum LogType As Integer
    GeneralItem = cLog.colorNormal
    WarningItem = cLog.colorWarning
End Enum

Public Enum StatusLevel As Integer
    Headline = cLog.colorHeader
End Enum
