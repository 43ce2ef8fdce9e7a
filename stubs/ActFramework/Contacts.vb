' Stand-in for the ACT! SDK's contacts (Act.Framework.Contacts) and the entity and field base it shares:
' ACT! is a host program and is not rebuilt. A contact is a row of the database's Contact table, its
' fields the table's columns, described by the Field table.
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Framework.Users

Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntity
        Friend Fm As ActFramework
        Private m_Row As DataRow
        ' The values the record was read with: once its row is deleted, by this object or another,
        ' it keeps them, as a fetched record does.
        Private m_Values() As Object
        Private m_Gone As Boolean

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            Fm = oFramework
            m_Row = r
            If r.RowState <> DataRowState.Detached AndAlso r.RowState <> DataRowState.Deleted Then m_Values = r.ItemArray
        End Sub

        Friend ReadOnly Property Row() As DataRow
            Get
                If Not m_Gone AndAlso m_Values IsNot Nothing AndAlso (m_Row.RowState = DataRowState.Detached OrElse m_Row.RowState = DataRowState.Deleted) Then
                    Dim Copy As DataRow = m_Row.Table.NewRow()
                    Copy.ItemArray = m_Values
                    m_Row = Copy
                    m_Gone = True
                End If
                Return m_Row
            End Get
        End Property

        Private Function Gone() As Boolean
            Dim r As DataRow = Row
            Return m_Gone
        End Function

        Friend Function Item(ByVal strColumn As String) As Object
            Return ActDatabase.Value(Row(strColumn))
        End Function

        Friend Sub SetItem(ByVal strColumn As String, ByVal oValue As Object)
            Row(strColumn) = ActDatabase.ToDbValue(oValue)
        End Sub

        Public ReadOnly Property ID() As Guid
            Get
                Return CType(Row("ID"), Guid)
            End Get
        End Property

        ' Writes the entity to the database (a new one is added) and saves the file.
        Public Overridable Sub Update()
            If Gone() Then Throw New InvalidOperationException("The record has been deleted.")
            If Row.Table.Columns.Contains("EDITDATE") Then Row("EDITDATE") = Now
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            Fm.Database().Save()
        End Sub

        Friend Shared Function NewRow(ByVal oFramework As ActFramework, ByVal strTable As String) As DataRow
            Dim r As DataRow = oFramework.Database().Table(strTable).NewRow()
            For Each c As DataColumn In r.Table.Columns
                If c.DataType Is GetType(Boolean) Then r(c) = False
                If c.DataType Is GetType(Integer) OrElse c.DataType Is GetType(Decimal) Then r(c) = 0
            Next
            r("ID") = Guid.NewGuid()
            If r.Table.Columns.Contains("CREATEDATE") Then r("CREATEDATE") = Now
            If r.Table.Columns.Contains("EDITDATE") Then r("EDITDATE") = Now
            For Each strColumn As String In {"RECORDMANAGERID", "CREATEUSERID"}
                If r.Table.Columns.Contains(strColumn) Then r(strColumn) = oFramework.CurrentUser.ID
            Next
            Return r
        End Function

        ' A record already deleted stays deleted.
        Friend Sub Delete()
            If Gone() Then Return
            Row.Delete()
            Fm.Database().Save()
        End Sub
    End Class
End Namespace

