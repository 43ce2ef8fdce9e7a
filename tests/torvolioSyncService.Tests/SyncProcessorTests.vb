Imports System.Reflection
Imports Microsoft.Win32
Imports _torvolio.Sync.Service

''' <summary>
''' The service's jobs and its schedule, through its own code. The settings of this user are kept
''' aside and put back after each test, and the clock is moved by setting the local time zone.
''' </summary>
Public Class SyncProcessorTests
    Implements IDisposable

    ''' <summary>
    ''' Holds this user's settings, taken out in New and written back in Dispose. Each test
    ''' therefore starts from an empty key, and the user's values are restored afterwards.
    ''' </summary>
    Private ReadOnly Saved As New Dictionary(Of String, Object)
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "svc-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' CreateSubKey opens the key, or creates it if it is missing.
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\123Sync2014")
            For Each Name As String In Key.GetValueNames()
                Saved(Name) = Key.GetValue(Name)
                ' GetValueNames returns an array, so deleting inside the loop does not disturb the
                ' iteration.
                Key.DeleteValue(Name)
            Next
        End Using
        Directory.CreateDirectory(Folder)
        ' The programs the service starts.
        For Each Program As String In {"torvolio-sync-svc-test.exe", "Email_Status_Notifier.exe"}
            ' Each program is an empty shell script. chmod +x makes it runnable, and WaitForExit
            ' makes sure the mode is set before any test starts it.
            File.WriteAllText(Path.Combine(Folder, Program), "#!/bin/sh" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(Folder, Program)).WaitForExit()
        Next
        ' The trailing slash matters because Tick_Started_Sync expects Home_Directory joined
        ' directly to the program name.
        Home_Directory = Folder & "/"
        Log_Filename = Path.Combine(Folder, "pcrmlog.txt")
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncExecFileToUseID, "test")
        ' Both flags are off, so tests that don't set them can start a sync on any day and at any
        ' hour.
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSkipWeekendFlagID, False)
        Set_Registry_Data(SystemRegistryTypes.SyncServiceLimitTimePeriodFlagID, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Stop_Sync_Timer()
        ' Undoes the process-wide changes made by tests. ClearCachedData drops the local zone that
        ' Set_Local_Time put into the cache.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        TimeZoneInfo.ClearCachedData()
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\123Sync2014")
            ' Values written by the test are removed before the saved ones are put back, so
            ' nothing a test wrote is left behind.
            For Each Name As String In Key.GetValueNames()
                Key.DeleteValue(Name)
            Next
            For Each Entry In Saved
                Key.SetValue(Entry.Key, Entry.Value)
            Next
        End Using
        ' The recursive delete removes the stub programs and the logs with the folder.
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Runs one timer tick and returns what it wrote to the log.</summary>
    Private Function Tick() As String
        ' The old log is deleted first so the result holds only this tick's lines. A tick that
        ' logs nothing gives "".
        If File.Exists(Log_Filename) Then File.Delete(Log_Filename)
        ' TimerSync_Tick is private and Shared. It is invoked by reflection with Nothing for both
        ' sender and event arguments.
        GetType(SyncProcessor).GetMethod("TimerSync_Tick", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {Nothing, Nothing})
        Return If(File.Exists(Log_Filename), File.ReadAllText(Log_Filename), "")
    End Function

    Private Function Tick_Started_Sync() As Boolean
        Dim Log As String = Tick()
        ' A sync counts as started only when the stub's "Executing:" line was logged and no ERROR
        ' appears.
        Return Log.Contains("Executing: " & Home_Directory & "torvolio-sync-svc-test.exe") AndAlso Not Log.Contains("ERROR")
    End Function

    Private Sub Set_Due(ByVal Interval As SyncServiceTimeIntervalTypes, ByVal Due As Date)
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID, CInt(Interval))
        Set_Registry_Data(SystemRegistryTypes.SyncServiceNextRunTimeID, Due)
    End Sub

    Private Shared Function Next_Due(ByVal Setting As SystemRegistryTypes) As Date
        Return CDate(Get_Application_Registry_Data(Setting))
    End Function

    ''' <summary>
    ''' OnStart and OnStop are Protected, so this subclass exposes them to the test.
    ''' </summary>
    Private Class TestService
        Inherits Service1
        Public Sub Run_Start()
            OnStart(Nothing)
        End Sub
        Public Sub Run_Stop()
            OnStop()
        End Sub
    End Class

    <Fact>
    Public Sub Service_start_and_stop_set_the_stop_flags_schedule_and_log()
        ' The service writes its log under XDG_CONFIG_HOME in torvolio-Sync-2014, as the reads
        ' below show. The folder is created first.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        Directory.CreateDirectory(Path.Combine(Folder, "torvolio-Sync-2014"))
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID, CInt(SyncServiceTimeIntervalTypes.Every_Fifteen_Minutes))
        Dim Service As New TestService

        Service.Run_Start()
        Dim Log As String = File.ReadAllText(Path.Combine(Folder, "torvolio-Sync-2014", "pcrmlog.txt"))
        Assert.Contains("Windows Service Started", Log)
        Assert.Equal("True", Get_Raw("StopSync"))
        Assert.Equal("True", Get_Raw("StopSyncForThisUser"))
        ' With Every_Fifteen_Minutes, the start sets the next run about 20 minutes ahead, checked
        ' here as between 19 and 21 minutes.
        Assert.InRange(Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID), Now.AddMinutes(19), Now.AddMinutes(21))

        Service.Run_Stop()
        Assert.Contains("Windows Service Stopped", File.ReadAllText(Path.Combine(Folder, "torvolio-Sync-2014", "pcrmlog.txt")))
        Assert.Equal("0", Get_Raw("SyncServiceIsRunning"))
    End Sub

    Private Shared Function Get_Raw(ByVal Name As String) As String
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\123Sync2014")
            Return CStr(Key.GetValue(Name))
        End Using
    End Function

    <Fact>
    Public Sub Next_action_adds_the_interval_to_the_base_time_and_Off_gives_now()
        ' From this fixed base, five minutes gives 10:05 and four hours gives 2:00 PM.
        Dim Base As Date = #1/5/2026 10:00:00 AM#
        ' Nothing is Date.MinValue here. Schedule_Next_Action overwrites it.
        Set_Due(SyncServiceTimeIntervalTypes.Every_Five_Minutes, Nothing)
        Schedule_Next_Action(Base)
        Assert.Equal(Base.AddMinutes(5), Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID))

        Set_Due(SyncServiceTimeIntervalTypes.Every_Four_Hours, Nothing)
        Schedule_Next_Action(Base)
        Assert.Equal(Base.AddHours(4), Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID))

        Set_Due(SyncServiceTimeIntervalTypes.Off, Nothing)
        Schedule_Next_Action(Base)
        ' Off ignores Base and stores the current time, checked as falling within the last minute.
        Assert.InRange(Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID), Now.AddMinutes(-1), Now)
    End Sub

    ''' <summary>
    ''' The target is 12:30. Bases of 10:00 and exactly 12:30 stay on today, while 12:45 and 13:00
    ''' move to tomorrow.
    ''' </summary>
    <Theory>
    <InlineData(10, 0, 0)>
    <InlineData(12, 30, 0)>
    <InlineData(12, 45, 1)>
    <InlineData(13, 0, 1)>
    Public Sub Start_of_day_is_today_until_its_time_has_passed(ByVal BaseHour As Integer, ByVal BaseMinute As Integer, ByVal DaysAhead As Integer)
        Set_Due(SyncServiceTimeIntervalTypes.At_Start_of_Day, Nothing)
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeHourID, "12")
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeMinuteID, "30")
        Schedule_Next_Action(Today.AddHours(BaseHour).AddMinutes(BaseMinute))
        Assert.Equal(Today.AddDays(DaysAhead).AddHours(12).AddMinutes(30), Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID))
    End Sub

    <Fact>
    Public Sub Tick_starts_the_sync_once_due_and_schedules_the_next()
        ' Due one minute from now, so the tick must not start a sync.
        Set_Due(SyncServiceTimeIntervalTypes.Every_Fifteen_Minutes, Now.AddMinutes(1))
        Assert.False(Tick_Started_Sync())

        Set_Due(SyncServiceTimeIntervalTypes.Every_Fifteen_Minutes, Now.AddMinutes(-1))
        Assert.True(Tick_Started_Sync())
        ' After running, the next run is set about 15 minutes from now. The tick straight after
        ' therefore finds nothing due.
        Assert.InRange(Next_Due(SystemRegistryTypes.SyncServiceNextRunTimeID), Now.AddMinutes(14), Now.AddMinutes(15))
        Assert.False(Tick_Started_Sync())
    End Sub

    <Fact>
    Public Sub Tick_does_nothing_while_the_interval_is_Off()
        Set_Due(SyncServiceTimeIntervalTypes.Off, Now.AddMinutes(-1))
        Assert.False(Tick_Started_Sync())
        ' Timing settings saved with no interval selected store -1.
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID, -1)
        Assert.False(Tick_Started_Sync())
    End Sub

    <Fact>
    Public Sub Logging_gives_up_when_the_log_folder_is_missing()
        Log_Filename = Path.Combine(Folder, "missing", "pcrmlog.txt")
        ' Task.Run with Wait(5000) bounds the call: the test fails, rather than hangs, if logging
        ' to a missing folder does not return within 5 seconds.
        Assert.True(Threading.Tasks.Task.Run(Sub() PCRM_Status_Handling_Module("Time Tick 0")).Wait(5000))
    End Sub

    <Theory>
    <InlineData(7, False)>
    <InlineData(8, True)>
    <InlineData(17, True)>
    <InlineData(18, False)>
    Public Sub Tick_with_limited_hours_syncs_from_8_to_18_only(ByVal Hour As Integer, ByVal Expected As Boolean)
        ' 7 January 2026 is a Wednesday, which keeps the weekend rule out of this test. A time of
        ' hour:30 means 7:30 and 18:30 fall outside the window, while 8:30 and 17:30 fall inside
        ' it.
        Set_Local_Time(#1/7/2026#.AddHours(Hour).AddMinutes(30))
        Set_Registry_Data(SystemRegistryTypes.SyncServiceLimitTimePeriodFlagID, True)
        ' The due time is set after the clock moves, so Now already gives the moved local time.
        Set_Due(SyncServiceTimeIntervalTypes.Every_Five_Minutes, Now.AddMinutes(-1))
        Assert.Equal(Expected, Tick_Started_Sync())
    End Sub

    <Fact>
    Public Sub Tick_skips_weekends_when_asked()
        Set_Registry_Data(SystemRegistryTypes.SyncServiceSkipWeekendFlagID, True)
        ' Saturday, Sunday and Monday.
        For Each Day As Date In {#1/10/2026 10:30:00 AM#, #1/11/2026 10:30:00 AM#, #1/12/2026 10:30:00 AM#}
            Set_Local_Time(Day)
            ' The sync is overdue on each day, so only the weekend rule can stop it; just Monday
            ' starts.
            Set_Due(SyncServiceTimeIntervalTypes.Every_Five_Minutes, Now.AddMinutes(-1))
            Assert.Equal(Day.DayOfWeek = DayOfWeek.Monday, Tick_Started_Sync())
        Next
    End Sub

    <Fact>
    Public Sub Tick_runs_the_email_notifier_on_its_own_schedule()
        ' The sync is due ten minutes from now, so in this tick only the notifier can run.
        Set_Due(SyncServiceTimeIntervalTypes.Every_Five_Minutes, Now.AddMinutes(10))
        Set_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationTimeIntervalTypeID, CInt(EmailStatusNotifierTimeIntervalTypes.Every_Two_Hours))
        Dim Log As String = Tick()
        Assert.Contains("Executing: " & Home_Directory & "Email_Status_Notifier.exe", Log)
        Assert.DoesNotContain("ERROR", Log)
        ' Every_Two_Hours sets the notifier's next run between 119 and 120 minutes ahead.
        Assert.InRange(Next_Due(SystemRegistryTypes.SyncServiceEmailStatusNotificationNextRunTimeID), Now.AddMinutes(119), Now.AddMinutes(120))

        ' An immediate second tick finds the notifier not yet due.
        Assert.DoesNotContain("Email_Status_Notifier.exe", Tick())
    End Sub

End Class
