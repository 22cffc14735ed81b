Imports System
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports ZendeTro


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private LastUpdateRecord As Integer = -1
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Windows reads CreateParams only when the window handle is created. A changed class style
    ''' takes effect only after the handle is recreated.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' Starting from the base parameters keeps the styles Windows Forms sets. OR-ing adds
            ' the shadow bit without clearing any other bit.
            Dim param As CreateParams = MyBase.CreateParams

            ' The shadow is added on XP and on later systems, except Vista. Both checks are always
            ' evaluated, because `And` does not short-circuit.
            If DetectOS.RunningXPorNewer() And Not DetectOS.RunningVista() Then
                param.ClassStyle = param.ClassStyle Or CS_DROPSHADOW
            End If

            Return param
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose call. On the finalizer path they may
        ' already have been finalized.
        If disposing Then
            ' This stays Nothing when the designer created no components that need disposing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is called on both paths so it can release the window handle.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region

End Class
