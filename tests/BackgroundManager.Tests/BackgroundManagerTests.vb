Imports Microsoft.Win32

''' <summary>
''' Each test builds a tray manager over a home folder holding a logging script in place of
''' torvolio-sync-svc-21.1.exe, with version 21.1 and sync option 1 stored, then drives its timer
''' and menu items directly.
''' </summary>
Public Class BackgroundManagerTests
    Inherits ProgramTest

    ''' <summary>
    ''' Only TimingSettingsSaveAndReschedule sets this, so every other test lets the settings window
    ''' go without saving.
    ''' </summary>
    Private SaveTiming As Boolean = False

    Sub New()
        SetValue(Registry.LocalMachine, Settings, "HomeDir", Folder)
        ' A real 32x32 icon file goes into the folder just stored as HomeDir, so code that loads
        ' ConvertIcon32.ico from there gets a valid icon.
        Using Icon As New Drawing.Icon(Drawing.SystemIcons.Application, 32, 32), Stream = File.Create(Folder & "ConvertIcon32.ico")
            Icon.Save(Stream)
        End Using
        RegistryRoutines.Set_Registry_Data(116, "21.1")
        RegistryRoutines.Set_Registry_Data(2, 1)
        ' Settings 3 and 4 start False so no weekend or night rule holds back a run;
        ' KeepsOffWeekendsAndNightsWhenAskedTo turns both on.
        RegistryRoutines.Set_Registry_Data(3, False)
        RegistryRoutines.Set_Registry_Data(4, False)
        ' Setting 202 True gives tray mode; InServiceModeShowsWhetherTheServiceRuns sets it False
        ' for service mode.
        RegistryRoutines.Set_Registry_Data(202, True)
        Program("torvolio-sync-svc-21.1.exe")
        ' The test runner's own arguments open the timing settings at start, as a command line does.
        Answer = Function(Open)
                     ' Answer returns False for every other window, so ProgramTest's dialog timer
                     ' still notes and closes those.
                     Dim Timing = TryCast(Open, frmSettings)
                     If Timing Is Nothing Then Return False
                     If SaveTiming Then
                         ' Index 7 with 24 hours and 30 minutes must give a next run of
                         ' Today.AddDays(1).AddMinutes(30), which is 00:30 tomorrow.
                         Timing.ComboBox1.SelectedIndex = 7
                         Timing.ComboTimeOfDataHours.Text = "24"
                         Timing.ComboTimeOfDayMinutes.Text = "30"
                         Timing.btnSaveSettings.PerformClick()
                     End If
                     Timing.Button3.PerformClick()
                     ' Returning True tells ProgramTest this window is handled, so its timer
                     ' neither notes it in Messages nor closes it.
                     Return True
                 End Function
    End Sub

    Private Function Start() As frmBackgroundManager
        Dim Manager As New frmBackgroundManager
        ' Closing the manager takes its tray icon and timer away; a test disposes the window instead.
        AddHandler Manager.Disposed, Sub()
                                         Manager.notifyIcon1.Dispose()
                                         Manager.TimerSync.Stop()
                                     End Sub
        ' Kept in TestWindows so ProgramTest.Dispose disposes it, and with it the tray icon and
        ' timer, even if it never opened.
        TestWindows.Add(Manager)
        Return Manager
    End Function

    Private Shared Sub Tick(Manager As frmBackgroundManager)
        ' TimerSync_Tick is private, so it is called by reflection with Nothing for sender and e;
        ' one tick runs at once instead of after the timer's interval.
        Manager.GetType().GetMethod("TimerSync_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Manager, {Nothing, Nothing})
    End Sub

    Private Shared Function Next_Run() As Date
        ' Setting 6 holds the next run as text, read back here as a Date.
        Return CDate(RegistryRoutines.Get_Application_Registry_Data(6))
    End Function

    <Fact>
    Public Sub InTrayModeSchedulesTheFirstRunAtStart()
        Dim Manager = Start()

        ' With sync option 1 the first run lands 20 minutes ahead; the 0.1-minute window allows
        ' for the time between scheduling and this check.
        Assert.InRange(Next_Run(), Now.AddMinutes(19.9), Now.AddMinutes(20))
        Assert.Equal("Next Sync at " & Next_Run(), Manager.menuItem5.Text)
        Assert.True(Manager.TimerSync.Enabled)
        Assert.Equal(1, Globals.iSyncOption)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub RunsTheSyncProgramWhenDueAndSchedulesTheNextRun()
        Dim Manager = Start()
        ' A next run ten minutes in the past makes the coming tick due.
        RegistryRoutines.Set_Registry_Data(6, Now.AddMinutes(-10))

        Tick(Manager)

        Assert.Contains("torvolio-sync-svc-21.1.exe", Started("torvolio-sync-svc-21.1.exe"))
        ' After a run the next one is set 5 minutes ahead, so a tick at 10:00 schedules 10:05.
        Assert.InRange(Next_Run(), Now.AddMinutes(4.9), Now.AddMinutes(5))
    End Sub

    <Fact>
    Public Sub KeepsTheTimerRunningAfterAnErrorInATick()
        Dim Manager = Start()
        ' An empty string where True or False is expected makes the tick fail.
        RegistryRoutines.Set_Registry_Data(3, "")

        Tick(Manager)

        Assert.StartsWith("Error on Timer in torvolio Sync Processing.", Messages.Single())
        Assert.True(Manager.TimerSync.Enabled)
    End Sub

    <Fact>
    Public Sub KeepsOffWeekendsAndNightsWhenAskedTo()
        Dim Manager = Start()
        RegistryRoutines.Set_Registry_Data(3, True)
        RegistryRoutines.Set_Registry_Data(4, True)
        Try
            ' A Saturday, a Monday before 8:00 and at 18:00, then that Monday at 8:00: only the last runs.
            For Each Day In {#1/10/2026 10:00:00 AM#, #1/12/2026 7:59:00 AM#, #1/12/2026 6:00:00 PM#, #1/12/2026 8:00:00 AM#}
                Set_Local_Time(Day)
                RegistryRoutines.Set_Registry_Data(6, Now.AddMinutes(-10))

                Tick(Manager)

                ' A run that is held back leaves setting 6 ten minutes in the past, so Next_Run()
                ' > Now is True only for the 8:00 tick, the one that ran and rescheduled.
                Assert.Equal(Day.Hour = 8, Next_Run() > Now)
            Next
            Assert.Contains("torvolio-sync-svc-21.1.exe", Started("torvolio-sync-svc-21.1.exe"))
        Finally
            ' TimeZoneInfo caches the local zone; clearing it in Finally makes later tests read it
            ' afresh even when an assertion here fails.
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub InServiceModeShowsWhetherTheServiceRuns()
        RegistryRoutines.Set_Registry_Data(202, False)
        ' A fixed next run gives an exact text to compare once the service is seen running.
        RegistryRoutines.Set_Registry_Data(6, "1/5/2026 10:20:00")
        Dim Manager = Start()
        Tick(Manager)
        ' No process named torvolio.Sync.Service exists yet, so the tick reports the service
        ' stopped.
        Assert.Equal("Sync Service Stopped", Manager.menuItem5.Text)
        Assert.True(Manager.menuItem13.Enabled)

        Manager.menuItem1.PerformClick()
        Assert.Equal({"The background sync service is not running. You must start it."}, Messages)

        ' A copy of sleep under the service's name acts as the running service, since the check
        ' goes by process name and sleep 30 outlives the test's checks.
        File.Copy("/bin/sleep", Folder & "torvolio.Sync.Service")
        Using Service = Process.Start(Folder & "torvolio.Sync.Service", "30")
            Try
                ' Until the new process has run the program, it still goes by its parent's name.
                Do Until Process.GetProcessesByName("torvolio.Sync.Service").Any()
                    Threading.Thread.Sleep(50)
                Loop
                Tick(Manager)
                Assert.Equal("Next Sync at 1/5/2026 10:20:00", Manager.menuItem5.Text)
                ' With the service running, Run Sync Now moves the stored next run to the present,
                ' checked within the last five seconds.
                Manager.menuItem1.PerformClick()
                Assert.InRange(Next_Run(), Now.AddSeconds(-5), Now)
            Finally
                ' Killed in Finally so the sleep process never outlives a failed test.
                Service.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RunSyncNowStartsTheSyncProgram()
        Dim Manager = Start()

        Manager.menuItem1.PerformClick()

        Assert.Contains("torvolio-sync-svc-21.1.exe", Started("torvolio-sync-svc-21.1.exe"))
    End Sub

    <Fact>
    Public Sub StopOngoingSyncSetsTheStopFlags()
        Start().menuItem7.PerformClick()

        Assert.Equal("True", GetValue("StopSync"))
        Assert.Equal("True", GetValue("StopSyncForThisUser"))
    End Sub

    <Fact>
    Public Sub TimingSettingsSaveAndReschedule()
        Dim Manager = Start()
        SaveTiming = True

        Manager.menuItem2.PerformClick()

        Assert.Equal("7", RegistryRoutines.Get_Application_Registry_Data(2))
        Assert.Equal(Today.AddDays(1).AddMinutes(30), Next_Run())
        Assert.Equal("Next Sync at " & Next_Run(), Manager.menuItem5.Text)
    End Sub

    <Fact>
    Public Sub OpensTodaysSyncLog()
        Dim Log = RegistryRoutines.Get_Application_Registry_Data(11) & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        ' The log sits under the folder in setting 11, not the test's folder, so any log already
        ' there is kept and put back in Finally; day and month are not zero-padded, so 5 January
        ' 2026 gives 2026-1-5-log.txt.
        Dim Kept = If(File.Exists(Log), File.ReadAllText(Log), Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(Log))
        File.WriteAllText(Log, "synced today")
        Try
            Start().menuItem6.PerformClick()

            Dim View = OpenForm(Of frmOpenSyncLog)()
            Assert.Equal(Log, View.txtLogPath.Text)
            ' The text box is filled after the view opens, so the test waits up to ten seconds for
            ' the text.
            WaitFor(Function() View.RichTextBox1.Text.Contains("synced today"))
            Assert.Contains("synced today", View.RichTextBox1.Text)
        Finally
            If Kept Is Nothing Then File.Delete(Log) Else File.WriteAllText(Log, Kept)
        End Try
    End Sub

    <Fact>
    Public Sub OpensTheServicesAndStartsAndStopsTheSyncService()
        ' sc and services.msc are logging scripts on the test's PATH, so no service really starts
        ' or stops; only the commands run and the messages shown are checked.
        Program("sc")
        Program("services.msc")
        Dim Manager = Start()

        Manager.menuItem8.PerformClick()
        Manager.menuItem13.PerformClick()
        Manager.menuItem12.PerformClick()

        Assert.Contains("services.msc", Started("services.msc"))
        Assert.Contains("sc stop torvolio.Sync.SVC.21.1", Started("stop"))
        Assert.Contains("sc start torvolio.Sync.SVC.21.1", Started("start"))
        ' menuItem13 starts and menuItem12 stops the service, so the messages come in click order.
        Assert.Equal({"Sync Service Started.", "Sync Service Stopped."}, Messages)
    End Sub

    <Fact>
    Public Sub ReportsAMissingSyncProgramAtStart()
        ' Without the program for version 21.1 the manager does not recognise the version, warns
        ' once and leaves the timer off.
        File.Delete(Folder & "torvolio-sync-svc-21.1.exe")

        Dim Manager = Start()

        Assert.StartsWith("torvolio-Sync does nor recognise the ACT! Version you are running, namely V:21.1", Messages.Single())
        Assert.False(Manager.TimerSync.Enabled)
    End Sub
End Class
