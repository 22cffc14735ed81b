Option Explicit On

''' <summary>
''' Asks for one line of text, masked after Password(). Results holds the text after OK, or ""
''' when cancelled.
''' </summary>
Public Class cInputBox

    ''' <summary>
    ''' Starts empty, so a box closed without OK or Cancel (for example from its title bar) also
    ''' leaves "" in Results, the same as Cancel.
    ''' </summary>
    Private strResults As String = ""

    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The drop-shadow class style is added only when DetectOS reports XP or newer and not
            ' Vista.
            If DetectOS.RunningXPorNewer And Not DetectOS.RunningVista Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Public ReadOnly Property Results() As String
        Get
            Return strResults
        End Get
    End Property

    ''' <summary>
    ''' Only fills the box's captions; the caller shows it afterwards. The default text is already
    ''' in the box, so OK with no edit returns it.
    ''' </summary>
    Public Sub Display(ByVal title As String, ByVal prompt As String, ByVal defaultText As String)
        Me.Text = title
        Me.lblPrompt.Text = prompt
        Me.txtInput.Text = defaultText
    End Sub

    Public Sub Password()
        ' Only what is shown is masked: Results still returns the typed text.
        Me.txtInput.PasswordChar = "*"c
    End Sub

    Private Sub cInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = fMain.Icon
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Taken as typed, untrimmed; an empty box gives "", which the caller cannot tell from
        ' Cancel.
        strResults = Me.txtInput.Text
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strResults = ""
        Me.Close()
    End Sub

End Class
