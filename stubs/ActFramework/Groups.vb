' Stand-in for the ACT! SDK's groups (Act.Framework.Groups) and sort criteria (Act.Shared.Collections):
' ACT! is a host program and is not rebuilt. Groups are rows of the Group table, their contacts rows of
' GroupContact; a dynamic group's rule is stored in its row.
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities

Namespace Act.Shared.Collections
    ' Sorts by a field, ascending or descending.
    Public Class SortCriteria
        Friend Field As FieldDescriptor
        Friend SortDirection As ComponentModel.ListSortDirection

        Public Sub New(ByVal oField As FieldDescriptor, ByVal eDirection As ComponentModel.ListSortDirection)
            Field = oField
            SortDirection = eDirection
        End Sub

        Friend ReadOnly Property ColumnName() As String
            Get
                Return Field.ColumnName
            End Get
        End Property
    End Class
End Namespace

Namespace Act.Framework.Groups
    Public Class Group
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
        End Property

        Public ReadOnly Property ParentID() As Guid
            Get
                Return ActDatabase.GuidValue(Row("PARENTID"))
            End Get
        End Property

        Public ReadOnly Property HierarchyLevel() As Integer
            Get
                Return CInt(Row("HIERLEVEL"))
            End Get
        End Property

        ' The contacts linked to the group, and those that meet its rule.
        Public Function GetContacts(ByVal Sorts As IEnumerable) As ContactList
            Dim lst As List(Of Guid) = Fm.Database().Links("GroupContact", "GROUPID", ID, "CONTACTID")
            lst.AddRange(Fm.Contacts.GetContacts(Nothing).Where(AddressOf MeetsRule).Select(Function(c) c.ID))
            Return Fm.Contacts.GetContactsByID(Sorts, lst)
        End Function

        ' A dynamic group keeps its rule with it: the contact field (QUERYFIELD) and the value it must hold (QUERYVALUE).
        Friend Function MeetsRule(ByVal oContact As Contact) As Boolean
            Dim strField As String = CStr(Item("QUERYFIELD"))
            Return strField <> "" AndAlso String.Equals(CStr(oContact.Item(strField)), CStr(Item("QUERYVALUE")), StringComparison.OrdinalIgnoreCase)
        End Function

        Public Sub AddContacts(ByVal Contacts As ContactList)
            Dim lst As List(Of Guid) = Fm.Database().Links("GroupContact", "GROUPID", ID, "CONTACTID")
            lst.AddRange(Contacts.Select(Function(c) c.ID))
            Fm.Database().SetLinks("GroupContact", "GROUPID", ID, "CONTACTID", lst)
            Fm.Database().Save()
        End Sub
    End Class

    Public Class GroupList
        Inherits List(Of Group)

        Friend Sub New(ByVal oFramework As ActFramework, ByVal Rows As IEnumerable(Of DataRow))
            For Each r As DataRow In Rows
                Add(New Group(oFramework, r))
            Next
        End Sub
    End Class

    Public Class GroupFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal r As DataRow)
            MyBase.New("TBL_GROUP", CStr(r("COLUMNNAME")), CStr(r("DISPLAYNAME")), CType(r("TYPE"), FieldDataType))
        End Sub
    End Class

    Public Class GroupManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function GetGroupFieldDescriptor(ByVal strName As String) As GroupFieldDescriptor
            Dim r As DataRow = FieldDescriptor.Find(Fm, "TBL_GROUP", strName)
            If r Is Nothing Then Return Nothing
            Return New GroupFieldDescriptor(r)
        End Function

        Public Function GetGroups(ByVal Sorts As Object) As GroupList
            Return New GroupList(Fm, Fm.Database().SelectRows("Group", Nothing, Sorts))
        End Function

        Public Function GetGroupsByID(ByVal Sorts As IEnumerable, ByVal IDs As Guid()) As GroupList
            Return New GroupList(Fm, Fm.Database().SelectRows("Group", Nothing, Sorts).Where(Function(r) IDs.Contains(CType(r("ID"), Guid))))
        End Function

        Public Function GetGroupsByStaticContact(ByVal oContact As Contact, ByVal Sorts As IEnumerable) As GroupList
            Dim lstIDs As List(Of Guid) = Fm.Database().Links("GroupContact", "CONTACTID", oContact.ID, "GROUPID")
            Return GetGroupsByID(Sorts, lstIDs.ToArray())
        End Function

        ' The groups whose rule the contact meets.
        Public Function GetContactDynamicGroupMembership(ByVal oContact As Contact, ByVal Sorts As IEnumerable) As GroupList
            Return New GroupList(Fm, Fm.Database().SelectRows("Group", Nothing, Sorts).Where(Function(r) New Group(Fm, r).MeetsRule(oContact)))
        End Function
    End Class
End Namespace

Namespace Act.Shared
    Public Interface IPropertyDictionaryEx
    End Interface
End Namespace
