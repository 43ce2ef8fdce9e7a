Imports Microsoft.Win32

Module RegistryRoutines

Public Declare Function SetWindowPos Lib "user32" ( _
         ByVal hwnd As Int32, _
         ByVal hWndInsertAfter As Int32, _
         ByVal x As Int32, _
         ByVal y As Int32, _
         ByVal cx As Int32, _
         ByVal cy As Int32, _
         ByVal wFlags As Int32) As Int32

    '--------------------------------------------------------------------------
    ' ** Constants used with the SetWindowPos API call
    '--------------------------------------------------------------------------
    Const HWND_TOPMOST As Short = -1
    Const HWND_NOTOPMOST As Short = -2
    Const SWP_NOSIZE As Short = &H1
    Const SWP_NOMOVE As Short = &H2

    '--------------------------------------------------------------------------
    ' ** Global variable used with the API call
    '--------------------------------------------------------------------------
    Dim m_lngRetVal As Int32

    ' Registry Type Constants
    '------------------------------------------------------------------------------
    Const REG_NONE = 0
    Const REG_SZ = 1                          ' Unicode nul terminated string
    Const REG_EXPAND_SZ = 2                   ' Unicode nul terminated string
    Const REG_BINARY = 3                      ' Free form binary
    Const REG_DWORD = 4                       ' 32-bit number
    Const REG_DWORD_LITTLE_ENDIAN = 4         ' 32-bit number (same as REG_DWORD)
    Const REG_DWORD_BIG_ENDIAN = 5            ' 32-bit number
    Const REG_LINK = 6                        ' Symbolic Link (unicode)
    Const REG_MULTI_SZ = 7                    ' Multiple Unicode strings
    Const REG_RESOURCE_LIST = 8               ' Resource list in the resource map
    Const REG_FULL_RESOURCE_DESCRIPTOR = 9    ' Resource list in the hardware description
    Const REG_RESOURCE_REQUIREMENTS_LIST = 10

    ' Registry Key Access Type Constants
    '------------------------------------------------------------------------------
    Const KEY_QUERY_VALUE = &H1
    Const KEY_SET_VALUE = &H2
    Const KEY_CREATE_SUB_KEY = &H4
    Const KEY_ENUMERATE_SUB_KEYS = &H8
    Const KEY_NOTIFY = &H10
    Const KEY_CREATE_LINK = &H20

    Const KEY_ALL_ACCESS = &H3F

    ' Registry Key ROOT Types
    '------------------------------------------------------------------------------
    Public Const HKEY_CLASSES_ROOT = &H80000000
    Public Const HKEY_CURRENT_USER = &H80000001
    Public Const HKEY_LOCAL_MACHINE = &H80000002
    Public Const HKEY_USERS = &H80000003
    Public Const HKEY_PERFORMANCE_DATA = &H80000004
    Public Const HKEY_CURRENT_CONFIG = &H80000005
    Public Const HKEY_DYN_DATA = &H80000006

    Const ERROR_SUCCESS = 0
    Const ERROR_ACCESS_DENIED = 5
    Const ERROR_NO_MORE_ITEMS = 259

    ' Our CRM Application Data Registry Constants
    '------------------------------------------------------------------------------

    Const PersonalCRM1 = "Software\123Sync2014"
    Const Our_Home_Directory = "HomeDir"
    Const Our_Backgrnd_Proc_Flg = "Our_Backgrnd_Proc_Flg"
    Const SyncFreaquencyOption = "SyncFrequency"
    Const SyncExcludeWeekends = "SyncExcludeWeekends"
    Const SyncExcludeNightime = "SyncExcludeNights"
    Const SyncTimeOfDaySyncHours = "SyncTimeOfDayHours"
    Const SyncTimeOfDaySyncMinutes = "SyncTimeOfDayMinutes"
    Const SyncTimeDueDate = "SyncTimeDueDate"
    Const SyncBckEnabled = "SyncBckEnabled"
    Const WorkDirectory = "Workdir"
    ''' <summary>
    ''' The CRM version is stored under the value name "SyncExec", not a version-named value.
    ''' </summary>
    Const ACT_Version_Number = "SyncExec"

    ' Registry value Constants
    '------------------------------------------------------------------------------

    Const REG_OPTION_NON_VOLATILE As Integer = 0
    Const REG_OPTION_VOLATILE As Integer = 1

    'Returns True if the registry value exists
    '------------------------------------------------------------------------------
    Public Function regDoes_Key_Exist(lngRootKey As Integer, strRegKeyPath As String) As Boolean

        Dim lngRetVal As Int32

        Dim strTestName As String
        Dim hRregKey As Microsoft.Win32.RegistryKey
        Dim objResults As Object

        ' 0 selects HKEY_CURRENT_USER, and any other number, not only 1, selects
        ' HKEY_LOCAL_MACHINE.
        If lngRootKey = 0 Then
            hRregKey = Microsoft.Win32.Registry.CurrentUser
        Else
            hRregKey = Microsoft.Win32.Registry.LocalMachine
        End If

        Try
            objResults = hRregKey.GetValue(strRegKeyPath)

            If objResults Is Nothing Then
                regDoes_Key_Exist = False
            Else
                regDoes_Key_Exist = True
            End If

        Catch Ex As Exception
            MsgBox("Error on reg_Does_Key_Exists: " & Ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the value as a string, or "" when the value is missing, the key is missing or the
    ''' read fails.
    ''' </summary>
    Public Function regQuery_A_Key(iUserOrMachine As Integer, strRegKeyPath As String, strRegSubKey As String) As Object

        Dim lngRetVal As Int32

        Dim strTestName As String
        Dim hRregKey As Microsoft.Win32.RegistryKey
        Dim objResults As Object

        If iUserOrMachine = 0 Then
            hRregKey = Microsoft.Win32.Registry.CurrentUser
        Else
            hRregKey = Microsoft.Win32.Registry.LocalMachine
        End If

        Try

            ' OpenSubKey returns Nothing for a missing key, so GetValue throws and the Catch shows
            ' a message. A missing value alone returns "" without any message.
            hRregKey = hRregKey.OpenSubKey(strRegKeyPath)
            objResults = hRregKey.GetValue(strRegSubKey)
            hRregKey.Close()

            If objResults Is Nothing Then
                regQuery_A_Key = ""
            Else
                ' CStr converts numeric values too, so a DWORD of 24 comes back as "24".
                regQuery_A_Key = CStr(objResults)
            End If

        Catch Ex As Exception
            MsgBox("Error on regQuery_A_Key: " & Ex.Message)
            regQuery_A_Key = ""
        End Try

    End Function

    ''' <summary>
    ''' lngRootKey selects the hive as in regQuery_A_Key: 0 is HKEY_CURRENT_USER, any other number
    ''' HKEY_LOCAL_MACHINE.
    ''' </summary>
    Public Sub regCreate_Key_Value(lngRootKey As Integer, strRegKeyPath As String, strRegSubKey As String, ByRef varRegData As Object)

        Dim lngRetVal As Int32
        Dim hRregKey As Microsoft.Win32.RegistryKey
        Dim objResults As Object

        If lngRootKey = 0 Then
            hRregKey = Microsoft.Win32.Registry.CurrentUser
        Else
            hRregKey = Microsoft.Win32.Registry.LocalMachine
        End If

        Try

            ' CreateSubKey opens the key if it exists or builds the missing path, so repeated
            ' saves overwrite the value. SetValue picks the registry type from the data, and a
            ' String gives REG_SZ.
            hRregKey = hRregKey.CreateSubKey(strRegKeyPath)
            '
            ' Now, write the value to the subkey
            '
            hRregKey.SetValue(strRegSubKey, varRegData)
            ' Closed at once, which writes it through for the program started next.
            hRregKey.Close()

        Catch Ex As Exception
            MsgBox("Error on Create_Key_Value: " & Ex.Message)
        End Try
    End Sub

    ' Our Call to our CRM Home Directory Value
    '------------------------------------------------------------------------------
    Public Function Get_Application_Registry_Data(ByRef Data_Number As Object) As Object

        ' Data_Number 0 reads HomeDir from HKEY_LOCAL_MACHINE, and 1 reads the version from
        ' HKEY_CURRENT_USER. Any other number shows a message and returns "".
        Dim strValue As Object

        strValue = ""

        Select Case Data_Number

            Case 0
                strValue = regQuery_A_Key(1, PersonalCRM1, Our_Home_Directory)

            Case 1
                strValue = regQuery_A_Key(0, PersonalCRM1, ACT_Version_Number)

            Case Else
                MsgBox("Get Registry " & Data_Number & " Failed.")
        End Select

        Get_Application_Registry_Data = strValue
    End Function

    ''' <summary>
    ''' Uses the same numbering as Get_Application_Registry_Data, and writes each slot to the hive
    ''' it is read from.
    ''' </summary>
    Public Sub Set_Registry_Data(ByRef Data_Number As Object, ByRef strData As Object)

        Select Case Data_Number
            Case 0
                regCreate_Key_Value(1, PersonalCRM1, Our_Home_Directory, strData)

            Case 1
                regCreate_Key_Value(0, PersonalCRM1, ACT_Version_Number, strData)

            Case Else
                MsgBox("Set Registry " & Data_Number & " Failed.")

        End Select
    End Sub

    ''' <summary>
    ''' Returns "0" when the updater key exists without the value, and "-1" when the key is missing
    ''' or the read fails. Unlike the other readers, it shows no message box.
    ''' </summary>
    Function Get_ACT_Version_Number() As String

        Dim lngRetVal As Int32
        Dim strTestName As String
        Dim objResults As Object
        Dim strRegKeyPath As String
        Dim iKeyClassType As Integer
        Dim hRregKey As Microsoft.Win32.RegistryKey

        strRegKeyPath = "SOFTWARE\ACT\Act7Updater"
        hRregKey = Microsoft.Win32.Registry.LocalMachine

        Try
            ' A missing key makes OpenSubKey return Nothing, so GetValue throws and the result
            ' becomes "-1".
            hRregKey = hRregKey.OpenSubKey(strRegKeyPath)
            objResults = hRregKey.GetValue("LastAppliedUpdateVersion")
            hRregKey.Close()

            If objResults Is Nothing Then
                Get_ACT_Version_Number = "0"
            Else
                Get_ACT_Version_Number = CStr(objResults)
            End If

        Catch Ex As Exception
                Get_ACT_Version_Number = "-1"
        End Try

    End Function

End Module
