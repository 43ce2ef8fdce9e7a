Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' This module accesses the registry for
''' the Act-Sync-OL application.
''' </summary>
''' <remarks>[Information is contained in the Readme document]</remarks>
Module Registry_Routines

#Region "API to resize Window Height and Width"
''' <summary>
''' Win32 SetWindowPos. It returns nonzero on success, and SetLastError lets
''' Marshal.GetLastWin32Error report why a call failed.
''' </summary>
<DllImport("user32", EntryPoint:="SetWindowPos", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
Public Function SetWindowPos( _
 ByVal hwnd As Integer, _
 ByVal hWndInsertAfter As Integer, _
 ByVal x As Integer, _
 ByVal y As Integer, _
 ByVal cx As Integer, _
 ByVal cy As Integer, _
 ByVal wFlags As Integer _
 ) As Integer
End Function
#End Region

    Private Const Unlock_Key As String = "Register3"
    Private Const Serial_Number As String = "Register4"
    Private Const Registration_Key As String = "LinkAddress"
    Private Const Registration_Manual As String = "Register10"
    Private Const Extension_Register As String = "Register5"
    Private Const Date_Register As String = "DateComp"
    Private Const Counter_Register As String = "Version"
    Private Const Port_Number As String = "Register11"
    Private Const User_Register7 As String = "Support"
    Private m_lngRetVal As Integer

    Private Const ERROR_SUCCESS = 0
    Private Const ERROR_ACCESS_DENIED = 5
    Private Const ERROR_NO_MORE_ITEMS = 259
    ''' <summary>
    ''' Every setting in this module lives under this one path in the current-user hive.
    ''' </summary>
    Private Const PersonalCRM1 As String = "Software\123Sync2014"                                 'Personal CRM Registry

    ''' <summary>
    ''' The per-user Windows Run key; programs named here are started when the user logs on.
    ''' </summary>
    Private Const Microsoft_Startup_Run_Register As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' The value name under the Run key that setting 37 writes.
    ''' </summary>
    Private Const BackgroundStartupRegister As String = "A2OADVBckgrnd"
    Private Const ACT_Database_Path As String = "ACTDatabasePath"                   'The complete ACT database path
    Private Const Our_Home_Directory As String = "Homedir"                          'The directory where our .WAV file and others are located
    Private Const Sync_Database_Path As String = "SyncDatabasePath"                 'The directory and database location for the Sync (Access) report database

#Region "New Registry Variables"
    Private Const Our_Backgrnd_Proc_Flg As String = "Our_Backgrnd_Proc_Flg"         'Our indicator that we have tested the User2 Register which makes torvolio-Sync a Background operating program
    Private Const Show_Main_Screen As String = "ShowMainScreen"                     'Setting that forces the display of the main screen when running interactive
    Private Const Do_Not_Transfer_User_Defined_Properties As String = "DoNotTransferUserDefined"    'Do not transfer user-defined properties between Outlook and ACT
    Private Const Run_Consistency_Checker_After_Sync As String = "RunConsistencyChecker"
    Private Const Run_Consistency_Checker_After_N_Syncs As String = "RunConsistencyCheckerClock"    'Clock enabling step to run the consistency checker
    Private Const Run_Consistency_Checker_Current_N As String = "RunConsistencyCheckerCurrent_N"    'Current number of syncs count for running consistency checker
    Private Const Double_Check_ACT_Deleted_Calendar As String = "DoubleCheckACTCalendar"      'Do not remove Outlook entries until ACT removes activities
    Private Const Double_Check_ACT_Deleted_Tasks As String = "DoubleCheckACTDeletedTasks"          'Do not remove Outlook tasks until ACT removes tasks
    Private Const Use_RDO_For_Contacts As String = "UseRDOForContacts"              'Use RDO, not MAPI Tables for contact processing.
    Private Const WorkDirectory As String = "Workdir"                               'Folder/directory where integration files are located
    Private Const Index_Database As String = "IndexDB"                              'Location for Indexing Database/table
    Private Const Recurring_Events_Update As String = "Recurring_Events_Update"     'Registry key to record whether or not to update ACT from Outlook Recurring Events
    Private Const Recurring_Events_Exception_Comparer As String = "Recur_Exception_Comparer" 'Setting that tells how many days between the ACT exception and the Outlook exception
    Private Const Recurring_Events_Frequency_Counter As String = "Recurring_Events_Frequency_Counter"
    Private Const Recurring_Events_Frequency_Enabled As String = "Recurring_Events_Frequency_Enabled"
    Private Const Recurring_Events_Frequency_Current_Counter As String = "Recurring_Events_Current_Counter"
    Private Const Recurring_Events_Update_From_Act As String = "Recur_Update_From_Act"  'Registry key to record whether or not to Update Recurring events from ACT
    Private Const SyncPreviewColumn0 As String = "SyncPreview0"          'The column header name key where the 'torvolio-Sync program gets name from Preview Window
    Private Const SyncPreviewColumn1 As String = "SyncPreview1"          'The column header name key where the 'torvolio-Sync program gets name from Preview Window
    Private Const SyncPreviewColumn2 As String = "SyncPreview2"          'The column header name key where the 'torvolio-Sync program gets name from Preview Window
    Private Const SyncPreviewColumn3 As String = "SyncPreview3"          'The column header name key where the 'torvolio-Sync program gets name from Preview Window
    Private Const UseMapiTables As String = "UseMapiTables"                         'Instead of RDO, use the Extended MAPI Tables
    Private Const EnablePhoto As String = "EnablePhoto"                     'New option
    Private Const EnablePhotoID As String = "EnablePhotoID"                 'New option
    Private Const Last_ID_Accessed As String = "Last_ID_Accessed"           'Holds the last 'ID' of the activity/contact that was processed
#End Region

    Private Const Use_Contact_Links As String = "Use_Contact_Links"         'Use the new Link table

    Private Const SyncBckEnabled As String = "SyncBckEnabled"                       'Key to set if background processing is enabled
    Private Const SyncFreaquencyOption As String = "SyncFrequency"
    Private Const SyncExcludeWeekends As String = "SyncExcludeWeekends"
    Private Const SyncExcludeNightime As String = "SyncExcludeNights"               'Exclude nightime syncing based upon registers 33 and 34
    Private Const SyncTimeOfDaySyncHours As String = "SyncTimeOfDayHours"
    Private Const SyncTimeOfDaySyncMinutes As String = "SyncTimeOfDayMinutes"
    Private Const SyncTimeDueDate As String = "SyncTimeDueDate"
    Private Const ExchangePauseTimes As String = "ExchangePauseTimer"               'Time (seconds) that we pause between multiple remote connections
    Private Const UserBannerSetting As String = "UserBannerSetting"                 'Users can control whether or not they like to view the banner at startup to 'torvolio-Sync
    Private Const CountryNumber As String = "CountryNumber"                         'Used to determine the number of digits in a phone number string

    Private Const Stop_All_Sync As String = "StopSync"                                 'Used by this registry to set whether to stop syncing for all users
    Private Const Stop_Sync_For_This_User As String = "StopSyncForThisUser"            'To stop syncing function for this user

    Private Const LogDateIncrement As String = "LogDateIncrement"                         'Logging file increment control (incremental days)
    Private Const LogLocation As String = "LogLocation"                                    'Location where logging files are saved