Namespace Act.Framework.Database
    Public Enum FieldDataType
        [Boolean] = 0
        Character = 1
        Currency = 2
        [Decimal] = 3
        Email = 4
        Memo = 5
        URL = 6
        Number = 7
        Numeric = 8
        Percent = 9
        DateTime = 10
        smallDateTime = 11
        SystemDateTime = 12
        isacDateTime = 13
        Initial = 14
        YesNo = 15
        Name = 16
        acPhoneNumber = 17
        Phone = 17
        File = 18
        Uniqueid = 19
    End Enum

    ' A field: a column of one of the database's tables, as the Field table describes it.
    Public Class FieldDescriptor
        Friend m_Table As String
        Friend m_Column As String
        Friend m_DisplayName As String
        Friend m_Type As FieldDataType

        Friend Sub New(ByVal strTable As String, ByVal strColumn As String, ByVal strDisplayName As String, ByVal eType As FieldDataType)
            m_Table = strTable
            m_Column = strColumn
            m_DisplayName = strDisplayName
            m_Type = eType
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Table & "." & m_Column
            End Get
        End Property

        Public ReadOnly Property TableName() As String
            Get
                Return m_Table
            End Get
        End Property

        Public ReadOnly Property ColumnName() As String
            Get
                Return m_Column
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return m_DisplayName
            End Get
        End Property

        Public ReadOnly Property ACTFieldType() As FieldDataType
            Get
                Return m_Type
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return m_Type = FieldDataType.SystemDateTime OrElse m_Type = FieldDataType.Uniqueid
            End Get
        End Property

        Public Overridable Function GetValue(ByVal oEntity As Object) As Object
            Return CType(oEntity, MutableEntity).Item(m_Column)
        End Function

        Public Overridable Sub SetValue(ByVal oEntity As Object, ByVal oValue As Object)
            CType(oEntity, MutableEntity).SetItem(m_Column, oValue)
        End Sub

        ' The descriptors of a table (TBL_CONTACT, TBL_GROUP, ...) that the Field table lists.
        Friend Shared Function List(ByVal oFramework As ActFramework, ByVal strTable As String) As List(Of DataRow)
            Dim lst As New List(Of DataRow)
            For Each r As DataRow In oFramework.Database().Table("Field").Rows
                If CStr(r("TABLENAME")) = strTable Then lst.Add(r)
            Next
            Return lst
        End Function

        ' The Field row for a name given as "TBL_X.COLUMN", "COLUMN" or display name.
        Friend Shared Function Find(ByVal oFramework As ActFramework, ByVal strTable As String, ByVal strName As String) As DataRow
            If strName Is Nothing Then Return Nothing
            For Each r As DataRow In List(oFramework, strTable)
                If String.Equals(strName, strTable & "." & CStr(r("COLUMNNAME")), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(strName, CStr(r("COLUMNNAME")), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(strName, CStr(r("DISPLAYNAME")), StringComparison.OrdinalIgnoreCase) Then Return r
            Next
            Return Nothing
        End Function
    End Class
End Namespace

Namespace Act.Framework.Contacts
    Public Class Contact
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Key() As Guid
            Get
                Return ID
            End Get
        End Property

        Public Property FullName() As String
            Get
                Return CStr(Item("FULLNAME"))
            End Get
            Set(ByVal value As String)
                SetItem("FULLNAME", value)
            End Set
        End Property

        Public Property Company() As String
            Get
                Return CStr(Item("COMPANYNAME"))
            End Get
            Set(ByVal value As String)
                SetItem("COMPANYNAME", value)
            End Set
        End Property

        ' The name of the user who created it.
        Public ReadOnly Property RecordCreator() As String
            Get
                Dim r As DataRow = Fm.Database().FindRow("User", ActDatabase.GuidValue(Row("CREATEUSERID")))
                Return If(r Is Nothing, Nothing, CStr(r("NAME")))
            End Get
        End Property

        Public ReadOnly Property RecordManagerID() As Guid
            Get
                Return ActDatabase.GuidValue(Row("RECORDMANAGERID"))
            End Get
        End Property

        Public ReadOnly Property FirstName() As String
            Get
                Return CStr(Item("FIRSTNAME"))
            End Get
        End Property

        Public ReadOnly Property LastName() As String
            Get
                Return CStr(Item("LASTNAME"))
            End Get
        End Property

        Public ReadOnly Property Created() As Date
            Get
                Return ActDatabase.DateValue(Row("CREATEDATE"))
            End Get
        End Property

        Public ReadOnly Property LastModified() As Date
            Get
                Return ActDatabase.DateValue(Row("EDITDATE"))
            End Get
        End Property

        ' The first e-mail field that holds an address.
        Public ReadOnly Property ValidEmailAddress() As String
            Get
                For Each strColumn As String In {"BUSINESS_EMAIL", "PERSONAL_EMAIL", "OTHER_EMAIL"}
                    If InStr(CStr(Item(strColumn)), "@") > 0 Then Return CStr(Item(strColumn))
                Next
                Return Nothing
            End Get
        End Property

        Public Sub SetRecordManager(ByVal oUser As User)
            SetItem("RECORDMANAGERID", oUser.ID)
            SetItem("MANAGERUSERNAME", oUser.UserLogOn)
        End Sub

        Public Sub UpdateOpportunities(ByVal AddIds As Guid(), ByVal RemoveIds As Guid())
            Dim lst As List(Of Guid) = Fm.Database().Links("OpportunityContact", "CONTACTID", ID, "OPPORTUNITYID")
            If AddIds IsNot Nothing Then lst.AddRange(AddIds)
            If RemoveIds IsNot Nothing Then lst.RemoveAll(Function(g) RemoveIds.Contains(g))
            Fm.Database().SetLinks("OpportunityContact", "CONTACTID", ID, "OPPORTUNITYID", lst)
            Fm.Database().Save()
        End Sub

        ' The full name is made from its parts when empty, and the parts from it.
        Public Overrides Sub Update()
            If String.IsNullOrEmpty(FullName) Then
                SetItem("FULLNAME", Trim(Replace(Trim(FirstName & " " & Item("MIDDLENAME")) & " " & LastName, "  ", " ")))
            ElseIf String.IsNullOrEmpty(FirstName) AndAlso String.IsNullOrEmpty(LastName) Then
                Dim i As Integer = InStrRev(Trim(FullName), " ")
                SetItem("FIRSTNAME", If(i > 0, Left(Trim(FullName), i - 1), Nothing))
                SetItem("LASTNAME", Mid(Trim(FullName), i + 1))
            End If
            MyBase.Update()
        End Sub
    End Class

    Public Class ContactList
        Inherits List(Of Contact)

        Friend Sub New(ByVal oFramework As ActFramework, ByVal Rows As IEnumerable(Of DataRow))
            For Each r As DataRow In Rows
                Add(New Contact(oFramework, r))
            Next
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal Contacts As IEnumerable(Of Contact))
            MyBase.New(Contacts)
        End Sub
    End Class

    Public Class ContactFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal r As DataRow)
            MyBase.New("TBL_CONTACT", CStr(r("COLUMNNAME")), CStr(r("DISPLAYNAME")), CType(r("TYPE"), FieldDataType))
        End Sub
    End Class

    Public Class ContactManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function CreateContact() As Contact
            Return New Contact(Fm, MutableEntity.NewRow(Fm, "Contact"))
        End Function

        Public Sub DeleteContact(ByVal oContact As Contact)
            oContact.Delete()
        End Sub

        Public Function GetContacts(ByVal Sorts As IEnumerable, Optional ByVal Filters As IEnumerable = Nothing) As ContactList
            Return New ContactList(Fm, Fm.Database().SelectRows("Contact", Filters, Sorts))
        End Function

        ' bolIncludeUsers False leaves the users' own records out.
        Public Function GetContacts(ByVal Sorts As IEnumerable, ByVal bolIncludeUsers As Boolean) As ContactList
            Return New ContactList(Fm, Fm.Database().SelectRows("Contact", Nothing, Sorts).Where(Function(r) bolIncludeUsers OrElse Not CBool(r("ISUSER"))))
        End Function

        Public Function GetContactsByID(ByVal Sorts As IEnumerable, ByVal IDs As IEnumerable) As ContactList
            Dim lstIDs As New List(Of Guid)
            If IDs IsNot Nothing Then
                For Each g As Object In IDs
                    lstIDs.Add(If(TypeOf g Is Guid, CType(g, Guid), New Guid(CStr(g))))
                Next
            End If
            Return New ContactList(Fm, Fm.Database().SelectRows("Contact", Nothing, Sorts).Where(Function(r) lstIDs.Contains(CType(r("ID"), Guid))))
        End Function

        Public Function GetMyRecord() As Contact
            Dim r As DataRow = Fm.Database().FindRow("Contact", Fm.CurrentUser.MyRecord)
            If r Is Nothing Then Return Nothing
            Return New Contact(Fm, r)
        End Function

        Public Function GetContactFieldDescriptor(ByVal strName As String, Optional ByVal bolRealName As Boolean = False) As ContactFieldDescriptor
            Dim r As DataRow = FieldDescriptor.Find(Fm, "TBL_CONTACT", strName)
            If r Is Nothing Then Return Nothing
            Return New ContactFieldDescriptor(r)
        End Function

        Public Function GetFieldDescriptor(ByVal strName As String) As ContactFieldDescriptor
            Return GetContactFieldDescriptor(strName)
        End Function

        Public Function GetContactFieldDescriptors() As ContactFieldDescriptor()
            Return FieldDescriptor.List(Fm, "TBL_CONTACT").Select(Function(r) New ContactFieldDescriptor(r)).ToArray()
        End Function

        ' Everyone a record can belong to: the users, then the teams.
        Public Function GetAccessors() As Accessor()
            Dim lst As New List(Of Accessor)
            lst.AddRange(Fm.Users.Users)
            lst.AddRange(Fm.Teams.Teams)
            Return lst.ToArray()
        End Function
    End Class
End Namespace
