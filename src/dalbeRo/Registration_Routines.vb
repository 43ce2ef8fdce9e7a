' Keeps evaluation and license state as values under a per-user registry key built from Microsoft4
' and My_Hidden_Register, and answers license questions from that state. Get_Registration_Data and
' Set_Registration_Data map item numbers to value names and pass each value through a
' MyDesEncryptor. The serial number (item 500) is keyed by Crypto_Keyword, and every other
' encrypted item is keyed by that decrypted serial, so the serial must be written before anything
' else, as Create_Hidden_Registry_Keys does. The status routines read those items, check them
' through oCDKey and date arithmetic, and report counts, days or status codes. A separate subkey
' named by My_Extension_Register sits beside the hidden key and marks an extended or expired
' installation.
Imports Melritra2013D
Imports Microsoft.Win32
Imports System.Management
Imports Melritra54123

Module Registration_Routines

    Private Const HWND_TOPMOST As Short = -1
    Private Const HWND_NOTOPMOST As Short = -2
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOMOVE As Short = 2
    '
    '   VB.NET constants for the registry
    '
    Private Const REG_OPTION_NON_VOLATILE As Integer = 0
    Private Const REG_OPTION_VOLATILE As Integer = &H1
    Private m_lngRetVal As Integer

    ' Data types supported
    Const REG_NONE As Integer = 0   ' No value type
    Const REG_SZ As Integer = 1   ' Unicode null terminated string
    Const REG_EXPAND_SZ As Integer = 2   ' Unicode null terminated string
    ' (w/environment variable references)
    Const REG_BINARY As Integer = 3   ' Free form binary
    Const REG_DWORD As Integer = 4   ' 32-bit number
    Const REG_DWORD_LITTLE_ENDIAN As Integer = 4   ' 32-bit number (same as REG_DWORD)
    Const REG_DWORD_BIG_ENDIAN As Integer = 5   ' 32-bit number
    Const REG_LINK As Integer = 6   ' Symbolic Link (Unicode) 
    Const REG_MULTI_SZ As Integer = 7   ' Multiple Unicode strings
    Const REG_RESOURCE_LIST As Integer = 8   ' Resource list in the resource map
    Const REG_FULL_RESOURCE_DESCRIPTOR As Integer = 9   ' Resource list in the hardware description
    Const REG_RESOURCE_REQUIREMENTS_LIST As Integer = 10
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_LINK As Integer = &H20
    Private Const KEY_ALL_ACCESS As Integer = &H3F   ' Combines all of the above constants with a binary OR
    '
    '   VB.NET constants for root keys
    '
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003
    Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    '
    '   VB.NET error codes
    '
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_ACCESS_DENIED As Integer = 5
    Private Const ERROR_NO_MORE_ITEMS As Integer = 259
    ''' <summary>
    ''' Every registry path in this module starts with this parent path: the hidden key is
    ''' Microsoft4\My_Hidden_Register and the extension key is Microsoft4\My_Extension_Register.
    ''' </summary>
    Public Microsoft4 As String
    Private Const Running_Suite = "Running_Suite"

    '
    '  FOR the registration keys inside regestry, they are all encrypted with a different key than the master registration key.
    '
    Private Const Unlock_Key = "Register3"
    Private Const Serial_Number = "Register4"
    Private Const Registration_Key = "LinkAddress"
    Private Const Registration_Manual = "Register10"
    Private Const Extension_Register = "Register5"
    Private Const Date_Register = "DateComp"
    Private Const Counter_Register = "Version"
    Private Const Port_Number = "Register11"
    Private Const License_End_License_Date = "Version2"
    Private Const Licensed_CPU = "Register7"
    Private Const Type_Of_License = "Compatability"
    Private Const User_Register1 = "DateUse1"
    Private Const User_Register2 = "DateUse2"
    Private Const User_Register3 = "DateUse3"
    Private Const User_Register4 = "DateUse4"
    Private Const User_Register5 = "Version32"
    Private Const User_Register6 = "ContactInfo"
    Private Const User_Register7 = "Support"
    Private Const User_Register8 = "Username32"
    Private Const User_Register9 = "Username16"
    Private Const User_Register10 = "Versio16"

    ''' <summary>
    ''' Reports whether the named value exists under the hidden key. When the key itself is absent,
    ''' OpenSubKey returns Nothing and GetValue throws; the empty Catch then leaves the result
    ''' False, so a missing key and a missing value look the same to callers.
    ''' </summary>
    Private Function regDoes_User_Key_Exist(ByVal strRegKeyPath As String) As Boolean
        Dim regKey As RegistryKey
        Dim regValue As Object
        Dim blnReturn As Boolean
        Dim regKey_new As RegistryKey
        regKey_new = Microsoft.Win32.Registry.CurrentUser
        Try
            regKey = regKey_new.OpenSubKey(Microsoft4 & "\" & My_Hidden_Register)
            regValue = regKey.GetValue(strRegKeyPath)
            If regValue Is Nothing Then
                blnReturn = False
            Else
                blnReturn = True
            End If
        Catch ex As Exception

        End Try

        regDoes_User_Key_Exist = blnReturn
    End Function

    ''' <summary>
    ''' Tests for a subkey path rather than a value, and returns True only when OpenSubKey finds it.
    ''' Any exception is shown in a message box and the result stays False.
    ''' </summary>
    Private Function regDoes_Key_Exist(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String) As Boolean

        Dim regKey As RegistryKey
        Dim blnReturn As Boolean
        Dim regKey_new As RegistryKey
        regKey_new = Microsoft.Win32.Registry.CurrentUser
        Try
            regKey = regKey_new.OpenSubKey(strRegKeyPath)

            If regKey Is Nothing Then
                blnReturn = False
            Else
                blnReturn = True
            End If
        Catch ex As Exception
            MsgBox("Error on reg_Does_Key_Exists: 2: " & ex.Message)
        End Try

        regDoes_Key_Exist = blnReturn
    End Function

    ''' <summary>
    ''' Reads one value as text. With no As clause the function returns Object, which is why callers
    ''' wrap it in CStr. An absent value gives an empty string. An absent key makes GetValue throw
    ''' on Nothing, which shows a message box and also gives an empty string.
    ''' </summary>
    Private Function regQuery_A_Key(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String)

        Dim regKey As RegistryKey
        Dim regValue As Object
        Dim regKey_new As RegistryKey
        regKey_new = Microsoft.Win32.Registry.CurrentUser

        Try

            regKey = regKey_new.OpenSubKey(strRegKeyPath)
            regValue = regKey.GetValue(strRegSubKey)

            If regValue Is Nothing Then
                regQuery_A_Key = ""
            Else
                regQuery_A_Key = CStr(regValue)

            End If

        Catch ex As Exception

            MsgBox("Error on regQuery_A_Key: " & ex.Message)
            regQuery_A_Key = ""

        End Try


    End Function


    ''' <summary>
    ''' Opens or creates the key path under the current user, then writes the value. SetValue picks
    ''' the registry type from the runtime type of varRegData, so strings are stored as REG_SZ and
    ''' an Integer as REG_DWORD. A failed write only shows a message box and is not reported back to
    ''' the caller.
    ''' </summary>
    Private Sub regCreate_Key_Value(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String, ByVal strRegSubKey As String, ByRef varRegData As Object)

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser

        Try

            regKey = regKey.CreateSubKey(strRegKeyPath)
            regKey.SetValue(strRegSubKey, varRegData)

        Catch ex As Exception

            MsgBox("Error on Create_Key_Value: " & ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' CreateSubKey opens an existing path or creates it along with any missing parent keys, so an
    ''' existing path is left as it is.
    ''' </summary>
    Private Function regCreate_A_Key(ByVal lngRootKey As Integer, ByVal strRegKeyPath As String) As Boolean

        Dim regKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser

        Try

            regKey = regKey.CreateSubKey(strRegKeyPath)

        Catch ex As Exception
            MsgBox("Error on Create_Key_Value: " & ex.Message)

        End Try


    End Function


    ''' <summary>
    ''' DeleteSubKey removes only a key that has no subkeys, and it throws when the path is absent.
    ''' Either case ends in a message box instead of reaching the caller.
    ''' </summary>
    Private Function RegDeleteKey(ByVal lngRootKey As Integer, _
             ByVal strRegKeyPath As String) As Boolean


        Dim regKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Try
            regKey.DeleteSubKey(strRegKeyPath)

        Catch ex As Exception

            MsgBox("Error on Delete Key: " & ex.Message)

        End Try


    End Function

    ''' <summary>
    ''' Builds a fresh evaluation install. It derives an expiry date, a key code for strMaster1 tied
    ''' to that date, and a random installation serial, then writes them in an order that matters.
    ''' An empty My_Hidden_Register exits early and leaves the result at its default of False.
    ''' </summary>
    Public Function Create_Hidden_Registry_Keys() As Boolean
        Dim strRegKeyPath As String = vbNullString
        Dim strKey_One_Date As String
        Dim strTemp As String
        Dim dtDate As Date
        Dim lngRootKey As Integer


        On Error GoTo L1

        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        '
        ' Lets create the meat of the fun now...
        '
        If Len(My_Hidden_Register) = 0 Then
            MsgBox("Licensing Module, Create Hidden Registry: No Hidden Registry Specified!")
            Exit Function
        End If

        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        ' Assigning the shared Number_Of_Evaluation_Days here fixes every new evaluation at 15
        ' days, whatever value it held before; dtDate below is today plus those 15 days.
        Number_Of_Evaluation_Days = 15

        dtDate = DateAdd(DateInterval.Day, Number_Of_Evaluation_Days, Today)      ' This fellow will be encrypted in the register.
        oCDKey.Modulus = PRIME_GEN


        ' This key code is stored as item 1. Check_For_License_Status later checks it against
        ' strMaster1 and the stored date when no unlock value exists.
        strKey_One_Date = oCDKey.MakeKeyCode(strMaster1, dtDate, Crypto_Keyword)


        ' Rnd returns a value in [0,1), so this yields a whole number from 1 to 1000. Str puts a
        ' leading space before a positive number, and that text goes into MakeKeyCode to produce
        ' the serial.
        strTemp = Str(Int((1000 * Rnd()) + 1))

        strTemp = oCDKey.MakeKeyCode(strTemp, dtDate, Crypto_Keyword)

        ' Fallback used when MakeKeyCode returns nothing. Four random numbers (one from 1 to
        ' 100000, then three from 1 to 10000) are trimmed and joined; for example 4821, 77, 9050
        ' and 3 give 48217790503.
        If Len(strTemp) = 0 Then
            Dim strPart1 As String
            Dim strPart2 As String
            Dim strPart3 As String
            Dim strPart4 As String
            strPart1 = Trim(Str(Int((100000 * Rnd()) + 1)))

            strPart2 = Trim(Str(Int((10000 * Rnd()) + 1)))
            strPart3 = Trim(Str(Int((10000 * Rnd()) + 1)))
            strPart4 = Trim(Str(Int((10000 * Rnd()) + 1)))
            strTemp = strPart1 & strPart2 & strPart3 & strPart4
        End If
        If Len(strTemp) = 0 Then
            MsgBox("Failed to create unique installation serial number. Contact your vendor for activation.")
        End If


        If regDoes_Key_Exist(lngRootKey, Microsoft4) = False Then
            regCreate_A_Key(lngRootKey, Microsoft4)
        End If
        If regDoes_Key_Exist(lngRootKey, strRegKeyPath) = False Then
            regCreate_A_Key(lngRootKey, strRegKeyPath)
        End If
        regCreate_Key_Value(lngRootKey, strRegKeyPath, "Locale", "EN")

        ' The serial must be written first. Every later Set_Registration_Data call builds its
        ' encryptor from Get_Registration_Data(500), which returns an empty string while the
        ' Serial_Number value is missing.
        Set_Registration_Data(500, strTemp)

        ' Item 5 holds the remaining conversion count. It starts at Max_Number_Of_Converts and is
        ' lowered by Decrease_Eval_Contact_By_One.
        Set_Registration_Data(5, Max_Number_Of_Converts)

        Set_Registration_Data(1, strKey_One_Date)

        regCreate_Key_Value(lngRootKey, strRegKeyPath, "Active", "Oct 24, 1999")
        ' Item 2 stores the evaluation expiry date, which Days_Until_Expiration and
        ' Check_For_License_Status read back.
        Set_Registration_Data(2, dtDate)

L0:
        Create_Hidden_Registry_Keys = True
        Exit Function
L1:
        MsgBox("Error Creating Temporary Keys. Error: " & Err.Description)
        Create_Hidden_Registry_Keys = False
        Resume L0

    End Function

    ''' <summary>
    ''' Replaces the stored serial with one made from a random number between 1 and 1000 and a date
    ''' 30 years ahead. Every other encrypted item is keyed by the serial, so values stored before
    ''' the reset remain encrypted under the old serial, not the new one, until they are written
    ''' again.
    ''' </summary>
    Public Function Reset_Serial_Number() As Boolean
        Dim strRegKeyPath As String = vbNullString
        Dim lngRootKey As Integer
        Dim str5th_Gen_Serial As String
        Dim dtDate As Date


        On Error GoTo L1

        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        '
        ' Lets create the meat of the fun now...
        '

        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        oCDKey.Modulus = PRIME_GEN
        dtDate = DateAdd(DateInterval.Year, 30, Date.Now)      ' This fellow will be encrypted in the register.

        Dim strInstallationSN As String
        strInstallationSN = Str(Int((1000 * Rnd()) + 1))

        str5th_Gen_Serial = oCDKey.MakeKeyCode(strInstallationSN, dtDate, Crypto_Keyword)
        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        ' Nothing is written when the hidden key is missing, and the function still reaches L0 and
        ' returns True.
        If regDoes_Key_Exist(lngRootKey, strRegKeyPath) Then
            Set_Registration_Data(500, str5th_Gen_Serial)
        End If

L0:
        Reset_Serial_Number = True
        Exit Function
L1:
        MsgBox("Error Resetting the serial number. Error: " & Err.Description, MsgBoxStyle.OkOnly, "Reset Serial Number.")
        Reset_Serial_Number = False
        Resume L0

    End Function


    ''' <summary>
    ''' Deletes the whole hidden key, and with it every stored item. The extension subkey sits
    ''' beside it under Microsoft4 and is not touched. The Boolean result is left at False.
    ''' </summary>
    Public Function Reset_License_Number() As Boolean
        Dim strRegKeyPath As String = vbNullString
        Dim lngRootKey As Integer


        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        '
        ' Lets create the meat of the fun now...
        '

        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        RegDeleteKey(lngRootKey, strRegKeyPath)

    End Function

    Public Function Query_Hidden_Registry_For_Key() As Boolean
        Dim strRegKeyPath As String = vbNullString
        Dim lngRootKey As Integer


        On Error GoTo L1
        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If
        '
        ' Lets create the meat of the fun now...
        '
        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        ' True only when the hidden key exists under the current user.
        Query_Hidden_Registry_For_Key = regDoes_Key_Exist(lngRootKey, strRegKeyPath)

L0:
        Exit Function
L1:
        MsgBox("Error querying the registry keys. Error: " & Err.Description, MsgBoxStyle.OkOnly, "Error On Registry Query.")
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the decrypted text of one stored item chosen by number, or an empty string. It exits
    ''' early when the Serial_Number value is absent, because every item except 500 is decrypted
    ''' with the decrypted serial, which it fetches by calling itself with 500. Reading a missing
    ''' value first creates it as an empty string, so a read can also write to the registry.
    ''' </summary>
    Public Function Get_Registration_Data(ByRef Data_Number As Object) As String
        Dim strTemp As String


        Dim objEncrypt As MyDesEncryptor
        Dim strRegKeyPath As String
        Dim lngRootKey As Integer

        Get_Registration_Data = ""
        On Error GoTo L1

        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If

        If regDoes_User_Key_Exist(Serial_Number) = False Then  ' This should be in there if we are going to use it.
            Exit Function
        End If

        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register
        Dim strData As String
        Dim objEncrypt_1 As MyDesEncryptor
        Dim strKey_One, Milage, CPU, License_Types As String
        ' This recursive call builds the per-install key; item 500 itself is decrypted with
        ' Crypto_Keyword instead.
        If Data_Number <> 500 Then
            objEncrypt_1 = New MyDesEncryptor(Get_Registration_Data(500))
        End If

        Select Case Data_Number
            Case 1
                If regDoes_User_Key_Exist(Registration_Key) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Registration_Key, "")

                ' Most encrypted cases follow this shape: make sure the value exists, read it,
                ' then decrypt it with the serial-keyed encryptor. Here an empty stored value goes
                ' straight to DecryptData, whereas cases 501, 510, 511 and 512 return an empty
                ' string without decrypting.
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Registration_Key)))
            Case 2
                If regDoes_User_Key_Exist(Date_Register) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Date_Register, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Date_Register)))

            Case 5
                If regDoes_User_Key_Exist(Counter_Register) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Counter_Register, "")
                strData = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Counter_Register))
                ' Drops the one-character prefix that Set_Registration_Data puts in front of the
                ' counter cipher text, so a stored T followed by the cipher becomes just the
                ' cipher before decryption.
                strData = Right(strData, Len(strData) - 1)
                Get_Registration_Data = objEncrypt_1.DecryptData(strData)

            Case 10
                If regDoes_User_Key_Exist(User_Register10) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register10, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register10)))


            Case 11
                If regDoes_User_Key_Exist(User_Register1) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register1, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register1)))

            Case 12
                If regDoes_User_Key_Exist(User_Register2) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register2, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register2)))

            Case 13
                If regDoes_User_Key_Exist(User_Register3) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register3, "")

                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register3)))

            Case 14
                If regDoes_User_Key_Exist(User_Register4) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register4, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register4)))

            Case 15
                If regDoes_User_Key_Exist(User_Register5) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register5, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register5)))

            Case 16
                If regDoes_User_Key_Exist(User_Register6) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register6, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register6)))

            Case 17
                If regDoes_User_Key_Exist(User_Register7) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register7, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register7)))

            Case 18
                If regDoes_User_Key_Exist(User_Register8) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register8, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register8)))

            Case 19
                If regDoes_User_Key_Exist(User_Register9) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register9, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, User_Register9)))

            Case 20
                If regDoes_User_Key_Exist(Port_Number) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Port_Number, "")
                Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Port_Number)))
                ' A port that decrypts to nothing numeric, or to zero, is replaced by 80; that
                ' value is stored and returned.
                If Val(Get_Registration_Data) = 0 Then
                    Set_Registration_Data(20, 80)
                    Get_Registration_Data = "80"
                End If

            Case 500   'Raw serial number
                ' Only the serial uses the fixed Crypto_Keyword. This breaks the dependency every
                ' other item has on the serial.
                objEncrypt = New MyDesEncryptor(Crypto_Keyword)
                If regDoes_User_Key_Exist(Serial_Number) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Serial_Number, "")
                Get_Registration_Data = objEncrypt.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Serial_Number)))


            Case 501
                If regDoes_User_Key_Exist(Unlock_Key) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Unlock_Key, "")
                strKey_One = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Unlock_Key))
                ' An empty unlock value means no registration has been entered, and
                ' Check_For_License_Status takes that as the signal to use the evaluation path.
                If strKey_One = "" Then
                    Get_Registration_Data = ""
                Else
                    Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Unlock_Key)))
                End If

            Case 550
                If regDoes_User_Key_Exist(Registration_Manual) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Registration_Manual, "")
                ' Item 550 is stored and returned as plain text, with no decryption.
                Get_Registration_Data = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Registration_Manual))

            Case 551
                ' First makes sure a value named My_Extension_Register exists under the hidden
                ' key, then tests for a subkey of that name beside the hidden key. Only the subkey
                ' decides the result: 1 when it exists, otherwise empty.
                If regDoes_User_Key_Exist(My_Extension_Register) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, My_Extension_Register, "")
                strRegKeyPath = Microsoft4 & "\" & My_Extension_Register
                If regDoes_Key_Exist(lngRootKey, strRegKeyPath) Then
                    Get_Registration_Data = "1"
                End If

            Case 510   'License End License Date
                If regDoes_User_Key_Exist(License_End_License_Date) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, License_End_License_Date, "")
                Milage = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, License_End_License_Date))
                ' An empty value stays empty instead of going to DecryptData;
                ' Licensed_Days_Until_Expiration then treats the license as ending today.
                If Milage = "" Then
                    Get_Registration_Data = ""
                Else
                    Get_Registration_Data = objEncrypt_1.DecryptData(Milage)
                End If


            Case 511
                If regDoes_User_Key_Exist(Licensed_CPU) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Licensed_CPU, "")
                CPU = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Licensed_CPU))
                If CPU = "" Then
                    Get_Registration_Data = ""
                Else
                    Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Licensed_CPU)))
                End If


            Case 512
                If regDoes_User_Key_Exist(Type_Of_License) = False Then regCreate_Key_Value(lngRootKey, strRegKeyPath, Type_Of_License, "")
                License_Types = CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Type_Of_License))
                If License_Types = "" Then
                    Get_Registration_Data = ""
                Else
                    Get_Registration_Data = objEncrypt_1.DecryptData(CStr(regQuery_A_Key(lngRootKey, strRegKeyPath, Type_Of_License)))
                End If

            Case Else
                ' An unknown item number returns an empty string after a message box.
                Get_Registration_Data = ""
                MsgBox("Call to Get_Registration_Data does not exist: " & Data_Number, MsgBoxStyle.OkOnly, "Error on Get Registration Data.")
        End Select

L0:
        Exit Function
' Errors, including any raised during decryption, are shown in a message box. The function then
' returns whatever value was assigned so far, which is the empty string when nothing was.
L1:
        MsgBox("Error on Get Registration Data. Err: " & Err.Description)
        Resume L0
    End Function

    ''' <summary>
    ''' Encrypts one item and writes it under the value name for its number, mirroring
    ''' Get_Registration_Data. Every number except 500 and 550 needs the serial to be stored
    ''' already, because its encryptor key is the decrypted serial. Numbers with no Case are ignored
    ''' without any message.
    ''' </summary>
    Public Sub Set_Registration_Data(ByRef Data_Number As Object, ByRef strData As Object)
        Dim strTemp As String
        Dim strValue As String
        Dim lngRootKey As Integer
        Dim objDataEncrypter As MyDesEncryptor
        Dim strRegKeyPath As String
        Dim lngData_number As Long

        On Error GoTo L1

        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If

        strRegKeyPath = Microsoft4 & "\" & My_Hidden_Register

        If Data_Number <> 500 Then

            objDataEncrypter = New MyDesEncryptor(Get_Registration_Data(500))
        End If

        Select Case Data_Number

            Case 1
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)

                regCreate_Key_Value(lngRootKey, strRegKeyPath, Registration_Key, strValue)

            Case 2
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Date_Register, strValue)

            Case 5
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                ' The T prefix is what Get_Registration_Data case 5 strips off again, so changing
                ' one side requires changing the other.
                strValue = "T" & strValue
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Counter_Register, strValue)

            Case 10
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register10, strValue)

            Case 11
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register1, strValue)

            Case 12
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register2, strValue)

            Case 13
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register3, strValue)

            Case 14
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register4, strValue)

            Case 15
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register5, strValue)

            Case 16
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register6, strValue)

            Case 17
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register7, strValue)

            Case 18
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register8, strValue)

            Case 19
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, User_Register9, strValue)

            Case 20
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Port_Number, strValue)

            Case 500
                Dim objEncrypter_1 As MyDesEncryptor
                ' The serial is encrypted with Crypto_Keyword so it can be read back without first
                ' knowing the serial itself.
                objEncrypter_1 = New MyDesEncryptor(Crypto_Keyword)
                strValue = strData
                strValue = objEncrypter_1.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Serial_Number, strValue)

            Case 501
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Unlock_Key, strValue)

            Case 510
                Dim objEncrypter_1 As MyDesEncryptor
                ' Builds the same serial-keyed encryptor as objDataEncrypter, by reading item 500
                ' a second time.
                objEncrypter_1 = New MyDesEncryptor(Get_Registration_Data(500))
                strValue = strData
                strValue = objEncrypter_1.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, License_End_License_Date, strValue)

            Case 511
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Licensed_CPU, strValue)

            Case 512
                strValue = strData
                strValue = objDataEncrypter.EncryptData(strValue)
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Type_Of_License, strValue)

            Case 550
                ' Written as given and unencrypted, matching the plain read in
                ' Get_Registration_Data.
                regCreate_Key_Value(lngRootKey, strRegKeyPath, Registration_Manual, strData)

        End Select
L0:
        Exit Sub
L1:
        MsgBox("Error " & strTemp & " on Set Registration Data. Err: " & Err.Description)
        Resume L0

    End Sub

    ''' <summary>
    ''' Marks the installation as extended by creating the extension subkey, then deletes the hidden
    ''' key and all stored items, so Query_Hidden_Registry_For_Key afterwards returns False. Errors
    ''' that reach this sub are dropped without a message.
    ''' </summary>
    Public Sub Extend_Evaluation_Key()
        Dim strRegKeyPath As String
        Dim lngRootKey As Integer
        Dim lngRootKey_2 As Integer

        On Error GoTo L1

        If bolLocalMachine = False Then
            lngRootKey = HKEY_CURRENT_USER
        Else
            lngRootKey = HKEY_LOCAL_MACHINE
        End If

        lngRootKey_2 = HKEY_LOCAL_MACHINE
        If regDoes_Key_Exist(lngRootKey, Microsoft4 & "\" & My_Extension_Register) = False Then   'Set the extension key under this system
            regCreate_A_Key(lngRootKey, Microsoft4 & "\" & My_Extension_Register)

        End If

        RegDeleteKey(lngRootKey, Microsoft4 & "\" & My_Hidden_Register)

L0:
        Exit Sub
L1:
        Resume L0

    End Sub

    ''' <summary>
    ''' Creates the extension subkey if it is absent. The HKEY_LOCAL_MACHINE value is only passed
    ''' along; the helpers place the key under the current user like every other key here. Errors
    ''' that reach this sub are ignored.
    ''' </summary>
    Public Sub Set_Expiration_Key()
        Dim lngRootKey As Integer

        On Error GoTo L1

        lngRootKey = HKEY_LOCAL_MACHINE


        If regDoes_Key_Exist(lngRootKey, Microsoft4 & "\" & My_Extension_Register) = False Then   'Set the extension key under this system
            regCreate_A_Key(lngRootKey, Microsoft4 & "\" & My_Extension_Register)

        End If

L0:
        Exit Sub
L1:
        Resume L0

    End Sub

    ''' <summary>
    ''' True when the extension subkey exists. This is the same subkey that Set_Expiration_Key and
    ''' Extend_Evaluation_Key create, and that Get_Registration_Data item 551 reports as 1.
    ''' </summary>
    Public Function Expiration_Key_Exists() As Boolean
        Dim lngRootKey As Integer
        lngRootKey = HKEY_LOCAL_MACHINE

        Expiration_Key_Exists = regDoes_Key_Exist(lngRootKey, Microsoft4 & "\" & My_Extension_Register)

    End Function

    Public Sub Delete_Expiration_Key()

    End Sub

    Public Function Check_The_Number_Of_Converts() As Short
        ' Returns the number of uses left.
        ' If negative, returns zero.

        Dim lngCounter As Integer
        Dim intUseValue As Short

        ' Val reads the leading number of the decrypted counter and gives 0 for an empty or
        ' non-numeric string.
        lngCounter = Val(Get_Registration_Data(5))
        '
        '   If the register has bad info in it, no uses are allowed.
        '
        If lngCounter < 0 Or lngCounter > Max_Number_Of_Converts Then
            ' For example, with Max_Number_Of_Converts at 50, a stored 60 or -2 gives 0, while a
            ' stored 12 gives 12.
            intUseValue = 0
        Else
            intUseValue = lngCounter
        End If

        Check_The_Number_Of_Converts = intUseValue
    End Function

    ''' <summary>
    ''' Lowers the stored counter by one, never below zero, writes it back and returns the new
    ''' value. For example, 3 becomes 2, and 0 becomes -1, which is raised back to 0.
    ''' </summary>
    Public Function Decrease_Eval_Contact_By_One() As Integer
        Dim intCounter As Short
        Dim returnval As Integer
        intCounter = Val(Get_Registration_Data(5))
        '
        '   Decreases the number of times that this used by one.
        '
        intCounter = intCounter - 1

        If intCounter < 0 Then intCounter = 0
        Set_Registration_Data(5, intCounter)
        returnval = intCounter
        Decrease_Eval_Contact_By_One = returnval
    End Function

    ''' <summary>
    ''' Returns 2 when an unlock value exists and oCDKey.Status returns 0 for it, 1 when there is no
    ''' unlock value and the evaluation key code passes, and 0 otherwise, including after an error.
    ''' strTemp only records progress markers that appear in the error message.
    ''' </summary>
    Public Function Check_For_License_Status() As Integer
        Dim strTemp As String
        Dim blnTemp As Boolean
        Dim bolTemp As Boolean
        Dim dtTemp As Date
        Dim dtToday As Date
        Dim Status_Number As Integer
        Dim strKey_One, strKey_Three, strInstallationSN As String
        Dim strKey_Two As String

        On Error GoTo L1

        Check_For_License_Status = 0
        strKey_One = Get_Registration_Data(1)
        strTemp = "900007"

        strKey_Two = Get_Registration_Data(2)  ' Date of last call of the program.
        strTemp = "900008"
        'Offline licensing.
        If strKey_Two = "" Then
            strTemp = "900008a"
            dtToday = Today
        Else
            strTemp = "900009"
            ' Item 2 is the date that item 1 was made for. When it parses as a date, the
            ' evaluation check below uses it instead of today.
            If IsDate(strKey_Two) Then
                strTemp = "900010"
                dtToday = DateValue(strKey_Two)    'This is the "Today" stamp on the key.
            Else
                strTemp = "900011"
                dtToday = Today   ' No Significance.
            End If
        End If
        strTemp = "900012"
        oCDKey.Modulus = PRIME_GEN
        bolTemp = False
        blnTemp = True  ' Set Always forever from here on.
        strTemp = "900015"
        strKey_Three = Get_Registration_Data(500)
        strInstallationSN = Get_Registration_Data(501)

        ' With an unlock value present, the registered path below decides the result and the
        ' evaluation check is skipped; with none, control falls through to the evaluation check.
        If Len(strInstallationSN) = 0 Then

        Else
            ' Passes item 1, the unlock value, a fixed far-future date and the decrypted serial to
            ' oCDKey.Status.
            Status_Number = oCDKey.Status(strKey_One, strInstallationSN, CDate("1/01/2100"), strKey_Three)
            strTemp = "900016"
            If Status_Number = 0 Then
                Check_For_License_Status = 2    ' Issue a new serial/license registration key (Reset serial number.)
                Exit Function
            Else
                Check_For_License_Status = 0
                Exit Function
            End If
        End If

        strTemp = "900012a"
        ' Evaluation path: strMaster1, item 1 and the stored date are checked with Crypto_Keyword.
        Status_Number = oCDKey.Status(strMaster1, strKey_One, dtToday, Crypto_Keyword)
        '
        'The master key is checked against the current license key EVERY time you run the program,
        'and the key holds that it cannot run after its original LICENSED date.
        '
        strTemp = "900013"
        If (Status_Number = 0) Then
            '
            'If we have a registered program. from the same install date, it is fine.
            '
            Check_For_License_Status = 1
        Else
            '
            ' We have a master evaluation license with an expired date.
            '
            Check_For_License_Status = 0
        End If

L0:
        Exit Function
L1:
        MsgBox("Error " & strTemp & " on Check for License Status. Error: " & Err.Description, MsgBoxStyle.OkOnly, "Check for License Status.")
        Resume L0


    End Function

    ''' <summary>
    ''' Reports expired, and creates the extension subkey through Set_Expiration_Key, when the
    ''' licensed end date is today, in the past, missing or unreadable; otherwise reports
    ''' registered.
    ''' </summary>
    Public Function Check_For_Dated_License_Status() As licStatus
        Dim strTemp As String

        On Error GoTo L1

        If Licensed_Days_Until_Expiration() <= 0 Then
            Check_For_Dated_License_Status = licStatus.licExpired
            Set_Expiration_Key()
        Else
            Check_For_Dated_License_Status = licStatus.licRegistered
        End If


L0:
        Exit Function
L1:
        MsgBox("Error " & strTemp & " on Check for Dated License Status. Error: " & Err.Description, MsgBoxStyle.OkOnly, "Check for License Status.")
        Resume L0

    End Function

    Public Function Days_Until_Expiration() As Integer
        ' Returns the # of days until a license key expires.
        ' Zero means already expired.
        Dim strTemp As String
        Dim dtNow As Date
        Dim dtFromRegister As Date
        Dim strDateFromRegister As String
        Dim intDays As Integer

        On Error GoTo L1

        strDateFromRegister = Get_Registration_Data(2)  ' Date of last call of the program.
        If strDateFromRegister = "" Then
            strTemp = "900008a"
            dtFromRegister = Today   ' No Significance.
        Else
            strTemp = "900009"
            If IsDate(strDateFromRegister) Then
                strTemp = "900010"
                dtFromRegister = DateValue(strDateFromRegister)    'This is the "Today" stamp on the key.
            Else
                strTemp = "900011"
                dtFromRegister = Today   ' No Significance.
            End If
        End If


        ' DateDiff counts from today to the stored date. A date 10 days ahead gives 10, today
        ' gives 0 and a past date gives a negative number; anything below 1 is reported as 0. An
        ' empty or unreadable item 2 falls back to today, so it also reads as expired.
        intDays = DateDiff(DateInterval.Day, Today, dtFromRegister)
        If intDays < 1 Then
            Days_Until_Expiration = 0
        Else
            Days_Until_Expiration = intDays
        End If
L0:
        Exit Function
L1:
        MsgBox("Error " & strTemp & " on Days_Until_Expiration. Error: " & Err.Description)
        Resume L0

    End Function

    Public Function Licensed_Days_Until_Expiration() As Integer
        ' Returns the # of days until a license key expires.
        ' Zero means already expired.
        Dim strTemp As String
        Dim dtNow As Date
        Dim dtFromRegister As Date
        Dim strDateFromRegister As String
        Dim intDays As Integer

        On Error GoTo L1

        strDateFromRegister = Get_Registration_Data(510)  ' License end date.
        If strDateFromRegister = "" Then
            strTemp = "900008a"
            dtFromRegister = Today   ' No Significance.

        Else
            strTemp = "900009"
            If IsDate(strDateFromRegister) Then
                strTemp = "900010"
                dtFromRegister = DateValue(strDateFromRegister)
            Else
                strTemp = "900011"
                dtFromRegister = Today   ' No Significance.
            End If
        End If


        ' Same arithmetic as Days_Until_Expiration, but on the license end date in item 510. For
        ' example, an end date 30 days ahead gives 30, and a missing one gives 0.
        intDays = DateDiff(DateInterval.Day, Today, dtFromRegister)
        If intDays < 1 Then
            Licensed_Days_Until_Expiration = 0
        Else
            Licensed_Days_Until_Expiration = intDays
        End If

L0:
        Exit Function
L1:
        MsgBox("Error " & strTemp & " on Licensed Days Until Expiration. Error: " & Err.Description)
        Resume L0

    End Function

    ''' <summary>
    ''' Brings the form to the front of the z-order at the moment of the call; nothing keeps it
    ''' there afterwards.
    ''' </summary>
    Public Sub StayOnTop(ByRef frm As Form)
        frm.BringToFront()

    End Sub

    ''' <summary>
    ''' Asks WMI for every Win32_Processor instance and returns the ProcessorID of the last one
    ''' enumerated, so on a machine with several processors only one ID is kept. Any error yields an
    ''' empty string.
    ''' </summary>
    Public Function Get_Cpu_ID() As String
        Dim objCpu As ManagementObjectCollection
        Dim objCpuInfo As ManagementObject

        On Error GoTo L1

        Dim objSearch As New ManagementObjectSearcher("Select * From Win32_Processor")

        objCpu = objSearch.Get

        For Each objCpuInfo In objCpu
            Get_Cpu_ID = CStr(objCpuInfo("ProcessorID"))
        Next

        objSearch.Dispose()
        objSearch = Nothing
        ' When the query returns no processor, objCpuInfo is still Nothing here, so this call
        ' raises an error and the function returns an empty string.
        objCpuInfo.Dispose()
        objCpuInfo = Nothing
L0:
        Exit Function
L1:
        Get_Cpu_ID = ""
        Resume L0
    End Function
End Module
