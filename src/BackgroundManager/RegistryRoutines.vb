Imports Microsoft.Win32
Module RegistryRoutines

    ''' <summary>
    ''' Win32 call that changes a window's z-order. With SWP_NOSIZE and SWP_NOMOVE combined in
    ''' wFlags (1 Or 2 = 3), only the stacking changes, and hWndInsertAfter takes HWND_TOPMOST or
    ''' HWND_NOTOPMOST.
    ''' </summary>
    Declare Function SetWindowPos Lib "user32" _
    (ByVal hwnd As Integer, _
     ByVal hWndInsertAfter As Integer, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal cx As Integer, _
     ByVal cy As Integer, _
     ByVal wFlags As Integer) As Integer


    Const HWND_TOPMOST As Short = -1
    Const HWND_NOTOPMOST As Short = -2
    Const SWP_NOSIZE As Short = 1
    Const SWP_NOMOVE As Short = 2

    'the above constants control whether the window is atop or
    'behind all other windows. The SWP_NOSIZE and SWP_NOMOVE constants
    'tell SetWindowPos to not alter the window's size or position.

    Dim m_lngRetVal As Integer

    ' Registry Value Types 
    Private Const REG_NONE As Int32 = 0 ' No value type
    Private Const REG_SZ As Int32 = 1 ' Unicode nul terminated string
    Private Const REG_EXPAND_SZ As Int32 = 2 ' Unicode nul terminated string
    'w/environment variable references
    Private Const REG_BINARY As Int32 = 3 ' Free form binary
    Private Const REG_DWORD As Int32 = 4 ' 32-bit number
    Private Const REG_DWORD_LITTLE_ENDIAN As Int32 = 4 ' 32-bit number (same as REG_DWORD)
    Private Const REG_DWORD_BIG_ENDIAN As Int32 = 5 ' 32-bit number
    Private Const REG_LINK As Int32 = 6 ' Symbolic Link (unicode)
    Private Const REG_MULTI_SZ As Int32 = 7 ' Multiple Unicode strings
    Private Const REG_RESOURCE_LIST As Int32 = 8 ' Resource list in the resource map
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Int32 = 9 ' Resource list in the hardware description
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Int32 = 10

    ''' <summary>
    ''' Access-right bits for opening a key. KEY_ALL_ACCESS &amp;H3F is the union of the six bits
    ''' above: 1+2+4+8+&amp;H10+&amp;H20 = 63.
    ''' </summary>
    Private Const KEY_QUERY_VALUE = &H1
    Private Const KEY_SET_VALUE = &H2
    Private Const KEY_CREATE_SUB_KEY = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS = &H8
    Private Const KEY_NOTIFY = &H10
    Private Const KEY_CREATE_LINK = &H20
    Private Const KEY_ALL_ACCESS = &H3F

    ''' <summary>
    ''' Predefined root-handle values. As Integer these hex literals are negative (&amp;H80000001 is
    ''' -2147483647). The routines below take them in lngRootKey, but the hive they actually read or
    ''' write is always the RegistryKey passed as UserKey.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003
    Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_DYN_DATA As Integer = &H80000006

    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_ACCESS_DENIED As Integer = 5
    Private Const ERROR_NO_MORE_ITEMS As Integer = 259

    ''' <summary>
    ''' Every application setting is a named value under this single subkey path. Only the hive
    ''' differs, as chosen in Get_Application_Registry_Data and Set_Registry_Data.
    ''' </summary>
    Private Const PersonalCRM1 As String = "Software\123Sync2014" ' Software\123Sync2014
    Private Const Our_Home_Directory As String = "HomeDir"
    Private Const Our_Backgrnd_Proc_Flg As String = "Our_Backgrnd_Proc_Flg"
    Private Const SyncFreaquencyOption As String = "SyncFrequency"
    Private Const SyncExcludeWeekends As String = "SyncExcludeWeekends"
    Private Const SyncExcludeNightime As String = "SyncExcludeNights"
    Private Const SyncTimeOfDaySyncHours As String = "SyncTimeOfDayHours"
    Private Const SyncTimeOfDaySyncMinutes As String = "SyncTimeOfDayMinutes"
    Private Const SyncTimeDueDate As String = "SyncTimeDueDate"
    Private Const SyncBckEnabled As String = "SyncBckEnabled"
    Private Const WorkDirectory = "Workdir"
    Private Const Sync_Exec As String = "SyncExec"
    Private Const Stop_All_Sync As String = "StopSync"
    Private Const Stop_Sync_For_This_User As String = "StopSyncForThisUser"
    Private Const Run_Sync_From_System_Tray As String = "Run_From_System_Tray"
    Private Const REG_OPTION_NON_VOLATILE As Integer = 0
    Private Const REG_OPTION_VOLATILE As Integer = 1

    ' *  Registry Routines
    Public Function regDoes_Key_Exist(lngRootKey As Integer, strRegKeyPath As String, UserKey As Microsoft.Win32.RegistryKey) As Boolean
        '* Checks to determine if Registry Item exists.

        Dim objRetVal As Object
        Dim lngErrNum As Integer
        Dim strErrLabel As String
        Dim strErrText As String

        Try
            ' GetValue is called on UserKey itself, so strRegKeyPath is treated as a value name
            ' directly under that key, not as a subkey path. A missing value gives Nothing and so
            ' False.
            objRetVal = UserKey.GetValue(strRegKeyPath)
            If objRetVal Is Nothing Then
                Return False
            End If

            Return True
        Catch ex As Exception
            ' No Return follows, so after the message box the function ends with its default
            ' result, False.
            MsgBox("Error on reg_Does_Key_Exists: " & ex.Message)
        End Try

    End Function

    Public Function regQuery_A_Key(lngRootKey As Integer, strRegKeyPath As String, strRegSubKey As String, UserKey As Microsoft.Win32.RegistryKey) As Object
        ' Registry Requesting Function
        ' Provide Registry as Root Key, KeyName and Value (Control) Desired
        ' Returns desired Value from Registry Key

        Dim regData As Object
        Dim newKey As Microsoft.Win32.RegistryKey

        Try
            ' OpenSubKey opens read-only and gives Nothing when the path is missing. The next
            ' GetValue then throws, and the Catch turns that into "".
            newKey = UserKey.OpenSubKey(strRegKeyPath)
            regData = newKey.GetValue(strRegSubKey)
            ' Closed at once: under Mono an open key keeps the values it first read, and another
            ' program's changes would not be seen.
            newKey.Close()
            ' A value that exists but is empty returns "" here, the same as a missing value or a
            ' failed open, so callers cannot tell these cases apart.
            If regData Is Nothing Then
                Return ""
            Else
                ' CStr converts numeric values such as a DWORD 5 to "5". A type it cannot convert,
                ' such as a binary array, throws and lands in the Catch.
                Return CStr(regData)
            End If
        Catch ex As Exception
            MsgBox("Error on regQuery_A_Key: " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' varRegData is passed ByRef but only read. The stored registry type follows its runtime type:
    ''' a String becomes a string value and an Integer becomes a DWORD.
    ''' </summary>
    Public Sub regCreate_Key_Value(lngRootKey As Integer, strRegKeyPath As String, strRegSubKey As String, ByRef varRegData As Object, UserKey As Microsoft.Win32.RegistryKey)
        ' Registry Key Creation Function
        ' Provide Registry as Root Key, KeyName, Value (Control) and Data
        ' to be placed in Key Value
        Dim newKey As Microsoft.Win32.RegistryKey
        Try
            ' CreateSubKey opens the path for writing when it exists and creates it otherwise, so
            ' the first write of any setting also builds the key path.
            newKey = UserKey.CreateSubKey(strRegKeyPath)
            newKey.SetValue(strRegSubKey, varRegData)
            ' Closed at once, which also writes it through for the other programs.
            newKey.Close()
        Catch ex As Exception
            MsgBox("Error on Create_Key_Value: " & ex.Message)
        End Try
    End Sub

    ' *  Application Specific Registry Routines
    Public Function Get_Application_Registry_Data(ByRef Data_Number As Object) As Object
        ' Provide Registry Data Desired - function returns appropriate Application Registry Data

        Dim lngRootKey As Integer
        Dim GetVal As Object
        lngRootKey = HKEY_CURRENT_USER
        ' Starting at "" means an unknown code still returns a String after the message box is
        ' shown.
        GetVal = ""

        Select Case Data_Number
            Case 0
                ' Code 0 is read from the local-machine hive. Every other registry-backed code
                ' reads the current user's hive, so this setting is shared by all users of the
                ' machine.
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, Our_Home_Directory, Registry.LocalMachine) ' HomeDir
            Case 1
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, Our_Backgrnd_Proc_Flg, Registry.CurrentUser)
            Case 2
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncFreaquencyOption, Registry.CurrentUser)
            Case 3
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncExcludeWeekends, Registry.CurrentUser)
            Case 4
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncExcludeNightime, Registry.CurrentUser)
            Case 6
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeDueDate, Registry.CurrentUser)
            Case 5
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncHours, Registry.CurrentUser)
            Case 7
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncMinutes, Registry.CurrentUser)
            Case 10
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, SyncBckEnabled, Registry.CurrentUser)
            Case 11
                ' Code 11 touches no registry value. It builds a folder path under the user's
                ' roaming application-data directory, ending in a backslash, so callers can append
                ' a file name directly.
                GetVal = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\torvolio-Sync-2014\"
            Case 116
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, Sync_Exec, Registry.CurrentUser)
            Case 202
                GetVal = regQuery_A_Key(lngRootKey, PersonalCRM1, Run_Sync_From_System_Tray, Registry.CurrentUser)
            Case Else
                MsgBox("Get Registry " & Data_Number & " Failed.")
        End Select
        Return GetVal

    End Function


    ''' <summary>
    ''' Codes match those in Get_Application_Registry_Data for the same value names. Codes 200 and
    ''' 201 can only be written here and have no read case, while code 11 has no write case.
    ''' </summary>
    Public Sub Set_Registry_Data(ByRef Data_Number As Object, ByRef strData As Object)
        ' Provide Registry Data to be set - change Data_Number, lngRootKey, PersonalCRM, etc to change the Data Item to be set
        Dim lngRootKey As Integer
        lngRootKey = HKEY_CURRENT_USER

        Select Case Data_Number
            Case 0
                ' Writing code 0 creates and sets the key in the local-machine hive. This needs
                ' write rights there, and any failure is only reported through the message box in
                ' regCreate_Key_Value.
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Our_Home_Directory, strData, Registry.LocalMachine)
            Case 1
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Our_Backgrnd_Proc_Flg, strData, Registry.CurrentUser)
            Case 2
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncFreaquencyOption, strData, Registry.CurrentUser)
            Case 3
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncExcludeWeekends, strData, Registry.CurrentUser)
            Case 4
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncExcludeNightime, strData, Registry.CurrentUser)
            Case 6
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeDueDate, strData, Registry.CurrentUser)
            Case 5
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncHours, strData, Registry.CurrentUser)
            Case 7
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncTimeOfDaySyncMinutes, strData, Registry.CurrentUser)
            Case 10
                regCreate_Key_Value(lngRootKey, PersonalCRM1, SyncBckEnabled, strData, Registry.CurrentUser)
            Case 116
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Sync_Exec, strData, Registry.CurrentUser)
            Case 200
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Stop_All_Sync, strData, Registry.CurrentUser)
            Case 201
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Stop_Sync_For_This_User, strData, Registry.CurrentUser)
            Case 202
                regCreate_Key_Value(lngRootKey, PersonalCRM1, Run_Sync_From_System_Tray, strData, Registry.CurrentUser)
            Case Else
                MsgBox("Set Registry " & Data_Number & " Failed.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the version text stored by another installed program, using sentinel strings. "-1"
    ''' means the key could not be opened or read, and "0" means the key exists without the value.
    ''' </summary>
    Public Function Get_ACT_Version_Number() As String
        Dim LookHere As String = "SOFTWARE\ACT\Act7Updater"

        Dim hive As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim regdata As Object
        Dim newKey As RegistryKey
        Try
            ' A missing key makes OpenSubKey return Nothing. The GetValue call that follows then
            ' throws, which is how the "-1" result is reached.
            newKey = hive.OpenSubKey(LookHere)
            regdata = newKey.GetValue("LastAppliedUpdateVersion")
            If regdata Is Nothing Then
                Return "0"
            Else
                Return CStr(regdata)
            End If
        Catch ex As Exception
            Return "-1"
        End Try
    End Function

End Module
