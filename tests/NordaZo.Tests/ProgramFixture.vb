Imports System.Threading

''' <summary>
''' Starts NordaZo once for every test class marked &lt;Collection("Program")&gt;, the way HandleStartup
''' starts it: Globals.fMain runs with Application.Run on its own STA thread, over a fresh data file
''' in the test folder (the program's base directory). While it starts, the fixture answers what a
''' user answers: Evaluate on the trial dialog once it comes on, OK on a message box, and it closes
''' the Options dialog a first start opens. Nothing else is answered for the tests.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    Private ReadOnly started As New ManualResetEvent(False)
    Private startError As Exception
    Private evaluated As Boolean
    Private ui As Thread

    Public Sub New()
        For Each name As String In {"NordaZo.xml", "running.tmp", "Log.txt"}
            If File.Exists(Folder & name) Then File.Delete(Folder & name)
        Next
        ui = New Thread(AddressOf UiMain)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not started.WaitOne(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("NordaZo did not finish starting (trial Evaluate pressed: " & evaluated & ")")
        If startError IsNot Nothing Then Throw New Exception("NordaZo failed to start", startError)
    End Sub

    Private Sub UiMain()
        ' An error no program code handles ends the start; after the start it is written out, as
        ' the runtime's own error dialog would block every later test.
        AddHandler Application.ThreadException, Sub(s, e)
                                                    If started.WaitOne(0) Then
                                                        Console.Error.WriteLine("NordaZo UI thread: " & e.Exception.ToString)
                                                    Else
                                                        startError = e.Exception
                                                        started.Set()
                                                    End If
                                                End Sub
        Try
            Dim main As frmMain = Globals.fMain
            Dim answer As New System.Windows.Forms.Timer With {.Interval = 250}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If TypeOf f Is frmTrial Then
                                                If DirectCast(f, frmTrial).cmdEvaluate.Enabled Then
                                                    evaluated = True
                                                    DirectCast(f, frmTrial).cmdEvaluate.PerformClick()
                                                End If
                                            ElseIf TypeOf f Is frmSettings OrElse f.GetType.Name = "MessageBoxForm" Then
                                                If f.Visible Then f.Close()
                                            End If
                                        Next
                                        ' The start ends with the first update check (news, updates), which turns on the auction timer.
                                        If evaluated AndAlso Not Globals.Loading AndAlso main.Visible AndAlso main.tmrUpdateCheck.Enabled AndAlso main.tmrCheckAuctions.Enabled AndAlso Not BusyFlag Then
                                            answer.Stop()
                                            started.Set()
                                        End If
                                    End Sub
            answer.Start()
            Application.Run(main)
        Catch ex As Exception
            ' On Mono an error in a timer's Tick leaves Application.Run; after the start it is written out.
            If started.WaitOne(0) AndAlso Not TypeOf ex Is ThreadAbortException Then Console.Error.WriteLine("NordaZo UI thread ended: " & ex.ToString)
            startError = ex
            started.Set()
        End Try
    End Sub

    ''' <summary>
    ''' Puts the running program's data back as a test found it after the start: no auctions, not
    ''' busy, no confirmations. Not while the call has reached the program's thread in a DoEvents of
    ''' CheckAuctions, which would then go on over rows that are gone: it is tried again.
    ''' </summary>
    Public Sub Reset()
        WaitFor(Function()
                    If New Diagnostics.StackTrace().GetFrames().Any(Function(f) f.GetMethod().Name = "CheckAuctions") Then Return False
                    NordaZoDataset.Tables("Auctions").Rows.Clear()
                    NordaZoDataset.Tables("Settings").Rows(0)("PromptMode") = False
                    BusyFlag = False
                    UpdatingAuctions = False
                    LoadGrid()
                    Return True
                End Function, Idle:=False)
    End Sub

    ''' <summary>Runs work on the program's UI thread and waits for it.</summary>
    Public Sub Run(ByVal work As Action)
        Run(Function()
                work()
                Return True
            End Function)
    End Sub

    Public Function Run(Of T)(ByVal work As Func(Of T)) As T
        If Not Globals.fMain.InvokeRequired Then Return work()
        Dim result As IAsyncResult = Globals.fMain.BeginInvoke(work)
        Do Until result.AsyncWaitHandle.WaitOne(1000)
            If Not ui.IsAlive Then Throw New InvalidOperationException("the program's window has closed")
        Loop
        Return DirectCast(Globals.fMain.EndInvoke(result), T)
    End Function

    ''' <summary>Starts work on the UI thread without waiting, for work that opens a modal dialog.</summary>
    Public Sub Post(ByVal work As Action)
        Globals.fMain.BeginInvoke(work)
    End Sub

    ''' <summary>The main window's log, one line to a log line.</summary>
    Public Function LogText() As String
        Return Run(Function() String.Join(vbLf, Globals.fMain.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text)))
    End Function

    ''' <summary>Waits until Condition holds on the program's thread and, when Idle, nothing is busy.</summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30, Optional ByVal Idle As Boolean = True)
        Dim limit As Date = Now.AddSeconds(Seconds)
        Do Until Run(Function() Condition() AndAlso Not (Idle And BusyFlag))
            If Now > limit Then Throw New TimeoutException()
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Waits until an open form of type TForm shows, and returns it.</summary>
    Public Function WaitForForm(Of TForm As Form)(Optional ByVal seconds As Integer = 20) As TForm
        Dim found As TForm = Nothing
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            found = Run(Function() Application.OpenForms.OfType(Of TForm).FirstOrDefault(Function(f) f.Visible))
            If found IsNot Nothing Then Return found
            Thread.Sleep(100)
        Loop Until Now > limit
        Throw New TimeoutException(GetType(TForm).Name & " did not show")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
