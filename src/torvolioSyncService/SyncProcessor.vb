' Polls on a six-second timer and, when a stored due time has passed, launches an external sync
' executable and an email status notifier as separate processes, then stores each one's next due
' time through Set_Registry_Data. Start_Sync_Timer seeds the first due time and enables
' MySyncTimer; each Elapsed event runs TimerSync_Tick, which rereads the settings, applies the
' weekend and working-hour limits, launches whatever is due and re-enables the timer.
' Home_Directory and Log_Filename are module-level values set by Service1, so they must hold paths
' before the timer starts.
Imports System.ServiceProcess
Imports System.Timers
Imports System.IO

Module SyncProcessor

    ''' <summary>
    ''' Timers.Timer raises Elapsed on a thread-pool thread and, with AutoReset at its default,
    ''' keeps firing every Interval milliseconds until Enabled is set to False.
    ''' </summary>
    Private WithEvents MySyncTimer As New Timers.Timer
    Private bolStopSyncNow As Boolean

    Public Sub Start_Sync_Timer()

        ' These five minutes come before Schedule_Next_Action adds its own interval: started at
        ' 10:00 with Every_Five_Minutes, the first stored due time is 10:10. With At_Start_of_Day
        ' they only decide whether the run rolls over to tomorrow.
        Dim dDueDate As Date = DateAdd(DateInterval.Minute, 5, Now)
        Schedule_Next_Action(dDueDate)

        ' 6000 ms means the due times are checked every six seconds; how often a sync actually
        ' runs comes from the stored due time.
        MySyncTimer.Interval = 6000
        MySyncTimer.Enabled = True

    End Sub

    Public Sub Stop_Sync_Timer()
        MySyncTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets bolStopSyncNow and writes True to two settings entries addressed by numeric ID; it does
    ''' not touch MySyncTimer, which only Stop_Sync_Timer disables.
    ''' </summary>
    Public Sub Stop_All_Sync()
        bolStopSyncNow = True
        Set_Registry_Data(201, True)
        Set_Registry_Data(200, True)
    End Sub

    Private Sub TimerSync_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MySyncTimer.Elapsed

        Dim dNowDate As Date
        Dim bolSkipWeekends As Boolean
        Dim bolLimitSyncTime As Boolean
        Dim dDueDate As Date
        Dim iDayOfWeek As Integer
        Dim sProcessStepID As String
        Dim sFilename As String
        Dim ex As Exception
        Dim dEmailStatusDueDate As Date
        Dim sFileToExecute As String
        Dim iAutoECN_EnableFlag As Integer
        Dim ex2 As Exception
        Dim ex3 As Exception


        ' The debug flag is reread on every tick, so a change takes effect without a restart; a
        ' value that cannot convert to Boolean turns debugging off instead of ending the tick.
        If Len(Get_Application_Registry_Data(SystemRegistryTypes.TimeStatusDebugEnabledFlagID)) > 0 Then

            Try
                bolTimerDebug = Get_Application_Registry_Data(SystemRegistryTypes.TimeStatusDebugEnabledFlagID)

                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Timer Debugging Enabled")

            Catch ex
                Err.Clear()
                bolTimerDebug = False
            End Try

        End If

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 0")

        sProcessStepID = "T000"
        ' When the sync interval is Off, or -1 because none was selected, the tick ends here and the
        ' notifier is not checked either. The timer was never disabled on this path, so polling
        ' carries on.
        If CInt(Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID)) <= SyncServiceTimeIntervalTypes.Off Then Exit Sub

        sProcessStepID = "T0001"
        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 1")

        sProcessStepID = "T0002"
        dNowDate = Now
        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 3: DNowDate: " & dNowDate)

        ' When the stored time is not a date, dDueDate becomes a Now read after dNowDate, so the
        ' DateDiff below is zero or negative and no sync starts on this tick.
        If IsDate(Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceNextRunTimeID)) = True Then
            dDueDate = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceNextRunTimeID)
        Else
            dDueDate = Now
        End If
        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 4: dDueDate: " & dDueDate)

        bolSkipWeekends = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSkipWeekendFlagID)
        bolLimitSyncTime = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceLimitTimePeriodFlagID)

        sProcessStepID = "T0003"
        If bolSkipWeekends = True Then
            ' With vbSunday as the first day, Weekday returns 1 for Sunday and 7 for Saturday.
            ' Jumping to Check_Email_Status also skips the notifier check and goes straight to
            ' re-enabling the timer.
            iDayOfWeek = Weekday(dNowDate, vbSunday)
            If iDayOfWeek = 7 Or iDayOfWeek = 1 Then
                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 4a: No processing due to Weekend.")
                GoTo Check_Email_Status
            End If
        End If

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 5")

        If bolLimitSyncTime Then

            ' Sync runs only in hours 8 through 17: 17:59 passes, while 18:00 and 07:59 do not.
            ' These exits skip the notifier as well.
            If DatePart("h", dNowDate, vbSunday, vbFirstJan1) >= 18 Then
                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 5a: No processing due to time after 18 oClock.")
                GoTo Check_Email_Status
            End If

            If DatePart("h", dNowDate, vbSunday, vbFirstJan1) < 8 Then
                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 5a: No processing due to time before 8 oClock.")
                GoTo Check_Email_Status
            End If

        End If

        sProcessStepID = "T0004"

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 6. Comparing Dates: dDueDate: " & dDueDate & ", dNowDate: " & dNowDate)

        ' DateDiff in seconds counts second boundaries crossed, so a due time of 10:00:00 first
        ' fires on a tick at 10:00:01 or later.
        If DateDiff("s", dDueDate, dNowDate, vbSunday, vbFirstJan1) > 0 Then

            ' Turning the timer off keeps further Elapsed events from starting a second launch
            ' while this one is handled; Check_Email_Status turns it back on.
            MySyncTimer.Enabled = False
            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 7")

            ' Home_Directory must end with a path separator. A registry value of "x" gives
            ' Home_Directory & "torvolio-sync-svc-x.exe".
            sFilename = Home_Directory & "torvolio-sync-svc-" & Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSyncExecFileToUseID) & ".exe"

            If File.Exists(sFilename) Then

                PCRM_Status_Handling_Module("WINDOWS SERVICE: Executing: " & sFilename)

                Try
                    ' Process.Start returns once the process is launched and does not wait for it
                    ' to finish.
                    Process.Start(sFilename)
                Catch ex3
                    PCRM_Status_Handling_Module("WINDOWS SERVICE ERROR: " & Err.Description & " Execution of torvolio Sync Failed.")
                End Try

            Else
                PCRM_Status_Handling_Module("WINDOWS SERVICE ERROR: torvolio Sync Executable File: " & sFilename & ", does not exist. Please set the correct executable using the torvolio Sync Service Manager.")
            End If

            sProcessStepID = "T0009"

            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 8")

            ' The next due time is counted from this tick, not from dDueDate, so a late tick
            ' shifts the schedule instead of catching up: due 10:00, ticked at 10:00:04 with
            ' Every_Fifteen_Minutes gives 10:15:04. It is stored even when the launch failed or
            ' the file was missing.
            Schedule_Next_Action(dNowDate)

            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 9")

            sProcessStepID = "T00010"

        End If

        sProcessStepID = "T00012"
        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 10")

        ' A stored value that does not convert to Integer counts as Off, so the notifier is
        ' skipped rather than ending the tick.
        Try
            iAutoECN_EnableFlag = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationTimeIntervalTypeID)
        Catch ex2
            Err.Clear()
            iAutoECN_EnableFlag = EmailStatusNotifierTimeIntervalTypes.Off
        End Try

        If iAutoECN_EnableFlag > EmailStatusNotifierTimeIntervalTypes.Off Then

            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 11-1")

            MySyncTimer.Enabled = False

            ' With no valid date stored, dEmailStatusDueDate keeps the Date default of 1 January
            ' year 1, so the comparison below passes, the notifier runs on this tick and a real
            ' next time gets stored.
            If IsDate(Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationNextRunTimeID)) = True Then
                dEmailStatusDueDate = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationNextRunTimeID)
            End If

            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 11. Comparing Dates for Email Status Processor: dEmailStatusDueDate: " & dEmailStatusDueDate & ", dNowDate: " & dNowDate)

            'Are we past the scheduled time? Then Process.
            If DateDiff("s", dEmailStatusDueDate, dNowDate, vbSunday, vbFirstJan1) > 0 Then

                MySyncTimer.Enabled = False

                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 12")

                sFileToExecute = Home_Directory & "Email_Status_Notifier.exe"

                If File.Exists(sFileToExecute) Then

                    PCRM_Status_Handling_Module("WINDOWS SERVICE 14: Executing: " & sFileToExecute)

                    Try
                        Process.Start(sFileToExecute, "-B")
                    Catch ex3
                        PCRM_Status_Handling_Module("WINDOWS SERVICE at 14A ERROR: " & Err.Description & " Execution of Email Status Notifier Failed.")
                    End Try

                Else
                    PCRM_Status_Handling_Module("WINDOWS SERVICE 15A ERROR: Email Status Notifier File: " & sFileToExecute & ", does not exist. Contact Support.")
                End If

                sProcessStepID = "T0009-a"

                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 16")

                Schedule_Next_Email_Status_Notifier_Action(dNowDate)

                If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 17")

                sProcessStepID = "T00010-a"

            End If

            If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 18")

        End If

