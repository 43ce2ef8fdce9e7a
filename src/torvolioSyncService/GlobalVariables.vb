''' <summary>
''' The service's shared settings: the folders and log file that OnStart fills in, and the
''' registry codes and interval types that the timer reads.
''' </summary>
Module GlobalVariables

    Public bolTimerDebug As Boolean
    Public Working_Directory As String
    Public Home_Directory As String
    Public Log_Filename As String

    ''' <summary>
    ''' The setting numbers of RegistryRoutines, the same numbers 001 and 002 write them under.
    ''' </summary>
    Public Enum SystemRegistryTypes
        HomeDirectoryPathID = 0
        SyncServiceSyncTimeIntervalTypeID = 2
        SyncServiceSkipWeekendFlagID = 3
        SyncServiceLimitTimePeriodFlagID = 4
        SyncServiceSyncTimeIntervalTimeHourID = 5
        SyncServiceNextRunTimeID = 6
        SyncServiceSyncTimeIntervalTimeMinuteID = 7
        WorkingDirectoryPathID = 11
        TimeStatusDebugEnabledFlagID = 114
        SyncServiceSyncExecFileToUseID = 116
        SyncServiceIsRunningFlagID = 203
        SyncServiceEmailStatusNotificationTimeIntervalTypeID = 204
        SyncServiceEmailStatusNotificationNextRunTimeID = 205
    End Enum

    ''' <summary>
    ''' Setting 2 holds the index of the frequency combo of the Service Management window, so the
    ''' order follows its items.
    ''' </summary>
    Public Enum SyncServiceTimeIntervalTypes
        Off
        Every_Five_Minutes
        Every_Fifteen_Minutes
        Every_Thirty_Minutes
        Every_One_Hour
        Every_Two_Hours
        Every_Four_Hours
        At_Start_of_Day
    End Enum

    Public Enum EmailStatusNotifierTimeIntervalTypes
        Off
        Every_One_Hour
        Every_Two_Hours
        Every_Four_Hours
        Every_Six_Hours
        Every_Twelve_Hours
    End Enum

End Module
