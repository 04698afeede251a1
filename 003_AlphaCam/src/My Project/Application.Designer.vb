Namespace My

    ''' <summary>
    ''' The application framework starts MainForm; My.Forms.MainForm is the running form, and the
    ''' program ends when it closes.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AlphaCamRouter.Forms.MainForm
        End Sub

        ''' <summary>
        ''' An error no handler caught is logged and the program goes on, as a failing paint of the
        ''' browser control on the Help tab must not end it.
        ''' </summary>
        Private Sub LogUnhandledException(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = False
            Global.AlphaCam.Nesting.LogQueue.WriteLogEntry(Global.App.Strings.StringTable.GetString88(), e.Exception.Message, True)
        End Sub
    End Class

End Namespace