#Region "Debug Registry Locations"
    Private Const Debug_Login_And_Database As String = "DBG_Login_And_Database"               'Debug: Enables login and database operations debug functions
    Private Const Debug_Force_Update As String = "DBG_Force_Update"                           'Debug: Bypasses the forceupdate registry check at run-time
    Private Const Debug_Contacts_ACT_To_Outlook As String = "DBG_Contacts_ACT_To_Outlook"           'Debug option for Contacts only
    Private Const Debug_Contacts_Outlook_To_ACT As String = "DBG_Contacts_Outlook_to_ACT"           'Debug option
    Private Const Debug_Calendar_ACT_To_Outlook As String = "DBG_Calendar_ACT_To_Outlook"
    Private Const Debug_Calendar_Outlook_To_ACT As String = "DBG_Calendar_Outlook_To_ACT"
    Private Const Debug_Tasks_ACT_To_Outlook As String = "DBG_Tasks_ACT_To_Outlook"
    Private Const Debug_Tasks_Outlook_To_ACT As String = "DBG_Tasks_Outlook_To_ACT"

    Private Const Debug_User As String = "DBG_User"                                         'Debug option for user
    Private Const Debug_User_Contacts As String = "DBG_User_Contacts"                       'Debug option for user
    Private Const Debug_User_Calendar As String = "DBG_User_Calendar"                       'Debug option for user
    Private Const Debug_User_Tasks As String = "DBG_User_Tasks"                             'Debug option for user

    Private Const Debug_Service_Timer As String = "DBG_Service_Timer"                       'Debug option
    Private Const Debug_User_Force_Update As String = "DBG_User_Force_Update"               'Debug option to browse by ACT user
    Private Const Debug_Performance As String = "DBG_Performance"                   'Performance monitoring and testing
    Private Const Debug_Email As String = "DBG_Email"                               'Information for email debugging
    Private Const Debug_Track_Activities_Headers As String = "TrackActvtyHeaders"           'Debugger tool
#End Region

    Private Const BusAdd1 As String = "BusAdd1"                                             'Mailing Address 1
    Private Const BusAdd2 As String = "BusAdd2"
    Private Const BusAdd3 As String = "BusAdd3"
    Private Const MailAdd1 As String = "MailAdd1"
    Private Const MailAdd2 As String = "MailAdd2"
    Private Const MailAdd3 As String = "MailAdd3"
    Private Const OtherAdd1 As String = "OtherAdd1"
    Private Const OtherAdd2 As String = "OtherAdd2"
    Private Const OtherAdd3 As String = "OtherAdd3"
    Private Const HomeAdd1 As String = "HomeAdd1"
    Private Const HomeAdd2 As String = "HomeAdd2"
    Private Const HomeAdd3 As String = "HomeAdd3"

    Private Const PerfomranceTracker As String = "PerformanceTracker"               'Setting for the performance tracker
    Private Const TimeOffsetExchange As String = "TimeOffsetExchange"               'Setting for the timeoffset between ACT and E2010 (TimeZone problem)
    Private Const TimeOffsetACT As String = "TimeOffsetACT"                         'Setting for the timeoffset between ACT and E2010 (TimeZone problem)

#Region "Status Bar screen size"
    Private Const MyStatusBarHeight As String = "StatusBarHeight"                           'Height the status bar will be displayed
    Private Const MyStatusBarWidth As String = "StatusBarWidth"                             'Width the status bar will be sized
    Private Const MyStatusBarExitFlag As String = "StatusBarExitFlag"                       'Exit flag set by user when pressing 'exit' on status bar
    Private Const MyStatusBarTop As String = "StatusBarTop"                                 'Top of display location
    Private Const MyStatusBarLeft As String = "StatusBarLeft"                               'Left of display location
#End Region

#Region "RDO Restart Counter"
    Private Const RDORestartCounter As String = "RDORestartCounter"                             'The number (x) value that determines when the RDO Interface shuts down and re-starts
    Private Const RDORestartEnabled As String = "RDORestartEnabled"                             'The RDO restart is enabled, not enabled

#End Region

#Region "Folder Reset"
    Private Const Folder_Reset_Detection As String = "Folder_Reset_Detection"                   'Enable/Disable the Integration check on email integration
    Private Const Folder_Reset_Detection_Delete_Percentage As String = "Folder_Reset_Detection_Percentage"              'The percentage that will cause the folder reset detection code to make a check
#End Region

#Region "Email Integration Checking and security"
    Private Const Disable_Integration_Check_On_Email_Integration As String = "Disable_Email_Integration_Check" 'Enable/Disable the Integration check on email integration
    Private Const Email_Reintegration_Offset As String = "Email_Reintegration_Time" 'Default value is 6 and equates to 6 months+ postdate to ACT to re-integrate emails.
#End Region

#Region "Sync Options"
    Private Const Sync_ACT_When_Done As String = "Sync_ACT_When_Done"                       'Sync ACT from the sync button 2015
    Private Const Leave_Outlook_Open As String = "Leave_Outlook_Open"                       'Leave Outlook open even if it was closed when we started processing
    Private Const Sync_Exchange_Folder As String = "Sync_Exchange_Folder"                   'Instead of using outlook; sync with just the Exchange folder (requires an exchange license)
