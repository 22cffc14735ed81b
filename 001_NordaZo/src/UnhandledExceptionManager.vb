''' <summary>
''' Catches errors no code handled, on the UI thread and on every other thread, and reports them:
''' in a message box for a windows program, on the error output for a console program.
''' </summary>
Public Class UnhandledExceptionManager

    Private Shared blnConsoleApp As Boolean

    Public Shared Sub [AddHandler](ByVal ConsoleApp As Boolean)
        blnConsoleApp = ConsoleApp
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
    End Sub

    Private Shared Sub ThreadExceptionHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Report(e.Exception)
    End Sub

    Private Shared Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Report(CType(e.ExceptionObject, Exception))
    End Sub

    Private Shared Sub Report(ByVal ex As Exception)
        If blnConsoleApp Then
            Console.Error.WriteLine(ex.ToString)
        Else
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Unhandled Exception")
        End If
    End Sub

End Class
