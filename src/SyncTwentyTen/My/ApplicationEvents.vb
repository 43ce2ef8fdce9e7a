Namespace My

    Partial Friend Class MyApplication

        ' The first command-line argument names the index (sync) database that frmMain_Load opens
        ' instead of the one in the registry or the work directory.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count > 0 Then
                GlobalVariables.strCommandLineIndexDatabase = e.CommandLine(0)
                GlobalVariables.bolIndexDatabaseChanged = True
            End If
        End Sub

    End Class

End Namespace