#End Region

    Private Const Check_Delete_Contacts_Mapi As String = "Check_Delete_Contacts_Mapi"
    Private Const CHeck_Delete_Calendar_Mapi As String = "Check_Delete_Calendar_Mapi"
    Private Const Use_Mapi_When_Processing_Email As String = "Use_Mapi_When_Processing_Emails"
    Private Const Enable_Outlook_Calendar_Dups As String = "Enable_Outlook_Calendar_Dups"
    Private Const Enable_Outlook_Contact_Dups As String = "Enable_Outlook_Contact_Dups"

    Private Const Last_Activity As String = "Last_Activity"                                'Which activity was processed last
    Private Const Last_Activity_Debug As String = "Last_Activity_Debug"                    'Which activity was processed last
    Private Const Last_Contact_Name_Processed As String = "Last_Contact_Name_Processed"    'The last contact worked on


    Private Const Disable_RTF_To_Text As String = "Disable_RTF_To_Text"                    '2015: Disable the RTF To Text conversion
    Private Const License_Expiration_Reminded As String = "License_Expiration_Reminded"    '2015 License Reminder
    Private Const License_Activity_Reminder As String = "License_Activity_Reminder"        '2015: Activity Reminder 1-to-90 days of billing (Setting comes from number)

    Private Const Max_Processing_Log_Days As String = "Max_Proc_Log_Days"                  '2015: Maximum number of Processing Log entries
    ''' <summary>
    ''' The names from here down are variables, not Const. Assigning any of them changes which
    ''' registry value Get and Set use for its setting number.
    ''' </summary>
    Private Only_Create_Activities_When_User_Is_Organizer As String = "OnlyCreateWhenUserOrg"
    Private Use_Find_Instead_Of_Seek As String = "UserFindInstedOfSeek"               'Little tinkering with ACT.... Registry key
    Private Act_Login_Timeout_Enabled As String = "Act_Login_Timeout_Enabled"        'Flag indicating the login timeout is enabled
    Private Act_Login_Timeout_Value As String = "Act_Login_Timeout_Value"             'Value for the Login Timeout in seconds
    Private Access_Runtime_Version As String = "IndexRuntime"                         'Contains the current runtime version for ACT SQL-like queries
    Private Email_Integration_Inbox_Offset As String = "E_Integration_Inbox_Offset"   'The value of days that sets the Inbox processing offset
    Private Email_Integration_SentItems_Offset As String = "E_Integration_SentItems_Offset" 'The value of days that sets the Sent Items processing offset

    Private Const REG_OPTION_NON_VOLATILE = 0
    Private Const REG_OPTION_VOLATILE = 1

    ''' <summary>
    ''' Returns True when the key path can be opened and the named value is present. GetValue
    ''' returns Nothing rather than throwing for an absent name.
    ''' </summary>
    Private Function regDoes_Key_Exist(ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByVal UserKey As Microsoft.Win32.RegistryKey) As Boolean

        ' As in regQuery_A_Key, the check always runs against the current-user hive.
        UserKey = Registry.CurrentUser

        Try
            Dim RegKey As RegistryKey = UserKey.OpenSubKey(strRegKeyPath)
            If RegKey Is Nothing Then
                Return False
            Else
                Try
                    ' An absent name reads back as Nothing and counts as not present.
                    Dim RegKeyExist = RegKey.GetValue(strRegSubKey)
                    RegKey.Close()
                    Return RegKeyExist IsNot Nothing
                Catch exSubKeyNotThere As Exception
                    Return False
                End Try
            End If
        Catch exKeyNotThere As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads one named value from the settings path and always returns a String: the stored text,
    ''' "" when the value is absent, or "" after any error. A first call on a path that does not
    ''' exist creates the path with an empty value and returns "".
    ''' </summary>
    Public Function regQuery_A_Key(ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByVal UserKey As Microsoft.Win32.RegistryKey) As Object

        Dim RegKey As RegistryKey = Nothing
        Dim regData As Object = Nothing
        Dim strMessage As String = ""

        regQuery_A_Key = Nothing

        ' Every read goes to the current-user hive, whatever hive the caller passes as UserKey.
        UserKey = Registry.CurrentUser

        Try
            RegKey = UserKey.OpenSubKey(strRegKeyPath) 'Replaces the original code 'CurrentUser Parameter
            If RegKey Is Nothing Then
                'Register Key Does not exist... We need to create the register... New Change 6/2/2015
                Try
                    ' UserKey now points at the new subkey and RegKey stays Nothing. This branch
                    ' only seeds the path and an empty value so that later calls find them.
                    UserKey = UserKey.CreateSubKey(strRegKeyPath)
                    UserKey.SetValue(strRegSubKey, "")
                    UserKey.Close()
                Catch errCreate As Exception
                    PCRM_Status_Handling_Module("Error on Create_Key_Value: " & errCreate.Message & " on register: " & strRegSubKey)
                End Try
                'End of changes 6/2/2015
            Else
                'RegKey is okay... Do nothing here
            End If
            regData = RegKey.GetValue(strRegSubKey)
            ' Closed at once: under Mono an open key keeps the values it first read, and another
            ' program's changes would not be seen.
            RegKey.Close()

            If regData Is Nothing Then
                regQuery_A_Key = ""
            Else
                ' Non-text values come back as text. A DWORD written as 5 reads back as "5", and a
                ' Boolean written as True was stored as the text "True", so callers must parse the
                ' result themselves.
                regQuery_A_Key = CType(regData, System.String)
            End If

        Catch ex As Exception
            PCRM_Status_Handling_Module("Error on regQuery_A_Key: " & ex.Message)
            ' Errors are logged and turned into an empty string, so "" can mean an absent value, a
            ' missing path or a failed read.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Creates the key path if needed, or opens it for writing, then stores the value. Any failure
    ''' is logged and swallowed, so the caller cannot tell whether the write succeeded.
    ''' </summary>
    Public Sub regCreate_Key_Value(ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByRef varRegData As Object, ByRef UserKey As Microsoft.Win32.RegistryKey)

        Try
            ' UserKey is ByRef and is reassigned to the opened subkey. Pass the hive as a
            ' throwaway expression, never as a variable that must keep pointing at the hive root.
            UserKey = UserKey.CreateSubKey(strRegKeyPath)                            'Replaces the 'CurrentUser parameter
            ' The registry kind follows the runtime type of the data. An Integer such as 5 is
            ' stored as a DWORD, while a Boolean such as True is stored as the text "True".
            UserKey.SetValue(strRegSubKey, varRegData)
            ' Closed, so written through at once: the engine ends by killing its own process.
            UserKey.Close()

        Catch ex As Exception
            PCRM_Status_Handling_Module("Error on Create_Key_Value: " & ex.Message & " on register: " & strRegSubKey)
        End Try

    End Sub

#Region "PCRM Register Get/Set Modules"
    ''' <summary>
    ''' Maps a setting number to one value under the settings path and returns it as a String. Each
    ''' number must stay paired with the same value name in Set_Registry_Data, or reads and writes
    ''' land on different values. An unknown number is logged and returns "".
    ''' </summary>
    Public Function Get_Application_Registry_Data(ByRef Data_Number As Object) As String
        Get_Application_Registry_Data = ""

        'NOTE: For Windows 7,8,... We will put the registry location in the NEW User Profile %USER\Appdata folder
        '      For identifying the new version/os We will know when the Index_Database != Work_directory
        '      With Windows 7,8... environ variable for user profile. %USERPROFILE% excludes the location of the app data directory. %USERPROFILE% is machine dependent!
        '                                                             %APPDATA% includes everything one needs to know where our separate directories are.

        Select Case Data_Number
            Case 1  'Work Directory (application data folder)
                ' Computed, not read: the roaming ApplicationData folder plus a fixed subfolder.
                ' The result always ends in a backslash, so callers can append a file name
                ' directly.
                Get_Application_Registry_Data = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\torvolio-Sync-2014\"
            Case 2
                'Database File Directory key
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Index_Database, UserKey:=Registry.CurrentUser)

            Case 7  'Our Home Directory (3/20/2014)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Our_Home_Directory, UserKey:=Registry.LocalMachine)
            Case 8  'Background Flag to show that our background processing is active
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Our_Backgrnd_Proc_Flg, UserKey:=Registry.CurrentUser)
            Case 10
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Last_ID_Accessed, UserKey:=Registry.CurrentUser)
            Case 11
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, EnablePhoto, UserKey:=Registry.CurrentUser)
            Case 12
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, EnablePhotoID, UserKey:=Registry.CurrentUser)
#Region "Sync Preview"
            Case 20                'This register contains the column header name for the first column on the preview window of the sync engine
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn0, UserKey:=Registry.CurrentUser)
            Case 21                'This register contains the column header name for the 2nd column on the preview window of the sync engine
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn1, UserKey:=Registry.CurrentUser)
            Case 22                'This register contains the column header name for the 3rd column on the preview window of the sync engine
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn2, UserKey:=Registry.CurrentUser)
            Case 23                'This register contains the column header name for the 4th column on the preview window of the sync engine
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn3, UserKey:=Registry.CurrentUser)
#End Region
#Region "Sync Options"
            Case 30                         'Here we are ready to setup the torvolio-Sync Frequency
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncFreaquencyOption, Registry.CurrentUser)
            Case 31                         'Here we are setting up the option to exclude the weekends to be processed
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncExcludeWeekends, Registry.CurrentUser)

            Case 32                         'No Nightime Syncing
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncExcludeNightime, Registry.CurrentUser)

            Case 33                         'Time Of Day Sync
                'On the user registry
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncTimeOfDaySyncHours, Registry.CurrentUser)
            Case 34
                'Minutes
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncTimeOfDaySyncMinutes, Registry.CurrentUser)
            Case 35
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncTimeDueDate, Registry.CurrentUser)

            Case 36 'This register is to determine if the Background Sync is enabled for the current user
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, SyncBckEnabled, Registry.CurrentUser)

