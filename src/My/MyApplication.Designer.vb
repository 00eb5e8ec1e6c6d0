Namespace My

    Partial Friend Class MyApplication

        ' The command line gives the master key, the registry key name and the registration code.
        ' A wrong master key closes the screen in its constructor; start-up then ends quietly.
        Protected Overrides Function OnStartup(ByVal eventArgs As ApplicationServices.StartupEventArgs) As Boolean
            Dim args = eventArgs.CommandLine
            Me.MainForm = New frmRegistration(args(0), args(1), args(2))
            Return Not Me.MainForm.IsDisposed AndAlso MyBase.OnStartup(eventArgs)
        End Function

    End Class
End Namespace
