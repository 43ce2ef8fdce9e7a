' Stand-in for the ACT! SDK's lookups and phone numbers (Act.Framework.Lookups, Phones): ACT! is a host
' program and is not rebuilt. A lookup's criteria become one filter on the Contact table.
Imports Act.Framework.Contacts
Imports Act.Framework.Database

Namespace Act.Framework.Lookups
    Public Enum LogicalOperator
        None = 0
        [And] = 1
        AndOp = 1
        [Or] = 2
    End Enum

    Public Enum OperatorEnum
        Equals = 3
        Equal = 3
    End Enum

    ' A contact field that lookups can search.
    Public Class CriteriaColumn
        Friend m_Column As String

        Friend Sub New(ByVal strColumn As String)
            m_Column = strColumn
        End Sub

        Public ReadOnly Property Column() As CriteriaColumn
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_Column
            End Get
        End Property
    End Class

    ' One condition of a lookup: [logical operator] (( column operator value )).
    Public Class Criteria
        Friend eLogical As LogicalOperator
        Friend iOpen As Integer
        Friend iClose As Integer
        Friend oColumn As CriteriaColumn
        Friend eOperator As OperatorEnum
        Friend oValue As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal eLogicalOperator As LogicalOperator, ByVal iOpenParens As Integer, ByVal iCloseParens As Integer, ByVal oCriteriaColumn As CriteriaColumn, ByVal eOperatorEnum As OperatorEnum, ByVal oCriteriaValue As Object)
            eLogical = eLogicalOperator
            iOpen = iOpenParens
            iClose = iCloseParens
            oColumn = oCriteriaColumn
            eOperator = eOperatorEnum
            oValue = oCriteriaValue
        End Sub

        Friend Function Clause() As String
            Return New String("("c, iOpen) & "[" & oColumn.Name & "] = '" & Replace(CStr(oValue), "'", "''") & "'" & New String(")"c, iClose)
        End Function
    End Class

    Public Class ContactLookup
        Private Fm As ActFramework
        Private strFilter As String

        Friend Sub New(ByVal oFramework As ActFramework, ByVal strExpression As String)
            Fm = oFramework
            strFilter = strExpression
        End Sub

        Public Function GetContacts(Optional ByVal Sorts As IEnumerable = Nothing) As ContactList
            Return New ContactList(Fm, Fm.Database().Table("Contact").Select(strFilter, ActDatabase.SortText(Sorts)))
        End Function
    End Class

    Public Class LookupManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function GetCriteriaColumn(ByVal strName As String, ByVal bolRealName As Boolean) As CriteriaColumn
            Dim r As DataRow = FieldDescriptor.Find(Fm, "TBL_CONTACT", strName)
            If r Is Nothing Then Throw New ArgumentException("No contact field " & strName)
            Return New CriteriaColumn(CStr(r("COLUMNNAME")))
        End Function

        Public Function GetContactSchema() As CriteriaColumn()
            Return FieldDescriptor.List(Fm, "TBL_CONTACT").Select(Function(r) New CriteriaColumn(CStr(r("COLUMNNAME")))).ToArray()
        End Function

        ' The contacts that meet the criteria, read left to right: a criterion's logical operator joins it to the next.
        Public Function LookupContactsReplace(ByVal CriteriaList As Criteria(), ByVal bolIncludePrivate As Boolean, ByVal bolIncludeUsers As Boolean) As ContactLookup
            ' bolIncludePrivate is never read, so this stub does not filter out private contacts;
            ' ACT! uses this flag to decide whether private contacts are included in the lookup.
            Dim strExpression As String = ""
            Dim eJoin As LogicalOperator = LogicalOperator.None
            For Each c As Criteria In CriteriaList
                If c Is Nothing OrElse c.oColumn Is Nothing Then Continue For
                If strExpression <> "" Then strExpression &= If(eJoin = LogicalOperator.Or, " OR ", " AND ")
                strExpression &= c.Clause()
                eJoin = c.eLogical
            Next
            If Not bolIncludeUsers Then strExpression = If(strExpression = "", "", "(" & strExpression & ") AND ") & "ISUSER = False"
            Return New ContactLookup(Fm, strExpression)
        End Function
    End Class
End Namespace

Namespace Act.Framework.Phones
    ' A phone number: the text shown, its digits and its country code.
    Public Class PhoneNumber
        Public FormattedNumber As String
        Public RawNumber As String
        Public Extension As String
        Public CountryCode As String

        Public Sub New(ByVal strFormatted As String, ByVal strRaw As String, ByVal strExtension As String, ByVal iCountryCode As Integer)
            FormattedNumber = strFormatted
            RawNumber = strRaw
            Extension = strExtension
            CountryCode = CStr(iCountryCode)
        End Sub
    End Class

    ' A phone field: the number's text in its column, the country code in <column>_CC.
    Public Class PhoneNumberFieldDescriptor
        Inherits ContactFieldDescriptor

        Friend Sub New(ByVal r As DataRow)
            MyBase.New(r)
        End Sub

        Public Overrides Function GetValue(ByVal oEntity As Object) As Object
            Dim strNumber As String = CStr(MyBase.GetValue(oEntity))
            If String.IsNullOrEmpty(strNumber) Then Return Nothing
            Dim oCode As Object = CType(oEntity, Contact).Item(ColumnName & "_CC")
            Return New PhoneNumber(strNumber, New String(strNumber.Where(AddressOf Char.IsDigit).ToArray()), Nothing, If(oCode Is Nothing, 1, CInt(oCode)))
        End Function

        Public Overrides Sub SetValue(ByVal oEntity As Object, ByVal oValue As Object)
            Dim ph As PhoneNumber = TryCast(oValue, PhoneNumber)
            If ph Is Nothing AndAlso oValue IsNot Nothing Then ph = New PhoneNumber(CStr(oValue), CStr(oValue), Nothing, 1)
            MyBase.SetValue(oEntity, If(ph Is Nothing, Nothing, ph.FormattedNumber))
            CType(oEntity, Contact).SetItem(ColumnName & "_CC", If(ph Is Nothing OrElse Not IsNumeric(ph.CountryCode), Nothing, CObj(CInt(ph.CountryCode))))
        End Sub
    End Class

    Public Class PhoneManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function GetPhoneNumberFieldDescriptor(ByVal strName As String) As PhoneNumberFieldDescriptor
            Dim r As DataRow = FieldDescriptor.Find(Fm, "TBL_CONTACT", strName)
            If r Is Nothing OrElse CInt(r("TYPE")) <> FieldDataType.Phone Then Throw New ArgumentException("No phone field " & strName)
            Return New PhoneNumberFieldDescriptor(r)
        End Function
    End Class
End Namespace