#End Region
            Case 40                         'MAPI Tables used
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, UseMapiTables, Registry.CurrentUser)
            Case 41                         'Do not transfer user-defined properties between Outlook and ACT
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Do_Not_Transfer_User_Defined_Properties, Registry.CurrentUser)
            Case 50
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_After_Sync, Registry.CurrentUser)
            Case 51                         'Use RDO instead of MAPI for contact processing
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Use_RDO_For_Contacts, Registry.CurrentUser)
            Case 52                         'Use this setting to force the program to check the ACT database 2 times before deleting in Outlook
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Double_Check_ACT_Deleted_Calendar, Registry.CurrentUser)
            Case 53
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Double_Check_ACT_Deleted_Tasks, Registry.CurrentUser)
            Case 54                         'Use the new contact links table (HASLINK = TRUE)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Use_Contact_Links, Registry.CurrentUser)
            Case 55                         'This setting contains the timer value (How many torvolio-Sync back-ground operations to run the consistency checker after)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_After_N_Syncs, Registry.CurrentUser)
            Case 56                         'This setting contains the current value of how many consecutive sync cycles that have run before running the consistency checker
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_Current_N, Registry.CurrentUser)
            Case 59
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Update_From_Act, Registry.CurrentUser)
            Case 60
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, ExchangePauseTimes, Registry.CurrentUser)
            Case 61                         'This key contains the on/off toggle to enable/disable the user welcome banner at application startup.
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, UserBannerSetting, Registry.CurrentUser)
            Case 62                         'Registry key that contains whether or not to process Recurring Events
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Update, Registry.CurrentUser)
            Case 63                         'Country number in counting the amount of numbers of telephone numbers
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, CountryNumber, Registry.CurrentUser)
            Case 64
                'RDO Restart counter integer
                If Not regDoes_Key_Exist(PersonalCRM1, RDORestartCounter, UserKey:=Registry.CurrentUser) Then regCreate_Key_Value(PersonalCRM1, RDORestartCounter, 5, UserKey:=Registry.CurrentUser)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, RDORestartCounter, UserKey:=Registry.CurrentUser)
            Case 65
                'RDO Restart enabled/disabled
                If Not regDoes_Key_Exist(PersonalCRM1, RDORestartEnabled, UserKey:=Registry.CurrentUser) Then regCreate_Key_Value(PersonalCRM1, RDORestartEnabled, True, UserKey:=Registry.CurrentUser)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, RDORestartEnabled, UserKey:=Registry.CurrentUser)


            Case 66                         'Returns the current counter key for Recurring Events update from ACT
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Current_Counter, UserKey:=Registry.CurrentUser)
            Case 67                         'Exception comparer
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Exception_Comparer, UserKey:=Registry.CurrentUser)
            Case 68
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Enabled, UserKey:=Registry.CurrentUser)
            Case 69
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Counter, UserKey:=Registry.CurrentUser)

            Case 70 'This key stores the user option of the number of days (incremental) increase from one file to another for WriteToLog routine
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, LogDateIncrement, UserKey:=Registry.CurrentUser)

