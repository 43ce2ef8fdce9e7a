Partial Public Class Melritra54123

#Region " Public Properties "
#Region " Getter / Setter Properties that allow Users to Read and Write into the Hidden Keys. "

    ''' <summary>
    ''' Each property here maps to its own slot number, and UserRegistry1 to UserRegistry9 use 11 to
    ''' 19. Slot 1 is the licence and 500, 510 and 512 are used below. A property that reuses any of
    ''' these numbers would read and write the same stored value.
    ''' </summary>
    Public Property UserRegistry1() As String
        'Our Melritra_Registration class has an overloaded Get_Registration_Data which
        'allows us to retrieve by either byVal or BYREF.  The way to address the overloaded 
        'assignment is therefore to assign an integer directly (such as 1,2,3,4,5, maximum of 9)
        'or assign a variable such as int SomeVariable = 111;  
        '
        'Get_Registration_Data(111) -> Will get the registration information dealing with the 
        'counter variable, whereas Get_Registration_Data(1) will get the regular license information.
        '
        'Get_Registration_Data(SomeVariable) -> Will get the registration information dealing with 
        'the counter variable because SomeVariable was assigned 111.
        Get
            'Get the Data from the regsitry keys.
            UserRegistry1 = Get_Registration_Data(11)
        End Get

        Set(ByVal Value As String)
            ' Set the register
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
            UserRegistry10 = Get_Registration_Data(110)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(10, Value)
        End Set
    End Property

#End Region
#Region " Read Only Properties that allow the user to Read from the Hidden Keys. "
    ' The following function will either get the first counter register (MelritraDBU.Common.REGISTER_NUMBER_OF_CONTACTS) or
    ' it will use the Array that was channeled effectively in this case.
    Public ReadOnly Property Counter_Remain() As Integer
        Get
            ' Val reads leading digits and gives 0 when the text starts with no number. For
            ' example, "37x" gives 37 and "" gives 0. The resulting Double is narrowed to Integer
            ' on return.
            Counter_Remain = Val(Check_The_Number_Of_Converts)
        End Get
    End Property

    Public ReadOnly Property Check_If_Software_Already_Installed() As Boolean
        Get
            ' This queries the registry on each read. The result is not cached.
            Check_If_Software_Already_Installed = Query_Hidden_Registry_For_Key()
        End Get
    End Property

#End Region
#End Region
    Public ReadOnly Property Days_Until_Dead() As Integer
        Get
            ' This is recomputed on each read, like varEndLicenseDays.
            Days_Until_Dead = Days_Until_Expiration()
        End Get
    End Property


    Public Property varRegistrationPage() As String
        Get
            varRegistrationPage = Melritra_Registration_Page
        End Get
        Set(ByVal value As String)
            Melritra_Registration_Page = value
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
            ' Query the manual registration system to get the username (otherwise we cause a null reference exception.
            varUsername = ManualRegistration.Get_User_Name()
        End Get
    End Property


    Public Property varSupportEmailAddress() As String
        Get
            ' Do something using the registration page so that the compiler should not complain.
            varRegistrationPage = strSupportEmailAddress
            Return Nothing
        End Get
        Set(ByVal Value As String)
            strSupportEmailAddress = Value
        End Set
    End Property

    Public Property varRegister243() As String
        Get
            ' Slot 512 is kept apart from slots 1, 500 and 510. Sharing a number with them would
            ' overwrite that data.
            varRegister243 = Get_Registration_Data(512)
        End Get
        Set(ByVal Value As String)
            Set_Registration_Data(512, Value)
        End Set
    End Property

    ''' <summary>
    ''' Slot 0 is tied to a 100-count counter, and slots 1 to 3 to 500, 1000 and 5000. Setting a
    ''' prime also fixes that slot's quantity. Counter_Array must have at least four elements, or
    ''' these setters throw.
    ''' </summary>
    Public WriteOnly Property varCounterPrime100() As Integer
        Set(ByVal value As Integer)
            Counter_Array(0).Prime_Number_To_Use = value
            Counter_Array(0).Quantity_Of_Counter = 100
        End Set
    End Property

    Public WriteOnly Property varCounterPrime500() As Integer
        Set(ByVal value As Integer)
            Counter_Array(1).Prime_Number_To_Use = value
            Counter_Array(1).Quantity_Of_Counter = 500

        End Set
    End Property

    Public WriteOnly Property varCounterPrime1000() As Integer
        Set(ByVal value As Integer)
            Counter_Array(2).Prime_Number_To_Use = value
            Counter_Array(2).Quantity_Of_Counter = 1000

        End Set
    End Property

    Public WriteOnly Property varCounterPrime5000() As Integer
        Set(ByVal value As Integer)
            Counter_Array(3).Prime_Number_To_Use = value
            Counter_Array(3).Quantity_Of_Counter = 5000

        End Set
    End Property