' Both the weekend and time-window jumps and the normal path end here, so the timer is switched
' back on at six seconds after any launch.
Check_Email_Status:

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 19")

        MySyncTimer.Interval = 6000
        MySyncTimer.Enabled = True

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 20")

        ' A full garbage collection runs on every tick that reaches this point.
        System.GC.Collect()

        If bolTimerDebug = True Then PCRM_Status_Handling_Module("Time Tick 21")

    End Sub

    ''' <summary>
    ''' This writes the next sync time to the registry. Off leaves dNextRunTime at Now, so the stored time
    ''' becomes the current time.
    ''' </summary>
    Public Sub Schedule_Next_Action(ByVal dDateToUse As Date)

        On Error GoTo PROC_ERR

        Dim dNextRunTime As Date = Now
        Dim SyncWindowsServiceTimeIntervalType As Integer
        Dim iStartOfDayHourValue As Integer
        Dim iStartOfDayMinuteValue As Integer

        SyncWindowsServiceTimeIntervalType = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID)

        ' A value that matches no Case also leaves dNextRunTime at Now.
        Select Case SyncWindowsServiceTimeIntervalType
            Case SyncServiceTimeIntervalTypes.Off
            Case SyncServiceTimeIntervalTypes.Every_Five_Minutes
                dNextRunTime = DateAdd(DateInterval.Minute, 5, dDateToUse)
            Case SyncServiceTimeIntervalTypes.Every_Fifteen_Minutes
                dNextRunTime = DateAdd(DateInterval.Minute, 15, dDateToUse)
            Case SyncServiceTimeIntervalTypes.Every_Thirty_Minutes
                dNextRunTime = DateAdd(DateInterval.Minute, 30, dDateToUse)
            Case SyncServiceTimeIntervalTypes.Every_One_Hour
                dNextRunTime = DateAdd(DateInterval.Hour, 1, dDateToUse)
            Case SyncServiceTimeIntervalTypes.Every_Two_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 2, dDateToUse)
            Case SyncServiceTimeIntervalTypes.Every_Four_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 4, dDateToUse)
            Case SyncServiceTimeIntervalTypes.At_Start_of_Day
                iStartOfDayHourValue = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeHourID)
                iStartOfDayMinuteValue = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeMinuteID)
                Dim dNowDate As Date = Now
                ' Builds a string from today's date and the stored hour and minute as two digits
                ' each, then converts it back to a Date under the current culture; hour 7 and
                ' minute 5 give today at 07:05.
                dNextRunTime = dNowDate.Date & " " & CDate(Format(iStartOfDayHourValue, "00") & ":" & Format(iStartOfDayMinuteValue, "00"))
                ' Only the time of dDateToUse is compared, while the date comes from Now. With the
                ' start set to 07:30, a dDateToUse of 07:45 or 09:00 moves the run to tomorrow
                ' 07:30, while 07:30 or 06:10 keeps today 07:30.
                If DatePart(DateInterval.Hour, dDateToUse, vbSunday, vbFirstJan1) > iStartOfDayHourValue Then
                    dNextRunTime = DateAdd(DateInterval.Day, 1, dNextRunTime)
                Else
                    If DatePart(DateInterval.Hour, dDateToUse, vbSunday, vbFirstJan1) = iStartOfDayHourValue Then
                        If DatePart(DateInterval.Minute, dDateToUse, vbSunday, vbFirstJan1) > iStartOfDayMinuteValue Then
                            dNextRunTime = DateAdd(DateInterval.Day, 1, dNextRunTime)
                        End If
                    End If
                End If
        End Select

        ' An error earlier in this method goes to PROC_ERR, which logs it and returns before this
        ' write, so the previously stored due time stays.
        Set_Registry_Data(SystemRegistryTypes.SyncServiceNextRunTimeID, dNextRunTime)

        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")
        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")
        PCRM_Status_Handling_Module("torvolio Sync Windows Service: Next Scheduled Sync Date: " & dNextRunTime)
        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")