#Region "User Debug Options"
            Case 71 'Debug option in building code (This is a debug flag for the Index Database and connectivity)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Login_And_Database, UserKey:=Registry.CurrentUser)
            Case 72 'Debug option in building code (This is a debug flag for ACT->Outlook Contact Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Contacts_ACT_To_Outlook, UserKey:=Registry.CurrentUser)
            Case 73 'Debug option in building code (This is a debug flag for Outlook->ACT Contact Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Contacts_Outlook_To_ACT, UserKey:=Registry.CurrentUser)
            Case 74 'Debug option in building code (This is a debug flag for ACT->Outlook Calendar Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Calendar_ACT_To_Outlook, UserKey:=Registry.CurrentUser)
            Case 75 'Debug option in building code (This is a debug flag for Outlook->ACT Calendar Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Calendar_Outlook_To_ACT, UserKey:=Registry.CurrentUser)
            Case 76 'Debug option in building code (This is a debug flag for ACT->Outlook Tasks Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Tasks_ACT_To_Outlook, UserKey:=Registry.CurrentUser)
            Case 77 'Debug option in building code (This is a debug flag for Outlook->ACT Tasks Processing)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Tasks_Outlook_To_ACT, UserKey:=Registry.CurrentUser)
            Case 78 'This key stores the location of the directory for LOG files (usually ..\DATA)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, LogLocation, UserKey:=Registry.CurrentUser)
            Case 79
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Force_Update, UserKey:=Registry.CurrentUser)
            Case 80    'Personal information
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, BusAdd1, UserKey:=Registry.CurrentUser)
            Case 81
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, BusAdd2, UserKey:=Registry.CurrentUser)
            Case 82
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, BusAdd3, UserKey:=Registry.CurrentUser)
            Case 83
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, HomeAdd1, UserKey:=Registry.CurrentUser)
            Case 84
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, HomeAdd2, UserKey:=Registry.CurrentUser)
            Case 85
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, HomeAdd3, UserKey:=Registry.CurrentUser)
            Case 86
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MailAdd1, UserKey:=Registry.CurrentUser)
            Case 87
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MailAdd2, UserKey:=Registry.CurrentUser)
            Case 88
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MailAdd3, UserKey:=Registry.CurrentUser)
            Case 89
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, OtherAdd1, UserKey:=Registry.CurrentUser)
            Case 90
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, OtherAdd2, UserKey:=Registry.CurrentUser)
            Case 91
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, OtherAdd3, UserKey:=Registry.CurrentUser)       '(5/25/2015 Modified value from 99 to 91)

            Case 92    'Debug for Performance Monitoring and System Testing
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Performance, UserKey:=Registry.CurrentUser)
            Case 100   'Active (Setting to enable the performance tracker tool and display time tracking routines)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, PerfomranceTracker, UserKey:=Registry.CurrentUser)
            Case 101   'Time offset between Exchange and ACT in hours
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, TimeOffsetExchange, Registry.CurrentUser)
            Case 102   'Time offset between Exchange and ACT in hours
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, TimeOffsetACT, Registry.CurrentUser)
            Case 104
                'Email reintegration time offset (Months)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Email_Reintegration_Offset, Registry.CurrentUser)

            'Information for debug options
            Case 110   'Information needed for debug email comparison to send to support
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_User, UserKey:=Registry.CurrentUser)
            Case 111
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_User_Contacts, UserKey:=Registry.CurrentUser)
            Case 112
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_User_Calendar, UserKey:=Registry.CurrentUser)
            Case 113
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_User_Tasks, UserKey:=Registry.CurrentUser)
            Case 114
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Service_Timer, UserKey:=Registry.CurrentUser)
            Case 115
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_User_Force_Update, UserKey:=Registry.CurrentUser)
            Case 119
                'The email debugger and comparer
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Email, UserKey:=Registry.CurrentUser)
            Case 120
                'Test option running the code with extensive prints in the \d statements
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Debug_Track_Activities_Headers, UserKey:=Registry.CurrentUser)
#End Region
            Case 200 'If key = 1, exit background processing and stop transferring data to Outlook
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Stop_All_Sync, UserKey:=Registry.CurrentUser)
            Case 201 'If Key = 1 for the 'named user, stop processing
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Stop_Sync_For_This_User, UserKey:=Registry.CurrentUser)
            Case 300
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MyStatusBarHeight, UserKey:=Registry.CurrentUser)
            Case 301
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MyStatusBarWidth, UserKey:=Registry.CurrentUser)
            Case 302
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MyStatusBarExitFlag, UserKey:=Registry.CurrentUser)
            Case 303
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MyStatusBarTop, UserKey:=Registry.CurrentUser)
            Case 304
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, MyStatusBarLeft, UserKey:=Registry.CurrentUser)
            Case 350        'Folder reset detection
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Folder_Reset_Detection, UserKey:=Registry.CurrentUser)
            Case 351        'The percentage that will case the folder reset detection code to be enabled
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Folder_Reset_Detection_Delete_Percentage, UserKey:=Registry.CurrentUser)
            Case 355        'The email results in a pending deletion send-to-default-user and not report to others.
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Disable_Integration_Check_On_Email_Integration, UserKey:=Registry.CurrentUser)
            Case 360        'Sync ACT when done performing a 'sync button request'
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Sync_ACT_When_Done, UserKey:=Registry.CurrentUser)
            Case 361        'Leave Outlook open if the user opened it or in service mode
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Leave_Outlook_Open, UserKey:=Registry.CurrentUser)
            Case 362        'Sync with the Exchange folder instead of with Outlook
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Sync_Exchange_Folder, UserKey:=Registry.CurrentUser)
            'Current variable stores
            Case 400        'Active: The last activity processed
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Last_Activity, UserKey:=Registry.CurrentUser)
            Case 401
                'Active: Debug storage key for last activity
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Last_Activity_Debug, UserKey:=Registry.CurrentUser)
            Case 406        'Last contact name processed
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Last_Contact_Name_Processed, UserKey:=Registry.CurrentUser)
            Case 407 'Disable RTF To Text Conversion (DEBUG)
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Disable_RTF_To_Text, UserKey:=Registry.CurrentUser)
            Case 500        ' The word 'Reminded' has been looked at
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, License_Expiration_Reminded, UserKey:=Registry.CurrentUser)
            Case 501
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, License_Activity_Reminder, UserKey:=Registry.CurrentUser)
            Case 510        'What is the required amount of days that we will retain the timer log data
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Max_Processing_Log_Days, UserKey:=Registry.CurrentUser)
            Case 512
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Only_Create_Activities_When_User_Is_Organizer, UserKey:=Registry.CurrentUser)
            Case 513
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Use_Find_Instead_Of_Seek, UserKey:=Registry.CurrentUser)
            Case 520
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Act_Login_Timeout_Enabled, UserKey:=Registry.CurrentUser)
            Case 521
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Act_Login_Timeout_Value, UserKey:=Registry.CurrentUser)
            Case 525
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Access_Runtime_Version, UserKey:=Registry.CurrentUser)
            Case 540
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Email_Integration_Inbox_Offset, UserKey:=Registry.CurrentUser)
            Case 541
                Get_Application_Registry_Data = regQuery_A_Key(PersonalCRM1, Email_Integration_SentItems_Offset, UserKey:=Registry.CurrentUser)

            ' The function was preset to "", so an unknown number returns an empty string after
            ' the log entry.
            Case Else
                PCRM_Status_Handling_Module("Get Registry " & Data_Number & " Failed.")
        End Select
    End Function

    ''' <summary>
    ''' Writes one setting by number. Every value is written under the settings path in the
    ''' current-user hive, and unknown numbers are only logged.
    ''' </summary>
    Public Sub Set_Registry_Data(ByVal Data_Number As Integer, ByRef strData As Object)

        Select Case Data_Number

            Case 1 'Work Directory
                ' The parentheses around strData pass a copy to regCreate_Key_Value's ByRef
                ' parameter, so the caller's object is never replaced. The same pattern applies to
                ' every case below.
                regCreate_Key_Value(PersonalCRM1, WorkDirectory, (strData), UserKey:=Registry.CurrentUser)
            Case 2 'Set the Index Database location
                regCreate_Key_Value(PersonalCRM1, Index_Database, (strData), UserKey:=Registry.CurrentUser)
            Case 7 'Our Home Directory
                regCreate_Key_Value(PersonalCRM1, Our_Home_Directory, (strData), UserKey:=Registry.LocalMachine)
            Case 8 'This sets the background operations flag
                regCreate_Key_Value(PersonalCRM1, Our_Backgrnd_Proc_Flg, (strData), UserKey:=Registry.CurrentUser)
            Case 10
                regCreate_Key_Value(PersonalCRM1, Last_ID_Accessed, (strData), UserKey:=Registry.CurrentUser)
            Case 11
                regCreate_Key_Value(PersonalCRM1, EnablePhoto, (strData), UserKey:=Registry.CurrentUser)
            Case 12
                regCreate_Key_Value(PersonalCRM1, EnablePhotoID, (strData), UserKey:=Registry.CurrentUser)

