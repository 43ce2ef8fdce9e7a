''' <summary>
''' Keeps the application's evaluation and licence state as values in the current user's registry
''' under Microsoft4\My_Hidden_Register, each reached by a slot number and mostly stored encrypted.
''' Get_Registration_Data and Set_Registration_Data are the two entry points for those slots. Slot
''' 500 holds the serial, encrypted with Crypto_Keyword, and every other encrypted slot uses a
''' MyDesEncryptor keyed by the decrypted serial, so the serial has to be written first and reads
''' return empty text until it exists. Create_Hidden_Registry_Keys seeds a new evaluation, and the
''' checking functions read those slots back to work out licence status, days left and remaining
''' converts. A separate extension subkey beside the hidden key is created on expiry and by
''' Extend_Evaluation_Key, and errors are caught inside the methods, usually shown in a message box,
''' ending as empty, zero or default results.
''' </summary>
Module Melritra_Registration
    Private Const HWND_TOPMOST As Short = -1
    Private Const HWND_NOTOPMOST As Short = -2
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOMOVE As Short = 2

    Private Const REG_OPTION_NON_VOLATILE As Integer = 0
    Private Const REG_OPTION_VOLATILE As Integer = 1
    Private m_lngRetVal As Integer

    Private Const REG_NONE As Integer = 0
    Private Const REG_SZ As Integer = 1
    Private Const REG_EXPAND_SZ As Integer = 2
    Private Const REG_BINARY As Integer = 3
    Private Const REG_DWORD As Integer = 4
    Private Const REG_DWORD_LITTLE_ENDIAN As Integer = 4
    Private Const REG_DWORD_BIG_ENDIAN As Integer = 5
    Private Const REG_LINK As Integer = 6
    Private Const REG_MULTI_SZ As Integer = 7
    Private Const REG_RESOURCE_LIST As Integer = 8
    Private Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = 9
    Private Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = 10


    Private Const KEY_QUERY_VALUE As Integer = 1
    Private Const KEY_SET_VALUE As Integer = 2
    Private Const KEY_CREATE_SUB_KEY As Integer = 4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = 8
    Private Const KEY_NOTIFY As Integer = 16
    Private Const KEY_CREATE_LINK As Integer = 32
    Private Const KEY_ALL_ACCESS As Integer = 63

    ' Root registry keys
    Public Const HKEY_CLASSES_ROOT As Integer = -2147483648
    ''' <summary>
    ''' 0x80000001, the Win32 handle value for the current-user hive, written as a signed 32-bit
    ''' integer; the root constants are passed to the registry helpers below as lngRootKey.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = -2147483647
    Public Const HKEY_LOCAL_MACHINE As Integer = -2147483646
    Public Const HKEY_USERS As Integer = -2147483645
    Public Const HKEY_PERFORMANCE_DATA As Integer = -2147483644
    Public Const HKEY_CURRENT_CONFIG As Integer = -2147483643
    Public Const HKEY_DYN_DATA As Integer = -2147483642

    ' Registry return code codes
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_ACCESS_DENIED As Integer = 5
    Private Const ERROR_NO_MORE_ITEMS As Integer = 259

    ''' <summary>
    ''' Path prefix under the current-user hive: every key this module builds is a subkey of it, so
    ''' it has to hold its value before any other member here is called.
    ''' </summary>
    Public Microsoft4 As String
    Private Const Running_Suite As String = "Running_Suite"

    'torvolio Sync Hidden Registery Keys.
    Private Const Unlock_Key As String = "Register3"
    ''' <summary>
    ''' Register4 holds the serial, slot 500, encrypted under Crypto_Keyword; Get_Registration_Data
    ''' reads nothing while this value is absent, and its decrypted text keys the cipher for all
    ''' other encrypted slots.
    ''' </summary>
    Private Const Serial_Number As String = "Register4"
    Private Const Registration_Key As String = "LinkAddress"
    Private Const Registration_Manual As String = "Register10"
    Private Const Extension_Register As String = "Register5"
    Private Const Date_Register As String = "DateComp"
    ''' <summary>
    ''' Slot 5, the convert count; its stored text is a T followed by the ciphertext.
    ''' </summary>
    Private Const Counter_Register As String = "Version"
    ''' <summary>
    ''' Slot 20; an unset or non-numeric value is replaced by 80 when read.
    ''' </summary>
    Private Const Port_Number As String = "Register11"

    'torvolio sync license registration veriables
    Private Const License_End_License_Date As String = "Version2"
    ''' <summary>
    ''' Slots 510 (end date), 511 and 512; reading any of them returns empty text for an empty value
    ''' instead of decrypting it.
    ''' </summary>
    Private Const Licensed_CPU As String = "Register7"
    Private Const Type_Of_License As String = "Compatability"

    'torvolio Sync User registery keys.
    Private Const User_Register1 As String = "DateUse1"
    ''' <summary>
    ''' User_Register1 to User_Register9 are slots 11 to 19 in order, and User_Register10 is slot
    ''' 10.
    ''' </summary>
    Private Const User_Register2 As String = "DateUse2"
    Private Const User_Register3 As String = "DateUse3"
    Private Const User_Register4 As String = "DateUse4"
    Private Const User_Register5 As String = "Version32"
    Private Const User_Register6 As String = "ContactInfo"
    Private Const User_Register7 As String = "Support"
    Private Const User_Register8 As String = "Username32"
    Private Const User_Register9 As String = "Username16"
    Private Const User_Register10 As String = "Versio16"