#Region " Getters for the Serial Number and such stuff "

    Public ReadOnly Property varSerialNumber() As String
        Get

            ' This reads slot 500 and has no setter, so the serial number cannot be written
            ' through this class.
            varSerialNumber = Get_Registration_Data(500)
        End Get
    End Property
    Public ReadOnly Property varLicenseNumber() As String
        Get
            ' Slot 1 holds the regular licence information, as described at UserRegistry1.
            varLicenseNumber = Get_Registration_Data(1)

        End Get
    End Property

#End Region

#Region " Page to Purchase (Purchase link) "
    Public Property Purchase_Page() As String
        Get
            Purchase_Page = Melritra_Purchase_Page
        End Get
        Set(ByVal value As String)
            Melritra_Purchase_Page = value
        End Set
    End Property
#End Region

#Region " Local Machine Property "
    ' Checks to see if we are supposed to create the keys in HKEY_LOCAL_MACHINE or 
    ' HKEY_CURRENT_USER.  True means HKEY_LOCAL_MACHINE, False means HKEY_CURRENT_USER.
    Public Property Create_In_Local_Machine() As Boolean
        Get
            Create_In_Local_Machine = bolLocalMachine
        End Get
        Set(ByVal value As Boolean)
            ' Change this before Create_Hidden_Key or any registry read. Keys created under one
            ' hive are not found when the flag points at the other.
            bolLocalMachine = value
        End Set
    End Property

    Public WriteOnly Property bolCheckCounter() As Boolean
        Set(ByVal value As Boolean)
            ' This is write-only, so callers cannot query whether the evaluation counter check is
            ' on.
            bolCheckEvaluationCounter = value
        End Set
    End Property

#End Region

#Region "Port and Hostname addresses."
    Public Property PortNumber() As Integer
        ' This is the getter which is in the Melritra Registration module (public property getter.
        Get
            ' No range check is made. Valid TCP ports are 0 to 65535, and anything outside that is
            ' stored unchanged.
            PortNumber = Our_Remote_Port
        End Get
        ' This is the setter which is in the Melritra Registration module (public property getter.
        Set(ByVal value As Integer)
            Our_Remote_Port = value
        End Set
    End Property

    Public Property HostToConnectTo() As String
        Get
            ' This is the getter which is in the Melritra Registration module (public property getter.
            HostToConnectTo = Our_Remote_Host
        End Get
        Set(ByVal value As String)
            ' This is the setter which is in the Melritra Registration module (public property getter.
            Our_Remote_Host = value
        End Set
    End Property
#End Region

#Region "Verification of the new version."
    ' We need to be able to check if the system already used this new version of the app.
    ' We need it.
    ' Validate against a string that will indicate whether or not the new version has been used somehow.
    Public Property varVersionCheck35() As String
        Get
            ' Simple function to get the registration data.
            varVersionCheck35 = Get_Registration_Data(510)
        End Get
        Set(ByVal value As String)
            ' The value is stored as given. Readers compare against it to tell whether the new
            ' version has run, so write the same marker text every time.
            Set_Registration_Data(510, value)
        End Set
    End Property
#End Region

    Public Property EvaluationDays() As Integer
        Get
            EvaluationDays = Number_Of_Evaluation_Days
        End Get
        Set(ByVal value As Integer)
            ' Val of an Integer gives back the same number, so the stored value equals what was
            ' set. Zero or negative day counts are kept.
            Number_Of_Evaluation_Days = CInt(Val(value))
        End Set
    End Property

End Class
