' On the Startup event, hands control to the Main module's command-line parsing before the startup
' form is created.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Global.EldaTra.Main.ParseCommandLine()

        End Sub


    End Class
End Namespace
