' Shows a trial-period form that counts days since first run from an encrypted record file, then
' either reports expiry or enables the Evaluate button after one timer tick. DaysUsed creates the
' record on first run, rewrites it on each call, and ends the program if the clock seems turned
' back. The Closing handler ends the whole application unless Evaluate set CanClose first.
Option Explicit On 

Imports System.ComponentModel
Imports System.IO

Public Class frmTrial

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Drop Shadow "
    Protected Const CS_DROPSHADOW As Integer = &H20000

    ''' <summary>
    ''' Add drop shadow to the form if running XP or newer, except Vista
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' CreateParams is read when the window handle is created, so the shadow style applies
            ' only from then on.
            Dim params As System.Windows.Forms.CreateParams = MyBase.CreateParams

            If (DetectOS.RunningXPorNewer() And (Not (DetectOS.RunningVista()))) Then
                params.ClassStyle = (params.ClassStyle Or CS_DROPSHADOW)
            End If

            Return params
        End Get
    End Property

#End Region

    Const DataFile As String = "D16913J16757L16926S16835D16796E16068I16055N15990L16744Z16939H16848R16003B16705K16809H16809"
    ''' <summary>
    ''' Set only by cmdEvaluate_Click; while False, closing the form terminates the program.
    ''' </summary>
    Dim CanClose As Boolean
    
    Private Function DaysUsed() As Integer
        ' The record file sits in the application's base directory, and its name is stored
        ' encrypted in DataFile.
        Dim DataF As String = System.AppDomain.CurrentDomain.BaseDirectory & Globals.Cipher.Decrypt(DataFile)

        Dim aData As String
        Dim StartDate As Date, LastCheck As Date
        Dim Delim As Integer
        Dim w As FileStream
        If System.IO.File.Exists(DataF) = False Then
            w = New FileStream(DataF, FileMode.Create, FileAccess.Write)
            Dim Sw As New StreamWriter(w)
            ' On first run, both the start and last-check fields hold the current time, separated
            ' by "*".
            aData = Format(Now & "*" & Now, "")
            aData = Globals.Cipher.Encrypt(aData)
            Sw.Write(aData)
            Sw.Close()
            w.Close()
        End If

        Dim oOpen As StreamReader = File.OpenText(DataF)
        aData = oOpen.ReadLine()
        oOpen.Close()
        aData = Globals.Cipher.Decrypt(aData)
        Delim = InStr(1, aData, "*")
        ' Falls back to a space as the delimiter when no "*" is found.
        If Delim = 0 Then Delim = InStr(1, aData, " ")
        StartDate = Mid(aData, 1, Delim - 1)
        LastCheck = Mid(aData, Delim + 1)

        ' Rewritten before the clock check, so the start date is kept and the last-check time
        ' advances to now on every call.
        w = New FileStream(DataF, FileMode.Create, FileAccess.Write)
        Dim wr As New StreamWriter(w)
        aData = StartDate & "*" & Now
        wr.Write(Globals.Cipher.Encrypt(aData))
        wr.Close()
        w.Close()

        'Have they backdated the computer clock since last time we ran?
        If DateDiff(DateInterval.Day, LastCheck, Now) < -1 Then
            MsgBox("Your system clock has been turned back.", , "Error")
            End
        End If

        ' The first day counts as day 1. Started on the 1st and now the 3rd gives 2 + 1 = 3.
        DaysUsed = DateDiff(DateInterval.Day, StartDate, Now) + 1
    End Function

    Private Sub cTrial_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim intDaysUsed As Integer

        Icon = Globals.fMain.Icon
        Text = Globals.fMain.Text & " Trial"
        Me.Cursor = Cursors.WaitCursor

        intDaysUsed = DaysUsed()
        ' Past 15 days the timer is never started, so Evaluate is not enabled here.
        If intDaysUsed > 15 Then
            lblDaysUsed.Text = "Your 15-day trial period has expired."
            Me.Cursor = Cursors.Arrow
        Else
            lblDaysUsed.Text = "You have been using this software for " & intDaysUsed.ToString & " of your 15 day trial period."
            tmrEnable.Enabled = True
        End If
        Me.TopMost = True
    End Sub

    Private Sub tmrEnable_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrEnable.Tick
        ' Disabling the timer on the first tick makes this handler run only once.
        tmrEnable.Enabled = False
        Me.Cursor = Cursors.Arrow
        cmdEvaluate.Enabled = True
    End Sub

    Private Sub cmdEvaluate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEvaluate.Click
        CanClose = True
        Me.Close()
    End Sub

    Private Sub cmdRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegister.Click
        Utilities.RunProgram("http://vendor.example/order.htm")
        End
    End Sub

    Private Sub frmTrial_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If CanClose = False Then
            End
        End If
    End Sub

End Class
