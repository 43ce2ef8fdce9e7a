' Runs a hidden tray form whose icon menu starts, stops and watches the torvolio sync, and whose
' timer drives scheduled runs. The constructor builds the menu and reads settings through
' RegistryRoutines. It then picks the executable that matches the ACT version in setting 116, and
' either schedules a first run or fires the timer at once. Setting 202 picks the mode. When it is
' false, each tick only reports whether the background service process is running. When it is
' true, each tick compares the time in setting 6 with the clock and calls Run_Action, and
' Schedule_Next_Action writes the next time back to setting 6. Each tick disables the timer first
' and normally rearms it at 5 seconds, while menu actions set 1 millisecond to get an immediate
' refresh.
Option Explicit On
Option Strict Off

Imports Microsoft.Win32

Public NotInheritable Class frmBackgroundManager
    ''' <summary>
    ''' Guards the command-line settings dialog in the constructor; it is set True once that dialog
    ''' closes.
    ''' </summary>
    Public bolAlreadySetTimer As Boolean = False

    Sub New()
        MyBase.New()

        ' Load assigns frmMainInterface again, so both the constructor and Load leave it pointing
        ' at this form.
        frmMainInterface = Me

        '  This call is required by the Windows Form Designer.
        InitializeComponent()
        components = New System.ComponentModel.Container
        Me.contextMenu1 = New ContextMenu

        Me.menuItem1 = New MenuItem
        Me.menuItem2 = New MenuItem
        Me.menuItem3 = New MenuItem
        Me.menuItem4 = New MenuItem
        Me.menuItem5 = New MenuItem
        Me.menuItem6 = New MenuItem
        Me.menuItem7 = New MenuItem
        Me.menuItem8 = New MenuItem
        Me.menuItem9 = New MenuItem
        Me.menuItem10 = New MenuItem
        Me.menuItem11 = New MenuItem
        Me.menuItem12 = New MenuItem
        Me.menuItem13 = New MenuItem

        ' Initialize contextMenu1.
        Me.contextMenu1.MenuItems.AddRange( _
                    New System.Windows.Forms.MenuItem() {Me.menuItem1, _
                            Me.menuItem2, Me.menuItem6, Me.menuItem3, Me.menuItem4, Me.menuItem5, Me.menuItem7, Me.menuItem8, Me.menuItem9, _
                            Me.menuItem10, Me.menuItem11, Me.menuItem12, Me.menuItem13})

        ' Assigning Index moves an item within its menu. The values are set in rising order from 0
        ' to 12, so the shown order follows them, not the AddRange order.
        menuItem5.Index = 0
        menuItem5.Text = "Sync Service Disabled"

        menuItem3.Index = 1
        menuItem3.Text = "-"

        'The Click event is raised when the user clicks a MenuItem with the mouse.
        menuItem1.Index = 2
        menuItem1.Text = "Run torvolio Sync Now"

        Me.menuItem7.Index = 3
        Me.menuItem7.Text = "STOP Ongoing Sync"

        Me.menuItem9.Index = 4
        Me.menuItem9.Text = "-"

        ' Initialize menuItem2.
        Me.menuItem2.Index = 5
        Me.menuItem2.Text = "Timing Settings"

        ' Initialize menuItem6.
        Me.menuItem6.Index = 6
        Me.menuItem6.Text = "Open Sync Log"

        Me.menuItem11.Text = "-"
        Me.menuItem11.Index = 7

        Me.menuItem12.Text = "Stop Background Sync Service"
        Me.menuItem12.Index = 8

        Me.menuItem13.Text = "Start Background Sync Service"
        Me.menuItem13.Index = 9

        Me.menuItem8.Text = "Open Windows Services (services.msc)"
        Me.menuItem8.Index = 10

        Me.menuItem10.Text = "-"
        Me.menuItem10.Index = 11

        ' Initialize menuItem4.
        menuItem4.Index = 12
        menuItem4.Text = "Exit from System Tray"

        Me.ClientSize = New System.Drawing.Size(292, 266)
        ' The title ends with the file version of the running assembly.
        Me.Text = "torvolio Sync Background Manager: V" & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion

        'Define a NotifyIcon control.
        Dim strFolderName As String

        ' Setting 0 is the program folder. The tray icon file is loaded from it, so a missing icon
        ' file makes this constructor throw.
        strFolderName = RegistryRoutines.Get_Application_Registry_Data(0)
        notifyIcon1 = New NotifyIcon(Me.components)
        notifyIcon1.Icon = New System.Drawing.Icon(strFolderName & "ConvertIcon32.ico")
        'this my icon
        notifyIcon1.ContextMenu = Me.contextMenu1 ''this my ContextMenu
        notifyIcon1.Text = "torvolio Sync Background Manager"
        ' The form itself is kept hidden, so this icon and its menu are the only interface.
        notifyIcon1.Visible = True

        Me.Hide()
        Try
            ' Option Strict Off lets the stored value convert to Boolean. If the read or the
            ' conversion fails, False is written back so later reads of setting 202 succeed.
            Globals.bolRun_123Sync_from_Background_Manager = RegistryRoutines.Get_Application_Registry_Data(202)
        Catch ex As Exception
            RegistryRoutines.Set_Registry_Data(202, False)

            Globals.bolRun_123Sync_from_Background_Manager = False
        End Try

        'allows the user to open up the timer when it is called from a command line parameter.
        If My.Application.CommandLineArgs.Count > 0 And bolAlreadySetTimer = False Then
            Dim objfrmSettings As New frmSettings
            objfrmSettings.ShowDialog()
            bolAlreadySetTimer = True
        End If

        'Get the current sync option
        If Retrieve_The_Correct_Executable_To_Run() Then
            If Globals.bolRun_123Sync_from_Background_Manager Then
                ' The first run is counted from 15 minutes ahead. With option 1 at 10:00, the base
                ' is 10:15 and the next sync is 10:20.
                Call Schedule_Next_Action(DateAdd(DateInterval.Minute, 15, Now), True)
            Else
                '1 millisecond to execute the timer
                Me.TimerSync.Interval = 1
                Me.TimerSync.Enabled = True
            End If
        Else
            Me.TimerSync.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Stores the ACT version and the full executable path in Background_Match_To_ACT, where
    ''' Run_Action and the sc commands read them, and returns whether that file exists.
    ''' </summary>
    Private Function Retrieve_The_Correct_Executable_To_Run() As Boolean
        Dim strACTVersion As String
        Dim strPath As String
        Dim strWorkDirectory As String

        strACTVersion = RegistryRoutines.Get_Application_Registry_Data(116)
        strWorkDirectory = RegistryRoutines.Get_Application_Registry_Data(11)

        strPath = RegistryRoutines.Get_Application_Registry_Data(0)

        'set the path to run from
        Background_Match_To_ACT.strACTVersion = strACTVersion
        ' Setting 0 is joined here and for the icon file without a separator, so it must end with
        ' one. Version "18.0" gives torvolio-sync-svc-18.0.exe in that folder.
        Background_Match_To_ACT.str123SyncVersion = strPath & "torvolio-sync-svc-" & strACTVersion & ".exe"

        If Not System.IO.File.Exists(Background_Match_To_ACT.str123SyncVersion) Then
            MsgBox("torvolio-Sync does nor recognise the ACT! Version you are running, namely V:" & strACTVersion & ControlChars.NewLine & ". Contact 123Sync.com")
            Retrieve_The_Correct_Executable_To_Run = False
        Else

            Retrieve_The_Correct_Executable_To_Run = True

        End If

    End Function
    ''' <summary>
    ''' Returns the digits before the first dot, so "18.2.100" gives 18. A value with no dot gives
    ''' 0.
    ''' </summary>
    Private Function Get_Major_Release(ByVal strACTReleaseNumber) As Integer
        Dim intReturnVaule As Integer

        intReturnVaule = 0
        Dim intLocation As Integer
        intLocation = InStr(CType(strACTReleaseNumber, String), ".")
        If intLocation = 0 Then
            Get_Major_Release = 0
            Exit Function
        End If
        intReturnVaule = CType(Microsoft.VisualBasic.Left(strACTReleaseNumber, intLocation - 1), Integer)
        Get_Major_Release = intReturnVaule
    End Function
    ''' <summary>
    ''' Returns the text between the first and second dots. For "18.2.100" the dots are at 3 and 5,
    ''' so Mid reads 1 character from position 4 and returns 2. A value with no dot gives 0.
    ''' </summary>
    Private Function Get_Minor_Release(ByVal strACTReleaseNumber) As Integer
        Dim intReturnVaule As Integer

        intReturnVaule = 0
        Dim intLocation, intLocation1 As Integer
        intLocation = InStr(CType(strACTReleaseNumber, String), ".")
        intLocation1 = InStr(intLocation + 1, strACTReleaseNumber, ".")

        If intLocation = 0 Then
            Get_Minor_Release = 0
            Exit Function
        End If
        intReturnVaule = CType(Microsoft.VisualBasic.Mid(strACTReleaseNumber, intLocation + 1, intLocation1 - intLocation - 1), Integer)
        Get_Minor_Release = intReturnVaule
    End Function
    Private Function Get_Build_Number(ByVal strACTReleaseNumber As String) As Integer
        Dim intReturnVaule As Integer

        intReturnVaule = 0
        Dim intLocation, intLocation1 As Integer
        intLocation = InStr(strACTReleaseNumber, ".")
        intLocation = InStr(intLocation, strACTReleaseNumber, ".")
        intLocation1 = InStr(intLocation, strACTReleaseNumber, ".")
        If intLocation = 0 Then
            Get_Build_Number = 0
            Exit Function
        End If
        intReturnVaule = Microsoft.VisualBasic.Mid(strACTReleaseNumber, intLocation, intLocation1 - intLocation)
        Get_Build_Number = intReturnVaule
    End Function

    ''' <summary>
    ''' Hiding on every activation keeps the window out of view whenever something brings it
    ''' forward.
    ''' </summary>
    Private Sub frmBackgroundManager_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Hide()
    End Sub

    Private Sub frmBackgroundManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Disposing removes the tray icon. Any error, such as an icon already disposed by the Exit
        ' item, is ignored so closing goes on.
        On Error Resume Next
        notifyIcon1.Dispose()

    End Sub

    Private Sub frmBackgroundManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmMainInterface = Me
        Me.Hide()
    End Sub


    Private Sub menuItem4_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem4.Click

        ' End stops the process at once, so the tray icon is disposed first to take it off the
        ' notification area.
        Me.notifyIcon1.Dispose()

        End


    End Sub

    Private Sub menuItem2_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem2.Click
        ' Pop up the window.
        Dim objfrmSettings As New frmSettings
        ' A changed interval option is picked up by the next tick, which compares setting 2 with
        ' iSyncOption and reschedules.
        objfrmSettings.ShowDialog()
    End Sub

    Private Sub Open_The_Sync_Log(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem6.Click
        Dim objfrmOpenSyncLog As frmOpenSyncLog
        Dim strWorkDirectory As String
        Dim strLogPath As String
        strWorkDirectory = RegistryRoutines.Get_Application_Registry_Data(11)
        If Microsoft.VisualBasic.Right(strWorkDirectory, 1) = "\" Then
            ' Month and day are not zero-padded, so the ninth day is written as 9, not 09. The
            ' check on the trailing backslash avoids a doubled or missing separator.
            strLogPath = strWorkDirectory & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        Else
            strLogPath = strWorkDirectory & "\pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"
        End If

        objfrmOpenSyncLog = New frmOpenSyncLog
        objfrmOpenSyncLog.txtLogPath.Text = strLogPath
        objfrmOpenSyncLog.Show()
        objfrmOpenSyncLog.Enable_Timer()
        objfrmOpenSyncLog.Show()

    End Sub
    Private Sub Stop_Ongoing_Sync(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem7.Click
        ' This only writes settings 200 and 201; it neither waits for the sync to stop nor checks
        ' that it did.
        RegistryRoutines.Set_Registry_Data(200, True)
        RegistryRoutines.Set_Registry_Data(201, True)

    End Sub

    Private Sub menuItem1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles menuItem1.Click
        ' The global was read from setting 202 once, in the constructor, while the tick rereads
        ' setting 202 each time. In tray mode the sync runs here directly.
        If Globals.bolRun_123Sync_from_Background_Manager Then
            Call Run_Action()
        Else
            If Not (Is_Background_Service_Running()) Then
                MsgBox("The background sync service is not running. You must start it.")
                Exit Sub
            Else
                ' In service mode the sync is not run here; writing Now to setting 6 makes the
                ' next-sync time the present moment.
                RegistryRoutines.Set_Registry_Data(6, Now)
            End If

        End If
        '1 millisecond to execute the timer
        Me.TimerSync.Interval = 1
        ' Whichever branch ran, a 1 ms tick refreshes the status line almost at once.
        Me.TimerSync.Enabled = True


    End Sub

    Private Sub Open_Windows_Services() Handles menuItem8.Click
        Try
            System.Diagnostics.Process.Start("services.msc", "")
        Catch ex As Exception
            MsgBox("Error on opening windows services: Error: " & Err.Description)
            Err.Clear()

        End Try

    End Sub

    Private Sub Start_Sync_Service() Handles menuItem13.Click


        Try
            ' The Catch covers only a failure to launch sc; sc's exit code decides which message
            ' shows.
            Dim scProcess As Process = System.Diagnostics.Process.Start("sc", "start torvolio.Sync.SVC." & Background_Match_To_ACT.strACTVersion)
            ' WaitForExit blocks the tray's UI thread until sc returns.
            scProcess.WaitForExit()
            If scProcess.ExitCode = 0 Then MsgBox("Sync Service Started.") Else MsgBox("Error on start Sync Service. sc exit code: " & scProcess.ExitCode)
        Catch ex As Exception
            MsgBox("Error on start Sync Service. Error: " & Err.Description)
            Err.Clear()

        End Try
        '1 millisecond to execute the timer
        Me.TimerSync.Interval = 1
        ' Refreshes the status line right away, so it shows whether the service process is now
        ' running.
        Me.TimerSync.Enabled = True


    End Sub

    Private Sub Stop_Sync_Service() Handles menuItem12.Click
        Try
            ' As with starting, sc's exit code decides which message shows.
            Dim scProcess As Process = System.Diagnostics.Process.Start("sc", "stop torvolio.Sync.SVC." & Background_Match_To_ACT.strACTVersion)
            scProcess.WaitForExit()
            If scProcess.ExitCode = 0 Then MsgBox("Sync Service Stopped.") Else MsgBox("Error on Stop Sync Service. sc exit code: " & scProcess.ExitCode)
        Catch ex As Exception
            MsgBox("Error on Stop Sync Service. Error: " & Err.Description)
            Err.Clear()

        End Try

        '1 millisecond to execute the timer
        Me.TimerSync.Interval = 1
        Me.TimerSync.Enabled = True

    End Sub

    Private Sub TimerSync_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSync.Tick
        On Error GoTo L2
        'disable the timer so as to avoid further events when processing
        Me.TimerSync.Enabled = False
        Dim bolRunFromSystemTray As Boolean
        Dim dDateTimeOnWakeUp As Date
        Dim dDateTime As Date
        Dim bolExcludeNights As Boolean
        Dim bolWeekends As Boolean
        Dim lngDay As Integer

        ' Setting 202 is read fresh on every tick, so a change to it switches the mode without a
        ' restart.
        bolRunFromSystemTray = RegistryRoutines.Get_Application_Registry_Data(202)

        ' In service mode the tick only reports status. The service menu items are enabled here
        ' and disabled in tray mode.
        If bolRunFromSystemTray = False Then
            menuItem12.Enabled = True
            menuItem13.Enabled = True
            menuItem8.Enabled = True
            menuItem10.Enabled = True

            If Not (Is_Background_Service_Running()) Then
                menuItem5.Text = "Sync Service Stopped"
            Else
                ' The time shown is whatever setting 6 holds, as last written by this manager or
                ' by the Run Now item.
                menuItem5.Text = "Next Sync at " & RegistryRoutines.Get_Application_Registry_Data(6)
            End If
            '5 seconds
            Me.TimerSync.Interval = 5000
            ' The status is polled every 5 seconds.
            Me.TimerSync.Enabled = True
            Exit Sub
        Else
            menuItem12.Enabled = False
            menuItem13.Enabled = False
            menuItem8.Enabled = False
            menuItem10.Enabled = False
            ' The clock is sampled once, so the weekend, night and elapsed-time checks all use the
            ' same moment.
            dDateTimeOnWakeUp = Now

            ' An unreadable or empty setting 6 counts as now, which gives a DateDiff of 0, so
            ' nothing runs on this tick.
            If IsDate(RegistryRoutines.Get_Application_Registry_Data(6)) Then
                dDateTime = RegistryRoutines.Get_Application_Registry_Data(6)
            Else
                dDateTime = Now
            End If

            bolWeekends = RegistryRoutines.Get_Application_Registry_Data(3)
            bolExcludeNights = RegistryRoutines.Get_Application_Registry_Data(4)

            If bolWeekends Then
                ' Weekday uses Sunday as the first day by default, so 1 is Sunday and 7 is
                ' Saturday.
                lngDay = Weekday(dDateTimeOnWakeUp)
                If lngDay = 7 Or lngDay = 1 Then
                    GoTo SkipSection
                End If
            End If
            If bolExcludeNights Then
                ' Skips hours 18 to 23 and 0 to 7. At 17:59 a sync may run; at 18:00 and at 07:59
                ' it is skipped; from 08:00 it may run again.
                If DatePart("h", dDateTimeOnWakeUp) >= 18 OrElse DatePart("h", dDateTimeOnWakeUp) < 8 Then
                    GoTo SkipSection
                End If
            End If
            If Val(RegistryRoutines.Get_Application_Registry_Data(2)) > 0 Then
                ' DateDiff with "n" counts minute boundaries crossed. If setting 6 holds 09:30, a
                ' tick at 09:30:40 gives 0, and the first tick at 09:31:00 or later gives 1 and
                ' runs.
                If DateDiff("n", dDateTime, dDateTimeOnWakeUp) > 0 Then

                    ' The next time is scheduled before the run and counted from the wake-up time,
                    ' not from when the run ends. Schedule_Next_Action also updates iSyncOption
                    ' and rearms the timer.
                    Call Schedule_Next_Action(dDateTimeOnWakeUp, False)
                    Call Run_Action()
                End If
            End If
' A weekend or night skip leaves setting 6 unchanged. The first allowed tick after the excluded
' period is then already overdue and runs once.
SkipSection:
            'reschedule the next occurance of the event
            'if the sync option has been modified - recalculate the next sync option
            If Val(RegistryRoutines.Get_Application_Registry_Data(2)) <> iSyncOption Then
                ' A changed option gets a new time counted from now. Schedule_Next_Action also
                ' rearms the timer, so no separate rearm is needed on this path.
                Call Schedule_Next_Action(dDateTimeOnWakeUp, False)
            Else
                '5 seconds in time
                Me.TimerSync.Interval = 5000
                Me.TimerSync.Enabled = True
            End If
        End If
L1:
        Exit Sub
' The error is shown and the timer rearmed before leaving, so ticks go on. The message box is
' modal and delays the rearm until it is closed.
L2:     MsgBox("Error on Timer in torvolio Sync Processing. Error: " & Err.Description)
        Me.TimerSync.Interval = 5000
        Me.TimerSync.Enabled = True
        Resume L1

    End Sub
    Function Is_Background_Service_Running() As Boolean
        Dim mProc As System.Diagnostics.Process()
        Is_Background_Service_Running = False
        ' Checks for a process by name, not the service controller. This process name differs from
        ' the service name torvolio.Sync.SVC passed to sc. UBound of an empty array is -1.
        mProc = System.Diagnostics.Process.GetProcessesByName("torvolio.Sync.Service")
        If (UBound(mProc) >= 0) Then
            Is_Background_Service_Running = True
        Else
            Is_Background_Service_Running = False
        End If
    End Function
    ''' <summary>
    ''' dDateToUse is the base time. The result is shown in the status item and stored in setting 6
    ''' for the tick, and the option is kept in iSyncOption so the tick can detect a change.
    ''' Rearming the timer at the end is how both the constructor and the tick restart it.
    ''' </summary>
    Public Sub Schedule_Next_Action(ByVal dDateToUse As Date, ByVal bolFirstTime As Boolean)
        On Error GoTo L1
        Dim lngOption As Integer
        Dim dNextTime As Date
        Dim iHours, iMinutes As Integer

        lngOption = Val(RegistryRoutines.Get_Application_Registry_Data(2))
        ' Option 0, or -1 when no interval was selected, is off. Options 1 to 6 add 5, 15 or 30
        ' minutes, or 1, 2 or 4 hours. Option 7 is daily at the hour in setting 5 and the minute in
        ' setting 7. For off or any other value, dNextTime keeps its default Date, which is still
        ' written to setting 6; the tick runs nothing while the option is not above 0.
        Select Case lngOption
            Case Is <= 0
                menuItem5.Text = "Background Sync Disabled"

            Case 1
                dNextTime = DateAdd(DateInterval.Minute, 5, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime
            Case 2
                dNextTime = DateAdd(DateInterval.Minute, 15, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime
            Case 3
                dNextTime = DateAdd(DateInterval.Minute, 30, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime

            Case 4
                dNextTime = DateAdd(DateInterval.Hour, 1, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime
            Case 5
                dNextTime = DateAdd(DateInterval.Hour, 2, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime
            Case 6
                dNextTime = DateAdd(DateInterval.Hour, 4, dDateToUse)
                menuItem5.Text = "Next Sync at " & dNextTime
            Case 7
                ' The hour is wrapped into 0 to 23, so a stored 25 becomes 1.
                iHours = Val(RegistryRoutines.Get_Application_Registry_Data(5)) Mod 24
                iMinutes = Val(RegistryRoutines.Get_Application_Registry_Data(7))
                ' With Option Strict Off, today's date and the HH:MM time are joined as text and
                ' converted back to a Date. The date is taken from Now, not from dDateToUse.
                dNextTime = Now.Date & " " & CType(Format(iHours, "00") & ":" & Format(iMinutes, "00"), Date)
                ' If the base time is already past the daily time, it moves to tomorrow. For a
                ' daily time of 09:30, a base of 10:05 or 09:31 gives tomorrow at 09:30, while a
                ' base of 09:30 or 09:10 keeps today.
                If DatePart(DateInterval.Hour, dDateToUse) > iHours Then
                    dNextTime = DateAdd(DateInterval.Day, 1, dNextTime)
                Else
                    If DatePart(DateInterval.Hour, dDateToUse) = iHours Then
                        If DatePart(DateInterval.Minute, dDateToUse) > iMinutes Then
                            dNextTime = DateAdd(DateInterval.Day, 1, dNextTime)
                        End If
                    End If
                End If

                menuItem5.Text = "Next Sync at " & dNextTime
        End Select

        RegistryRoutines.Set_Registry_Data(6, dNextTime)

        're-assign the next event option
        iSyncOption = lngOption

        'reactivate the timer if required
        'allow 5 seconds
        Me.TimerSync.Interval = 5000
        ' On the error path below the timer is not rearmed here, and the calling code carries on
        ' after the message.
        Me.TimerSync.Enabled = True
L0:
        Exit Sub
' The error is handled here, so the caller goes on with its next step.
L1:     MsgBox("Error on Schedule Next Action in torvolio Sync Background Processing. Error: " & Err.Description)
        Resume L0

    End Sub
    ''' <summary>
    ''' Runs the executable chosen by Retrieve_The_Correct_Executable_To_Run, with no arguments.
    ''' </summary>
    Private Sub Run_Action()

        'make the executable the background manager should run
        Dim strACTVersion As String = Globals.Background_Match_To_ACT.strACTVersion

        ' The file is checked again because it may have been removed since startup. If it is
        ' missing, only a message is shown and no sync runs.
        If Not System.IO.File.Exists(Globals.Background_Match_To_ACT.str123SyncVersion) Then
            MsgBox("torvolio Sync Background Manager does nor recognise the ACT! Version you are running, namely V:" & strACTVersion & ControlChars.NewLine & ". Please match the ACT! version to a torvolio Sync Executable using the Tools->Background Processing->Edit Background Processing Matches.")
        Else
            Call Run_File_In_Windows(Globals.Background_Match_To_ACT.str123SyncVersion, "")
        End If


    End Sub


End Class
