Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The windows call the service on the UI thread and wait for the answer. Under Mono the HTTP
        ''' client at times posts a step of that call to the WinForms synchronization context, which the
        ''' waiting thread never runs, so the call stops until its timeout: no such context is installed.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            WindowsFormsSynchronizationContext.AutoInstall = False
        End Sub

    End Class

End Namespace
