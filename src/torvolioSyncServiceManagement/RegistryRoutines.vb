Module RegistryRoutines

#Region "System Routines"
    ''' <summary>
    ''' Pass HWND_TOPMOST or HWND_NOTOPMOST as hWndInsertAfter, together with SWP_NOSIZE Or
    ''' SWP_NOMOVE, so that only the z-order changes.
    ''' </summary>
    Private Const HWND_TOPMOST As Short = -1
    Private Const HWND_NOTOPMOST As Short = -2
    Private Const SWP_NOSIZE As Short = &H1
    Private Const SWP_NOMOVE As Short = &H2

    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
#End Region

    'Needed for Registry Database Calls

    Private m_lngRetVal As Integer         'Generic return value
    'Registry API Value Types
    Private Const REG_NONE As Integer = (0) 'No value type
    Private Const REG_SZ As Integer = (1) 'Unicode nul terminated string
    Private Const REG_EXPAND_SZ As Integer = (2) 'Unicode nul terminated, system expanded string
    Private Const REG_BINARY As Integer = (3) 'Free form binary
    Private Const REG_DWORD As Integer = (4) '32-bit number
    ''' <summary>
    ''' This has the same value as REG_DWORD, so the two cannot appear as separate cases in one
    ''' Select Case.
    ''' </summary>
    Private Const REG_DWORD_LITTLE_ENDIAN As Integer = (4) '32-bit number (same as REG_DWORD)
    Private Const REG_DWORD_BIG_ENDIAN As Integer = (5) '32-bit number
    Private Const REG_LINK As Integer = (6) 'Symbolic link to another key
    Private Const REG_MULTI_SZ As Integer = (7) 'Multiple Unicode nul terminated strings
    Private Const REG_RESOURCE_LIST As Integer = (8) 'Resource list in the resource map
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = (9) 'Resource list in the hardware description
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = (10)

    'Registry Access Rights
    Private Const KEY_QUERY_VALUE As Integer = (1)
    Private Const KEY_SET_VALUE As Integer = (2)
    Private Const KEY_CREATE_SUB_KEY As Integer = (4)
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = (8)
    Private Const KEY_NOTIFY As Integer = (16)
    Private Const KEY_CREATE_LINK As Integer = (32)
    ''' <summary>
    ''' 63 is the OR of the six rights above: 1+2+4+8+16+32.
    ''' </summary>
    Private Const KEY_ALL_ACCESS As Integer = (63)

    '*****************************************************************
    '
    ' Define Global Registry Hives
    '
    '*****************************************************************

    Public Const HKEY_CLASSES_ROOT As Integer = (&H80000000)
    Public Const HKEY_CURRENT_USER As Integer = (&H80000001)
    Public Const HKEY_LOCAL_MACHINE As Integer = (&H80000002)
    Public Const HKEY_USERS As Integer = (&H80000003)
    Public Const HKEY_PERFORMANCE_DATA As Integer = (&H80000004)
    Public Const HKEY_CURRENT_CONFIG As Integer = (&H80000005)
    Public Const HKEY_DYN_DATA As Integer = (&H80000006)

    Private Const ERROR_SUCCESS As Integer = (0)
    Private Const ERROR_ACCESS_DENIED As Integer = (5)
    Private Const ERROR_NO_MORE_ITEMS As Integer = (259)


    '-----------------------------------------------------------------------
    ' The following is the release number of this sync program's release.
    '-----------------------------------------------------------------------
    Public Const Sync_Release_Number As String = "2014"


    '------------------------------------------------------------------------
    ' The following Constants store the registry folder names for each
    ' option and/or data stored in the registry.
    '------------------------------------------------------------------------


    Private Const PersonalCRM1 As String = "Software\123Sync2014"
    Private Const Our_Home_Directory As String = "HomeDir"

    Private Const Our_Backgrnd_Proc_Flg As String = "Our_Backgrnd_Proc_Flg"


    Private Const SyncFreaquencyOption As String = "SyncFrequency"
    Private Const SyncExcludeWeekends As String = "SyncExcludeWeekends"
    Private Const SyncExcludeNightime As String = "SyncExcludeNights"
    Private Const SyncTimeOfDaySyncHours As String = "SyncTimeOfDayHours"
    Private Const SyncTimeOfDaySyncMinutes As String = "SyncTimeOfDayMinutes"
    Private Const SyncTimeDueDate As String = "SyncTimeDueDate"
    Private Const SyncBckEnabled As String = "SyncBckEnabled"
    Private Const WorkDirectory As String = "Workdir"
    Private Const SyncExec As String = "SyncExec"

    Private Const Stop_All_Sync As String = "StopSync"
    Private Const Stop_Sync_For_This_User As String = "StopSyncForThisUser"

    Private Const Debug_Login_And_Database As String = "DBG_Login_And_Database"
    Private Const Debug_Force_Update As String = "DBG_Force_Update"
    Private Const Debug_Contacts_ACT_To_Outlook As String = "DBG_Contacts_ACT_To_Outlook"
    Private Const Debug_Contacts_Outlook_To_ACT As String = "DBG_Contacts_Outlook_to_ACT"
    Private Const Debug_Calendar_ACT_To_Outlook As String = "DBG_Calendar_ACT_To_Outlook"
    Private Const Debug_Calendar_Outlook_To_ACT As String = "DBG_Calendar_Outlook_To_ACT"
    Private Const Debug_Tasks_ACT_To_Outlook As String = "DBG_Tasks_ACT_To_Outlook"
    Private Const Debug_Tasks_Outlook_To_ACT As String = "DBG_Tasks_Outlook_To_ACT"
    Private Const Debug_User As String = "DBG_User"
    Private Const Debug_User_Contacts As String = "DBG_User_Contacts"
    Private Const Debug_User_Calendar As String = "DBG_User_Calendar"
    Private Const Debug_User_Tasks As String = "DBG_User_Tasks"
    Private Const Debug_Service_Timer As String = "DBG_Service_Timer"
    Private Const Hung_Process_Checked As String = "Hung_Process_Enabled"
    Private Const Hung_Process_Timer As String = "Hung_Process_Timer"

    Private Const REG_OPTION_NON_VOLATILE As Integer = (0) 'Key is preserved
    Private Const REG_OPTION_VOLATILE As Integer = (1) 'Key is not preserved


    '****************************************************************************

    '--
    '-- This routine checks that a key value within a key Exists
    '--
    Public Function regDoes_Key_Exist(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal UserKey As Microsoft.Win32.RegistryKey) As Boolean

        Dim keyData As Object
        Try
            ' This reads a value named strRegKeyPath directly under UserKey, not a subkey. If it
            ' throws, the result stays at the Boolean default of False after the message.
            keyData = UserKey.GetValue(strRegKeyPath)
            If keyData Is Nothing Then
                regDoes_Key_Exist = False
            Else
                regDoes_Key_Exist = True
            End If
        Catch ex As Exception
            MsgBox("Error on reg_Does_Key_Exists: " & ex.Message)
        End Try
    End Function

    '--
    '-- This routine queries a key value within a key
    '--
    Public Function regQuery_A_Key(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByVal UserKey As Microsoft.Win32.RegistryKey) As Object
        Dim varKeyData As Object
        Dim CurKey As Microsoft.Win32.RegistryKey
        Try
            ' OpenSubKey returns Nothing when the path is absent, so GetValue then throws. The
            ' catch shows a message and returns "". A missing key and a missing value both return
            ' "", but only the missing key shows a message.
            CurKey = UserKey.OpenSubKey(strRegKeyPath)
            varKeyData = CurKey.GetValue(strRegSubKey)
            ' Closed at once: under Mono an open key keeps the values it first read, and another
            ' program's changes would not be seen.
            CurKey.Close()
            If varKeyData Is Nothing Then
                regQuery_A_Key = ""
            Else
                ' A DWORD value comes back as its decimal digits, so numbers written by
                ' Set_Registry_Data read back as strings.
                regQuery_A_Key = CStr(varKeyData)
            End If
        Catch ex As Exception
            MsgBox("Error on regQuery_A_Key: " & ex.Message)
            regQuery_A_Key = ""
        End Try
    End Function


    '--
    '-- This function creates a key in an open Registry key and gives it
    '-- a default value.
    '--
    Public Sub regCreate_Key_Value(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByRef varRegData As Object, ByVal UserKey As Microsoft.Win32.RegistryKey)
        Try
            ' CreateSubKey opens the path if it exists or creates it, and returns a writable key.
            ' Reassigning the ByVal parameter does not change the caller's key.
            UserKey = UserKey.CreateSubKey(strRegKeyPath)
            ' SetValue picks the registry kind from the runtime type of varRegData. An Integer is
            ' stored as a DWORD and a String as a string, so the caller's type decides how the
            ' value is stored.
            UserKey.SetValue(strRegSubKey, varRegData)
            ' Closed at once, which also writes it through for the other programs.
            UserKey.Close()
        Catch ex As Exception
            ' Errors are shown here and never raised, so callers cannot tell whether the write
            ' happened.
            MsgBox("Error on Create_Key_Value: " & ex.Message)
        End Try
    End Sub

    '*****************************************************************************
    '
    'The following function(s) handles all of the Types of methods
    'of accessing the various registry data for both Debuging and
    'Standard Sync Methods
    '
    '*****************************************************************************

    Public Function Get_Application_Registry_Data(ByRef Data_Number) As Object
        Dim lngRootKey As Integer = HKEY_CURRENT_USER
        ' This default is what unknown codes return after the Case Else message.
        Get_Application_Registry_Data = ""
        ' The hive actually used comes from the RegistryKey passed in each case. Every value lives
        ' under the same PersonalCRM1 path. These codes must match the ones in Set_Registry_Data.
        ' Codes 200 and 201 have no case here, so reading them falls to Case Else.
        Select Case Data_Number
            Case 0
                ' Our Sync Home Values
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Our_Home_Directory, Microsoft.Win32.Registry.LocalMachine)
            Case 1
                ' Last Background processing indicator
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Our_Backgrnd_Proc_Flg, Microsoft.Win32.Registry.CurrentUser)
            Case 2
                ' Our Sync Frequency Options
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncFreaquencyOption, Microsoft.Win32.Registry.CurrentUser)
            Case 3
                ' Our if we wish to exclude Weekends on Sync Process
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncExcludeWeekends, Microsoft.Win32.Registry.CurrentUser)
            Case 4
                ' Our if we wish to Exclude Nightimes on Sync Process
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncExcludeNightime, Microsoft.Win32.Registry.CurrentUser)
            Case 6
                ' Our if we wish to exclude Due Dates at Midnight on Sync Process
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeDueDate, Microsoft.Win32.Registry.CurrentUser)
            Case 5
                ' Our hour of day to do the once daily sync process
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncHours, Microsoft.Win32.Registry.CurrentUser)
            Case 7
                ' Our time of day to do the once daily sync process
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncMinutes, Microsoft.Win32.Registry.CurrentUser)
            Case 10
                ' Our backup enabled
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncBckEnabled, Microsoft.Win32.Registry.CurrentUser)
            Case 11
                ' Our Current Sync Working Directory
                Get_Application_Registry_Data = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\torvolio-Sync-2014\"
            Case 71
                ' Our We wish to see debug data on Login and Database 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Login_And_Database, Microsoft.Win32.Registry.CurrentUser)
            Case 72
                ' Our We wish to see debug data on Contacts from ACT to Outlook 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Contacts_ACT_To_Outlook, Microsoft.Win32.Registry.CurrentUser)
            Case 73
                ' Our We wish to see debug data on Contacts from Outlook To ACT
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Contacts_Outlook_To_ACT, Microsoft.Win32.Registry.CurrentUser)
            Case 74
                ' Our We wish to see debug data on Calendar from ACT to Outlook 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Calendar_ACT_To_Outlook, Microsoft.Win32.Registry.CurrentUser)
            Case 75
                ' Our We wish to see debug data on Calendar from Outlook To ACT 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Calendar_Outlook_To_ACT, Microsoft.Win32.Registry.CurrentUser)
            Case 76
                ' Our We wish to see debug data on Tasks from ACT to Outlook 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Tasks_ACT_To_Outlook, Microsoft.Win32.Registry.CurrentUser)
            Case 77
                ' Our We wish to see debug data on Tasks from Outlook to ACT 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Tasks_Outlook_To_ACT, Microsoft.Win32.Registry.CurrentUser)
            Case 79
                ' Our we wish to force an update for everyone on next pass. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Force_Update, Microsoft.Win32.Registry.CurrentUser)
            Case 110
                ' Our we wish to force an update for a particular user. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_User, Microsoft.Win32.Registry.CurrentUser)
            Case 111
                ' Our we wish to force an update for a particular user in contacts. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_User_Contacts, Microsoft.Win32.Registry.CurrentUser)
            Case 112
                ' Our we wish to force an update for a particular user in calendar. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_User_Calendar, Microsoft.Win32.Registry.CurrentUser)
            Case 113
                ' Our we wish to force an update for a particular user in tasks. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_User_Tasks, Microsoft.Win32.Registry.CurrentUser)
            Case 114
                ' Our we wish to force an update for a particular service timer. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Debug_Service_Timer, Microsoft.Win32.Registry.CurrentUser)
            Case 116
                ' Our Current Sync Execute string
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncExec, Microsoft.Win32.Registry.CurrentUser)
            Case 500
                ' Our we wish to see if we monitor a hung sync process. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Hung_Process_Checked, Microsoft.Win32.Registry.CurrentUser)
            Case 501
                ' Our we wish to set the timer for a hung process. 
                Get_Application_Registry_Data = regQuery_A_Key(lngRootKey, PersonalCRM1, Hung_Process_Timer, Microsoft.Win32.Registry.CurrentUser)

            Case Else
                ' Codes 8, 9, 78 and others between the listed numbers have no setting and end up
                ' here.
                MsgBox("Get Registry " & Data_Number & " Failed.")
        End Select
    End Function

    '************************************************************************
    ' This function is used to set the registry key data.
    '
    Public Sub Set_Registry_Data(ByRef Data_Number, ByRef strData)
        Dim lngRootKey As Integer = HKEY_CURRENT_USER

        Select Case Data_Number
            Case 0


                ' Our Sync Home Values

                regCreate_Key_Value(lngRootKey, PersonalCRM1, Our_Home_Directory, strData, Microsoft.Win32.Registry.LocalMachine)

            Case 1

                ' Our Backgrnd_Proc_Flg 

                regCreate_Key_Value(lngRootKey, PersonalCRM1, Our_Backgrnd_Proc_Flg, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 2

                ' Our Sync Frequency Option 

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncFreaquencyOption, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 3

                ' Our if we wish to exclude Weekends on Sync Process

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncExcludeWeekends, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 4

                ' Our if we wish to exclude Nightimes on Sync Process

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncExcludeNightime, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 6

                ' Our if we wish to exclude Due Dates at Midnight on Sync Process


                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeDueDate, strData, Microsoft.Win32.Registry.CurrentUser)


            Case 5

                ' Our hour of day to start the once daily sync.

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncHours, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 7

                ' Our if we wish start once daily sync at this time. 

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncMinutes, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 10

                ' Our backup enabled

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncBckEnabled, strData, Microsoft.Win32.Registry.CurrentUser)

            Case 11

                ' Our Sync Working Directory

                regCreate_Key_Value(lngRootKey, PersonalCRM1, WorkDirectory, strData, Microsoft.Win32.Registry.CurrentUser)


            Case 71
                ' Our We wish to see debug data on Login and Database 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Login_And_Database, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 72
                ' Our We wish to see debug data on Contacts from ACT to Outlook 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Contacts_ACT_To_Outlook, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 73
                ' Our We wish to see debug data on Contacts from Outlook To ACT
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Contacts_Outlook_To_ACT, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 74
                ' Our We wish to see debug data on Calendar from ACT to Outlook 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Calendar_ACT_To_Outlook, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 75
                ' Our We wish to see debug data on Calendar from Outlook To ACT 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Calendar_Outlook_To_ACT, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 76
                ' Our We wish to see debug data on Tasks from ACT to Outlook 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Tasks_ACT_To_Outlook, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 77
                ' Our We wish to see debug data on Tasks from Outlook to ACT 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Tasks_Outlook_To_ACT, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 79
                ' Our we wish to force an update for everyone on next pass. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Force_Update, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 110
                ' Our we wish to force an update for a particular user. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_User, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 111
                ' Our we wish to force an update for a particular user in contacts. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_User_Contacts, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 112
                ' Our we wish to force an update for a particular user in calendar. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_User_Calendar, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 113
                ' Our we wish to force an update for a particular user in tasks. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_User_Tasks, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 114
                ' Our we wish to force an update for a particular service timer. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Debug_Service_Timer, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 116
                ' Our Sync Execute Command 

                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncExec, strData, Microsoft.Win32.Registry.CurrentUser)
            ' Codes 200 and 201 can only be written here. Get_Application_Registry_Data has no
            ' case to read them back.
            Case 200
                ' Our if we wish to stop all SYNC Activity 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Stop_All_Sync, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 201
                ' Our if we wish to stop all SYNC Activity for a specific user
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Stop_Sync_For_This_User, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 500
                ' Our we wish to see if we monitor a hung sync process. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Hung_Process_Checked, strData, Microsoft.Win32.Registry.CurrentUser)
            Case 501
                ' Our we wish to set the timer for a hung process. 
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Hung_Process_Timer, strData, Microsoft.Win32.Registry.CurrentUser)

            Case Else
                ' The message names the code that was passed so an unknown number can be traced
                ' back to its caller.
                MsgBox("Set Registry " & Data_Number & " Failed.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the version as a string: the stored text, "0" or "-1".
    ''' </summary>
    Public Function Get_ACT_Version_Number() As String
        'This function will return the current version number of ACT 7.

        Dim strWhatBuild As String
        Dim keyData As Object
        Dim CurKey As Microsoft.Win32.RegistryKey
        ' The value is read from the local machine hive, so it is the same for every user. A
        ' missing key makes OpenSubKey return Nothing and the next call throw, which gives "-1". A
        ' key with no LastAppliedUpdateVersion value gives "0". Callers can tell the two apart.
        Dim baseKey As String = "SOFTWARE\ACT\Act7Updater"
        Dim thisKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Try
            CurKey = thisKey.OpenSubKey(baseKey)
            keyData = CurKey.GetValue("LastAppliedUpdateVersion")
            CurKey.Close()
            If keyData Is Nothing Then
                strWhatBuild = "0"
            Else
                strWhatBuild = CStr(keyData)
            End If
        Catch ex As Exception
            strWhatBuild = "-1"
        End Try
        Get_ACT_Version_Number = strWhatBuild
    End Function
End Module