#Region "Private Registry Declarations."
    ''' <summary>
    ''' Looks for a named value, not a subkey, inside Microsoft4\My_Hidden_Register under the
    ''' current-user hive. If the hidden key itself is missing, OpenSubKey gives Nothing, the
    ''' GetValue call raises an error, the empty Catch swallows it and the function ends with its
    ''' default False, so a missing key and a missing value both read as False with no message.
    ''' </summary>
    Private Function regDoes_User_Key_Exist(ByVal strRegKeyPath As String) As Boolean
        Dim Registery_Exists As Boolean
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            Dim key As Microsoft.Win32.RegistryKey
            Dim obj As Object
            key = LocMachine.OpenSubKey(Microsoft4 & "\" & My_Hidden_Register)
            obj = key.GetValue(strRegKeyPath)
            If obj Is Nothing Then
                regDoes_User_Key_Exist = False
            Else
                regDoes_User_Key_Exist = True
            End If
        Catch excpt As Exception
        End Try
    End Function
    ''' <summary>
    ''' Tests for a subkey at strRegKeyPath relative to Registry.CurrentUser; lngRootKey is not
    ''' read. OpenSubKey returns Nothing for a missing path, which gives False.
    ''' </summary>
    Private Function regDoes_Key_Exist(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String) As Boolean
        Dim Registery_Exists As Boolean
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            Dim key As Microsoft.Win32.RegistryKey
            key = LocMachine.OpenSubKey(strRegKeyPath)
            If key Is Nothing Then
                regDoes_Key_Exist = False
            Else
                regDoes_Key_Exist = True
            End If
        Catch excpt As Exception
            MsgBox("Error on reg_Does_Key_Exists: 2: " & excpt.Message)
        End Try
    End Function


    ''' <summary>
    ''' Reads one value as text under Registry.CurrentUser, ignoring lngRootKey. A missing value
    ''' gives empty text; a missing key makes GetValue fail on Nothing, which shows a message and
    ''' also gives empty text, so callers cannot tell the two apart. Non-string values are turned
    ''' into text with CStr.
    ''' </summary>
    Private Function regQuery_A_Key(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String) As Object
        Dim Registery_Exists As Boolean
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            Dim key As Microsoft.Win32.RegistryKey
            Dim obj As Object
            key = LocMachine.OpenSubKey(strRegKeyPath)
            obj = key.GetValue(strRegSubKey)
            If obj Is Nothing Then
                regQuery_A_Key = ""
            Else
                regQuery_A_Key = CStr(obj)
            End If
        Catch excpt As Exception
            MsgBox("Error on regQuery_A_Key: " & excpt.Message)
            regQuery_A_Key = ""
        End Try
    End Function

    ''' <summary>
    ''' CreateSubKey opens the path or creates it together with any missing parents, so callers need
    ''' not create the key first. varRegData goes to SetValue as it is, so its runtime type decides
    ''' the registry value kind; slot 550 passes the caller's object unchanged.
    ''' </summary>
    Private Sub regCreate_Key_Value(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByRef varRegData As Object)
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            regKey = LocMachine.CreateSubKey(strRegKeyPath)
            regKey.SetValue(strRegSubKey, varRegData)
            ' Written through at once: the sync engine ends by killing its own process.
            regKey.Flush()
        Catch Excpt As Exception
            MsgBox("Error on Create_Key_Value: " & Excpt.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the path if absent and opens it if present, under Registry.CurrentUser whatever
    ''' lngRootKey says; callers here use it only for that side effect.
    ''' </summary>
    Private Function regCreate_A_Key(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String) As Boolean
        Dim Registery_exists As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            regKey = LocMachine.CreateSubKey(strRegKeyPath)
        Catch Excpt As Exception
            MsgBox("Error on Create_Key_Value: " & Excpt.Message)
        End Try
    End Function
    ''' <summary>
    ''' DeleteSubKey removes one subkey and raises an error when the key has subkeys of its own or
    ''' does not exist; either case shows a message and nothing is removed.
    ''' </summary>
    Private Function RegDeleteKey(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String) As Boolean
        Dim Registery_exists As Boolean
        Dim LocMachine As Microsoft.Win32.RegistryKey
        LocMachine = Microsoft.Win32.Registry.CurrentUser
        Try
            LocMachine.DeleteSubKey(strRegKeyPath)
        Catch Excpt As Exception
            MsgBox("Error on Delete Key: " & Excpt.Message)
        End Try
    End Function
    'Returns a random number between 0 and 1 from a cryptographic source.
    Private Function Secure_Rnd() As Single
        Dim bytes(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        ' Shifting the 32 random bits right by 8 keeps 24 bits, 0 to 16777215, and dividing by
        ' 16777216 gives a value from 0 up to but never reaching 1. The top value gives
        ' 16777215/16777216, so Int(1000 * r) + 1 in the callers stays within 1 to 1000.
        Return CSng((BitConverter.ToUInt32(bytes, 0) >> 8) / 16777216.0)
    End Function
#End Region
#Region "This function creates a hidden registry key."
    ''' <summary>
    ''' Seeds a new evaluation: builds an activation code and a serial tied to an expiry
    ''' Number_Of_Evaluation_Days after today, makes sure the key path exists, then writes the
    ''' slots. With no hidden register name set, it shows a message and returns its default False
    ''' before touching the registry.
    ''' </summary>
    Function Create_Hidden_Registry_Keys() As Boolean
        'This function creates a hidden registry key.
        On Error GoTo sub_error
        Dim tempvalue As String
        Dim lngRetVal As Integer
        Dim Hidden_Register_name As String
        Dim lngRootKey As Integer
        ' The root chosen here is handed to the registry helpers, but they always open
        ' Registry.CurrentUser, so both branches write to the same hive; the same holds wherever
        ' this choice is repeated below.
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        If Len(My_Hidden_Register) = 0 Then
            MsgBox("Licensing Module, Create Hidden Registry: No Hidden Registry Specified!")
            Exit Function
        End If
        'Solve for a register ID.
        Hidden_Register_name = Microsoft4 & "\" & My_Hidden_Register
        'Generate an activation key for our demo.
        Dim Encrypted_Activation_Key As String
        Dim strNumDays As String
        ' Sets the shared evaluation length to 15 on every call, replacing any earlier value;
        ' varDate is then today plus 15, so a run on the 1st of a month gives an expiry on the
        ' 16th.
        Number_Of_Evaluation_Days = 15
        Dim varDate As Date
        Dim PrimeGen As Short
        varDate = DateAdd(DateInterval.Day, Number_Of_Evaluation_Days, Today)
        oCDKey.Modulus = PRIME_GEN
        ' Activation code for the master value and the expiry date; it is stored in slot 1 and
        ' later checked by Check_For_License_Status against the same strMaster1 and
        ' Crypto_Keyword.
        Encrypted_Activation_Key = oCDKey.MakeKeyCode(strMaster1, varDate, Crypto_Keyword)
        ' Str puts a leading space before positive numbers, so this is text such as " 537" for a
        ' random number from 1 to 1000, and the spaced text is what MakeKeyCode receives.
        strNumDays = Str(Int((1000 * Secure_Rnd()) + 1))
        Dim strActivation As String
        ' The slot 500 serial is a key code built from that random number, so each install gets
        ' its own serial and therefore its own cipher key for the other slots.
        strActivation = oCDKey.MakeKeyCode(strNumDays, varDate, Crypto_Keyword)
        ' When MakeKeyCode gives empty text, four random numbers are joined with Trim removing
        ' Str's space; 48213, 907, 12 and 5000 give "48213907125000", and the length runs from 4
        ' to 21 digits.
        If Len(strActivation) = 0 Then
            'In case something went wrong here, go ahead and set it nominal
            Dim lngA As String, lngB As String, lngC As String, lngD As String
            lngA = Trim(Str(Int((100000 * Secure_Rnd()) + 1)))
            lngB = Trim(Str(Int((10000 * Secure_Rnd()) + 1)))
            lngC = Trim(Str(Int((10000 * Secure_Rnd()) + 1)))
            lngD = Trim(Str(Int((10000 * Secure_Rnd()) + 1)))
            strActivation = lngA & lngB & lngC & lngD
        End If
        ' This second check only warns; execution continues and writes whatever strActivation
        ' holds.
        If Len(strActivation) = 0 Then
            MsgBox("Failed to create unique installation serial number. Contact your vendor for activation.")
        End If
        ' The parent and hidden keys are checked and created one after the other; CreateSubKey
        ' would also make the missing parent on its own.
        If Not (regDoes_Key_Exist(lngRootKey, Microsoft4)) Then
            regCreate_A_Key(lngRootKey, Microsoft4)
        End If
        If Not (regDoes_Key_Exist(lngRootKey, Hidden_Register_name)) Then
            regCreate_A_Key(lngRootKey, Hidden_Register_name)
        End If
        ' Locale here and Active below are written as plain text outside the slot scheme, so
        ' Get_Registration_Data has no slot that reads them.
        regCreate_Key_Value(lngRootKey, Hidden_Register_name, "Locale", "EN")
        'Set the Register Key;
        'Decrypt Registration Data
        Call Set_Registration_Data(500, strActivation)
        ' Depends on slot 500 having just been stored: Set_Registration_Data builds the cipher for
        ' slots 1, 2 and 5 from Get_Registration_Data(500), which returns empty text until the
        ' Register4 value exists. The count is stored with the T prefix of slot 5.
        Call Set_Registration_Data(5, Max_Number_Of_Converts)
        'Set the activation key\
        Call Set_Registration_Data(1, Encrypted_Activation_Key)
        'Set the creation date
        regCreate_Key_Value(lngRootKey, Hidden_Register_name, "Active", "Oct 24, 1999")
        'Set the expiration date.
        Call Set_Registration_Data(2, varDate)
Exit_Point:
        Return True
sub_error:
        MsgBox("Error Creating Temporary Keys. Error: " & Err.Description)
        Create_Hidden_Registry_Keys = False
        Resume Exit_Point
    End Function
#End Region
#Region "Resets the serial Number"
    ''' <summary>
    ''' Replaces the slot 500 serial with a new key code from a random number of 1 to 1000 and a
    ''' date thirty years ahead, only when the hidden key already exists. Every other encrypted slot
    ''' uses a cipher keyed by the decrypted serial, so values written before the reset were
    ''' encrypted under the old serial and are read back with the new one.
    ''' </summary>
    Function Reset_Serial_Number() As Boolean
        On Error GoTo SUB_ERROR
        Dim lngRootKey As Integer
        Dim strData As String
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        'New serial number.
        Dim Hidden_Register_Name As String
        Hidden_Register_Name = Microsoft4 & "\" & My_Hidden_Register
        Dim actCode, tmpCode As String
        oCDKey.Modulus = PRIME_GEN
        tmpCode = Str(Int((1000 * Secure_Rnd()) + 1))
        actCode = oCDKey.MakeKeyCode(tmpCode, DateAdd(DateInterval.Year, 30, Date.Now), Crypto_Keyword)
        Hidden_Register_Name = Microsoft4 & "\" & My_Hidden_Register
        If regDoes_Key_Exist(lngRootKey, Hidden_Register_Name) Then
            'Decrypt Registration Data
            Call Set_Registration_Data(500, actCode)
        End If
Exit_Point:
        Return True
SUB_ERROR:
        MsgBox("Error Resetting the serial number. Error: " & Err.Description, , "Reset Serial Number.")
        Reset_Serial_Number = False
        Resume Exit_Point
    End Function
#End Region
    ''' <summary>
    ''' Deletes the hidden key with all its values; afterwards Query_Hidden_Registry_For_Key reports
    ''' False and every slot reads as empty text until Create_Hidden_Registry_Keys runs again.
    ''' </summary>
    Function Reset_License_Number() As Boolean
        Dim lngRootKey As Integer
        Dim strData As String
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        Dim Hidden_Register_Name As String
        Hidden_Register_Name = Microsoft4 & "\" & My_Hidden_Register
        Call RegDeleteKey(lngRootKey, Hidden_Register_Name)
    End Function
#Region "This function queries the registry for a hidden registry key.  This still needs to be built as a separate function."
    ''' <summary>
    ''' True when the hidden key path exists, whether or not it holds values; Get_Registration_Data
    ''' needs the Register4 value as well.
    ''' </summary>
    Function Query_Hidden_Registry_For_Key() As Boolean
        'This function queries the registry for a hidden registry key.  This still needs to be built as a separate function.
        On Error GoTo ErrorHandler1
        Dim lngRootKey As Integer
        Dim strRegKeyPath As String
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        Return (regDoes_Key_Exist(lngRootKey, strRegKeyPath))
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error querying the registry keys. Error: " & Err.Description, , "Error On Registry Query.")
        Resume Exit_Point
    End Function
#End Region
#Region "This Function gets registration data"
    ''' <summary>
    ''' Returns the decrypted text of one numbered slot, first creating an empty value when the
    ''' slot's value is missing. Slot 500 is decrypted with Crypto_Keyword, every other encrypted
    ''' slot with a MyDesEncryptor built from the slot 500 text fetched through a recursive call,
    ''' and slot 550 is stored and returned as plain text. Unknown numbers show a message and return
    ''' empty text.
    ''' </summary>
    Function Get_Registration_Data(ByRef Data_Number As Object) As String
        'This Function gets registration data
        Dim Returnvalue As String, Temp, varType, strValue1 As String
        ' Empty text is the result of every early exit and error path, including the Register4
        ' check below.
        Get_Registration_Data = ""
        On Error GoTo ErrorHandler1
        Dim lngRootKey As Integer
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        'Retrieve the license status
        If Not (regDoes_User_Key_Exist(Serial_Number)) Then Exit Function
        'Make certain that the First person does not have access to the special
        'registry registers.
        Dim Decryption_Instance As MyDesEncryptor, finished_path As String
        ' Reaching here means the Register4 serial value exists; without it every slot, 500
        ' included, returns empty text and no placeholder values get created.
        Dim Hidden_Register_Name As String
        Hidden_Register_Name = Microsoft4 & "\" & My_Hidden_Register
        ' Data_Number is an Object, so this comparison is late bound; any number other than 500,
        ' even one with no case, first decrypts the serial, and the recursion ends because slot
        ' 500 skips this step.
        If Data_Number <> 500 Then
            Decryption_Instance = New MyDesEncryptor(Get_Registration_Data(500))
        End If
        Select Case Data_Number
            Case Is = 1
                If Not (regDoes_User_Key_Exist(Registration_Key)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Registration_Key, "")
                End If
                ' Slot 1 holds the activation code from Create_Hidden_Registry_Keys; the pattern
                ' of creating an empty value if absent, then reading and decrypting, repeats for
                ' slots 2, 10 to 20 and 500.
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Registration_Key))
            Case Is = 2
                If Not (regDoes_User_Key_Exist(Date_Register)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Date_Register, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Date_Register))
            Case Is = 5
                If Not (regDoes_User_Key_Exist(Counter_Register)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Counter_Register, "")
                End If
                finished_path = regQuery_A_Key(lngRootKey, Hidden_Register_Name, Counter_Register)
                ' Set_Registration_Data prefixes this slot with T, so the first character is
                ' dropped before decrypting, e.g. "Tabc" becomes "abc". When the value was just
                ' created empty, Len - 1 is -1, Right raises an error and the handler reports it,
                ' leaving the result empty.
                finished_path = Right(finished_path, Len(finished_path) - 1)
                Get_Registration_Data = Decryption_Instance.DecryptData(finished_path)
            Case Is = 10
                If Not (regDoes_User_Key_Exist(User_Register10)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register10, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register10))
            Case Is = 11
                If Not (regDoes_User_Key_Exist(User_Register1)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register1, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register1))
            Case Is = 12
                If Not (regDoes_User_Key_Exist(User_Register2)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register2, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register2))
            Case Is = 13
                If Not (regDoes_User_Key_Exist(User_Register3)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register3, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register3))
            Case Is = 14
                If Not (regDoes_User_Key_Exist(User_Register4)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register4, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register4))
            Case Is = 15
                If Not (regDoes_User_Key_Exist(User_Register5)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register5, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register5))
            Case Is = 16
                If Not (regDoes_User_Key_Exist(User_Register6)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register6, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register6))
            Case Is = 17
                If Not (regDoes_User_Key_Exist(User_Register7)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register7, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register7))
            Case Is = 18
                If Not (regDoes_User_Key_Exist(User_Register8)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register8, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register8))
            Case Is = 19
                If Not (regDoes_User_Key_Exist(User_Register9)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, User_Register9, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, User_Register9))
            Case Is = 20
                If Not (regDoes_User_Key_Exist(Port_Number)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Port_Number, "")
                End If
                Get_Registration_Data = Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Port_Number))
                ' Val gives 0 for empty or non-numeric text, so an unset or unreadable port is
                ' replaced by 80, written back encrypted and returned as "80"; a stored "8080"
                ' comes back unchanged.
                If Val(Get_Registration_Data) = 0 Then
                    Call Set_Registration_Data(20, 80)
                    Return "80"
                End If
            Case Is = 500
                Dim Serial_Number_Decrypt As MyDesEncryptor
                ' The serial is the one slot encrypted with the fixed Crypto_Keyword, since it is
                ' itself the key for the others.
                Serial_Number_Decrypt = New MyDesEncryptor(Crypto_Keyword)
                If Not (regDoes_User_Key_Exist(Serial_Number)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Serial_Number, "")
                End If
                Get_Registration_Data = Serial_Number_Decrypt.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Serial_Number))
            Case Is = 501
                If Not (regDoes_User_Key_Exist(Unlock_Key)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Unlock_Key, "")
                End If
                ' An empty value means no unlock code is stored; the empty result is what sends
                ' Check_For_License_Status to its evaluation check.
                finished_path = regQuery_A_Key(lngRootKey, Hidden_Register_Name, Unlock_Key)
                'Decrypt Registration Data
                If finished_path = "" Then
                    Return ""
                Else
                    Return Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Unlock_Key))
                End If
            Case Is = 550
                If Not (regDoes_User_Key_Exist(Registration_Manual)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Registration_Manual, "")
                End If
                ' Stored and returned without encryption, matching slot 550 in
                ' Set_Registration_Data.
                Return regQuery_A_Key(lngRootKey, Hidden_Register_Name, Registration_Manual)
            Case Is = 551
                ' Creates an empty value named My_Extension_Register inside the hidden key, but
                ' the answer depends on the subkey of the same name under Microsoft4, the one
                ' Extend_Evaluation_Key and Set_Expiration_Key create: "1" when it exists,
                ' otherwise the initial empty text.
                If Not (regDoes_User_Key_Exist(My_Extension_Register)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, My_Extension_Register, "")
                End If
                If regDoes_Key_Exist(lngRootKey, Microsoft4 & "\" & My_Extension_Register) Then
                    Return "1"
                End If
            Case Is = 510
                If Not (regDoes_User_Key_Exist(License_End_License_Date)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, License_End_License_Date, "")
                End If
                Dim License_End_Test As String
                License_End_Test = regQuery_A_Key(lngRootKey, Hidden_Register_Name, License_End_License_Date)
                ' An unset end date reads as empty text, which Licensed_Days_Until_Expiration
                ' treats as today.
                If License_End_Test = "" Then
                    Return ""
                Else
                    Return Decryption_Instance.DecryptData(License_End_Test)
                End If
            Case Is = 511
                If Not (regDoes_User_Key_Exist(Licensed_CPU)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Licensed_CPU, "")
                End If
                Dim Licensed_CPU_Test As String
                Licensed_CPU_Test = regQuery_A_Key(lngRootKey, Hidden_Register_Name, Licensed_CPU)
                If Licensed_CPU_Test = "" Then
                    Return ""
                Else
                    Return Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Licensed_CPU))
                End If
            Case Is = 512
                If Not (regDoes_User_Key_Exist(Type_Of_License)) Then
                    regCreate_Key_Value(lngRootKey, Hidden_Register_Name, Type_Of_License, "")
                End If
                Dim Type_Of_License_Test As String
                Type_Of_License_Test = regQuery_A_Key(lngRootKey, Hidden_Register_Name, Type_Of_License)
                If Type_Of_License_Test = "" Then
                    Return ""
                Else
                    Return Decryption_Instance.DecryptData(regQuery_A_Key(lngRootKey, Hidden_Register_Name, Type_Of_License))
                End If
            Case Else
                Get_Registration_Data = ""
                MsgBox("Call to Get_Registration_Data does not exist: " & Data_Number, , "Error on Get Registration Data.")
        End Select
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error on Get Registration Data. Err: " & Err.Description)
        Resume Exit_Point
    End Function