#Region "Sync Preview"
            Case 20     'This key contains the header column name for the sync preview for the first column
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn0, (strData), UserKey:=Registry.CurrentUser)
            Case 21     'This key contains the header column name for the sync preview for the 2nd column
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn1, (strData), UserKey:=Registry.CurrentUser)

            Case 22     'This key contains the header column name for the sync preview for the 3rd column
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn2, (strData), UserKey:=Registry.CurrentUser)
            Case 23     'This key contains the header column name for the sync preview for the 4th column
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn3, (strData), UserKey:=Registry.CurrentUser)
#End Region
            Case 31     'We are setting up the ability to set when we sync for the user
                regCreate_Key_Value(PersonalCRM1, SyncExcludeWeekends, (strData), UserKey:=Registry.CurrentUser)
            Case 32
                regCreate_Key_Value(PersonalCRM1, SyncExcludeNightime, (strData), UserKey:=Registry.CurrentUser)
            Case 33
                'Hours for nightime syncing key
                regCreate_Key_Value(PersonalCRM1, SyncTimeOfDaySyncHours, (strData), UserKey:=Registry.CurrentUser)
            Case 34             'Here is where we store the processing minutes for the 'sync by timeofday' option
                regCreate_Key_Value(PersonalCRM1, SyncTimeOfDaySyncMinutes, (strData), UserKey:=Registry.CurrentUser)
            Case 35             'Here we store the 'Due Date' for the Frequency By Due Date option
                regCreate_Key_Value(PersonalCRM1, SyncTimeDueDate, (strData), UserKey:=Registry.CurrentUser)
            Case 36             'This old registry, not currently used
                regCreate_Key_Value(PersonalCRM1, SyncBckEnabled, (strData), UserKey:=Registry.CurrentUser)
            ' strData is ignored. The value name under the Windows Run key makes Windows start the
            ' background manager at each logon of this user.
            Case 37
                'This registry stores the ACT-Sync startup program that executes on startup
                regCreate_Key_Value(Microsoft_Startup_Run_Register, BackgroundStartupRegister,
                                    (Home_Directory & "torvolio-Sync-Background-Manager.exe"), UserKey:=Registry.CurrentUser)

            Case 40             'MAPI Tables Flag
                regCreate_Key_Value(PersonalCRM1, UseMapiTables, (strData), UserKey:=Registry.CurrentUser)
            Case 41
                regCreate_Key_Value(PersonalCRM1, Do_Not_Transfer_User_Defined_Properties, (strData), UserKey:=Registry.CurrentUser)
            Case 50                         'Runs a Consistency Checker On The ACT Database
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_After_Sync, (strData), UserKey:=Registry.CurrentUser)
            Case 51
                regCreate_Key_Value(PersonalCRM1, Use_RDO_For_Contacts, (strData), UserKey:=Registry.CurrentUser)
            Case 52                         'Use this setting to force the program to check the ACT database 2 times before deleting in Outlook
                regCreate_Key_Value(PersonalCRM1, Double_Check_ACT_Deleted_Calendar, (strData), UserKey:=Registry.CurrentUser)
            Case 53                         'Use this setting to force the program to check the ACT database 2 times before deleting the task in Outlook
                regCreate_Key_Value(PersonalCRM1, Double_Check_ACT_Deleted_Tasks, (strData), UserKey:=Registry.CurrentUser)
            Case 54                         'New link table; use the 'HasLink' Boolean field to speed up the Contact processing
                regCreate_Key_Value(PersonalCRM1, Use_Contact_Links, (strData), UserKey:=Registry.CurrentUser)
            Case 55                         'This setting contains the timer value (How many torvolio-Sync back-ground operations to run the consistency checker after)
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_After_N_Syncs, (strData), UserKey:=Registry.CurrentUser)
            Case 56                         'This setting contains the current value of how many consecutive sync cycles that have run before running the consistency checker
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_Current_N, (strData), UserKey:=Registry.CurrentUser)
            Case 59
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Update_From_Act, (strData), UserKey:=Registry.CurrentUser)
            Case 60         'This is the engine pause time. Exchange does not pass information from server to client thus pauses may be necessary.
                regCreate_Key_Value(PersonalCRM1, ExchangePauseTimes, (strData), UserKey:=Registry.CurrentUser)
            Case 61         'This key controls whether or not the first-time launch of torvolio-Sync displays the legal banner.
                regCreate_Key_Value(PersonalCRM1, UserBannerSetting, (strData), UserKey:=Registry.CurrentUser)
            Case 62                         'This key controls whether or not to check Recurring Events
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Update, (strData), UserKey:=Registry.CurrentUser)
            Case 63         'Country number
                regCreate_Key_Value(PersonalCRM1, CountryNumber, (strData), UserKey:=Registry.CurrentUser)
            Case 64
                regCreate_Key_Value(PersonalCRM1, RDORestartCounter, (strData), UserKey:=Registry.CurrentUser)
            Case 65
                regCreate_Key_Value(PersonalCRM1, RDORestartEnabled, (strData), UserKey:=Registry.CurrentUser)
            Case 66         'The current Recur counter for updating Recurring Events from ACT (3/24/2015)
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Current_Counter, (strData), UserKey:=Registry.CurrentUser)
            Case 67         'Recurring events exception comparer variable
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Exception_Comparer, (strData), UserKey:=Registry.CurrentUser)
            Case 68         'Recurring events frequency enabled
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Enabled, (strData), UserKey:=Registry.CurrentUser)
            Case 69         'The actual device value; how often to check for recur updates from ACT
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Counter, (strData), UserKey:=Registry.CurrentUser)

            Case 70 'This number stores the user option (or default by program set) the number of days (incremental) increase from one file to another for WriteToLog
                regCreate_Key_Value(PersonalCRM1, LogDateIncrement, (strData), UserKey:=Registry.CurrentUser)

#Region "User Debug Options"
            Case 71 'Debug option in building code (This is a debug flag for the Index Database and connectivity)
                regCreate_Key_Value(PersonalCRM1, Debug_Login_And_Database, (strData), UserKey:=Registry.CurrentUser)
            Case 72 'Debug option in building code (This is a debug flag for ACT->Outlook Contact Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Contacts_ACT_To_Outlook, (strData), UserKey:=Registry.CurrentUser)
            Case 73 'Debug option in building code (This is a debug flag for Outlook->ACT Contact Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Contacts_Outlook_To_ACT, (strData), UserKey:=Registry.CurrentUser)
            Case 74 'Debug option in building code (This is a debug flag for ACT->Outlook Calendar Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Calendar_ACT_To_Outlook, (strData), UserKey:=Registry.CurrentUser)
            Case 75 'Debug option in building code (This is a debug flag for Outlook->ACT Calendar Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Calendar_Outlook_To_ACT, (strData), UserKey:=Registry.CurrentUser)
            Case 76 'Debug option in building code (This is a debug flag for ACT->Outlook Tasks Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Tasks_ACT_To_Outlook, (strData), UserKey:=Registry.CurrentUser)
            Case 77 'Debug option in building code (This is a debug flag for Outlook->ACT Tasks Processing)
                regCreate_Key_Value(PersonalCRM1, Debug_Tasks_Outlook_To_ACT, (strData), UserKey:=Registry.CurrentUser)
            Case 78 'This key stores the location of the directory for LOG files (usually ..\DATA)
                regCreate_Key_Value(PersonalCRM1, LogLocation, (strData), UserKey:=Registry.CurrentUser)
            Case 80 'Set up the Email addresses
                regCreate_Key_Value(PersonalCRM1, BusAdd1, (strData), UserKey:=Registry.CurrentUser)
            Case 81
                regCreate_Key_Value(PersonalCRM1, BusAdd2, (strData), UserKey:=Registry.CurrentUser)
            Case 82
                regCreate_Key_Value(PersonalCRM1, BusAdd3, (strData), UserKey:=Registry.CurrentUser)
            Case 83
                regCreate_Key_Value(PersonalCRM1, HomeAdd1, (strData), UserKey:=Registry.CurrentUser)
            Case 84
                regCreate_Key_Value(PersonalCRM1, HomeAdd2, (strData), UserKey:=Registry.CurrentUser)
            Case 85
                regCreate_Key_Value(PersonalCRM1, HomeAdd3, (strData), UserKey:=Registry.CurrentUser)
            Case 86
                regCreate_Key_Value(PersonalCRM1, MailAdd1, (strData), UserKey:=Registry.CurrentUser)
            Case 87
                regCreate_Key_Value(PersonalCRM1, MailAdd2, (strData), UserKey:=Registry.CurrentUser)
            Case 88
                regCreate_Key_Value(PersonalCRM1, MailAdd3, (strData), UserKey:=Registry.CurrentUser)
            Case 89
                regCreate_Key_Value(PersonalCRM1, OtherAdd1, (strData), UserKey:=Registry.CurrentUser)
            Case 90
                regCreate_Key_Value(PersonalCRM1, OtherAdd2, (strData), UserKey:=Registry.CurrentUser)
            Case 91
                regCreate_Key_Value(PersonalCRM1, OtherAdd3, (strData), UserKey:=Registry.CurrentUser)

            Case 92    'Debug for Performance Monitoring and System Testing
                regCreate_Key_Value(PersonalCRM1, Debug_Performance, (strData), UserKey:=Registry.CurrentUser)

