''' <summary>
''' The application framework's main form. The real window, Globals.fMain, runs from
''' HandleStartup; once it has closed the framework opens this form, which ends the program. The
''' forms still open but hidden (the splash, the picture tooltip) close with it.
''' </summary>
Public Class cDummy
    Inherits System.Windows.Forms.Form

    Private Sub cDummy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Application.Exit()
    End Sub

End Class