#End Region
#Region "This Function sets registration data"
    ''' <summary>
    ''' Encrypts text and writes it to the value for one slot, creating the key path if needed; slot
    ''' numbers and value names mirror Get_Registration_Data. strData is turned into text on
    ''' assignment, so numbers and dates are written as their text form, e.g. 80 becomes "80".
    ''' Numbers with no case, 551 among them, write nothing.
    ''' </summary>
    Sub Set_Registration_Data(ByRef Data_Number As Object, ByRef strData As Object)
        'This Function sets registration data
        'Data Number (1 = Registration data
        Dim Decryption_Instance As MyDesEncryptor, finished_path As String, tempdata As String
        On Error GoTo ErrorHandler1
        Dim lngRootKey As Integer
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        'Retrieve the license status
        'Make certain that the First person does not have access to the special
        'registry registers. 
        Dim Hidden_register_name As String
        Hidden_register_name = Microsoft4 & "\" & My_Hidden_Register
        'Decrypt Registration Data
        If Data_Number <> 500 Then
            ' The decrypted serial is the cipher key, so the serial has to be stored already;
            ' until then Get_Registration_Data(500) returns empty text.
            Decryption_Instance = New MyDesEncryptor(Get_Registration_Data(500))
        End If
        Select Case Data_Number
            Case Is = 1
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Registration_Key, tempdata)
            Case Is = 2
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Date_Register, tempdata)
            Case Is = 5
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                ' The T prefix is what Get_Registration_Data strips with Right before decrypting;
                ' both sides have to change together.
                tempdata = "T" & tempdata
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Counter_Register, tempdata)
            Case Is = 10
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register10, tempdata)
            Case Is = 11
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register1, tempdata)
            Case Is = 12
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register2, tempdata)
            Case Is = 13
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register3, tempdata)
            Case Is = 14
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register4, tempdata)
            Case Is = 15
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register5, tempdata)
            Case Is = 16
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register6, tempdata)
            Case Is = 17
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register7, tempdata)
            Case Is = 18
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register8, tempdata)
            Case Is = 19
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, User_Register9, tempdata)
            Case Is = 20
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Port_Number, tempdata)
            Case Is = 500
                Dim Encryption_Instance As MyDesEncryptor
                ' Written under the fixed Crypto_Keyword so that Get_Registration_Data can read it
                ' without any other slot.
                Encryption_Instance = New MyDesEncryptor(Crypto_Keyword)
                tempdata = strData
                tempdata = Encryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Serial_Number, tempdata)
            Case Is = 501
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)

                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Unlock_Key, tempdata)
            Case Is = 510
                Dim Encryption_Instance As MyDesEncryptor
                ' Builds its own instance from the serial, the same key Decryption_Instance
                ' already holds.
                Encryption_Instance = New MyDesEncryptor(Get_Registration_Data(500))
                tempdata = strData
                tempdata = Encryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, License_End_License_Date, tempdata)
            Case Is = 511
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Licensed_CPU, tempdata)
            Case Is = 512
                tempdata = strData
                tempdata = Decryption_Instance.EncryptData(tempdata)
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Type_Of_License, tempdata)
            Case Is = 550
                ' Written as given, with no encryption.
                Call regCreate_Key_Value(lngRootKey, Hidden_register_name, Registration_Manual, strData)
        End Select
