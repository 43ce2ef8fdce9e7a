' Stand-in for the ACT! SDK's framework object (Act.Framework.ActFramework): ACT! is a host program and is
' not rebuilt. LogOn opens the database that the .pad file names and checks the user against its Users.
Imports Act.Framework.Activities
Imports Act.Framework.CalendarDelegates
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Histories
Imports Act.Framework.Lookups
Imports Act.Framework.Notes
Imports Act.Framework.Opportunities
Imports Act.Framework.Phones
Imports Act.Framework.SupplementalFiles
Imports Act.Framework.Users

Namespace Act.Framework
    Public Interface IFilterCriteria
        Function GetClause() As String
    End Interface

    Public Class ActFramework
        Friend Db As ActDatabase
        Private m_CurrentUser As User

        Public Sub LogOn(ByVal strDatabase As String, ByVal strUserName As String, ByVal strPassword As String)
            Dim oDb As New ActDatabase(strDatabase)
            For Each r As DataRow In oDb.Table("User").Rows
                If String.Equals(CStr(r("LOGONNAME")), strUserName, StringComparison.OrdinalIgnoreCase) AndAlso CStr(ActDatabase.Value(r("PASSWORD"))) = strPassword AndAlso CInt(r("STATUS")) <> Status.Deleted Then
                    Db = oDb
                    m_CurrentUser = New User(Me, r)
                    Return
                End If
            Next
            Throw New UnauthorizedAccessException("The user name or password is not valid for this database.")
        End Sub

        Public Sub LogOff()
            Db = Nothing
            m_CurrentUser = Nothing
        End Sub

        Public ReadOnly Property IsLoggedOn() As Boolean
            Get
                Return Db IsNot Nothing
            End Get
        End Property

        Friend Function Database() As ActDatabase
            If Db Is Nothing Then Throw New InvalidOperationException("Not logged on.")
            Db.Refresh()
            Return Db
        End Function

        Public ReadOnly Property CurrentUser() As User
            Get
                Database()
                Return m_CurrentUser
            End Get
        End Property

        Public ReadOnly Property Contacts() As ContactManager
            Get
                Return New ContactManager(Me)
            End Get
        End Property

        Public ReadOnly Property Activities() As ActivityManager
            Get
                Return New ActivityManager(Me)
            End Get
        End Property

        Public ReadOnly Property Histories() As HistoryManager
            Get
                Return New HistoryManager(Me)
            End Get
        End Property

        Public ReadOnly Property Notes() As NoteManager
            Get
                Return New NoteManager(Me)
            End Get
        End Property

        Public ReadOnly Property Groups() As GroupManager
            Get
                Return New GroupManager(Me)
            End Get
        End Property

        Public ReadOnly Property Lookups() As LookupManager
            Get
                Return New LookupManager(Me)
            End Get
        End Property

        Public ReadOnly Property Users() As UserManager
            Get
                Return New UserManager(Me)
            End Get
        End Property

        Public ReadOnly Property Teams() As TeamManager
            Get
                Return New TeamManager(Me)
            End Get
        End Property

        Public ReadOnly Property Opportunities() As OpportunityManager
            Get
                Return New OpportunityManager(Me)
            End Get
        End Property

        Public ReadOnly Property Products() As ProductManager
            Get
                Return New ProductManager(Me)
            End Get
        End Property

        Public ReadOnly Property StageManager() As StageManager
            Get
                Return New StageManager(Me)
            End Get
        End Property

        Public ReadOnly Property CalendarDelegates() As CalendarDelegateManager
            Get
                Return New CalendarDelegateManager(Me)
            End Get
        End Property

        Public ReadOnly Property PhoneManager() As PhoneManager
            Get
                Return New PhoneManager(Me)
            End Get
        End Property

        Public ReadOnly Property SupplementalFileManager() As SupplementalFileManager
            Get
                Return New SupplementalFileManager(Me)
            End Get
        End Property
    End Class
End Namespace
