Imports Microsoft.Win32
Imports System
Imports System.Data
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.IO
Imports System.Security.Permissions

''' <summary>
''' Keeps the program's per-user settings in the Windows registry, addressed by numeric setting
''' codes, and adds two checks outside that store: the contact manager's installed update version
''' and whether a named process is running. Callers pass a number to Get_Application_Registry_Data
''' or Set_Registry_Data. Each method maps the number through its own Select Case to a value name.
''' The private helpers regQuery_A_Key and regCreate_Key_Value then open or create the PersonalCRM1
''' subkey of HKEY_CURRENT_USER and read or write that value. The two maps must agree number for
''' number, because the number is the only link between a write and a later read. The registry
''' helpers show failures in message boxes and do not raise them, so a failure reaches the caller
''' only as an empty string or a write that did not happen.
''' </summary>
Module Registry_Routines
    'Registry Variables
    Private Const ERROR_SUCCESS = 0
    Private Const ERROR_ACCESS_DENIED = 5
    Private Const ERROR_NO_MORE_ITEMS = 259
    ''' <summary>
    ''' Every per-user setting lives under this subkey of HKEY_CURRENT_USER. Changing this path, or
    ''' any value-name string below, makes existing user settings read as "" because the old names
    ''' are no longer looked up.
    ''' </summary>
    Private Const PersonalCRM1 = "Software\123Sync2014"
    ''' <summary>
    ''' The per-user Windows startup list. A value here holds a program path that Windows runs at
    ''' logon.
    ''' </summary>
    Private Const Microsoft_Startup_Run_Register = "Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' The value name used for the background manager's entry in the Run key. Writing again under
    ''' the same name overwrites the earlier path instead of adding a second entry.
    ''' </summary>
    Private Const BackgroundStartupRegister = "A2OADVBckgrnd"
    Private Const ACT_Database_Path = "ACTDatabasePath"
    ''' <summary>
    ''' Setting 7 in both maps. A constant's identifier and its stored string often differ, so look
    ''' values up by the string when inspecting the registry by hand.
    ''' </summary>
    Private Const Our_Home_Directory = "Homedir"
    Private Const Sync_Database_Path = "SyncDatabasePath"
    Private Const Our_Backgrnd_Proc_Flg = "Our_Backgrnd_Proc_Flg"
    Private Const Show_Main_Screen = "ShowMainScreen"
    Private Const Do_Not_Transfer_User_Defined_Properties = "DoNotTransferUserDefined"
    ''' <summary>
    ''' Setting 50. With 55 (RunConsistencyCheckerClock) and 56 (RunConsistencyCheckerCurrent_N)
    ''' these names hold the consistency checker options. The module stores whatever the callers
    ''' pass and keeps no relation between the interval and the current count.
    ''' </summary>
    Private Const Run_Consistency_Checker_After_Sync = "RunConsistencyChecker"
    Private Const Run_Consistency_Checker_After_N_Syncs = "RunConsistencyCheckerClock"
    Private Const Run_Consistency_Checker_Current_N = "RunConsistencyCheckerCurrent_N"
    ''' <summary>
    ''' Settings 52 and 53, the two double-check options for deleted calendar entries and deleted
    ''' tasks.
    ''' </summary>
    Private Const Double_Check_ACT_Deleted_Calendar = "DoubleCheckACTCalendar"
    Private Const Double_Check_ACT_Deleted_Tasks = "DoubleCheckACTDeletedTasks"
    ''' <summary>
    ''' Setting 51.
    ''' </summary>
    Private Const Use_RDO_For_Contacts = "UseRDOForContacts"
    Private Const WorkDirectory = "Workdir"
    ''' <summary>
    ''' Setting 2 in both maps, stored under the name IndexDB.
    ''' </summary>
    Private Const Index_Database = "IndexDB"
    ''' <summary>
    ''' The recurring-event names map as follows: 62 is Recurring_Events_Update, 67 the exception
    ''' comparer, 69 the frequency counter, 68 the frequency switch, 66 the current counter and 59
    ''' the update-from-source switch. The numbers do not follow declaration order, so check both
    ''' Select Case blocks before adding one.
    ''' </summary>
    Private Const Recurring_Events_Update = "Recurring_Events_Update"
    Private Const Recurring_Events_Exception_Comparer = "Recur_Exception_Comparer"
    Private Const Recurring_Events_Frequency_Counter = "Recurring_Events_Frequency_Counter"
    Private Const Recurring_Events_Frequency_Enabled = "Recurring_Events_Frequency_Enabled"
    Private Const Recurring_Events_Frequency_Current_Counter = "Recurring_Events_Current_Counter"
    Private Const Recurring_Events_Update_From_Act = "Recur_Update_From_Act"
    ''' <summary>
    ''' Settings 20 to 23, one per column, so SyncPreviewColumn2 is number 22 and is stored as
    ''' SyncPreview2.
    ''' </summary>
    Private Const SyncPreviewColumn0 = "SyncPreview0"
    Private Const SyncPreviewColumn1 = "SyncPreview1"
    Private Const SyncPreviewColumn2 = "SyncPreview2"
    Private Const SyncPreviewColumn3 = "SyncPreview3"
    ''' <summary>
    ''' Setting 40.
    ''' </summary>
    Private Const UseMapiTables = "UseMapiTables"
    ''' <summary>
    ''' Settings 11 and 12 for the two photo options.
    ''' </summary>
    Private Const EnablePhoto = "EnablePhoto"
    Private Const EnablePhotoID = "EnablePhotoID"
    ''' <summary>
    ''' Setting 10.
    ''' </summary>
    Private Const Last_ID_Accessed = "Last_ID_Accessed"
    ''' <summary>
    ''' Setting 54.
    ''' </summary>
    Private Const Use_Contact_Links = "Use_Contact_Links"
    ''' <summary>
    ''' The background schedule group is 36 for SyncBckEnabled, 30 frequency, 31 weekends, 32
    ''' nights, 33 hours, 34 minutes and 35 due date. Hours and minutes are separate values with
    ''' separate numbers, so each write updates only its own half of a time of day.
    ''' </summary>
    Private Const SyncBckEnabled = "SyncBckEnabled"
    ''' <summary>
    ''' The identifier is SyncFreaquencyOption, but the stored name is SyncFrequency. Search for the
    ''' string, not the identifier, when reading the registry directly.
    ''' </summary>
    Private Const SyncFreaquencyOption = "SyncFrequency"
    Private Const SyncExcludeWeekends = "SyncExcludeWeekends"
    Private Const SyncExcludeNightime = "SyncExcludeNights"
    Private Const SyncTimeOfDaySyncHours = "SyncTimeOfDayHours"
    Private Const SyncTimeOfDaySyncMinutes = "SyncTimeOfDayMinutes"
    Private Const SyncTimeDueDate = "SyncTimeDueDate"
    ''' <summary>
    ''' Setting 60. The stored name ends in Timer, not Times.
    ''' </summary>
    Private Const ExchangePauseTimes = "ExchangePauseTimer"
    ''' <summary>
    ''' Setting 61.
    ''' </summary>
    Private Const UserBannerSetting = "UserBannerSetting"
    ''' <summary>
    ''' Setting 63.
    ''' </summary>
    Private Const CountryNumber = "CountryNumber"
    ''' <summary>
    ''' Setting 116. Retrieve_ACT_Version_Number reads this value as the version the user picked.
    ''' </summary>
    Private Const Sync_Exec = "SyncExec"
    ''' <summary>
    ''' The stop switches are 200 for all sync and 201 for this user, and 202 is the system tray
    ''' option. All three live under HKEY_CURRENT_USER, so a value set in one Windows account is not
    ''' seen by processes running under another account.
    ''' </summary>
    Private Const Stop_All_Sync = "StopSync"
    Private Const Stop_Sync_For_This_User = "StopSyncForThisUser"
    Private Const Run_Sync_From_System_Tray = "Run_From_System_Tray"
    ''' <summary>
    ''' Setting 104. The identifier says Offset, but the stored name ends in Time.
    ''' </summary>
    Private Const Email_Reintegration_Offset = "Email_Reintegration_Time"
    ''' <summary>
    ''' Setting 70. Setting 78 holds LogLocation.
    ''' </summary>
    Private Const LogDateIncrement = "LogDateIncrement"
    Private Const LogLocation = "LogLocation"
    ''' <summary>
    ''' The debug switches are 71 for login and database, 79 force update, 72 to 77 the six
    ''' direction-specific switches in declaration order, 92 performance, 119 email and 120 activity
    ''' headers. Setting 120 is stored as TrackActvtyHeaders, without the DBG_ prefix the others
    ''' carry.
    ''' </summary>
    Private Const Debug_Login_And_Database = "DBG_Login_And_Database"
    Private Const Debug_Force_Update = "DBG_Force_Update"
    Private Const Debug_Contacts_ACT_To_Outlook = "DBG_Contacts_ACT_To_Outlook"
    Private Const Debug_Contacts_Outlook_To_ACT = "DBG_Contacts_Outlook_to_ACT"
    Private Const Debug_Calendar_ACT_To_Outlook = "DBG_Calendar_ACT_To_Outlook"
    Private Const Debug_Calendar_Outlook_To_ACT = "DBG_Calendar_Outlook_To_ACT"
    Private Const Debug_Tasks_ACT_To_Outlook = "DBG_Tasks_ACT_To_Outlook"
    Private Const Debug_Tasks_Outlook_To_ACT = "DBG_Tasks_Outlook_To_ACT"
    ''' <summary>
    ''' Settings 110 to 114 in declaration order, so Debug_Service_Timer is 114.
    ''' </summary>
    Private Const Debug_User = "DBG_User"
    Private Const Debug_User_Contacts = "DBG_User_Contacts"
    Private Const Debug_User_Calendar = "DBG_User_Calendar"
    Private Const Debug_User_Tasks = "DBG_User_Tasks"
    Private Const Debug_Service_Timer = "DBG_Service_Timer"
    Private Const Debug_Performance = "DBG_Performance"
    Private Const Debug_Email = "DBG_Email"
    Private Const Debug_Track_Activities_Headers = "TrackActvtyHeaders"
    Private Const BusAdd1 = "BusAdd1"
    Private Const BusAdd2 = "BusAdd2"
    Private Const BusAdd3 = "BusAdd3"
    Private Const MailAdd1 = "MailAdd1"
    Private Const MailAdd2 = "MailAdd2"
    Private Const MailAdd3 = "MailAdd3"
    Private Const OtherAdd1 = "OtherAdd1"
    Private Const OtherAdd2 = "OtherAdd2"
    Private Const OtherAdd3 = "OtherAdd3"
    Private Const HomeAdd1 = "HomeAdd1"
    Private Const HomeAdd2 = "HomeAdd2"
    Private Const HomeAdd3 = "HomeAdd3"
    ''' <summary>
    ''' Setting 100. The identifier reads PerfomranceTracker, while the stored name is
    ''' PerformanceTracker.
    ''' </summary>
    Private Const PerfomranceTracker = "PerformanceTracker"
    ''' <summary>
    ''' Settings 101 and 102.
    ''' </summary>
    Private Const TimeOffsetExchange = "TimeOffsetExchange"
    Private Const TimeOffsetACT = "TimeOffsetACT"
    ''' <summary>
    ''' Setting 103.
    ''' </summary>
    Private Const HTML_Body_Enhanced = "HTML_Body_Enhanced"
    ''' <summary>
    ''' Calendar viewer layout. Columns 1 to 6 are settings 300 to 305, then Top, Height and Width
    ''' take 306 to 308, and Column 7 comes last as 309. So column n is 299 + n only for n up to 6;
    ''' column 7 is 309, not 306.
    ''' </summary>
    Private Const OutlookCalendarViewerColumn1 = "OutlookCalViewerC1"
    Private Const OutlookCalendarViewerColumn2 = "OutlookCalViewerC2"
    Private Const OutlookCalendarViewerColumn3 = "OutlookCalViewerC3"
    Private Const OutlookCalendarViewerColumn4 = "OutlookCalViewerC4"
    Private Const OutlookCalendarViewerColumn5 = "OutlookCalViewerC5"
    Private Const OutlookCalendarViewerColumn6 = "OutlookCalViewerC6"
    Private Const OutlookCalendarViewerColumn7 = "OutlookCalViewerC7"
    Private Const OutlookCalendarViewerTop = "OutlookCalViewerTop"
    Private Const OutlookCalendarViewerHeight = "OutlookCalViewerHeight"
    Private Const OutlookCalendarViewerWidth = "OutlookCalViewerWidth"
    ''' <summary>
    ''' Contact viewer layout, numbered like the calendar viewer shifted by 10. Columns 1 to 6 are
    ''' 310 to 315, Top, Height and Width are 316 to 318, and column 7 is 319.
    ''' </summary>
    Private Const OutlookContactViewerColumn1 = "OutlookConViewerC1"
    Private Const OutlookContactViewerColumn2 = "OutlookConViewerC2"
    Private Const OutlookContactViewerColumn3 = "OutlookConViewerC3"
    Private Const OutlookContactViewerColumn4 = "OutlookConViewerC4"
    Private Const OutlookContactViewerColumn5 = "OutlookConViewerC5"
    Private Const OutlookContactViewerColumn6 = "OutlookConViewerC6"
    Private Const OutlookContactViewerColumn7 = "OutlookConViewerC7"
    Private Const OutlookContactViewerTop = "OutlookConViewerTop"
    Private Const OutlookContactViewerHeight = "OutlookConViewerHeight"
    Private Const OutlookContactViewerWidth = "OutlookConViewerWidth"
    ''' <summary>
    ''' Settings 350 and 351. Setting 351 is stored as Folder_Reset_Detection_Percentage, without
    ''' the word Delete.
    ''' </summary>
    Private Const Folder_Reset_Detection = "Folder_Reset_Detection"
    Private Const Folder_Reset_Detection_Delete_Percentage = "Folder_Reset_Detection_Percentage"
    ''' <summary>
    ''' Settings 360, 361 and 362 in declaration order.
    ''' </summary>
    Private Const Sync_ACT_When_Done = "Sync_ACT_When_Done"
    Private Const Leave_Outlook_Open = "Leave_Outlook_Open"
    Private Const Sync_Exchange_Folder = "Sync_Exchange_Folder"
    ''' <summary>
    ''' Settings 370 to 374 in declaration order. Setting 372 is stored with a plural,
    ''' Use_Mapi_When_Processing_Emails.
    ''' </summary>
    Private Const Check_Delete_Contacts_Mapi = "Check_Delete_Contacts_Mapi"
    Private Const CHeck_Delete_Calendar_Mapi = "Check_Delete_Calendar_Mapi"
    Private Const Use_Mapi_When_Processing_Email = "Use_Mapi_When_Processing_Emails"
    Private Const Enable_Outlook_Calendar_Dups = "Enable_Outlook_Calendar_Dups"
    Private Const Enable_Outlook_Contact_Dups = "Enable_Outlook_Contact_Dups"
    Private Const Backup_Contacts = "Backup_Contacts"
    Private Const Backup_Calendar = "Backup_Calendar"
    Private Const Backup_Tasks = "Backup_Tasks"
    Private Const Backup_iUser_Or_Destination = "Backup_User_Or_Destination"
    Private Const Backup_Destination_Name = "Backup_Destination_Name"
    Private Const Backup_Destination_EntryID = "Backup_Destination_EntryID"
    Private Const Backup_Destination_StoreID = "Backup_Destination_StoreID"
    ''' <summary>
    ''' Settings 400 to 405 in declaration order. Setting 406 is Last_Contact_Name_Processed and 407
    ''' is Disable_RTF_To_Text.
    ''' </summary>
    Private Const Last_Activity = "Last_Activity"
    Private Const Last_Activity_Debug = "Last_Activity_Debug"
    Private Const Last_Activity_StartYear = "Last_Activity_StartYear"
    Private Const Last_Activity_EndYear = "Last_Activity_EndYear"
    Private Const Last_Activity_OccurDate = "Last_Activity_OccurDate"
    Private Const Last_Activity_Regarding = "Last_Activity_Regarding"
    Private Const bolRogueActivity = "Rogue_Activity"
    Private Const Last_Contact_Name_Processed = "Last_Contact_Name_Processed"
    Private Const Disable_RTF_To_Text = "Disable_RTF_To_Text"
    ''' <summary>
    ''' Setting 355. Its stored name is shorter than the identifier.
    ''' </summary>
    Private Const Disable_Integration_Check_On_Email_Integration = "Disable_Email_Integration_Check"
    ''' <summary>
    ''' The login tester group is 450 to 462 in declaration order. 450 is the combo, and 451 to 454
    ''' are server name, username, server username and server password. Then 455 to 458 and 459 to
    ''' 462 hold the enable, server, username and password of the two extra credential sets.
    ''' </summary>
    Private Const Exchange_Login_Tester_RDO_Combo = "ELT_RDO_Combo"
    Private Const Exchange_Login_Tester_ServerName = "ELT_ServerName"
    Private Const Exchange_Login_Tester_Username = "ELT_Username"
    Private Const Exchange_Login_Tester_ServerUsername = "ELT_Server_Username"
    Private Const Exchange_Login_Tester_ServerPassword = "ELT_Server_Password"
    Private Const Exchange_Login_Tester_Cred1_Enable = "ELT_Cred1_Enable"
    Private Const Exchange_Login_Tester_Cred1_Server = "ELT_Cred1_Server"
    Private Const Exchange_Login_Tester_Cred1_Username = "ELT_Cred1_Username"
    Private Const Exchange_Login_Tester_Cred1_Password = "ELT_Cred1_Password"
    Private Const Exchange_Login_Tester_Cred2_Enable = "ELT_Cred2_Enable"
    Private Const Exchange_Login_Tester_Cred2_Server = "ELT_Cred2_Server"
    Private Const Exchange_Login_Tester_Cred2_Username = "ELT_Cred2_Username"
    Private Const Exchange_Login_Tester_Cred2_Password = "ELT_Cred2_Password"
    ''' <summary>
    ''' Settings 530 and 531.
    ''' </summary>
    Private Const List_Act_Activities_Startdate = "ListActStartDate"
    Private Const List_Act_Activities_Enddate = "ListActEndDate"
    ''' <summary>
    ''' Settings 500 and 501, then 510 for the processing log day limit.
    ''' </summary>
    Private Const License_Expiration_Reminded = "License_Expiration_Reminded"
    Private Const License_Activity_Reminder = "License_Activity_Reminder"
    Private Const Max_Processing_Log_Days = "Max_Proc_Log_Days"
    Private Const REG_OPTION_NON_VOLATILE = 0   ' Key is preserved when system is rebooted.
    Private Const REG_OPTION_VOLATILE = 1       ' Key is not preserved when system is rebooted.
    ''' <summary>
    ''' These value names are fields rather than constants but play the same role. Reassigning any
    ''' of them at run time would redirect later reads and writes to a different registry value.
    ''' </summary>
    Private Dup_Act_Calendar_Enabled As String = "Dup_Act_Cal_Enabled"
    ''' <summary>
    ''' With the field above, these are settings 511, 512 and 513.
    ''' </summary>
    Private Only_Create_Activities_When_User_Is_Organizer As String = "OnlyCreateWhenUserOrg"
    Private Use_Find_Instead_Of_Seek As String = "UserFindInstedOfSeek"
    ''' <summary>
    ''' Settings 520 and 521. The timeout comes back as text like every setting, so a caller must
    ''' convert it before using it as a number.
    ''' </summary>
    Private Act_Login_Timeout_Enabled As String = "Act_Login_Timeout_Enabled"
    Private Act_Login_Timeout_Value As String = "Act_Login_Timeout_Value"
    ''' <summary>
    ''' Setting 525, stored under the name IndexRuntime.
    ''' </summary>
    Private Access_Runtime_Version As String = "IndexRuntime"
    ''' <summary>
    ''' Settings 532, 533 and 534.
    ''' </summary>
    Private Recur_Except_Date As String = "RecurExcDate"
    Private Recur_Except_Subject As String = "RecurExcSubject"
    Private Recur_Except_Type As String = "RecurExcType"
    ''' <summary>
    ''' Settings 540 and 541.
    ''' </summary>
    Private Email_Integration_Inbox_Offset As String = "E_Integration_Inbox_Offset"
    Private Email_Integration_SentItems_Offset As String = "E_Integration_SentItems_Offset"


    ''' <summary>
    ''' Despite the name, this checks for a value named strRegKeyPath directly under usrKey, not for
    ''' a subkey. Any exception is shown in a message box and the result stays at its default,
    ''' False.
    ''' </summary>
    Private Function regDoes_Key_Exist(ByVal strRegKeyPath As String, usrKey As Microsoft.Win32.RegistryKey) As Boolean
        'This function will query the Registry to see if a Registry Path already exists..
        Dim objRegData As Object
        ' A Nothing usrKey makes GetValue throw a NullReferenceException, which lands in the Catch
        ' below. The function then returns False after a message box, and the caller is not
        ' stopped.
        Try
            ' GetValue looks up a value name directly under usrKey. A path with backslashes is
            ' matched as a value literally named with them, not as nested keys.
            objRegData = usrKey.GetValue(strRegKeyPath)
            ' A value that exists but holds an empty string is not Nothing, so it counts as
            ' existing.
            If objRegData Is Nothing Then
                regDoes_Key_Exist = False
            Else
                regDoes_Key_Exist = True
            End If
        Catch ex As Exception
            ' After the message the return value was never assigned, so the Boolean default False
            ' is returned, the same answer as for a missing value.
            MsgBox("Error on reg_Does_Key_Exists: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads one value from a subkey of usrKey and always returns a String, never Nothing: "" when
    ''' the value is absent or any step fails. As a side effect, a missing subkey is created and the
    ''' requested value is seeded with "", so reading a setting can write to the registry.
    ''' </summary>
    Private Function regQuery_A_Key(ByVal strRegKeyPath As String, ByVal strRegSubKey As String, usrKey As Microsoft.Win32.RegistryKey) As Object
        'This function will open a specific registry key and retrieve data
        Dim RegKey As RegistryKey = Nothing
        ' Holds the raw Object from GetValue. Its runtime type follows the stored registry kind,
        ' for example String for text and Integer for a DWORD.
        Dim RegData As Object = Nothing
        Dim strStepReached As String = ""
        regQuery_A_Key = Nothing

        Try
            ' strStepReached records the last step reached, so the error message shows where the read
            ' stopped.
            strStepReached = "REG1"
            ' OpenSubKey with only a path opens the key read-only, which is enough for GetValue.
            ' Writing happens only in the CreateSubKey branch below.
            RegKey = usrKey.OpenSubKey(strRegKeyPath)
            strStepReached = "REG2"
            ' On a first run the subkey is absent, so this branch creates it and seeds the
            ' requested value with "". The read below then returns "", and
            ' Get_Application_Registry_Data hands back "". Later reads find the subkey and skip
            ' this branch.
            If RegKey Is Nothing Then
                Try
                    strStepReached = "REG3"
                    ' usrKey is ByVal, so this reassignment only replaces the local reference; the
                    ' caller's root key is untouched. CreateSubKey returns the new key opened for
                    ' writing, which SetValue needs.
                    usrKey = usrKey.CreateSubKey(strRegKeyPath)
                    strStepReached = "REG4"
                    ' The seed happens only when the whole subkey was missing. If the subkey
                    ' exists but lacks this value, nothing is written and the result is "" from
                    ' the check below.
                    usrKey.SetValue(strRegSubKey, "")
                    strStepReached = "REG5"
                    ' From here RegKey is the writable key from CreateSubKey, so the later
                    ' GetValue and Close act on the key just created rather than on the root.
                    RegKey = usrKey
                Catch ex As Exception
                    strStepReached = "REG6"
                    MsgBox("Error at : " & strStepReached & "on Create_Key_Value: " & ex.Message & " on register: " & strRegSubKey)
                End Try
            End If
            ' If creating the subkey failed, RegKey is still Nothing here, so GetValue throws and
            ' the outer Catch reports step REG7 and returns "". The user then sees two message
            ' boxes for one read.
            strStepReached = "REG7"
            ' An expandable-string value comes back with its %VARIABLES% already expanded, because
            ' GetValue without options expands them.
            RegData = RegKey.GetValue(strRegSubKey)
            ' Closed at once: under Mono an open key keeps the values it first read, and another
            ' program's changes would not be seen.
            RegKey.Close()
            strStepReached = "REG8"
            If RegData Is Nothing Then
                regQuery_A_Key = ""
            Else
                strStepReached = "REG9"
                ' The conversion follows the stored kind. A DWORD written from an Integer, such as
                ' 5, comes back as "5". A multi-string or binary value cannot convert; that throws
                ' into the Catch and yields "".
                regQuery_A_Key = CType(RegData, String)
            End If
            ' Reaching REG10 means no step threw. The step name is used only by the message in the
            ' Catch.
            strStepReached = "REG10"
        Catch ex As Exception
            ' The message carries the last step, the path and the value name. For example, "Error
            ' at: REG9" points at a value whose stored kind cannot convert to String.
            MsgBox("Error at: " & strStepReached & ", on regQuery_A_Key: " & ex.Message & ", on strRegKeyPath: " & strRegKeyPath & ", Key: " & strRegSubKey)
            regQuery_A_Key = ""
        End Try
    End Function

    ''' <summary>
    ''' Creates the subkey if needed (CreateSubKey also opens an existing one for writing), then
    ''' stores varRegData under strRegSubKey. Failures are shown in a message box and not raised, so
    ''' callers cannot tell a failed write from a successful one.
    ''' </summary>
    Private Sub regCreate_Key_Value(ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByRef varRegData As Object, ByRef UserKey As Microsoft.Win32.RegistryKey)
        'This function will create a subkey if necessary, then Sets the Subkeys Data
        Try
            ' UserKey is ByRef, so a caller that passes its own variable gets it replaced by the
            ' subkey, which is closed before return. That same variable cannot be used for a
            ' second call.
            UserKey = UserKey.CreateSubKey(strRegKeyPath)
            ' SetValue picks the registry kind from the runtime type of varRegData. A String is
            ' stored as text and an Integer as a DWORD. Either reads back as text through
            ' regQuery_A_Key.
            UserKey.SetValue(strRegSubKey, varRegData)
            ' Closed at once, which also writes it through for the other programs.
            UserKey.Close()
        Catch ex As Exception
            ' Any failure ends here: no write access, or a value SetValue cannot store. A Nothing
            ' varRegData, for instance, makes SetValue throw ArgumentNullException, so
            ' Set_Registry_Data with Nothing writes nothing and shows this message. The subkey may
            ' already exist even though the value was not written.
            MsgBox("Error on Create_Key_Value: " & ex.Message & " on register: " & strRegSubKey)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a setting number to a value name under HKEY_CURRENT_USER\Software\123Sync2014 and
    ''' returns the stored text. The numbers must stay the same as in Set_Registry_Data, and a
    ''' number is never reused for another name, or stored settings would be read as the wrong
    ''' option. Empty, missing or unreadable values all come back as "".
    ''' </summary>
    Public Function Get_Application_Registry_Data(ByRef Data_Number As Object) As String
        Dim Query_Reg As String = ""
        ' Data_Number is an Object, so each Case is compared late-bound at run time.
        ' Retrieve_ACT_Version_Number, for example, passes 116 held in an Object variable.
        Select Case Data_Number
            Case 1
                ' Number 1 reads no registry value. It returns the per-user roaming application
                ' data folder with the program folder and a trailing backslash appended. The
                ' Workdir value written by Set_Registry_Data(1) is not read back here.
                Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\torvolio-Sync-2014\"
            ' Every case from here on differs only in the value name. The subkey and the
            ' HKEY_CURRENT_USER root are the same for all of them, so any of these reads can
            ' create the subkey, as regQuery_A_Key does on a first run.
            Case 2
                Query_Reg = regQuery_A_Key(PersonalCRM1, Index_Database, Registry.CurrentUser)
            Case 7
                Query_Reg = regQuery_A_Key(PersonalCRM1, Our_Home_Directory, Registry.CurrentUser)
            Case 10
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_ID_Accessed, Registry.CurrentUser)
            Case 11
                Query_Reg = regQuery_A_Key(PersonalCRM1, EnablePhoto, Registry.CurrentUser)
            Case 12
                Query_Reg = regQuery_A_Key(PersonalCRM1, EnablePhotoID, Registry.CurrentUser)
            Case 20
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn0, Registry.CurrentUser)
            Case 21
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn1, Registry.CurrentUser)
            Case 22
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn2, Registry.CurrentUser)
            Case 23
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncPreviewColumn3, Registry.CurrentUser)
            ' Numbers 30 to 36 are the background schedule values. Each returns its own text, so a
            ' time of day has to be rebuilt from 33 and 34 by the caller.
            Case 30
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncFreaquencyOption, Registry.CurrentUser)
            Case 31
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncExcludeWeekends, Registry.CurrentUser)
            Case 32
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncExcludeNightime, Registry.CurrentUser)
            Case 33
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncTimeOfDaySyncHours, Registry.CurrentUser)
            Case 34
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncTimeOfDaySyncMinutes, Registry.CurrentUser)
            Case 35
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncTimeDueDate, Registry.CurrentUser)
            Case 36
                Query_Reg = regQuery_A_Key(PersonalCRM1, SyncBckEnabled, Registry.CurrentUser)
            Case 40
                Query_Reg = regQuery_A_Key(PersonalCRM1, UseMapiTables, Registry.CurrentUser)
            Case 41
                Query_Reg = regQuery_A_Key(PersonalCRM1, Do_Not_Transfer_User_Defined_Properties, Registry.CurrentUser)
            Case 50
                Query_Reg = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_After_Sync, Registry.CurrentUser)
            Case 51
                Query_Reg = regQuery_A_Key(PersonalCRM1, Use_RDO_For_Contacts, Registry.CurrentUser)
            Case 52
                Query_Reg = regQuery_A_Key(PersonalCRM1, Double_Check_ACT_Deleted_Calendar, Registry.CurrentUser)
            Case 53
                Query_Reg = regQuery_A_Key(PersonalCRM1, Double_Check_ACT_Deleted_Tasks, Registry.CurrentUser)
            Case 54
                Query_Reg = regQuery_A_Key(PersonalCRM1, Use_Contact_Links, Registry.CurrentUser)
            Case 55
                Query_Reg = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_After_N_Syncs, Registry.CurrentUser)
            Case 56
                Query_Reg = regQuery_A_Key(PersonalCRM1, Run_Consistency_Checker_Current_N, Registry.CurrentUser)
            Case 59
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Update_From_Act, Registry.CurrentUser)
            Case 60
                Query_Reg = regQuery_A_Key(PersonalCRM1, ExchangePauseTimes, Registry.CurrentUser)
            Case 61
                Query_Reg = regQuery_A_Key(PersonalCRM1, UserBannerSetting, Registry.CurrentUser)
            Case 62
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Update, Registry.CurrentUser)
            Case 63
                Query_Reg = regQuery_A_Key(PersonalCRM1, CountryNumber, Registry.CurrentUser)
            ' Numbers 66 to 69 do not follow declaration order: 66 is the current counter, 67 the
            ' comparer, 68 the enabled switch and 69 the frequency counter.
            Case 66
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Current_Counter, Registry.CurrentUser)
            Case 67
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Exception_Comparer, Registry.CurrentUser)
            Case 68
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Enabled, Registry.CurrentUser)
            Case 69
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recurring_Events_Frequency_Counter, Registry.CurrentUser)
            Case 70
                Query_Reg = regQuery_A_Key(PersonalCRM1, LogDateIncrement, Registry.CurrentUser)
            ' Numbers 71 to 79 are the debug switches, with 78 between them. Setting 78 is the log
            ' location, not a switch.
            Case 71
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Login_And_Database, Registry.CurrentUser)
            Case 72
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Contacts_ACT_To_Outlook, Registry.CurrentUser)
            Case 73
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Contacts_Outlook_To_ACT, Registry.CurrentUser)
            Case 74
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Calendar_ACT_To_Outlook, Registry.CurrentUser)
            Case 75
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Calendar_Outlook_To_ACT, Registry.CurrentUser)
            Case 76
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Tasks_ACT_To_Outlook, Registry.CurrentUser)
            Case 77
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Tasks_Outlook_To_ACT, Registry.CurrentUser)
            Case 78
                Query_Reg = regQuery_A_Key(PersonalCRM1, LogLocation, Registry.CurrentUser)
            Case 79
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Force_Update, Registry.CurrentUser)
            ' The numbers are sparse, so a gap is a free number only if Set_Registry_Data also has
            ' no case there.
            Case 92
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Performance, Registry.CurrentUser)
            Case 100
                Query_Reg = regQuery_A_Key(PersonalCRM1, PerfomranceTracker, Registry.CurrentUser)
            Case 101
                Query_Reg = regQuery_A_Key(PersonalCRM1, TimeOffsetExchange, Registry.CurrentUser)
            Case 102
                Query_Reg = regQuery_A_Key(PersonalCRM1, TimeOffsetACT, Registry.CurrentUser)
            Case 103
                Query_Reg = regQuery_A_Key(PersonalCRM1, HTML_Body_Enhanced, Registry.CurrentUser)
            Case 104
                Query_Reg = regQuery_A_Key(PersonalCRM1, Email_Reintegration_Offset, Registry.CurrentUser)
            Case 110
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_User, Registry.CurrentUser)
            Case 111
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_User_Contacts, Registry.CurrentUser)
            Case 112
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_User_Calendar, Registry.CurrentUser)
            Case 113
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_User_Tasks, Registry.CurrentUser)
            Case 114
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Service_Timer, Registry.CurrentUser)
            ' Setting 116 is the version chosen by the user, as read by
            ' Retrieve_ACT_Version_Number.
            Case 116
                Query_Reg = regQuery_A_Key(PersonalCRM1, Sync_Exec, Registry.CurrentUser)
            Case 119
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Email, Registry.CurrentUser)
            Case 120
                Query_Reg = regQuery_A_Key(PersonalCRM1, Debug_Track_Activities_Headers, Registry.CurrentUser)
            ' Values come back in their text form. SetValue stores an Integer 1 as a DWORD, which
            ' reads back as "1", and stores a Boolean True as the string "True". Callers must
            ' compare against the form that was written.
            Case 200
                Query_Reg = regQuery_A_Key(PersonalCRM1, Stop_All_Sync, Registry.CurrentUser)
            Case 201
                Query_Reg = regQuery_A_Key(PersonalCRM1, Stop_Sync_For_This_User, Registry.CurrentUser)
            Case 202
                Query_Reg = regQuery_A_Key(PersonalCRM1, Run_Sync_From_System_Tray, Registry.CurrentUser)
            Case 300
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn1, Registry.CurrentUser)
            Case 301
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn2, Registry.CurrentUser)
            Case 302
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn3, Registry.CurrentUser)
            Case 303
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn4, Registry.CurrentUser)
            Case 304
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn5, Registry.CurrentUser)
            Case 305
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn6, Registry.CurrentUser)
            Case 306
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerTop, Registry.CurrentUser)
            Case 307
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerHeight, Registry.CurrentUser)
            Case 308
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerWidth, Registry.CurrentUser)
            Case 309
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookCalendarViewerColumn7, Registry.CurrentUser)
            Case 310
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn1, Registry.CurrentUser)
            Case 311
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn2, Registry.CurrentUser)
            Case 312
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn3, Registry.CurrentUser)
            Case 313
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn4, Registry.CurrentUser)
            Case 314
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn5, Registry.CurrentUser)
            Case 315
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn6, Registry.CurrentUser)
            Case 316
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerTop, Registry.CurrentUser)
            Case 317
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerHeight, Registry.CurrentUser)
            Case 318
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerWidth, Registry.CurrentUser)
            Case 319
                Query_Reg = regQuery_A_Key(PersonalCRM1, OutlookContactViewerColumn7, Registry.CurrentUser)
            Case 350
                Query_Reg = regQuery_A_Key(PersonalCRM1, Folder_Reset_Detection, Registry.CurrentUser)
            Case 351
                Query_Reg = regQuery_A_Key(PersonalCRM1, Folder_Reset_Detection_Delete_Percentage, Registry.CurrentUser)
            Case 355
                Query_Reg = regQuery_A_Key(PersonalCRM1, Disable_Integration_Check_On_Email_Integration, Registry.CurrentUser)
            Case 360
                Query_Reg = regQuery_A_Key(PersonalCRM1, Sync_ACT_When_Done, Registry.CurrentUser)
            Case 361
                Query_Reg = regQuery_A_Key(PersonalCRM1, Leave_Outlook_Open, Registry.CurrentUser)
            Case 362
                Query_Reg = regQuery_A_Key(PersonalCRM1, Sync_Exchange_Folder, Registry.CurrentUser)
            Case 370
                Query_Reg = regQuery_A_Key(PersonalCRM1, Check_Delete_Contacts_Mapi, Registry.CurrentUser)
            Case 371
                Query_Reg = regQuery_A_Key(PersonalCRM1, CHeck_Delete_Calendar_Mapi, Registry.CurrentUser)
            Case 372
                Query_Reg = regQuery_A_Key(PersonalCRM1, Use_Mapi_When_Processing_Email, Registry.CurrentUser)
            Case 373
                Query_Reg = regQuery_A_Key(PersonalCRM1, Enable_Outlook_Calendar_Dups, Registry.CurrentUser)
            Case 374
                Query_Reg = regQuery_A_Key(PersonalCRM1, Enable_Outlook_Contact_Dups, Registry.CurrentUser)
            ' A Date passed to Set_Registry_Data is stored through ToString under the current
            ' culture. Reading it back as text and parsing it needs that same culture.
            Case 400
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity, Registry.CurrentUser)
            Case 401
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity_Debug, Registry.CurrentUser)
            Case 402
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity_StartYear, Registry.CurrentUser)
            Case 403
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity_EndYear, Registry.CurrentUser)
            Case 404
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity_OccurDate, Registry.CurrentUser)
            Case 405
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Activity_Regarding, Registry.CurrentUser)
            Case 406
                Query_Reg = regQuery_A_Key(PersonalCRM1, Last_Contact_Name_Processed, Registry.CurrentUser)
            Case 407
                Query_Reg = regQuery_A_Key(PersonalCRM1, Disable_RTF_To_Text, Registry.CurrentUser)
            Case 450
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_RDO_Combo, Registry.CurrentUser)
            Case 451
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_ServerName, Registry.CurrentUser)
            Case 452
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Username, Registry.CurrentUser)
            Case 453
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_ServerUsername, Registry.CurrentUser)
            Case 454
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_ServerPassword, Registry.CurrentUser)
            Case 455
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred1_Enable, Registry.CurrentUser)
            Case 456
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred1_Server, Registry.CurrentUser)
            Case 457
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred1_Username, Registry.CurrentUser)
            Case 458
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred1_Password, Registry.CurrentUser)
            Case 459
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred2_Enable, Registry.CurrentUser)
            Case 460
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred2_Server, Registry.CurrentUser)
            Case 461
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred2_Username, Registry.CurrentUser)
            Case 462
                Query_Reg = regQuery_A_Key(PersonalCRM1, Exchange_Login_Tester_Cred2_Password, Registry.CurrentUser)
            ' Numbers 500 and 501 are the license reminder values and 510 is the log day limit.
            ' They return text, so a day count must be converted before arithmetic.
            Case 500
                Query_Reg = regQuery_A_Key(PersonalCRM1, License_Expiration_Reminded, Registry.CurrentUser)
            Case 501
                Query_Reg = regQuery_A_Key(PersonalCRM1, License_Activity_Reminder, Registry.CurrentUser)
            Case 510
                Query_Reg = regQuery_A_Key(PersonalCRM1, Max_Processing_Log_Days, Registry.CurrentUser)
            ' From 511 on the value names come from the String fields rather than constants; the
            ' lookup works the same way.
            Case 511
                Query_Reg = regQuery_A_Key(PersonalCRM1, Dup_Act_Calendar_Enabled, Registry.CurrentUser)
            Case 512
                Query_Reg = regQuery_A_Key(PersonalCRM1, Only_Create_Activities_When_User_Is_Organizer, Registry.CurrentUser)
            Case 513
                Query_Reg = regQuery_A_Key(PersonalCRM1, Use_Find_Instead_Of_Seek, Registry.CurrentUser)
            Case 520
                Query_Reg = regQuery_A_Key(PersonalCRM1, Act_Login_Timeout_Enabled, Registry.CurrentUser)
            Case 521
                Query_Reg = regQuery_A_Key(PersonalCRM1, Act_Login_Timeout_Value, Registry.CurrentUser)
            Case 525
                Query_Reg = regQuery_A_Key(PersonalCRM1, Access_Runtime_Version, Registry.CurrentUser)
            Case 530
                Query_Reg = regQuery_A_Key(PersonalCRM1, List_Act_Activities_Startdate, Registry.CurrentUser)
            Case 531
                Query_Reg = regQuery_A_Key(PersonalCRM1, List_Act_Activities_Enddate, Registry.CurrentUser)
            Case 532
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recur_Except_Date, Registry.CurrentUser)
            Case 533
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recur_Except_Subject, Registry.CurrentUser)
            Case 534
                Query_Reg = regQuery_A_Key(PersonalCRM1, Recur_Except_Type, Registry.CurrentUser)
            Case 540
                Query_Reg = regQuery_A_Key(PersonalCRM1, Email_Integration_Inbox_Offset, Registry.CurrentUser)
            Case 541
                Query_Reg = regQuery_A_Key(PersonalCRM1, Email_Integration_SentItems_Offset, Registry.CurrentUser)
            ' An unknown number shows a message and returns "", the same result as an empty
            ' setting, so callers cannot tell the two apart.
            Case Else
                ' Data_Number is joined into the message text, so an unmatched value such as 8
                ' shows "Get Registry 8 Failed.".
                MsgBox("Get Registry " & Data_Number & " Failed.")
        End Select
        Return Query_Reg
    End Function

    ''' <summary>
    ''' Writes strData under the value name mapped to Data_Number, creating
    ''' HKEY_CURRENT_USER\Software\123Sync2014 on first use. Numbers must match
    ''' Get_Application_Registry_Data. The stored kind depends on the runtime type of strData; see
    ''' regCreate_Key_Value.
    ''' </summary>
    Public Sub Set_Registry_Data(ByVal Data_Number As Integer, ByRef strData As Object)
        ' Declared as Object, matching the ByRef Object parameter of regCreate_Key_Value. Only
        ' case 37 uses it.
        Dim BackgroundManagerExePath As Object
        Select Case Data_Number
            Case 1
                ' Registry.CurrentUser is a shared read-only field, so VB passes a temporary copy
                ' to the ByRef UserKey parameter. The reassignment inside regCreate_Key_Value does
                ' not reach the shared root, which is why every case can pass it again.
                regCreate_Key_Value(PersonalCRM1, WorkDirectory, strData, Registry.CurrentUser)
            Case 2
                regCreate_Key_Value(PersonalCRM1, Index_Database, strData, Registry.CurrentUser)
            Case 7
                regCreate_Key_Value(PersonalCRM1, Our_Home_Directory, strData, Registry.CurrentUser)
            Case 10
                regCreate_Key_Value(PersonalCRM1, Last_ID_Accessed, strData, Registry.CurrentUser)
            Case 11
                regCreate_Key_Value(PersonalCRM1, EnablePhoto, strData, Registry.CurrentUser)
            Case 12
                regCreate_Key_Value(PersonalCRM1, EnablePhotoID, strData, Registry.CurrentUser)
            ' The stored kind follows the object passed in, so an Integer width becomes a DWORD
            ' and reads back as digits.
            Case 20
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn0, strData, Registry.CurrentUser)
            Case 21
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn1, strData, Registry.CurrentUser)
            Case 22
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn2, strData, Registry.CurrentUser)
            Case 23
                regCreate_Key_Value(PersonalCRM1, SyncPreviewColumn3, strData, Registry.CurrentUser)
            Case 30
                regCreate_Key_Value(PersonalCRM1, SyncFreaquencyOption, strData, Registry.CurrentUser)
            Case 31
                regCreate_Key_Value(PersonalCRM1, SyncExcludeWeekends, strData, Registry.CurrentUser)
            Case 32
                regCreate_Key_Value(PersonalCRM1, SyncExcludeNightime, strData, Registry.CurrentUser)
            Case 33
                regCreate_Key_Value(PersonalCRM1, SyncTimeOfDaySyncHours, strData, Registry.CurrentUser)
            Case 34
                regCreate_Key_Value(PersonalCRM1, SyncTimeOfDaySyncMinutes, strData, Registry.CurrentUser)
            Case 35
                regCreate_Key_Value(PersonalCRM1, SyncTimeDueDate, strData, Registry.CurrentUser)
            Case 36
                regCreate_Key_Value(PersonalCRM1, SyncBckEnabled, strData, Registry.CurrentUser)
            ' Number 37 ignores strData. It registers the background manager under the current
            ' user's Run key, so Windows starts it at each logon of this user.
            Case 37
                ' No separator is added, so Home_Directory must end with a backslash. For example,
                ' "C:\App\" gives "C:\App\torvolio-Sync-Background-Manager.exe".
                BackgroundManagerExePath = GlobalVariables.Home_Directory & "torvolio-Sync-Background-Manager.exe"
                ' Stored as text because the path is a String. This is the only write outside the
                ' PersonalCRM1 subkey, and Get_Application_Registry_Data has no case 37 to read it
                ' back.
                regCreate_Key_Value(Microsoft_Startup_Run_Register, BackgroundStartupRegister, BackgroundManagerExePath, Registry.CurrentUser)
            Case 40
                regCreate_Key_Value(PersonalCRM1, UseMapiTables, strData, Registry.CurrentUser)
            Case 41
                regCreate_Key_Value(PersonalCRM1, Do_Not_Transfer_User_Defined_Properties, strData, Registry.CurrentUser)
            Case 50
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_After_Sync, strData, Registry.CurrentUser)
            Case 51
                regCreate_Key_Value(PersonalCRM1, Use_RDO_For_Contacts, strData, Registry.CurrentUser)
            Case 52
                regCreate_Key_Value(PersonalCRM1, Double_Check_ACT_Deleted_Calendar, strData, Registry.CurrentUser)
            Case 53
                regCreate_Key_Value(PersonalCRM1, Double_Check_ACT_Deleted_Tasks, strData, Registry.CurrentUser)
            Case 54
                regCreate_Key_Value(PersonalCRM1, Use_Contact_Links, strData, Registry.CurrentUser)
            Case 55
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_After_N_Syncs, strData, Registry.CurrentUser)
            Case 56
                regCreate_Key_Value(PersonalCRM1, Run_Consistency_Checker_Current_N, strData, Registry.CurrentUser)
            Case 59
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Update_From_Act, strData, Registry.CurrentUser)
            Case 60
                regCreate_Key_Value(PersonalCRM1, ExchangePauseTimes, strData, Registry.CurrentUser)
            Case 61
                regCreate_Key_Value(PersonalCRM1, UserBannerSetting, strData, Registry.CurrentUser)
            Case 62
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Update, strData, Registry.CurrentUser)
            Case 63
                regCreate_Key_Value(PersonalCRM1, CountryNumber, strData, Registry.CurrentUser)
            Case 66
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Current_Counter, strData, Registry.CurrentUser)
            Case 67
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Exception_Comparer, strData, Registry.CurrentUser)
            Case 68
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Enabled, strData, Registry.CurrentUser)
            Case 69
                regCreate_Key_Value(PersonalCRM1, Recurring_Events_Frequency_Counter, strData, Registry.CurrentUser)
            Case 70
                regCreate_Key_Value(PersonalCRM1, LogDateIncrement, strData, Registry.CurrentUser)
            Case 71
                regCreate_Key_Value(PersonalCRM1, Debug_Login_And_Database, strData, Registry.CurrentUser)
            Case 72
                regCreate_Key_Value(PersonalCRM1, Debug_Contacts_ACT_To_Outlook, strData, Registry.CurrentUser)
            Case 73
                regCreate_Key_Value(PersonalCRM1, Debug_Contacts_Outlook_To_ACT, strData, Registry.CurrentUser)
            Case 74
                regCreate_Key_Value(PersonalCRM1, Debug_Calendar_ACT_To_Outlook, strData, Registry.CurrentUser)
            Case 75
                regCreate_Key_Value(PersonalCRM1, Debug_Calendar_Outlook_To_ACT, strData, Registry.CurrentUser)
            Case 76
                regCreate_Key_Value(PersonalCRM1, Debug_Tasks_ACT_To_Outlook, strData, Registry.CurrentUser)
            Case 77
                regCreate_Key_Value(PersonalCRM1, Debug_Tasks_Outlook_To_ACT, strData, Registry.CurrentUser)
            Case 78
                regCreate_Key_Value(PersonalCRM1, LogLocation, strData, Registry.CurrentUser)
            Case 79
                regCreate_Key_Value(PersonalCRM1, Debug_Force_Update, strData, Registry.CurrentUser)
            Case 92
                regCreate_Key_Value(PersonalCRM1, Debug_Performance, strData, Registry.CurrentUser)
            Case 100
                regCreate_Key_Value(PersonalCRM1, PerfomranceTracker, strData, Registry.CurrentUser)
            Case 101
                regCreate_Key_Value(PersonalCRM1, TimeOffsetExchange, strData, Registry.CurrentUser)
            Case 102
                regCreate_Key_Value(PersonalCRM1, TimeOffsetACT, strData, Registry.CurrentUser)
            Case 103
                regCreate_Key_Value(PersonalCRM1, HTML_Body_Enhanced, strData, Registry.CurrentUser)
            Case 104
                regCreate_Key_Value(PersonalCRM1, Email_Reintegration_Offset, strData, Registry.CurrentUser)
            Case 110
                regCreate_Key_Value(PersonalCRM1, Debug_User, strData, Registry.CurrentUser)
            Case 111
                regCreate_Key_Value(PersonalCRM1, Debug_User_Contacts, strData, Registry.CurrentUser)
            Case 112
                regCreate_Key_Value(PersonalCRM1, Debug_User_Calendar, strData, Registry.CurrentUser)
            Case 113
                regCreate_Key_Value(PersonalCRM1, Debug_User_Tasks, strData, Registry.CurrentUser)
            Case 114
                regCreate_Key_Value(PersonalCRM1, Debug_Service_Timer, strData, Registry.CurrentUser)
            Case 116
                regCreate_Key_Value(PersonalCRM1, Sync_Exec, strData, Registry.CurrentUser)
            Case 119
                regCreate_Key_Value(PersonalCRM1, Debug_Email, strData, Registry.CurrentUser)
            Case 120
                regCreate_Key_Value(PersonalCRM1, Debug_Track_Activities_Headers, strData, Registry.CurrentUser)
            ' Writing 200 or 201 changes only this user's values. Another process of the same user
            ' sees the change on its next read, because regQuery_A_Key opens the key afresh each
            ' time.
            Case 200
                regCreate_Key_Value(PersonalCRM1, Stop_All_Sync, strData, Registry.CurrentUser)
            Case 201
                regCreate_Key_Value(PersonalCRM1, Stop_Sync_For_This_User, strData, Registry.CurrentUser)
            Case 202
                regCreate_Key_Value(PersonalCRM1, Run_Sync_From_System_Tray, strData, Registry.CurrentUser)
            Case 300
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn1, strData, Registry.CurrentUser)
            Case 301
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn2, strData, Registry.CurrentUser)
            Case 302
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn3, strData, Registry.CurrentUser)
            Case 303
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn4, strData, Registry.CurrentUser)
            Case 304
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn5, strData, Registry.CurrentUser)
            Case 305
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn6, strData, Registry.CurrentUser)
            Case 306
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerTop, strData, Registry.CurrentUser)
            Case 307
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerHeight, strData, Registry.CurrentUser)
            Case 308
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerWidth, strData, Registry.CurrentUser)
            Case 309
                regCreate_Key_Value(PersonalCRM1, OutlookCalendarViewerColumn7, strData, Registry.CurrentUser)
            Case 310
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn1, strData, Registry.CurrentUser)
            Case 311
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn2, strData, Registry.CurrentUser)
            Case 312
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn3, strData, Registry.CurrentUser)
            Case 313
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn4, strData, Registry.CurrentUser)
            Case 314
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn5, strData, Registry.CurrentUser)
            Case 315
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn6, strData, Registry.CurrentUser)
            Case 316
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerTop, strData, Registry.CurrentUser)
            Case 317
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerHeight, strData, Registry.CurrentUser)
            Case 318
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerWidth, strData, Registry.CurrentUser)
            Case 319
                regCreate_Key_Value(PersonalCRM1, OutlookContactViewerColumn7, strData, Registry.CurrentUser)
            Case 350
                regCreate_Key_Value(PersonalCRM1, Folder_Reset_Detection, strData, Registry.CurrentUser)
            Case 351
                regCreate_Key_Value(PersonalCRM1, Folder_Reset_Detection_Delete_Percentage, strData, Registry.CurrentUser)
            Case 355
                regCreate_Key_Value(PersonalCRM1, Disable_Integration_Check_On_Email_Integration, strData, Registry.CurrentUser)
            Case 360
                regCreate_Key_Value(PersonalCRM1, Sync_ACT_When_Done, strData, Registry.CurrentUser)
            Case 361
                regCreate_Key_Value(PersonalCRM1, Leave_Outlook_Open, strData, Registry.CurrentUser)
            Case 362
                regCreate_Key_Value(PersonalCRM1, Sync_Exchange_Folder, strData, Registry.CurrentUser)
            Case 370
                regCreate_Key_Value(PersonalCRM1, Check_Delete_Contacts_Mapi, strData, Registry.CurrentUser)
            Case 371
                regCreate_Key_Value(PersonalCRM1, CHeck_Delete_Calendar_Mapi, strData, Registry.CurrentUser)
            Case 372
                regCreate_Key_Value(PersonalCRM1, Use_Mapi_When_Processing_Email, strData, Registry.CurrentUser)
            Case 373
                regCreate_Key_Value(PersonalCRM1, Enable_Outlook_Calendar_Dups, strData, Registry.CurrentUser)
            Case 374
                regCreate_Key_Value(PersonalCRM1, Enable_Outlook_Contact_Dups, strData, Registry.CurrentUser)
            Case 400
                regCreate_Key_Value(PersonalCRM1, Last_Activity, strData, Registry.CurrentUser)
            Case 401
                regCreate_Key_Value(PersonalCRM1, Last_Activity_Debug, strData, Registry.CurrentUser)
            Case 402
                regCreate_Key_Value(PersonalCRM1, Last_Activity_StartYear, strData, Registry.CurrentUser)
            Case 403
                regCreate_Key_Value(PersonalCRM1, Last_Activity_EndYear, strData, Registry.CurrentUser)
            Case 404
                regCreate_Key_Value(PersonalCRM1, Last_Activity_OccurDate, strData, Registry.CurrentUser)
            Case 405
                regCreate_Key_Value(PersonalCRM1, Last_Activity_Regarding, strData, Registry.CurrentUser)
            Case 406
                regCreate_Key_Value(PersonalCRM1, Last_Contact_Name_Processed, strData, Registry.CurrentUser)
            Case 407
                regCreate_Key_Value(PersonalCRM1, Disable_RTF_To_Text, strData, Registry.CurrentUser)
            Case 450
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_RDO_Combo, strData, Registry.CurrentUser)
            Case 451
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_ServerName, strData, Registry.CurrentUser)
            Case 452
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Username, strData, Registry.CurrentUser)
            Case 453
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_ServerUsername, strData, Registry.CurrentUser)
            Case 454
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_ServerPassword, strData, Registry.CurrentUser)
            Case 455
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred1_Enable, strData, Registry.CurrentUser)
            Case 456
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred1_Server, strData, Registry.CurrentUser)
            Case 457
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred1_Username, strData, Registry.CurrentUser)
            Case 458
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred1_Password, strData, Registry.CurrentUser)
            Case 459
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred2_Enable, strData, Registry.CurrentUser)
            Case 460
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred2_Server, strData, Registry.CurrentUser)
            Case 461
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred2_Username, strData, Registry.CurrentUser)
            Case 462
                regCreate_Key_Value(PersonalCRM1, Exchange_Login_Tester_Cred2_Password, strData, Registry.CurrentUser)
            Case 500
                regCreate_Key_Value(PersonalCRM1, License_Expiration_Reminded, strData, Registry.CurrentUser)
            Case 501
                regCreate_Key_Value(PersonalCRM1, License_Activity_Reminder, strData, Registry.CurrentUser)
            Case 510
                regCreate_Key_Value(PersonalCRM1, Max_Processing_Log_Days, strData, Registry.CurrentUser)
            Case 511
                regCreate_Key_Value(PersonalCRM1, Dup_Act_Calendar_Enabled, strData, Registry.CurrentUser)
            Case 512
                regCreate_Key_Value(PersonalCRM1, Only_Create_Activities_When_User_Is_Organizer, strData, Registry.CurrentUser)
            Case 513
                regCreate_Key_Value(PersonalCRM1, Use_Find_Instead_Of_Seek, strData, Registry.CurrentUser)
            Case 520
                regCreate_Key_Value(PersonalCRM1, Act_Login_Timeout_Enabled, strData, Registry.CurrentUser)
            Case 521
                regCreate_Key_Value(PersonalCRM1, Act_Login_Timeout_Value, strData, Registry.CurrentUser)
            Case 525
                regCreate_Key_Value(PersonalCRM1, Access_Runtime_Version, strData, Registry.CurrentUser)
            Case 530
                regCreate_Key_Value(PersonalCRM1, List_Act_Activities_Startdate, strData, Registry.CurrentUser)
            Case 531
                regCreate_Key_Value(PersonalCRM1, List_Act_Activities_Enddate, strData, Registry.CurrentUser)
            Case 532
                regCreate_Key_Value(PersonalCRM1, Recur_Except_Date, strData, Registry.CurrentUser)
            Case 533
                regCreate_Key_Value(PersonalCRM1, Recur_Except_Subject, strData, Registry.CurrentUser)
            Case 534
                regCreate_Key_Value(PersonalCRM1, Recur_Except_Type, strData, Registry.CurrentUser)
            Case 540
                regCreate_Key_Value(PersonalCRM1, Email_Integration_Inbox_Offset, strData, Registry.CurrentUser)
            Case 541
                regCreate_Key_Value(PersonalCRM1, Email_Integration_SentItems_Offset, strData, Registry.CurrentUser)
            ' An unknown number writes nothing and only shows a message.
            Case Else
                ' The two maps differ in coverage: 37 exists only here, so
                ' Get_Application_Registry_Data(37) lands in its own Case Else.
                MsgBox("Set Registry " & Data_Number & " Failed.")
        End Select
    End Sub

    ''' <summary>
    ''' Reads the contact manager's last applied update version from HKEY_LOCAL_MACHINE. The result
    ''' has three shapes: the stored text, "" when the key exists without the value, or "0" when the
    ''' read fails.
    ''' </summary>
    Public Function Get_ACT_Version_Number() As String
        'This function is used to pull ACT's last applied update version from the Registry
        Dim Act_Version_Path As String = "SOFTWARE\ACT\Act7Updater"
        Dim Root_Reg As RegistryKey
        Dim Query_Reg As Object
        Dim RegObj As RegistryKey = Nothing

        ' Only read access is requested, since OpenSubKey below is called without the writable
        ' flag.
        Root_Reg = Registry.LocalMachine
        Try
            ' OpenSubKey returns Nothing when the key is absent, so the next line throws and the
            ' Catch returns "0". A missing install therefore reads as "0", not "".
            RegObj = Root_Reg.OpenSubKey(Act_Version_Path)
            Query_Reg = RegObj.GetValue("LastAppliedUpdateVersion")
            ' A Return inside Try still runs Finally, so the key is closed on this path too.
            If Query_Reg Is Nothing Then Return ""
            ' Assigning the Object to the String result converts it late-bound. A DWORD 5 becomes
            ' "5", while a multi-string value throws inside the Try, and the Catch turns that into
            ' "0".
            Get_ACT_Version_Number = Query_Reg
        Catch ex As Exception
            ' The numeric 0 is converted to the String return type, so callers receive "0".
            Get_ACT_Version_Number = 0
        Finally
            ' RegObj stays Nothing when the key is missing, so this check keeps Finally from
            ' throwing over the "0" result.
            If RegObj IsNot Nothing Then RegObj.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the version chosen by the user, which is stored under setting number 116 (SyncExec),
    ''' not the version found by Get_ACT_Version_Number. Returns "" and tells the user where to set
    ''' it when nothing is stored.
    ''' </summary>
    Public Function Retrieve_ACT_Version_Number() As String
        'This function tries to find the ACT Version Number in the Registry...
        Dim Act_Version As String = ""
        '
        'First, let's look in the Registry
        '
        Dim Version_Reg As Object = 116
        ' If the registry read itself fails, the getter shows its own message first. This function
        ' then shows a second one, since a failed read also yields "".
        Act_Version = Get_Application_Registry_Data(Version_Reg)
        ' A never-set value comes back as "" from the registry read, so length 0 covers both a
        ' missing and an empty setting.
        If Len(Act_Version) = 0 Then
            MsgBox("Cannot find Act! Version to use. Please set the Act! version using the Tools->Advanced->Tools->Set Act! Version option")
            Act_Version = ""
        End If
        Return Act_Version
    End Function
    ''' <summary>
    ''' True when any process on this machine has the given name, whichever user or session owns it.
    ''' The name is the process name without the ".exe" extension.
    ''' </summary>
    Public Function Is_Sync_Running_In_Background(ByVal strSyncExecutableName As String) As Boolean
        'This function will search the task manager to see if the Sync program is already running
        Dim proc() As Process
        ' Processes_Named is not inside a Try, so an exception from process enumeration reaches
        ' the caller instead of producing False.
        Is_Sync_Running_In_Background = False
        ' If the calling program has this same name, it finds itself, and the result is always
        ' True.
        proc = Processes_Named(strSyncExecutableName)
        ' GetProcessesByName returns an empty array when nothing matches, and UBound of an empty
        ' array is -1, so only one or more matches give True.
        If UBound(proc) >= 0 Then
            Is_Sync_Running_In_Background = True
        Else
            Is_Sync_Running_In_Background = False
        End If
    End Function
    ''' <summary>
    ''' The processes of this name, as GetProcessesByName finds them. Mono names every program it
    ''' runs after the runtime, so there a program is also found by the "name.exe" its command line runs.
    ''' </summary>
    Public Function Processes_Named(ByVal strProcessName As String) As Process()
        ' Each process is tested by Is_Named, which catches its own errors, so one unreadable
        ' process just drops out of the list. ToArray of no matches gives a zero-length array,
        ' whose upper bound of -1 Is_Sync_Running_In_Background checks.
        Return Process.GetProcesses().Where(Function(p) Is_Named(p, strProcessName)).ToArray()
    End Function

    ''' <summary>
    ''' True when the process name equals strProcessName. Failing that, it is True when the first
    ''' command-line argument ending in ".exe" has the file name strProcessName plus ".exe".
    ''' </summary>
    Private Function Is_Named(ByVal oProcess As Process, ByVal strProcessName As String) As Boolean
        Try
            ' On Windows ProcessName has no extension, so "Sync" matches a running Sync.exe here
            ' and the /proc check is never reached for it.
            If oProcess.ProcessName = strProcessName Then Return True
            ' /proc/<id>/cmdline exists only on Linux-like systems; elsewhere ReadAllText throws
            ' and the Catch returns False. The file separates arguments with NUL. For the
            ' arguments "runtime", "/opt/app/Sync.exe" and "-x", the split gives those three plus
            ' a trailing empty string, First picks "/opt/app/Sync.exe", and GetFileName yields
            ' "Sync.exe", equal to "Sync" & ".exe". Backslashes become slashes first, so
            ' C:\App\Sync.exe also reduces to Sync.exe. EndsWith is case-sensitive, so ".EXE" does
            ' not count.
            Return Path.GetFileName(File.ReadAllText("/proc/" & oProcess.Id & "/cmdline").Split(ChrW(0)).First(Function(a) a.EndsWith(".exe")).Replace("\", "/")) = strProcessName & ".exe"
        Catch ex As Exception
            ' A program that ended meanwhile, or one that runs no .exe.
            Return False
        End Try
    End Function
End Module