Exit_Point:
        Exit Sub
ErrorHandler1:
        MsgBox("Error " & finished_path & " on Set Registration Data. Err: " & Err.Description)
        Resume Exit_Point
    End Sub
#End Region
#Region "This function/subroutine extends the evaluation key."
    'If the programmer so decides, he can make the program self aware
    'of the extension register is created.  This way, even if the evaluation
    'number is not hidden, he can expire the number by making calls to this
    'extend the evaluation key function.
    Sub Extend_Evaluation_Key()
        ' Errors jump to a handler that returns without a message, so failures show only the
        ' message boxes the registry helpers raise themselves.
        On Error GoTo ErrorHandler1
        Dim lngRootKey, RegisterMachine As Integer
        Dim strData As String
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        RegisterMachine = HKEY_LOCAL_MACHINE
        ' The extension subkey is made before the hidden key is deleted, so
        ' Get_Registration_Data(551) and Expiration_Key_Exists still report it while all slot
        ' values are gone; every later slot read returns empty text until
        ' Create_Hidden_Registry_Keys runs again.
        If Not regDoes_Key_Exist(lngRootKey, Microsoft4 & "\" & My_Extension_Register) Then
            regCreate_A_Key(lngRootKey, Microsoft4 & "\" & My_Extension_Register)
        End If
        RegDeleteKey(lngRootKey, Microsoft4 & "\" & My_Hidden_Register)
Exit_Point:
        Exit Sub
ErrorHandler1:
        Resume Exit_Point
    End Sub
#End Region
#Region "Sets the expiration key on the local machine only - This is for the updater."
    'This is for the technical support software -- temporary expiration key
    Sub Set_Expiration_Key()
        ' Creates the same extension subkey as Extend_Evaluation_Key but leaves the hidden key and
        ' its values in place; Check_For_Dated_License_Status calls it when a licence has no days
        ' left.
        On Error GoTo ErrorHandler1
        Dim RegisterMachine As Integer
        RegisterMachine = HKEY_LOCAL_MACHINE
        If Not regDoes_Key_Exist(RegisterMachine, Microsoft4 & "\" & My_Extension_Register) Then
            regCreate_A_Key(RegisterMachine, Microsoft4 & "\" & My_Extension_Register)
        End If
Exit_Point:
        Exit Sub
ErrorHandler1:
        Resume Exit_Point
    End Sub
#End Region
#Region "This Function checks to see if a  local machine expiration key exists"
    ' This is for the techinical support software -- temporary expiration key
    Function Expiration_Key_Exists() As Boolean
        'This is for the techinical support software -- temporary expiration key
        Dim RegisterMachine As Integer
        RegisterMachine = HKEY_LOCAL_MACHINE
        ' True when the extension subkey exists, whether made on expiry or by
        ' Extend_Evaluation_Key; Get_Registration_Data(551) tests the same path.
        Return regDoes_Key_Exist(RegisterMachine, Microsoft4 & "\" & My_Extension_Register)
    End Function
#End Region
#Region "Deletes the expiration key if it exists"
    ' This is for the techinical support software -- temporary expiration key
    Sub Delete_Expiration_Key()
    End Sub
#End Region
#Region "This function checks the number of converts"
    Function Check_The_Number_Of_Converts() As Short
        'This function checks the number of converts
        Dim Convert_Value As Integer
        ' Val reads the decrypted slot 5 text, giving 0 when it is empty or not numeric; a count
        ' below 0 or above Max_Number_Of_Converts is reported as 0, so with a maximum of 50 the
        ' text "12" gives 12 and "75" gives 0.
        Convert_Value = Val(Get_Registration_Data(5))
        If Convert_Value < 0 Or Convert_Value > Max_Number_Of_Converts Then
            Check_The_Number_Of_Converts = 0
            Exit Function
        End If
        Check_The_Number_Of_Converts = Convert_Value
    End Function
#End Region
#Region "This function decreases the convert number by one."
    ''' <summary>
    ''' Reads the slot 5 count, subtracts one, floors it at 0 and writes it back, returning what was
    ''' stored: a count of 3 becomes 2, and 0 or an unreadable value stays 0.
    ''' </summary>
    Function Decrease_Eval_Contact_By_One() As Integer
        'This function decreases the convert number by one.
        Dim Convert_Value As Short
        Convert_Value = Val(Get_Registration_Data(5))
        Convert_Value = Convert_Value - 1
        If Convert_Value < 0 Then Convert_Value = 0
        Call Set_Registration_Data(5, Convert_Value)
        Decrease_Eval_Contact_By_One = Convert_Value
    End Function
#End Region
#Region "This function checks for the license status"
    ''' <summary>
    ''' Returns 2 when an unlock code is stored in slot 501 and checks out, 1 when the slot 1
    ''' activation code checks out against strMaster1 and the stored expiry, and 0 otherwise or on
    ''' error. A non-empty slot 501 decides the result alone; the evaluation check runs only when no
    ''' unlock code is stored.
    ''' </summary>
    Function Check_For_License_Status() As Integer
        'This function checks for the license status
        ' Returns 0, license not registered or expired;  returns 1, license registered
        Dim Expiration_Status, Serial_Number_Temp, temp_key, l, varType As String
        Dim ExpirationDate As Date
        Dim Returnvalue As Integer
        Dim Temp As Object
        On Error GoTo ErrorHandler1
        'Retrieve the license status
        Check_For_License_Status = 0
        Temp = 1
        Serial_Number_Temp = Get_Registration_Data(Temp)
        'Decrypt Registration Data
        temp_key = "900007"
        Temp = 2
        Expiration_Status = Get_Registration_Data(Temp)
        temp_key = "900008"
        ' A missing or unparsable expiry falls back to today, so the evaluation check then runs
        ' against today's date.
        If Expiration_Status = "" Then
            temp_key = "900008a"
            ExpirationDate = Today
        Else
            temp_key = "900009"
            If IsDate(Expiration_Status) Then
                temp_key = "900010"
                ExpirationDate = DateValue(Expiration_Status)
            Else
                temp_key = "900011"
                ExpirationDate = Today
            End If
        End If
        temp_key = "900012"
        'Make certain the algorighm checks out
        oCDKey.Modulus = PRIME_GEN
        Dim bolcheck, bolErrorCheck As Boolean
        bolcheck = False
        bolErrorCheck = True
        temp_key = "900015"
        Temp = 500
        l = Get_Registration_Data(Temp)
        Temp = 501
        varType = Get_Registration_Data(Temp)
        ' With no unlock code the empty Then branch does nothing and control drops to the
        ' evaluation check below.
        If Len(varType) = 0 Then
        Else
            ' Status receives the activation code, the unlock code, a fixed far-off date and the
            ' serial; a zero result is taken as a valid unlock.
            Returnvalue = oCDKey.Status(Serial_Number_Temp, varType, CDate("1/01/2100"), l)
            temp_key = "900016"
            If Returnvalue = 0 Then
                Return 2
            Else
                Return 0
            End If
        End If

        temp_key = "900012a"
        ' A zero result from Status is taken as a match and gives 1.
        Returnvalue = oCDKey.Status(strMaster1, Serial_Number_Temp, ExpirationDate, Crypto_Keyword)
        temp_key = "900013"
        If Returnvalue = 0 Then
            Check_For_License_Status = 1
        Else
            Check_For_License_Status = 0
        End If
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error " & temp_key & " on Check for License Status. Error: " & Err.Description, , "Check for License Status.")
        Resume Exit_Point
    End Function
#End Region
#Region "This function checks to see if a license is expired"
    Function Check_For_Dated_License_Status() As Melritra54123.licStatus
        'This function checks to see if a license is expired
        Dim Returnvalue As Integer, Keyword As String
        Dim Temp As Object
        On Error GoTo ErrorHandler1
        ' Licensed_Days_Until_Expiration never returns less than 0, so this branch means exactly 0
        ' days, which includes an unset or unparsable slot 510 end date.
        If Not Licensed_Days_Until_Expiration() > 0 Then
            Check_For_Dated_License_Status = Melritra54123.licStatus.licExpired
            Call Set_Expiration_Key()
        Else
            Return Melritra54123.licStatus.licRegistered
        End If
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error " & Keyword & " on Check for Dated License Status. Error: " & Err.Description, , "Check for License Status.")
        Resume Exit_Point
    End Function
#End Region
#Region "This function determines the days until an expiration date."
    ''' <summary>
    ''' Counts whole days from today to the slot 2 expiry, floored at 0: an expiry 15 days ahead
    ''' gives 15, today or any past date gives 0, and an empty or non-date value is read as today
    ''' and also gives 0.
    ''' </summary>
    Function Days_Until_Expiration() As Integer
        'This function determines the days until an expiration date.
        Dim Expiration_Status_Date As Date
        Dim Expiration_Status As String
        Dim Returnvalue As Integer, Keyword As String
        Dim Temp As Object
        On Error GoTo ErrorHandler1
        'Retrieve the license status
        Days_Until_Expiration = 0
        'Decrypt Registration Data
        Temp = 2
        Expiration_Status = Get_Registration_Data(Temp)
        'Make certain the algorighm checks out
        If Expiration_Status = "" Then
            Keyword = "900008a"
            Expiration_Status_Date = Today
        Else
            Keyword = "900009"
            If IsDate(Expiration_Status) Then
                Keyword = "900010"
                Expiration_Status_Date = DateValue(Expiration_Status)
            Else
                Keyword = "900011"
                Expiration_Status_Date = Today
            End If
        End If
        ' DateValue above has dropped any time of day, and DateDiff counts calendar-day
        ' boundaries, so on the 1st an expiry of the 16th gives 15.
        Days_Until_Expiration = DateDiff(DateInterval.Day, Today, Expiration_Status_Date)
        If Days_Until_Expiration < 1 Then Days_Until_Expiration = 0
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error " & Keyword & " on Days_Until_Expiration. Error: " & Err.Description)
        Resume Exit_Point
    End Function
#End Region
#Region "Determines the days until the license expires"
    ''' <summary>
    ''' Same calculation as Days_Until_Expiration, but on the licence end date in slot 510, so an
    ''' unset end date gives 0 days and Check_For_Dated_License_Status reports it as expired.
    ''' </summary>
    Function Licensed_Days_Until_Expiration() As Integer
        'This function determines the days until an expiration date.
        Dim Expiration_Status_Date As Date
        Dim Expiration_Status As String
        Dim Returnvalue As Integer, Keyword As String
        Dim Temp As Object
        On Error GoTo ErrorHandler1
        'Retrieve the license status
        Licensed_Days_Until_Expiration = 0
        'Decrypt Registration Data
        Temp = 510
        Expiration_Status = Get_Registration_Data(Temp)
        'Make certain the algorighm checks out
        If Expiration_Status = "" Then
            Keyword = "900008a"
            Expiration_Status_Date = Today
        Else
            Keyword = "900009"
            If IsDate(Expiration_Status) Then
                Keyword = "900010"
                Expiration_Status_Date = DateValue(Expiration_Status)
            Else
                Keyword = "900011"
                Expiration_Status_Date = Today
            End If
        End If
        Licensed_Days_Until_Expiration = DateDiff(DateInterval.Day, Today, Expiration_Status_Date)
        If Licensed_Days_Until_Expiration < 1 Then Licensed_Days_Until_Expiration = 0
Exit_Point:
        Exit Function
ErrorHandler1:
        MsgBox("Error " & Keyword & " on Licensed Days Until Expiration. Error: " & Err.Description)
        Resume Exit_Point
    End Function
#End Region

#Region "Stays the form on top during evaluations."
    ''' <summary>
    ''' Raises the form above the application's other windows only at this moment; TopMost is not
    ''' set, so other windows can cover it later.
    ''' </summary>
    Sub StayOnTop(ByRef frm As Form)
        frm.BringToFront()
    End Sub
#End Region
#Region "Gets the CPU id."
    ''' <summary>
    ''' Queries WMI for Win32_Processor and returns the ProcessorID property. With several
    ''' processors the loop overwrites the result, so the last one returned wins. If the query
    ''' yields none, objItem stays Nothing and its Dispose call raises an error, which like any
    ''' other error ends with empty text.
    ''' </summary>
    Function Get_Cpu_ID() As String
        'Gets the CPU id.
        On Error GoTo sub_error
        Dim objWMIService As System.Management.ManagementObjectSearcher
        Dim objItem As System.Management.ManagementObject
        objWMIService = New System.Management.ManagementObjectSearcher("Select * From Win32_Processor")

        Dim result As System.Management.ManagementObjectCollection = objWMIService.Get()

        For Each objItem In result
            Get_Cpu_ID = objItem("ProcessorID")
        Next
        objWMIService.Dispose()
        objWMIService = Nothing
        objItem.Dispose()
        objItem = Nothing
Exit_Point:
        Exit Function
sub_error:
        Get_Cpu_ID = ""
        Resume Exit_Point
    End Function
#End Region
End Module
