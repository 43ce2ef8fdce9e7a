Imports Microsoft.Win32

''' <summary>
''' xUnit makes a new instance for each test, so the settings written here, the saved log contents
''' and the freshly shown window belong to one test only.
''' </summary>
Public Class ServiceManagementTests
    Inherits ProgramTest

    Private ReadOnly Window As New frmMain
    ''' <summary>
    ''' WorkDir is joined to file names with no separator added, so setting 11 must already end in a
    ''' path separator.
    ''' </summary>
    Private ReadOnly WorkDir As String = CStr(Get_Application_Registry_Data(11))
    ''' <summary>
    ''' Holds each log path with its content from before the test, or Nothing if the file was
    ''' absent, so Restore_Logs can undo whatever a test writes or deletes.
    ''' </summary>
    Private ReadOnly Logs As New Dictionary(Of String, String)

    Sub New()
        ' These are set before the window is shown so that it loads them. Choice 7 in setting 2 is
        ' what the window shows as "Once a Day" (the first test checks this). Settings 3 and 4 are
        ' False, and the daily time is 9:15, with the hour in setting 5 and the minute in setting
        ' 7.
        Set_Registry_Data(2, 7)
        Set_Registry_Data(3, False)
        Set_Registry_Data(4, False)
        Set_Registry_Data(5, "9")
        Set_Registry_Data(7, "15")
        ' The folder has to exist because the processing-log tests write today's file inside it.
        Directory.CreateDirectory(WorkDir & "pcrmlog")
        ' Both logs are read here, before any test writes or deletes them.
        For Each Log In {WorkDir & "pcrmlog.txt", Processing_Log()}
            Logs(Log) = If(File.Exists(Log), File.ReadAllText(Log), Nothing)
        Next
        Window.Show()
    End Sub

    Private Shared Function Processing_Log() As String
        ' Months and days carry no leading zeros, so the fifth day of the first month gives a name
        ' ending "-1-5-log.txt".
        Return Get_Application_Registry_Data(11) & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
    End Function

    Private Sub Restore_Logs()
        For Each Log In Logs
            ' A log that was absent before the test is deleted; any other log gets its old text
            ' back.
            If Log.Value Is Nothing Then File.Delete(Log.Key) Else File.WriteAllText(Log.Key, Log.Value)
        Next
    End Sub

    <Fact>
    Public Sub SavesTheTimingSettingsAndTheNextDueTime()
        Assert.Equal("Once a Day", Window.ComboBox1.Text)
        ' Index 3 and the weekend switch are saved by the button. Setting 2 takes the index as
        ' text, setting 3 becomes "True", and setting 6 gets a due time about 30 minutes ahead.
        ' The 29-minute lower bound allows for the time that passes between the save and the
        ' check.
        Window.ComboBox1.SelectedIndex = 3
        Window.chkExcludeWeekends.Checked = True

        Window.btnSaveSettings.PerformClick()

        Assert.Equal("3", Get_Application_Registry_Data(2))
        Assert.Equal("True", Get_Application_Registry_Data(3))
        Dim NextRun = CDate(Get_Application_Registry_Data(6))
        Assert.InRange(NextRun, Now.AddMinutes(29), Now.AddMinutes(30))
        ' The window shows the due time in the same text form that CStr gives for the stored date.
        Assert.Equal(CStr(NextRun), Window.txtNextSynchronization.Text)
    End Sub

    ' Once a day runs at the set hour and minute: today while that time is still to come (or is
    ' this very minute), else tomorrow; the hour list ends at 24, which is midnight.
    <Theory>
    <InlineData("9", "15", 9, 15, 0, 9, 15)>
    <InlineData("9", "15", 9, 16, 1, 9, 15)>
    <InlineData("24", "30", 14, 0, 1, 0, 30)>
    Public Sub SchedulesTheDailyRun(Hour As String, Minute As String, AtHour As Integer, AtMinute As Integer, Days As Integer, RunHour As Integer, RunMinute As Integer)
        Set_Registry_Data(5, Hour)
        Set_Registry_Data(7, Minute)

        ' The clock is passed in rather than read, so each case is exact. The result is read back
        ' from setting 6, where the schedule stores the next run.
        Window.Schedule_Next_Action(Today.AddHours(AtHour).AddMinutes(AtMinute), True)

        Assert.Equal(Today.AddDays(Days).AddHours(RunHour).AddMinutes(RunMinute), CDate(Get_Application_Registry_Data(6)))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub SchedulesEveryTwoHoursAndNothingWhenOff()
        ' Choice 5 adds two hours to the time passed in, so 10:20 gives 12:20 on the same day.
        ' Choice 0 stores nothing, so setting 6 keeps the earlier result even though a later date
        ' is passed.
        Set_Registry_Data(2, 5)
        Window.Schedule_Next_Action(#1/5/2026 10:20:00 AM#, True)
        Assert.Equal(#1/5/2026 12:20:00 PM#, CDate(Get_Application_Registry_Data(6)))

        Set_Registry_Data(2, 0)
        Window.Schedule_Next_Action(#2/5/2026 10:20:00 AM#, True)
        Assert.Equal(#1/5/2026 12:20:00 PM#, CDate(Get_Application_Registry_Data(6)))
    End Sub

    <Fact>
    Public Sub SyncNowMakesTheRunDueAndRefreshShowsTheDueTime()
        ' Button7 makes the run due now, which is checked to within the last five seconds. Button2
        ' then shows the text of setting 6 unchanged.
        Window.Button7.PerformClick()
        Assert.InRange(CDate(Get_Application_Registry_Data(6)), Now.AddSeconds(-5), Now)

        Set_Registry_Data(6, "1/5/2026 10:20:00")
        Window.Button2.PerformClick()
        Assert.Equal("1/5/2026 10:20:00", Window.txtNextSynchronization.Text)
    End Sub

    <Fact>
    Public Sub ShowsTheServicesLogReReadsItAndClearsIt()
        ' The test writes its own services log, and the Finally block puts back whatever was there
        ' before.
        File.WriteAllText(WorkDir & "pcrmlog.txt", "first line" & vbCrLf)
        Try
            Window.Button1.PerformClick()
            ' The viewer fills its text after it opens, so each check first polls with WaitFor.
            Dim View = OpenForm(Of frmViewSyncLog)()
            Assert.Equal(WorkDir & "pcrmlog.txt", View.txtLogPath.Text)
            WaitFor(Function() View.RichTextBox1.Text.Contains("first line"))
            Assert.Contains("first line", View.RichTextBox1.Text)

            File.AppendAllText(WorkDir & "pcrmlog.txt", "second line" & vbCrLf)
            ' PictureBox1_Click is a private handler, so reflection invokes it. It re-reads the
            ' file, which by then holds the appended line.
            View.GetType().GetMethod("PictureBox1_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(View, {Nothing, Nothing})
            WaitFor(Function() View.RichTextBox1.Text.Contains("second line"))
            Assert.Contains("second line", View.RichTextBox1.Text)
            ' The first click stops the refresh timer and changes the button and status texts. The
            ' second click starts the timer again.
            View.StopRefresh.PerformClick()
            Assert.Equal({"Start Refresh", "Log File Refresh Stopped!"}, {View.StopRefresh.Text, View.txtTimeUntilRefresh.Text})
            View.StopRefresh.PerformClick()
            Assert.True(View.LogTimer.Enabled)

            ' Button4 deletes the services log and reports exactly one message.
            Window.Button4.PerformClick()
            Assert.False(File.Exists(WorkDir & "pcrmlog.txt"))
            Assert.Equal({"Succeeded to delete logfile."}, Messages)
        Finally
            Restore_Logs()
        End Try
    End Sub

    <Fact>
    Public Sub ShowsAndClearsTodaysProcessingLog()
        File.WriteAllText(Processing_Log(), "processed")
        Try
            ' Button6 opens the same viewer on today's processing log, and Button5 deletes that
            ' file.
            Window.Button6.PerformClick()
            Dim View = OpenForm(Of frmViewSyncLog)()
            Assert.Equal(Processing_Log(), View.txtLogPath.Text)
            WaitFor(Function() View.RichTextBox1.Text.Contains("processed"))
            Assert.Contains("processed", View.RichTextBox1.Text)

            Window.Button5.PerformClick()
            Assert.False(File.Exists(Processing_Log()))
            Assert.Equal({"Processing Log Cleared."}, Messages)
        Finally
            Restore_Logs()
        End Try
    End Sub

    <Fact>
    Public Sub ChangesTheACTVersion()
        ' The handler runs only when the dialog opens, which is after setting 116 is set below. It
        ' declines any other form, checks that the dialog shows the stored version, then picks "16
        ' Hotfix 4" and confirms, and that choice is stored as "16.0.4".
        Answer = Function(Open)
                     Dim Dialog = TryCast(Open, frmACTVersion)
                     If Dialog Is Nothing Then Return False
                     Assert.Equal("21.1", Dialog.ComboACTVersionNumber.Text)
                     Dialog.ComboACTVersionNumber.Text = "16 Hotfix 4"
                     Dialog.Button1.PerformClick()
                     Return True
                 End Function
        Set_Registry_Data(116, "21.1")

        Window.ToolStripMenuItem1.PerformClick()

        Assert.Equal("16.0.4", Get_Application_Registry_Data(116))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub AdvancedSettingsKeepEachSwitchAndResetAnUnreadableOne()
        ' "maybe" cannot be read as a Boolean, so the form shows that box unchecked and writes
        ' "False" back. Checking a box writes its setting at once, with no save step.
        Set_Registry_Data(71, "maybe")
        Set_Registry_Data(72, "True")

        Window.ExtendedLoggingSettingsToolStripMenuItem.PerformClick()
        Dim Advanced = OpenForm(Of frmAdvancedSettings)()

        Assert.False(Advanced.chkLoginDatabase.Checked)
        Assert.Equal("False", Get_Application_Registry_Data(71))
        Assert.True(Advanced.chkContactsACTToOutlook.Checked)
        Advanced.chkLoginDatabase.Checked = True
        Assert.Equal("True", Get_Application_Registry_Data(71))
    End Sub

    <Fact>
    Public Sub AdvancedSettingsSetTheUserToDebugAndTheHungProcessTimer()
        Window.ExtendedLoggingSettingsToolStripMenuItem.PerformClick()
        Dim Advanced = OpenForm(Of frmAdvancedSettings)()
        ' The InputBox is a plain Form: it gets the user's name.
        Answer = Function(Open)
                     ' Only the exact Form type is answered, so the advanced-settings form and any
                     ' other derived form are declined.
                     If Open.GetType() IsNot GetType(Form) Then Return False
                     Open.Controls.OfType(Of TextBox).First().Text = "Chris Sales"
                     Open.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                     Return True
                 End Function

        ' Checking the hung-process box enables the timer box. Settings 110, 500 and 501 then hold
        ' the chosen name, "True" and "3".
        Advanced.UserChange.PerformClick()
        Advanced.chkHungProcess.Checked = True
        Advanced.txtHungProcessTimer.Text = "3"

        Assert.Equal("Chris Sales", Advanced.txtUser.Text)
        Assert.True(Advanced.txtHungProcessTimer.Enabled)
        Assert.Equal({"Chris Sales", "True", "3"}, {110, 500, 501}.Select(Function(Setting) CStr(Get_Application_Registry_Data(Setting))))
    End Sub

    <Fact>
    Public Sub StopSyncSetsBothStopFlags()
        ' Both flags are read back by name through GetValue.
        Window.StopSyncToolStripMenuItem.PerformClick()

        Assert.Equal("True", GetValue("StopSync"))
        Assert.Equal("True", GetValue("StopSyncForThisUser"))
    End Sub

    <Fact>
    Public Sub InstallsAndUninstallsTheSyncService()
        ' The home folder value and an empty service program in it are enough to build the
        ' command. The service name joins a fixed prefix with setting 116, so "21.1" gives a name
        ' ending ".SVC.21.1". The second message names that service, and the third reports the
        ' uninstall.
        SetValue(Registry.LocalMachine, Settings, "HomeDir", Folder)
        File.WriteAllText(Folder & "torvolio.Sync.Service.exe", "")
        Program("sc")
        Program("services.msc")
        Set_Registry_Data(116, "21.1")

        Window.Register123SyncServiceToolStripMenuItem.PerformClick()
        Assert.Contains("sc create torvolio.Sync.SVC.21.1 binPath= " & Folder & "torvolio.Sync.Service.exe", Started("services.msc"))
        Assert.Contains("torvolio.Sync.SVC.21.1.", Messages(1))

        Window.Unregister123SyncServiceToolStripMenuItem.PerformClick()
        Assert.Contains("sc delete torvolio.Sync.SVC.21.1", Started("delete"))
        Assert.Equal("torvolio Sync Service Uninstalled.", Messages(2))
    End Sub
End Class