#End Region
            Case 100        'Active (Setting to enable the performance tracker tool)
                regCreate_Key_Value(PersonalCRM1, PerfomranceTracker, (strData), UserKey:=Registry.CurrentUser)
            'Time offset between Exchange and ACT dbs in hours
            Case 101
                regCreate_Key_Value(PersonalCRM1, TimeOffsetExchange, (strData), UserKey:=Registry.CurrentUser)
            Case 102 'Time offset between Exchange and ACT in hours
                regCreate_Key_Value(PersonalCRM1, TimeOffsetACT, (strData), UserKey:=Registry.CurrentUser)
            Case 104
                'Email Reintgration time interval
                regCreate_Key_Value(PersonalCRM1, Email_Reintegration_Offset, (strData), UserKey:=Registry.CurrentUser)
            Case 110   'Information needed for debug email comparison to send to support
                regCreate_Key_Value(PersonalCRM1, Debug_User, (strData), UserKey:=Registry.CurrentUser)
            Case 111   'Contacts 
                regCreate_Key_Value(PersonalCRM1, Debug_User_Contacts, (strData), UserKey:=Registry.CurrentUser)
            Case 112   'Calendar
                regCreate_Key_Value(PersonalCRM1, Debug_User_Calendar, (strData), UserKey:=Registry.CurrentUser)
            Case 113   'Tasks
                regCreate_Key_Value(PersonalCRM1, Debug_User_Tasks, (strData), UserKey:=Registry.CurrentUser)
            Case 115   'Debug user force update
                regCreate_Key_Value(PersonalCRM1, Debug_Force_Update, (strData), UserKey:=Registry.CurrentUser)

            Case 119                        'The debug email flag
                regCreate_Key_Value(PersonalCRM1, Debug_Email, (strData), UserKey:=Registry.CurrentUser)

            Case 200
                'User to enable: Stop ALL incoming changes and Inhibit all outgoing changes
                regCreate_Key_Value(PersonalCRM1, Stop_All_Sync, (strData), UserKey:=Registry.CurrentUser)
            Case 201
                'User to individualy disable sync
                regCreate_Key_Value(PersonalCRM1, Stop_Sync_For_This_User, (strData), UserKey:=Registry.CurrentUser)
            Case 300
                regCreate_Key_Value(PersonalCRM1, MyStatusBarHeight, (strData), UserKey:=Registry.CurrentUser)
            Case 301
                regCreate_Key_Value(PersonalCRM1, MyStatusBarWidth, (strData), UserKey:=Registry.CurrentUser)
            Case 302
                regCreate_Key_Value(PersonalCRM1, MyStatusBarExitFlag, (strData), UserKey:=Registry.CurrentUser)
            Case 303
                regCreate_Key_Value(PersonalCRM1, MyStatusBarTop, (strData), UserKey:=Registry.CurrentUser)
            Case 304
                regCreate_Key_Value(PersonalCRM1, MyStatusBarLeft, (strData), UserKey:=Registry.CurrentUser)
            Case 355       'The email results in a pending deletion send-to-default-user and not report to others. Disable that error report option
                regCreate_Key_Value(PersonalCRM1, Disable_Integration_Check_On_Email_Integration, (strData), UserKey:=Registry.CurrentUser)
            Case 360
                'After a Sync Button is pressed, sync ACT if a 360 error is returned.
                regCreate_Key_Value(PersonalCRM1, Sync_ACT_When_Done, (strData), UserKey:=Registry.CurrentUser)
            Case 361
                'Leave Outlook open
                regCreate_Key_Value(PersonalCRM1, Leave_Outlook_Open, (strData), UserKey:=Registry.CurrentUser)
            Case 362
                'Sync with the Exchange folder instead of with Outlook
                regCreate_Key_Value(PersonalCRM1, Sync_Exchange_Folder, (strData), UserKey:=Registry.CurrentUser)

            Case 400        'Active: The last activity processed
                regCreate_Key_Value(PersonalCRM1, Last_Activity, (strData), UserKey:=Registry.CurrentUser)
            Case 401        'Active: Debug storage key for last activity
                regCreate_Key_Value(PersonalCRM1, Last_Activity_Debug, (strData), UserKey:=Registry.CurrentUser)
            Case 406        'Last contact name processed
                regCreate_Key_Value(PersonalCRM1, Last_Contact_Name_Processed, (strData), UserKey:=Registry.CurrentUser)

            Case 407        'Disable the RTF to Text conversion (bug requires the conversion)
                regCreate_Key_Value(PersonalCRM1, Disable_RTF_To_Text, (strData), UserKey:=Registry.CurrentUser)

            Case 500        ' The word 'Reminded' has been looked at
                regCreate_Key_Value(PersonalCRM1, License_Expiration_Reminded, (strData), UserKey:=Registry.CurrentUser)
            Case 501
                regCreate_Key_Value(PersonalCRM1, License_Activity_Reminder, (strData), UserKey:=Registry.CurrentUser)
            Case 510
                regCreate_Key_Value(PersonalCRM1, Max_Processing_Log_Days, (strData), UserKey:=Registry.CurrentUser)

            Case 513        'Little tinkering with ACT.... Registry key
                regCreate_Key_Value(PersonalCRM1, Use_Find_Instead_Of_Seek, (strData), UserKey:=Registry.CurrentUser)
                'Enable ACT login timeout detection
            Case 520
                regCreate_Key_Value(PersonalCRM1, Act_Login_Timeout_Enabled, (strData), UserKey:=Registry.CurrentUser)
            Case 521        'Value for the ACT login timeout in seconds
                regCreate_Key_Value(PersonalCRM1, Act_Login_Timeout_Value, (strData), UserKey:=Registry.CurrentUser)
            Case 525        'Version for the current access ODELETE runtime version
                regCreate_Key_Value(PersonalCRM1, Access_Runtime_Version, (strData), UserKey:=Registry.CurrentUser)

            Case 540
                regCreate_Key_Value(PersonalCRM1, Email_Integration_Inbox_Offset, (strData), UserKey:=Registry.CurrentUser)
            Case 541
                regCreate_Key_Value(PersonalCRM1, Email_Integration_SentItems_Offset, (strData), UserKey:=Registry.CurrentUser)
            ' Nothing is written for an unknown number; the only trace is the status log entry.
            Case Else
                PCRM_Status_Handling_Module("Set Registry " & Data_Number & " Failed.")
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Reads the Act! updater's last applied version from the local-machine hive and returns only
    ''' its major version (the part before the first dot) as a number.
    ''' </summary>
    Public Function Get_ACT_Version_Number() As Int16

        'ACT's Version is stored in the following registry.
        Dim strKeyPath As String = "SOFTWARE\ACT\Act7Updater"
        Dim RegKey As RegistryKey
        Dim Version As Object
        Dim VersionNum As Int16

        'Open registry to find out the location of the Work Directory
        RegKey = Registry.LocalMachine

        ' A missing updater key makes RegKey2 Nothing, and the resulting exception returns 0, the
        ' same result as a missing value. Callers cannot tell the two cases apart.
        Try
            Dim RegKey2 As RegistryKey = RegKey.OpenSubKey(strKeyPath)
            Version = RegKey2.GetValue("LastAppliedUpdateVersion")
            RegKey2.Close()
            If Version Is Nothing Then
                Get_ACT_Version_Number = 0
            Else
                ' Only the part before the first dot is used, so a stored version of "9.1" yields 9.
                VersionNum = CInt(Split(CStr(Version), ".")(0))
                Get_ACT_Version_Number = VersionNum 'Version number is last updated (3/22/2010)
            End If

        Catch ex As Exception
            Get_ACT_Version_Number = 0
        End Try

    End Function

