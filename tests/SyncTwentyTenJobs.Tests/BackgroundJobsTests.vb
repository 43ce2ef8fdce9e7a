''' <summary>Background sync control: the Sync Now flag, the timing window, the sync service and the tray manager.</summary>
Public Class BackgroundJobsTests
    Inherits JobsWorld

    <Fact>
    Public Sub Sync_Now_Sets_The_Time_The_Background_Sync_Is_Due()
        ' Sync Now stores the current time in setting 35; any time within the last minute passes,
        ' which allows for a slow click.
        Run(Sub() Click(frmMainInterface.MenuItem177))
        Assert.InRange(CDate(Get_Application_Registry_Data(35)), Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub Timing_And_Log_Settings_Starts_The_Service_Management_Window()
        Run(Sub() Click(frmMainInterface.MenuItem36))
        Assert.Empty(colMessages)
        ' The window runs as a separate program; Stop_Started kills the one copy started by the
        ' click, so it does not outlive the test.
        Assert.Equal(1, Stop_Started("torvolio Sync Service Management.exe"))
    End Sub

    <Fact>
    Public Sub Stop_Ongoing_Sync_Says_When_None_Runs()
        Run(Sub() Click(frmMainInterface.MenuItem8))
        Assert.Equal({"No background sync is running."}, colMessages)
    End Sub

    <Fact>
    Public Sub Stop_Ongoing_Sync_Asks_A_Running_Sync_To_Stop()
        ' A program that runs under the sync engine's name.
        Using oEngine As Process = Process.Start("sh", "-c ""sleep 30"" torvolio-sync-svc-21.1.exe")
            ' Half a second lets the shell start before the menu looks for a process with the
            ' engine's name.
            Threading.Thread.Sleep(500)
            Run(Sub() Click(frmMainInterface.MenuItem8))
            ' The menu only asks the sync to stop, so the process is killed here before Using
            ' disposes it.
            oEngine.Kill()
        End Using
        Assert.Equal({"Background processing has been stopped."}, colMessages)
        ' The stop request is also recorded as True in setting 200.
        Assert.True(CBool(Get_Application_Registry_Data(200)))
    End Sub

    <Fact>
    Public Sub The_Service_Is_Registered_Started_Stopped_And_Unregistered()
        Run(Sub() Click(frmMainInterface.MenuItem213))
        Assert.Contains(colMessages, Function(m) m.StartsWith("torvolio Sync Windows Service torvolio.Sync.SVC has been CREATED."))
        Run(Sub() Click(frmMainInterface.MenuItem214))
        Assert.Equal("torvolio Sync Windows Service torvolio.Sync.SVC.21.1 is running.", colMessages.Last())
        Run(Sub() Click(frmMainInterface.MenuItem215))
        Assert.Equal("torvolio Sync Service has been stopped.", colMessages.Last())
        ' sc stop returns before the service has stopped, as on Windows.
        For iTry As Integer = 1 To 50
            ' Polls sc query up to 50 times, 200 ms apart (about 10 seconds), until RUNNING leaves
            ' its output, so the unregister runs against a stopped service.
            Dim oQuery As Process = Process.Start(New ProcessStartInfo("sc", "query torvolio.Sync.SVC.21.1") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            If Not oQuery.StandardOutput.ReadToEnd().Contains("RUNNING") Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Run(Sub() Click(frmMainInterface.MenuItem216))
        Assert.Equal("torvolio Sync Service Unregistered.", colMessages.Last())
        ' Registering also installs and starts the tray manager; the service's syncs leave their clean-up helpers.
        Stop_Started("torvolio-Sync-Background-Manager.exe")
        Stop_Started("syveVelCleanup.exe")
        ' A second unregister finds no service and must give the other message.
        Run(Sub() Click(frmMainInterface.MenuItem216))
        Assert.Equal("There is no torvolio.Sync.SVC.21.1 service on your system to unregister.", colMessages.Last())
    End Sub

    <Fact>
    Public Sub The_Tray_Manager_Is_Installed_And_Uninstalled()
        Dim strShortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Windows", "Start Menu", "Programs", "Startup", "torvolio-Sync-Background.lnk")
        Run(Sub() Click(frmMainInterface.MenuItem218))
        Assert.Equal({"System Tray Background Process Installed. torvolio Sync will ONLY sync when the current user is logged in."}, colMessages)
        ' The startup shortcut is read as text: one line must name the manager's program in
        ' Home_Directory as its TargetPath.
        Assert.Contains(File.ReadAllLines(strShortcut), Function(l) l.StartsWith("TargetPath=" & Home_Directory) AndAlso l.EndsWith("torvolio-Sync-Background-Manager.exe"))
        ' Uninstalled once the manager runs.
        Threading.Thread.Sleep(1000)
        Run(Sub() Click(frmMainInterface.MenuItem219))
        Assert.Equal("System Tray Background Process Uninstalled.", colMessages.Last())
        Assert.False(File.Exists(strShortcut))
        ' The running manager was stopped.
        Assert.Equal(0, Stop_Started("torvolio-Sync-Background-Manager.exe"))
    End Sub

End Class
