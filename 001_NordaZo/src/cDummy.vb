''' <summary>
''' The application framework's main form. The real window, Globals.fMain, runs from
''' HandleStartup; once it has closed the framework opens this form, which closes at once and so
''' ends the program.
''' </summary>
Public Class cDummy
    Inherits System.Windows.Forms.Form

    Private Sub cDummy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Close()
    End Sub

End Class