#Region "Auxilary User Registry Routines"
    ''' <summary>
    ''' The all-users stop flag (setting 200). The stored text goes through VB's Boolean conversion:
    ''' "True" or "1" stops processing, while "False" or "0" does not. An empty or non-numeric value
    ''' throws; the Catch then writes False and returns False, so the first call on a new profile
    ''' also seeds the flag.
    ''' </summary>
    Public Function Stop_Processing_Users() As Boolean
        'The first risk variable that will stop processing all users
        Stop_Processing_Users = False

        Try
            ' The String returned here is converted to Boolean implicitly. That conversion, not
            ' the registry read, is what throws on "".
            If Get_Application_Registry_Data(200) Then
                Stop_Processing_Users = True
                Exit Function
            End If
        Catch ex As Exception
            'An error occurred that 'Stop_All_Sync' does not exist, create it.
            Set_Registry_Data(200, False)
            Stop_Processing_Users = False
        End Try

    End Function
    ''' <summary>
    ''' Writes the Boolean as the text "True" or "False", which Stop_Processing_Users reads back
    ''' without error.
    ''' </summary>
    Public Sub Set_Stop_Processing_Users(ByVal bolUserValue As Boolean)
        Set_Registry_Data(200, bolUserValue)
    End Sub

    ''' <summary>
    ''' Same rules as Stop_Processing_Users, applied to setting 201. A missing or unparsable value
    ''' is reset to False and treated as "keep processing".
    ''' </summary>
    Public Function Stop_Processing_This_User() As Boolean

        'New version of this registry does NOT MANAGE information as a user
        'but we will create a mechanism to read a true (1) value to turn off processing for a specific user.

        Stop_Processing_This_User = False

        Try
            If Get_Application_Registry_Data(201) Then
                Stop_Processing_This_User = True
                Exit Function
            End If

        Catch errREG_Check As Exception
            ' Resets the unparsable value so the exception is not raised on every later check.
            Set_Registry_Data(201, False)
            Stop_Processing_This_User = False
        End Try

    End Function
    ''' <summary>
    ''' Writes the Boolean as text, so Stop_Processing_This_User can convert it back.
    ''' </summary>
    Public Sub Set_Stop_Processing_This_User(ByVal bolUserValue As Boolean)
        Set_Registry_Data(201, bolUserValue)
    End Sub
    ''' <summary>
    ''' GetProcessesByName always includes the current process, so the array has at least one
    ''' element. An upper bound above 0 means a second process with the same name is running,
    ''' whether or not it is this program.
    ''' </summary>
    Public Function Is_Background_Running() As Boolean
        Dim myProcess As Process = Process.GetCurrentProcess()
        Dim MyList() As Process = Processes_Named(myProcess.ProcessName)
        Dim lngIndex As Long
        Is_Background_Running = False

        'Here we are checking to see if this process is already running.
        lngIndex = UBound(MyList)
        ' UBound of a single-element array is 0, so only a second copy makes this True.
        If lngIndex > 0 Then
            Is_Background_Running = True
        Else
            Is_Background_Running = False
        End If

    End Function

    ''' <summary>
    ''' The processes of this name, as GetProcessesByName finds them. Mono names every program it
    ''' runs after the runtime, so there a program is also found by the "name.exe" its command line runs.
    ''' </summary>
    Public Function Processes_Named(ByVal strProcessName As String) As Process()
        Return Process.GetProcesses().Where(Function(p) Is_Named(p, strProcessName)).ToArray()
    End Function

    Private Function Is_Named(ByVal oProcess As Process, ByVal strProcessName As String) As Boolean
        Try
            If oProcess.ProcessName = strProcessName Then Return True
            Return System.IO.Path.GetFileName(System.IO.File.ReadAllText("/proc/" & oProcess.Id & "/cmdline").Split(ChrW(0)).First(Function(a) a.EndsWith(".exe")).Replace("\", "/")) = strProcessName & ".exe"
        Catch ex As Exception
            ' A program that ended meanwhile, or one that runs no .exe.
            Return False
        End Try
    End Function

    Public Function This_Process_Name() As String
        Dim myProcess As Process = Process.GetCurrentProcess()
        This_Process_Name = myProcess.ProcessName
    End Function

    ''' <summary>
    ''' Only logs a warning when either integration process is found; it never stops them and never
    ''' stops this program.
    ''' </summary>
    Public Sub Check_For_Act_Processes_Running()
        Dim myProcess As Process = Process.GetCurrentProcess()
        ' GetProcessesByName takes the name without the ".exe" extension.
        Dim MyList() As Process = Process.GetProcessesByName("Act.Outlook")
        Dim lngIndex As Long
        'Check to see if ACT.OUTLOOK.Exe process is running
        lngIndex = UBound(MyList)
        ' An empty array has an upper bound of -1, so 0 or more means at least one matching
        ' process.
        If lngIndex >= 0 Then
            'Now check if act.outlook.Exe is running
            PCRM_Status_Handling_Module("WARNING: " & "Act.Outlook.exe" & " Process is running. Unwanted results may occur!")
        End If

        ' The array is reused for the second process name; the earlier result is no longer needed.
        MyList = Process.GetProcessesByName("Act.Integration")
        'Check to see if ACT.integration.Exe process is running
        lngIndex = UBound(MyList)
        If lngIndex >= 0 Then
            'Now check if act.integration.Exe is running
            PCRM_Status_Handling_Module("WARNING: " & "Act.Integration.exe" & " Process is running. Unwanted results may occur!")
        End If
    End Sub
#End Region

End Module
