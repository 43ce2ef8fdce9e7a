Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Melritra2013D
''' <summary>
''' The ProgId attribute fixes the name that COM clients pass to create this class. COM creation
''' goes through the public parameterless New further down.
''' </summary>
<ProgId("Melritra54123_NET.Melritra54123")> _
Public Class Melritra54123


    ''' <summary>
    ''' Higher numbers mean a stronger licence state (expired 0, evaluation 1, registered 2). A
    ''' check such as "status &gt;= licEval" therefore accepts both evaluation and registered
    ''' copies.
    ''' </summary>
    Public Enum licStatus
        licRegistered = 2
        licEval = 1
        licExpired = 0
    End Enum
    ''' <summary>
    ''' Returns whatever Create_Hidden_Registry_Keys reports, unchanged. Callers can use False to
    ''' detect that the keys were not created.
    ''' </summary>
    Public Function Create_Hidden_Key() As Boolean
        Dim Ret_Val As Boolean
        Ret_Val = Create_Hidden_Registry_Keys()
        Create_Hidden_Key = Ret_Val
    End Function
    Public Sub Enter_License()
        ' Silent mode is cleared first because this path always shows a window to the user.
        bolSilentMode = False
        Dim licenseenter As New frmLicenseActivation
        ' The activation form receives the value stored in registration slot 500, the same slot
        ' that varSerialNumber reads.
        licenseenter.strSerialNumberOfProduct = Get_Registration_Data(500)
        licenseenter.ShowDialog()
    End Sub
    Public Sub Manual_Enter_License()
        Dim frmHelpBrowser As New frmHelpBrowser, varSerial As String
        ' Silent mode is cleared for the same reason as in Enter_License: a dialog follows.
        bolSilentMode = False
        varSerial = Get_Registration_Data(500)
        ' Splits the stored serial into groups of 5, 4, 4 and 4 characters. For example,
        ' "ABCDE12345678WXYZ" becomes "ABCDE-1234-5678-WXYZ". Characters after the seventeenth are
        ' dropped. A shorter serial yields empty groups, because Mid$ returns "" past the end;
        ' "ABC" becomes "ABC---".
        varSerial = Mid$(varSerial, 1, 5) & "-" & Mid$(varSerial, 6, 4) & "-" & Mid$(varSerial, 10, 4) & "-" & Mid$(varSerial, 14, 4)
        ' The serial and Software_Heading are appended to the query string exactly as they are.
        ' New Uri throws if varRegistrationPage has not been set to an absolute URL before this
        ' call.
        frmHelpBrowser.WebBrowser1.Navigate(New Uri(Melritra_Registration_Page & "?serialnumber=" & varSerial & "&product=" & Software_Heading))
        frmHelpBrowser.ShowDialog()
    End Sub
    Public Sub Web_Email_Registration()
        ManualRegistration.Web_Registration()
    End Sub
    Public Function U23(ByVal iNumberOfUsers As Integer, ByVal EncryptionString1Year As String, ByVal EncryptionString3Month As String, ByVal EncryptionString10Year As String, Optional ByVal EncryptResetExp As String = "") As Boolean
        ' The shared flag is reset before the dialog opens. Otherwise a True left by an earlier
        ' activation would be returned even if this dialog is cancelled.
        bolLicenseEnteredAndValid = False
        Dim frmLicenseActivator As New frmLicense
        ' All four keys and the user count must be on the form before ShowDialog, since the form
        ' only receives them here.
        frmLicenseActivator.Number_Of_Users = iNumberOfUsers
        frmLicenseActivator.strEncryptionString1Year = EncryptionString1Year
        frmLicenseActivator.strEncryptionString3Month = EncryptionString3Month
        frmLicenseActivator.strEncryptionString10Year = EncryptionString10Year
        frmLicenseActivator.strEncryptionRExp = EncryptResetExp
        ' Load the form modally to wait until it's hidden before returning.
        frmLicenseActivator.ShowDialog()
        ' The result is whatever bolLicenseEnteredAndValid holds once the modal form closes.
        U23 = bolLicenseEnteredAndValid

    End Function
    Public Function U27(ByVal iNumberOfUsersToLicenseFor As Integer, ByVal strEncryptionToBeUsed As String, ByVal EncryptionString3Month As String, ByVal EncryptionString10Year As String, Optional ByVal EncryptResetExp As String = "") As Boolean
        ' As in U23, the flag is cleared first so that only this dialog's outcome is returned.
        bolLicenseEnteredAndValid = False
        Dim frmLicenseActivator As New frmLicense_Activation2
        frmLicenseActivator.Number_Of_Users = iNumberOfUsersToLicenseFor
        ' The single key passed in fills the form's one-year key field.
        frmLicenseActivator.strEncryptionString1Year = strEncryptionToBeUsed
        frmLicenseActivator.strEncryptionRExp = EncryptResetExp
        ' Load the form modally to wait until it's hidden before returning.

        frmLicenseActivator.ShowDialog()
        ' The return value is read only after ShowDialog has returned, when the form has finished.
        U27 = bolLicenseEnteredAndValid
    End Function
    Public Sub M1()
        Reset_License_Number()
    End Sub

    Public Function Retrieve_Expiration_Key() As Boolean
        Set_Expiration_Key()
        ' Always reports True once Set_Expiration_Key returns; only an exception from that call
        ' signals failure.
        Retrieve_Expiration_Key = True
    End Function
    Public Function Is_License_Valid() As licStatus
        ' Each call re-evaluates the licence status; nothing is cached in this class.
        Is_License_Valid = Check_For_License_Status()
    End Function
    Public Function Is_Dated_License_Valid() As licStatus
        Is_Dated_License_Valid = Check_For_Dated_License_Status()
    End Function

    ''' <summary>
    ''' Software_Heading is also sent as the product parameter by Manual_Enter_License, so set it
    ''' before that call.
    ''' </summary>
    Public Property varSoftwareHeading() As String
        Get
            varSoftwareHeading = Software_Heading
        End Get
        Set(ByVal Value As String)
            Software_Heading = Value
        End Set
    End Property

    Public Property varBuild() As String
        Get
            varBuild = strBuild
        End Get
        Set(ByVal Value As String)
            strBuild = Value
        End Set
    End Property
    Public Property varNumUsers() As String
        Get
            varNumUsers = strNumUsers
        End Get
        Set(ByVal Value As String)
            strNumUsers = Value
        End Set
    End Property
    ''' <summary>
    ''' Crypto_Keyword is the key for both VBarEncrypt and VBarDecrypt. It must be set before either
    ''' is called, and must be the same for both for a round trip to work.
    ''' </summary>
    Public WriteOnly Property varEncryptionKeyword() As String
        Set(ByVal Value As String)
            Crypto_Keyword = Value
        End Set
    End Property
    Public WriteOnly Property varEncryptionWordString1() As String
        Set(ByVal Value As String)
            strMaster1 = Value
        End Set
    End Property
    Public WriteOnly Property varEncryptionWordString2() As String
        Set(ByVal Value As String)
            strSubmaster1 = Value
        End Set
    End Property
    Public WriteOnly Property varEncryptionWordString3() As String
        Set(ByVal Value As String)
            strSubmaster10 = Value
        End Set
    End Property
    Public WriteOnly Property varEnc3() As String
        Set(ByVal Value As String)
            strSubmaster3 = Value
        End Set
    End Property
    ''' <summary>
    ''' The write-only properties from here to varProductID let a host configure values it can never
    ''' read back through this class. They should all be set before any licence check runs.
    ''' </summary>
    Public WriteOnly Property varLicense_Prime_Number() As Integer
        Set(ByVal Value As Integer)
            PRIME_GEN = Value
        End Set
    End Property
    Public WriteOnly Property varMy_Hidden_Root() As String
        Set(ByVal Value As String)
            Microsoft4 = Value
        End Set
    End Property
    Public WriteOnly Property varMy_Hidden_Register() As String
        Set(ByVal Value As String)
            My_Hidden_Register = Value
        End Set
    End Property
    Public WriteOnly Property varMy_Extension_Register() As String
        Set(ByVal Value As String)
            My_Extension_Register = Value
        End Set
    End Property
    Public WriteOnly Property varInit_Counter_Value() As Integer
        Set(ByVal Value As Integer)
            Max_Number_Of_Converts = Value
        End Set
    End Property
    Public WriteOnly Property varProductID() As Integer
        Set(ByVal Value As Integer)
            Product_Identification_Number = Value
        End Set
    End Property
    ''' <summary>
    ''' UserRegistry1 to UserRegistry9 map to registration slots 11 to 19. Each getter reads the
    ''' slot afresh, and each setter writes it straight through.
    ''' </summary>
    Public Property UserRegistry1() As String
        Get
            UserRegistry1 = Get_Registration_Data(11)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(11, Value)
        End Set
    End Property
    Public Property UserRegistry2() As String
        Get
            UserRegistry2 = Get_Registration_Data(12)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(12, Value)
        End Set
    End Property
    Public Property UserRegistry3() As String
        Get
            UserRegistry3 = Get_Registration_Data(13)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(13, Value)
        End Set
    End Property
    Public Property UserRegistry4() As String
        Get
            UserRegistry4 = Get_Registration_Data(14)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(14, Value)
        End Set
    End Property
    Public Property UserRegistry5() As String
        Get
            UserRegistry5 = Get_Registration_Data(15)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(15, Value)
        End Set
    End Property
    Public Property UserRegistry6() As String
        Get
            UserRegistry6 = Get_Registration_Data(16)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(16, Value)
        End Set
    End Property
    Public Property UserRegistry7() As String
        Get
            UserRegistry7 = Get_Registration_Data(17)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(17, Value)
        End Set
    End Property
    Public Property UserRegistry8() As String
        Get
            UserRegistry8 = Get_Registration_Data(18)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(18, Value)
        End Set
    End Property
    Public Property UserRegistry9() As String
        Get
            UserRegistry9 = Get_Registration_Data(19)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(19, Value)
        End Set
    End Property
    Public Property UserRegistry10() As String
        Get
            ' This property uses slot 110, not 20, so anything else reading this value must use
            ' 110 as well.
            UserRegistry10 = Get_Registration_Data(110)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(110, Value)
        End Set
    End Property
    Public ReadOnly Property Counter_Remain() As Integer
        Get
            ' The result is turned into text and then parsed back with Val. Val keeps only the
            ' leading number, so "42x" gives 42 and non-numeric text gives 0. Val's Double result
            ' is then converted to Integer for the return value.
            Counter_Remain = Val(CStr(Check_The_Number_Of_Converts))
        End Get
    End Property
    Public ReadOnly Property Check_If_Software_Already_Installed() As Boolean
        Get
            ' Queries the hidden registry on every read rather than remembering an earlier answer.
            Check_If_Software_Already_Installed = Query_Hidden_Registry_For_Key()
        End Get
    End Property
    Public ReadOnly Property Days_Until_Dead() As Integer
        Get
            ' Recomputed on each read, so two reads either side of midnight can differ.
            Days_Until_Dead = Days_Until_Expiration()
        End Get
    End Property

    Public Property varRegistrationPage() As String
        Get
            varRegistrationPage = Melritra_Registration_Page
        End Get
        Set(ByVal Value As String)
            ' Manual_Enter_License builds its URL from this value, so it must be an absolute URL.
            Melritra_Registration_Page = Value
        End Set
    End Property
    Public Property varProductVersionNumber() As String
        Get
            varProductVersionNumber = Our_Product_Version_Number

        End Get
        Set(ByVal Value As String)
            Our_Product_Version_Number = Value
        End Set
    End Property
    Public ReadOnly Property varUsername() As String
        Get
            ' Computed by Get_User_Name on each read; there is no setter.
            varUsername = Get_User_Name()
        End Get
    End Property

    Public Property varSupportEmailAddress() As String
        Get
            varSupportEmailAddress = strSupportEmailAddress
        End Get
        Set(ByVal Value As String)
            strSupportEmailAddress = Value
        End Set
    End Property
    Public Property varRegister243() As String
        Get
            ' varRegister243 reads and writes slot 512 directly, just as the UserRegistry
            ' properties do.
            varRegister243 = Get_Registration_Data(512)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(512, Value)
        End Set
    End Property
    Public WriteOnly Property varCounterPrime100() As Integer
        Set(ByVal Value As Integer)
            ' Each counter property owns a fixed index in Counter_Array (0 to 3). Setting one
            ' stores its prime together with a hard-coded quantity of 100, 500, 1000 or 5000.
            ' Setting the same property twice replaces both values at that index.
            Counter_Array(0).Prime_Number_To_Use = Value
            Counter_Array(0).Quantity_Of_Counter = 100
        End Set
    End Property
    Public WriteOnly Property varCounterPrime500() As Integer
        Set(ByVal Value As Integer)
            Counter_Array(1).Prime_Number_To_Use = Value
            Counter_Array(1).Quantity_Of_Counter = 500
        End Set
    End Property
    Public WriteOnly Property varCounterPrime1000() As Integer
        Set(ByVal Value As Integer)
            Counter_Array(2).Prime_Number_To_Use = Value
            Counter_Array(2).Quantity_Of_Counter = 1000
        End Set
    End Property
    Public WriteOnly Property varCounterPrime5000() As Integer
        Set(ByVal Value As Integer)
            Counter_Array(3).Prime_Number_To_Use = Value
            Counter_Array(3).Quantity_Of_Counter = 5000
        End Set
    End Property
    Public ReadOnly Property varSerialNumber() As String
        Get
            ' The same slot 500 value that Enter_License and Manual_Enter_License use as the
            ' serial.
            varSerialNumber = Get_Registration_Data(500)
        End Get
    End Property
    Public ReadOnly Property varLicenseNumber() As String
        Get
            ' Slot 1 is read-only through this class; writes go through the licence forms or the
            ' helpers they call.
            varLicenseNumber = Get_Registration_Data(1)
        End Get
    End Property
    Public Property Purchase_Page() As String
        Get
            Purchase_Page = Melritra_Purchase_Page
        End Get
        Set(ByVal Value As String)
            Melritra_Purchase_Page = Value
        End Set
    End Property
    Public Property Create_In_Local_Machine() As Boolean
        Get
            Create_In_Local_Machine = bolLocalMachine
        End Get
        Set(ByVal Value As Boolean)
            bolLocalMachine = Value
        End Set
    End Property

    Public WriteOnly Property bolCheckCounter() As Boolean
        Set(ByVal value As Boolean)
            bolCheckEvaluationCounter = value
        End Set
    End Property
    ''' <summary>
    ''' Both PortNumber and HostToConnectTo only store the value. Nothing here opens a connection
    ''' when they change.
    ''' </summary>
    Public Property PortNumber() As Integer
        Get
            PortNumber = Our_Remote_Port
        End Get
        Set(ByVal Value As Integer)
            Our_Remote_Port = Value
        End Set
    End Property
    Public Property HostToConnectTo() As String
        Get
            HostToConnectTo = Our_Remote_Host
        End Get
        Set(ByVal Value As String)

            Our_Remote_Host = Value

        End Set
    End Property
    Public Property varVersionCheck35() As String
        Get
            varVersionCheck35 = Get_Registration_Data(510)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(510, Value)
        End Set
    End Property
    Public Property EvaluationDays() As Integer
        Get
            EvaluationDays = Number_Of_Evaluation_Days
        End Get
        Set(ByVal Value As Integer)
            ' Val turns the integer into text and back, so the stored number equals the number
            ' given.
            Number_Of_Evaluation_Days = Val(Value)
        End Set
    End Property
    Public Sub Display_Purchase_Page()
        Dim frmHelpBrowser As New frmHelpBrowser
        ' New Uri throws if Purchase_Page is empty or not an absolute URL. Set Purchase_Page
        ' before calling this method.
        frmHelpBrowser.WebBrowser1.Navigate(New Uri(Melritra_Purchase_Page))
        frmHelpBrowser.ShowDialog()

    End Sub
    Private Sub Class_Initialize_Renamed()
        ' Every construction sets bolLocalMachine back to False. A host that needs True must set
        ' Create_In_Local_Machine after creating the object.
        bolLocalMachine = False
    End Sub
    Public Sub New()
        MyBase.New()

        ' COM activation runs this constructor, so the default above applies to COM clients too.
        Class_Initialize_Renamed()
    End Sub
    Public Function VBarEncrypt(ByVal strEncryptionString As String) As String
        ' A new encryptor is built on each call. A change to varEncryptionKeyword therefore takes
        ' effect on the next call.
        Dim HEXCrypto As New melritra2013D.MyDesEncryptor(Crypto_Keyword)
        VBarEncrypt = HEXCrypto.EncryptData(strEncryptionString)
    End Function
    Public Function VBarDecrypt(ByVal strEncryptionString As String) As String
        ' Decryption succeeds only with the same keyword that was in effect when the text was
        ' encrypted.
        Dim HEXCrypto As New melritra2013D.MyDesEncryptor(Crypto_Keyword)
        VBarDecrypt = HEXCrypto.DecryptData(strEncryptionString)
    End Function
    Public Sub Decrease_Counter()
        ' Each call decreases the evaluation count by one. Counter_Remain shows the value after
        ' the change.
        Decrease_Eval_Contact_By_One()
    End Sub
    Public ReadOnly Property varEndLicenseDays() As Integer
        Get
            ' Recomputed on every read, separately from Days_Until_Dead, which uses a different
            ' helper.
            varEndLicenseDays = Licensed_Days_Until_Expiration()
        End Get
    End Property

End Class
