Namespace My
    
    Partial Friend Class MyApplication
        
        Private Shared VSContext As Skybound.VisualStyles.VisualStyleContext
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.cDummy
        End Sub
        
        Public Sub HandleStartup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            VSContext = Skybound.VisualStyles.VisualStyleContext.Create
    
            My.Application.DoEvents()
            UnhandledExceptionManager.AddHandler(False)
            System.Windows.Forms.Application.Run(Globals.fMain)
        End Sub
    End Class
End Namespace