PROC_EXIT:
        Exit Sub

PROC_ERR:
        PCRM_Status_Handling_Module("Error on Schedule Next Action for torvolio Sync 2013 Service. Error: " & Err.Description)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Same scheme as Schedule_Next_Action for the email notifier, with hour steps only: from 09:00
    ''' with Every_Six_Hours it stores 15:00, and Off or a value matching no Case stores Now.
    ''' </summary>
    Public Sub Schedule_Next_Email_Status_Notifier_Action(ByVal dDateToUse As Date)

        On Error GoTo PROC_ERR

        Dim dNextRunTime As Date = Now
        Dim EmailStatusNotifierWindowsServiceTimeIntervalType As Integer

        EmailStatusNotifierWindowsServiceTimeIntervalType = Get_Application_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationTimeIntervalTypeID)

        Select Case EmailStatusNotifierWindowsServiceTimeIntervalType
            Case EmailStatusNotifierTimeIntervalTypes.Off
            Case EmailStatusNotifierTimeIntervalTypes.Every_One_Hour
                dNextRunTime = DateAdd(DateInterval.Hour, 1, dDateToUse)
            Case EmailStatusNotifierTimeIntervalTypes.Every_Two_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 2, dDateToUse)
            Case EmailStatusNotifierTimeIntervalTypes.Every_Four_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 4, dDateToUse)
            Case EmailStatusNotifierTimeIntervalTypes.Every_Six_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 6, dDateToUse)
            Case EmailStatusNotifierTimeIntervalTypes.Every_Twelve_Hours
                dNextRunTime = DateAdd(DateInterval.Hour, 12, dDateToUse)
        End Select

        Set_Registry_Data(SystemRegistryTypes.SyncServiceEmailStatusNotificationNextRunTimeID, dNextRunTime)

        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")
        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")
        PCRM_Status_Handling_Module("torvolio Sync Windows Service: Next Scheduled Email Status Notification Scan: " & dNextRunTime)
        PCRM_Status_Handling_Module("--------------------------------------------------------------------------------------------------------------")

