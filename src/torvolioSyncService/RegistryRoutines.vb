Imports Microsoft.Win32

''' <summary>
''' The service's settings, under the key and numbers that the Service Management window and the
''' Background Manager write. The home folder is kept for the machine, all else for the user.
''' </summary>
Module RegistryRoutines

    Private Const PersonalCRM1 As String = "Software\123Sync2014"

    Private Function Registry_Value_Name(ByVal Data_Number As Integer) As String
        Select Case Data_Number
            Case SystemRegistryTypes.HomeDirectoryPathID : Return "HomeDir"
            Case SystemRegistryTypes.SyncServiceSyncTimeIntervalTypeID : Return "SyncFrequency"
            Case SystemRegistryTypes.SyncServiceSkipWeekendFlagID : Return "SyncExcludeWeekends"
            Case SystemRegistryTypes.SyncServiceLimitTimePeriodFlagID : Return "SyncExcludeNights"
            Case SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeHourID : Return "SyncTimeOfDayHours"
            Case SystemRegistryTypes.SyncServiceNextRunTimeID : Return "SyncTimeDueDate"
            Case SystemRegistryTypes.SyncServiceSyncTimeIntervalTimeMinuteID : Return "SyncTimeOfDayMinutes"
            Case SystemRegistryTypes.TimeStatusDebugEnabledFlagID : Return "DBG_Service_Timer"
            Case SystemRegistryTypes.SyncServiceSyncExecFileToUseID : Return "SyncExec"
            Case 200 : Return "StopSync"
            Case 201 : Return "StopSyncForThisUser"
            Case SystemRegistryTypes.SyncServiceIsRunningFlagID : Return "SyncServiceIsRunning"
            Case SystemRegistryTypes.SyncServiceEmailStatusNotificationTimeIntervalTypeID : Return "EmailStatusNotifierFrequency"
            Case SystemRegistryTypes.SyncServiceEmailStatusNotificationNextRunTimeID : Return "EmailStatusNotifierDueDate"
        End Select
        Return Nothing
    End Function

    Private Function Registry_Hive(ByVal Data_Number As Integer) As RegistryKey
        If Data_Number = SystemRegistryTypes.HomeDirectoryPathID Then Return Registry.LocalMachine
        Return Registry.CurrentUser
    End Function

    ''' <summary>
    ''' Returns the setting as text, or "" when it was never written. The working folder is the
    ''' user's application data folder, as in the other parts. Each key is closed after use, so the
    ''' next read sees what the other programs have written since.
    ''' </summary>
    Public Function Get_Application_Registry_Data(ByVal Data_Number As Integer) As Object
        If Data_Number = SystemRegistryTypes.WorkingDirectoryPathID Then
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\torvolio-Sync-2014\"
        End If
        Using CurKey As RegistryKey = Registry_Hive(Data_Number).OpenSubKey(PersonalCRM1)
            If CurKey Is Nothing Then Return ""
            Return CStr(CurKey.GetValue(Registry_Value_Name(Data_Number), ""))
        End Using
    End Function

    Public Sub Set_Registry_Data(ByVal Data_Number As Integer, ByVal strData As Object)
        Using CurKey As RegistryKey = Registry_Hive(Data_Number).CreateSubKey(PersonalCRM1)
            CurKey.SetValue(Registry_Value_Name(Data_Number), strData)
        End Using
    End Sub

End Module
