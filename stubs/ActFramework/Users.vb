' Stand-in for the ACT! SDK's users and teams (Act.Framework.Users, MutableEntities.Accessor): ACT! is a
' host program and is not rebuilt. Users and teams are rows of the User and Team tables.
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities

Namespace Act.Framework.MutableEntities
    Public Enum AccessorType
        User = 0
        Team = 1
    End Enum

    ' Someone a record can belong to: a user or a team.
    Public MustInherit Class Accessor
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
        End Property

        Public MustOverride ReadOnly Property AccessorType() As AccessorType
    End Class
End Namespace

Namespace Act.Framework.Users
    Public Enum Status
        Active = 0
        Enabled = 0
        Inactive = 1
        Disabled = 1
        Deleted = 2
    End Enum

    Public Class User
        Inherits Accessor

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Overrides ReadOnly Property AccessorType() As AccessorType
            Get
                Return AccessorType.User
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property UserLogOn() As String
            Get
                Return CStr(Item("LOGONNAME"))
            End Get
        End Property

        Public ReadOnly Property Status() As Status
            Get
                Return CType(Row("STATUS"), Status)
            End Get
        End Property

        ' The ID of the user's own contact record.
        Public ReadOnly Property MyRecord() As Guid
            Get
                Return ActDatabase.GuidValue(Row("CONTACTID"))
            End Get
        End Property
    End Class

    Public Class Team
        Inherits Accessor

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Overrides ReadOnly Property AccessorType() As AccessorType
            Get
                Return AccessorType.Team
            End Get
        End Property
    End Class

    Public Class UserManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public ReadOnly Property Users() As List(Of User)
            Get
                Return Fm.Database().Table("User").Rows.Cast(Of DataRow).Select(Function(r) New User(Fm, r)).ToList()
            End Get
        End Property
    End Class

    Public Class TeamManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public ReadOnly Property Teams() As List(Of Team)
            Get
                Return Fm.Database().Table("Team").Rows.Cast(Of DataRow).Select(Function(r) New Team(Fm, r)).ToList()
            End Get
        End Property
    End Class
End Namespace
