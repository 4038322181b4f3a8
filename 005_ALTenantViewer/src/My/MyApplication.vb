Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            ' Runs before the main form is created, so its constructor reads the parsed repository path.
            Global.ALTenantViewer.modTenantViewer.ParseCommandLine()

        End Sub

    End Class
End Namespace
