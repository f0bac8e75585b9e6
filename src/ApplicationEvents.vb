Namespace My
    Partial Friend Class MyApplication
        ' A station URL given as the first argument replaces MainView.StreamURL.
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count > 0 Then MainView.StreamURL = e.CommandLine(0)
        End Sub
    End Class
End Namespace
