Imports Skybound.VisualStyles

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Private ReloadGrid As Boolean = False
    Private RunOnStartup = False

#Region "Designer"

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Windows reads this when it creates the window handle, so the class style here takes effect
    ''' only at creation, not on a form that is already shown.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' Starting from the base params keeps the styles the form already sets. The Or below
            ' adds one bit without clearing any others.
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The drop shadow is added only on XP or newer and left off on Vista. Note that VB's
            ' And evaluates both OS checks every time.
            If DetectOS.RunningXPorNewer() And Not DetectOS.RunningVista() Then cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' This is the Win32 class style bit that asks the system to draw a shadow under the window.
    ''' </summary>
    Private Const CS_DROPSHADOW As Int32 = &H20000

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose. When called from the
        ' finalizer, disposing is False and they may already be gone.
        If disposing Then
            ' components stays Nothing when the designer created no components needing disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call always runs, so the window handle is released even when there are no
        ' components.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region


#End Region


End Class