PROC_EXIT:
        Exit Sub

PROC_ERR:
        PCRM_Status_Handling_Module("Error on Schedule Email Status Notification Next Action for torvolio Sync 2013 Service. Error: " & Err.Description)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Every status line in both files passes through here, so Log_Filename must already hold a
    ''' path before the first call.
    ''' </summary>
    Public Sub PCRM_Status_Handling_Module(ByVal Error_Messages As String)

        Write_Message_To_Log_File(Error_Messages)
    End Sub

    ''' <summary>
    ''' It retries the open-write-close, with a short pause, until one attempt succeeds or three
    ''' attempts have failed. After a failure it closes file number 1 so the next FileOpen can reuse
    ''' that number. iCount counts the failures.
    ''' </summary>
    Public Sub Write_Message_To_Log_File(ByVal Error_Messages As String)

        Dim ex1 As Exception
        Dim ex As Exception
        Dim ex2 As Exception
        Dim iCount As Integer = 0

        Do

            Try
                ' File number 1 is fixed, so only one open can hold it at a time; OpenMode.Append
                ' creates the file if missing and writes at its end.
                FileOpen(1, Log_Filename, OpenMode.Append)

                ' The Visual Basic WriteLine encloses the string in double quotes, so each log
                ' line appears as a quoted timestamp and message.
                WriteLine(1, Now() & " " & Error_Messages)

                Try
                    FileClose(1)
                Catch ex1
                    Err.Clear()
                End Try

                Exit Do

            Catch ex
                iCount = iCount + 1
                Try
                    FileClose(1)
                Catch ex2
                    Err.Clear()
                End Try
                ' The pause runs only between attempts, not after the third failure; two failures
                ' then a success cost about 100 ms. After three failures the message is dropped
                ' without any report.
                If iCount < 3 Then System.Threading.Thread.Sleep(50)
            End Try

        Loop While iCount < 3

    End Sub

End Module
