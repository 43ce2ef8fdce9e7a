''' <summary>
''' Wraps licensing routines for a host application behind an object registered under a COM ProgID.
''' Write-only and read-write setters copy product settings, keyword strings, prime numbers and
''' registry names into variables declared outside this class, where the called routines can read
''' them. Status, expiration and counter queries hand off directly to outside functions. The
''' activation methods show a modal form and report success through a flag that the form sets. The
''' UserRegistry and several var properties read and write numbered registration slots, so nothing
''' is cached in the object itself.
''' </summary>
<System.Runtime.InteropServices.ProgId("Melritra21")> _
Public Class Melritra54123
    ''' <summary>
    ''' Return type of Is_License_Valid and Is_Dated_License_Valid, so the outside check functions
    ''' must produce one of these three numbers (0, 1 or 2) to map onto a named status.
    ''' </summary>
    Public Enum licStatus
        licRegistered = 2
        licEval = 1
        licExpired = 0
    End Enum

    ''' <summary>
    ''' Returns whatever the registration routine reports about creating the hidden registry keys;
    ''' nothing here checks the result or retries.
    ''' </summary>
    Function Create_Hidden_Key() As Boolean
        Create_Hidden_Key = Melritra_Registration.Create_Hidden_Registry_Keys
    End Function

    Public Sub Enter_License()
        Dim fLicenseActivation As frmLicenseActivation

        ' Cleared before the form opens so that a silent setting left by an earlier call does not
        ' carry into this interactive activation.
        bolSilentMode = False

        fLicenseActivation = New frmLicenseActivation
        ' Prefills the form with the value held in application registry slot 500 before it is
        ' shown.
        fLicenseActivation.strSerialNumberOfProduct = Get_Application_Registry_Data(500)

        ' ShowDialog blocks until the form closes; the sub returns nothing, so callers learn the
        ' outcome from a status check afterwards.
        fLicenseActivation.ShowDialog()
    End Sub
    'This is up to the integration
    Public Sub Web_Email_Registration()

    End Sub

    ''' <summary>
    ''' Shows the license form with a user count, the one-year, three-month and ten-year strings and
    ''' an optional reset string, and returns True only if the form set bolLicenseEnteredAndValid
    ''' while it was open.
    ''' </summary>
    Function U23(ByVal iNumberOfUsers As Integer, ByVal EncryptionString1Year As String, ByVal EncryptionString3Month As String, ByVal EncryptionString10Year As String, Optional ByVal EncryptResetExp As String = "") As Boolean
        Dim LicenseForm As frmLicense

        ' Reset before the form opens so that a True left by an earlier activation cannot be
        ' returned as the result of this one.
        bolLicenseEnteredAndValid = False

        LicenseForm = New frmLicense
        LicenseForm.Number_Of_Users = iNumberOfUsers
        LicenseForm.strEncryptionString1Year = EncryptionString1Year
        LicenseForm.strEncryptionString3Month = EncryptionString3Month
        LicenseForm.strEncryptionString10Year = EncryptionString10Year
        LicenseForm.strEncryptionRExp = EncryptResetExp

        ' Modal call, so the flag is read only after the form has closed.
        LicenseForm.ShowDialog()

        U23 = bolLicenseEnteredAndValid
    End Function

    ''' <summary>
    ''' Follows the same flow as U23 but uses the second activation form; the value in
    ''' strEncryptionToBeUsed goes into the form's one-year string slot.
    ''' </summary>
    Function U27(ByVal iNumberOfUsersToLicenseFor As Integer,
                 ByVal strEncryptionToBeUsed As String,
                 ByVal EncryptionString3Month As String,
                 ByVal EncryptionString10Year As String,
                 Optional ByVal EncryptResetExp As String = "") _
                 As Boolean
        Dim LicenseForm_2 As frmLicense_Activation2

        ' Cleared for the same reason as in U23, since both methods report through this flag.
        bolLicenseEnteredAndValid = False

        LicenseForm_2 = New frmLicense_Activation2
        LicenseForm_2.Number_Of_Users = iNumberOfUsersToLicenseFor
        LicenseForm_2.strEncryptionString1Year = strEncryptionToBeUsed
        LicenseForm_2.strEncryptionRExp = EncryptResetExp

        LicenseForm_2.ShowDialog()

        U27 = bolLicenseEnteredAndValid
    End Function

    Sub M1()
        Reset_License_Number()
    End Sub

    Function Retrieve_Expiration_Key() As Boolean
        Set_Expiration_Key()

        ' Returns True whenever Set_Expiration_Key finishes; if it throws, the exception reaches
        ' the caller instead.
        Retrieve_Expiration_Key = True
    End Function

    Public Function Is_License_Valid() As licStatus
        ' Converts the outside status check into licStatus; the dated variant below calls a
        ' separate check and can give a different answer.
        Is_License_Valid = Check_For_License_Status()
    End Function

    Public Function Is_Dated_License_Valid() As licStatus
        Is_Dated_License_Valid = Check_For_Dated_License_Status()
    End Function

    ''' <summary>
    ''' Read-write pass-through: the getter returns exactly what the setter stored, with no
    ''' conversion or validation.
    ''' </summary>
    Public Property varSoftwareHeading As String
        Get
            varSoftwareHeading = Software_Heading
        End Get
        Set(ByVal strSoftwareHeading As String)
            Software_Heading = strSoftwareHeading
        End Set
    End Property

    Public Property varBuild As String
        Get
            varBuild = strBuild
        End Get
        Set(ByVal strTempBuild As String)
            strBuild = strTempBuild
        End Set
    End Property

    Public Property varNumUsers As String
        Get
            varNumUsers = strNumUsers
        End Get
        Set(ByVal strTempNumUsers As String)
            strNumUsers = strTempNumUsers
        End Set
    End Property

    ''' <summary>
    ''' Supplies the keyword that VBarEncrypt and VBarDecrypt pass to their encryptor; it is
    ''' write-only, so it cannot be read back through this object.
    ''' </summary>
    Public WriteOnly Property varEncryptionKeyword As String
        Set(ByVal strEncryptWord As String)
            Crypto_Keyword = strEncryptWord
        End Set
    End Property

    ''' <summary>
    ''' The setters from here through varEnc3 each store one string in its own variable as given,
    ''' with no validation or transformation.
    ''' </summary>
    Public WriteOnly Property varEncryptionWordString1 As String
        Set(ByVal strEncryptionSubwordString1 As String)
            strMaster1 = strEncryptionSubwordString1
        End Set
    End Property

    Public WriteOnly Property varEncryptionWordString2 As String
        Set(ByVal strEncryptionSubwordString2 As String)
            strSubmaster1 = strEncryptionSubwordString2
        End Set
    End Property

    Public WriteOnly Property varEncryptionWordString3 As String
        Set(ByVal strEncryptionSubwordString3 As String)
            strSubmaster10 = strEncryptionSubwordString3
        End Set
    End Property

    Public WriteOnly Property varEnc3 As String
        Set(ByVal strEncryptionSubwordString3 As String)
            strSubmaster3 = strEncryptionSubwordString3
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no primality check is made here.
    ''' </summary>
    Public WriteOnly Property varLicense_Prime_Number As Integer
        Set(ByVal Prime_Number As Integer)
            PRIME_GEN = Prime_Number
        End Set
    End Property

    Public WriteOnly Property varMy_Hidden_Root As String
        Set(ByVal rootkey As String)
            Microsoft4 = rootkey
        End Set
    End Property

    Public WriteOnly Property varMy_Hidden_Register As String
        Set(ByVal hiddenkey As String)
            My_Hidden_Register = hiddenkey
        End Set
    End Property

    Public WriteOnly Property varMy_Extension_Register As String
        Set(ByVal hiddenKeyValue As String)
            My_Extension_Register = hiddenKeyValue
        End Set
    End Property

    Public WriteOnly Property varInit_Counter_Value As Integer
        Set(ByVal iCounterValue As Integer)
            Max_Number_Of_Converts = iCounterValue
        End Set
    End Property

    Public WriteOnly Property varProductID As Integer
        Set(ByVal intProduct_Number As Integer)
            Product_Identification_Number = intProduct_Number
        End Set
    End Property

    ''' <summary>
    ''' UserRegistry1 through UserRegistry9 map to registration slots 11 through 19, so for example
    ''' UserRegistry4 reads and writes slot 14; each get and set goes straight to the registration
    ''' routines.
    ''' </summary>
    Public Property UserRegistry1 As String
        Get
            UserRegistry1 = Get_Registration_Data(11)
        End Get
        Set(ByVal strRegistryValue1 As String)
            Call Set_Registration_Data(11, strRegistryValue1)
        End Set
    End Property

    Public Property UserRegistry2 As String
        Get
            UserRegistry2 = Get_Registration_Data(12)
        End Get
        Set(ByVal strRegistryValue2 As String)
            Call Set_Registration_Data(12, strRegistryValue2)
        End Set
    End Property

    Public Property UserRegistry3 As String
        Get
            UserRegistry3 = Get_Registration_Data(13)
        End Get
        Set(ByVal strRegistryValue3 As String)
            Call Set_Registration_Data(13, strRegistryValue3)
        End Set
    End Property

    Public Property UserRegistry4 As String
        Get
            UserRegistry4 = Get_Registration_Data(14)
        End Get
        Set(ByVal strRegistryValue4 As String)
            Call Set_Registration_Data(14, strRegistryValue4)
        End Set
    End Property

    Public Property UserRegistry5 As String
        Get
            UserRegistry5 = Get_Registration_Data(15)
        End Get
        Set(ByVal strRegistryValue5 As String)
            Call Set_Registration_Data(15, strRegistryValue5)
        End Set
    End Property

    Public Property UserRegistry6 As String
        Get
            UserRegistry6 = Get_Registration_Data(16)
        End Get
        Set(ByVal strRegistryValue6 As String)
            Call Set_Registration_Data(16, strRegistryValue6)
        End Set
    End Property

    Public Property UserRegistry7 As String
        Get
            UserRegistry7 = Get_Registration_Data(17)
        End Get
        Set(ByVal strRegistryValue7 As String)
            Call Set_Registration_Data(17, strRegistryValue7)
        End Set
    End Property

    Public Property UserRegistry8 As String
        Get
            UserRegistry8 = Get_Registration_Data(18)
        End Get
        Set(ByVal strRegistryValue8 As String)
            Call Set_Registration_Data(18, strRegistryValue8)
        End Set
    End Property

    Public Property UserRegistry9 As String
        Get
            UserRegistry9 = Get_Registration_Data(19)
        End Get
        Set(ByVal strRegistryValue9 As String)
            Call Set_Registration_Data(19, strRegistryValue9)
        End Set
    End Property

    Public Property UserRegistry10 As String
        Get
            UserRegistry10 = Get_Registration_Data(110)
        End Get
        Set(ByVal strRegistryValue10 As String)
            Call Set_Registration_Data(10, strRegistryValue10)
        End Set
    End Property

    ''' <summary>
    ''' CInt rounds to the nearest integer, sending halves to the even number, before CStr and Val
    ''' turn the result back into a number, so 12.5 comes back as 12 and 13.5 as 14.
    ''' </summary>
    Public ReadOnly Property Counter_Remain As Integer
        Get
            'Return Counter as a valid number without any ending nulls
            Counter_Remain = Val(CStr(CInt(Check_The_Number_Of_Converts)))
        End Get
    End Property

    Public ReadOnly Property Check_If_Software_Already_Installed As Boolean
        'This call will check to see if the hidden key is still there in the registry.
        'If it is not then the software is busted and invalid
        Get
            Check_If_Software_Already_Installed = Query_Hidden_Registry_For_Key()
        End Get
    End Property

    Public ReadOnly Property Days_Until_Dead As Integer
        'This call will figure out how many days until the software will no longer run
        Get
            Days_Until_Dead = Days_Until_Expiration()
        End Get
    End Property

    ''' <summary>
    ''' Registration and purchase page values are only stored and returned here; nothing in this
    ''' class opens them.
    ''' </summary>
    Public Property varRegistrationPage As String
        Get
            varRegistrationPage = Melritra_Registration_Page
        End Get
        Set(ByVal ApplicationOwnerRegistrationPage As String)
            Melritra_Registration_Page = ApplicationOwnerRegistrationPage
        End Set
    End Property

    Public Property varProductVersionNumber As String
        Get
            varProductVersionNumber = Our_Product_Version_Number
        End Get
        Set(ByVal VersionNumber As String)
            Our_Product_Version_Number = VersionNumber
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes registration slot 512; varVersionCheck35 further down uses slot 510 in the
    ''' same way.
    ''' </summary>
    Public Property varRegister243 As String
        Get
            varRegister243 = Get_Registration_Data(512)
        End Get
        Set(ByVal strRegister243Value As String)
            Call Set_Registration_Data(512, strRegister243Value)
        End Set
    End Property

    '!!!!!Prime Numbers are used in the PC database and only used in the PC portion of the code!!!!
    Public WriteOnly Property varCounterPrime100 As Integer
        Set(ByVal iPrime100 As Integer)
            ' Each counter setter fills a fixed index of Counter_Array and pairs the prime with a
            ' fixed quantity: index 0 with 100, 1 with 500, 2 with 1000 and 3 with 5000. The array
            ' must therefore already hold at least four elements before these setters run.
            Counter_Array(0).Prime_Number_To_Use = iPrime100
            Counter_Array(0).Quantity_Of_Counter = 100
        End Set
    End Property

    Public WriteOnly Property varCounterPrime500 As Integer
        Set(ByVal iPrime500 As Integer)
            Counter_Array(1).Prime_Number_To_Use = iPrime500
            Counter_Array(1).Quantity_Of_Counter = 500
        End Set
    End Property

    Public WriteOnly Property varCounterPrime1000 As Integer
        Set(ByVal iPrime1000 As Integer)
            Counter_Array(2).Prime_Number_To_Use = iPrime1000
            Counter_Array(2).Quantity_Of_Counter = 1000
        End Set
    End Property

    Public WriteOnly Property varCounterPrime5000 As Integer
        Set(ByVal iPrime5000 As Integer)
            Counter_Array(3).Prime_Number_To_Use = iPrime5000
            Counter_Array(3).Quantity_Of_Counter = 5000
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of registration slot 500; Enter_License fills its form from
    ''' Get_Application_Registry_Data(500) instead.
    ''' </summary>
    Public ReadOnly Property varSerialNumber As String
        Get
            varSerialNumber = Get_Registration_Data(500)
        End Get
    End Property

    ''' <summary>
    ''' Slot 1 is exposed as the license number, and there is no setter here to change it.
    ''' </summary>
    Public ReadOnly Property varLicenseNumber As String
        Get
            varLicenseNumber = Get_Registration_Data(1)
        End Get
    End Property


    Public Property Purchase_Page As String
        Get
            Purchase_Page = Melritra_Purchase_Page
        End Get
        Set(ByVal strAssignmentPurchasePage As String)
            Melritra_Purchase_Page = strAssignmentPurchasePage
        End Set
    End Property

    Public Property Create_In_Local_Machine As Boolean
        'This coding variable will be set when a registration key is set up
        'This variable should default to FALSE
        'If the program is install for a single location, then the person will want this value
        'to be set to true. If the program is installed for multple locations, then the person will want this
        'value left to its default setting
        Get
            Create_In_Local_Machine = bolLocalMachine
        End Get
        Set(ByVal Local_Machine As Boolean)
            bolLocalMachine = Local_Machine
        End Set
    End Property

    Public WriteOnly Property bolCheckCounter As Boolean
        Set(ByVal strCheckCounter As Boolean)
            bolCheckEvaluationCounter = strCheckCounter
        End Set
    End Property

    Public Property varVersionCheck35 As String
        Get
            varVersionCheck35 = Get_Registration_Data(510)
        End Get
        Set(ByVal strVersionCheck35Value As String)
            Call Set_Registration_Data(510, strVersionCheck35Value)
        End Set
    End Property
    Public Property EvaluationDays As Integer
        Get
            EvaluationDays = Number_Of_Evaluation_Days
        End Get
        Set(ByVal strNumberOfEvaluationDays As Integer)
            ' The Integer is implicitly turned into text for Val, which returns a Double that is
            ' converted back, so 30 is stored as 30 and whole numbers pass through unchanged.
            Number_Of_Evaluation_Days = Val(strNumberOfEvaluationDays)
        End Set
    End Property

    ''' <summary>
    ''' Runs on every construction, so Create_In_Local_Machine reads False until a host assigns it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        bolLocalMachine = False
    End Sub

    ''' <summary>
    ''' Calls the initializer after the base constructor, so the default is in place before any
    ''' property is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Function VBarEncrypt(strEncryptionString As String) As String
        Dim DESCRYPTO As MyDesEncryptor

        ' A new encryptor is built from the current keyword on every call, so a change to
        ' varEncryptionKeyword applies to the next call without rebuilding this object.
        DESCRYPTO = New MyDesEncryptor(Crypto_Keyword)
        VBarEncrypt = DESCRYPTO.EncryptData(strEncryptionString)
    End Function

    Public Function VBarDecrypt(strEncryptionString As String) As String
        Dim DESCRYPTO As MyDesEncryptor

        DESCRYPTO = New MyDesEncryptor(Crypto_Keyword)
        VBarDecrypt = DESCRYPTO.DecryptData(strEncryptionString)
    End Function

    'This will allow the user to decrease the counter when error values are given in integration
    Public Sub Decrease_Counter()
        Decrease_Eval_Contact_By_One()
    End Sub

    Public ReadOnly Property varEndLicenseDays As Integer
        'This function will send back the number of days left in the license
        Get
            ' Comes from Licensed_Days_Until_Expiration, which is separate from Days_Until_Dead,
            ' since that property uses Days_Until_Expiration.
            varEndLicenseDays = Licensed_Days_Until_Expiration()
        End Get
    End Property
End Class
