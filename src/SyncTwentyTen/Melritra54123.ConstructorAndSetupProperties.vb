' Prepares a new instance to keep its keys under HKEY_CURRENT_USER and lets the host program load
' it with setup values before use. Each property copies its value straight into a class-level
' field with no checks, so null, empty or zero values are stored as given. Most of them are
' write-only, so callers cannot read the values back. They only affect methods that later read
' those fields, such as VBarEncrypt and VBarDecrypt reading Crypto_Keyword.
Partial Public Class Melritra54123

#Region " Class Constructor / Destructor "
    Private Sub Class_Initialize_Renamed()
        ' Make sure that we are creating these keys in HKEY_CURRENT_USER and not HKEY_LOCAL_MACHINE...
        bolLocalMachine = False
    End Sub


    Public Sub New()
        MyBase.New()
        ' Runs after the base constructor, so every new instance starts with bolLocalMachine False
        ' until Create_In_Local_Machine is set.
        Class_Initialize_Renamed()
    End Sub

#End Region


#Region " Public Properties "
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
    ''' Must be set before VBarEncrypt or VBarDecrypt, which build their encryptor from this
    ''' keyword.
    ''' </summary>
    Public WriteOnly Property varEncryptionKeyword() As String
        Set(ByVal value As String)
            Crypto_Keyword = value
        End Set
    End Property

    Public WriteOnly Property varEncryptionWordString1() As String
        Set(ByVal value As String)
            strMaster1 = value
        End Set
    End Property
    Public WriteOnly Property varEncryptionWordString2() As String
        Set(ByVal value As String)
            strSubmaster1 = value
        End Set
    End Property
    ''' <summary>
    ''' Property and field numbers differ: this one fills strSubmaster10, and varEnc3 below fills
    ''' strSubmaster3.
    ''' </summary>
    Public WriteOnly Property varEncryptionWordString3() As String
        Set(ByVal value As String)
            strSubmaster10 = value
        End Set
    End Property
    Public WriteOnly Property varEnc3() As String
        Set(ByVal value As String)
            strSubmaster3 = value
        End Set
    End Property

    Public WriteOnly Property varLicense_Prime_Number() As Integer
        Set(ByVal value As Integer)
            PRIME_GEN = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in Microsoft4, whose name does not follow the property name.
    ''' </summary>
    Public WriteOnly Property varMy_Hidden_Root() As String
        Set(ByVal value As String)
            Microsoft4 = value
        End Set
    End Property

    Public WriteOnly Property varMy_Hidden_Register() As String
        Set(ByVal value As String)
            My_Hidden_Register = value
        End Set
    End Property


    Public WriteOnly Property varMy_Extension_Register() As String
        Set(ByVal value As String)
            My_Extension_Register = value
        End Set
    End Property

    Public WriteOnly Property varInit_Counter_Value() As Integer
        Set(ByVal value As Integer)
            Max_Number_Of_Converts = value
        End Set
    End Property

    Public WriteOnly Property varProductID() As Integer
        Set(ByVal value As Integer)
            Product_Identification_Number = value
        End Set

    End Property

#End Region

End Class
