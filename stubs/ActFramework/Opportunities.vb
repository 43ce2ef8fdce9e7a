' Stand-in for the ACT! SDK's opportunities, products, stages and pick lists (Act.Framework.Opportunities,
' PickLists): ACT! is a host program and is not rebuilt. Each is a row of its table (Opportunity,
' OpportunityProduct, Product, Process, Stage, PickList).
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports Act.Framework.PickLists
Imports Act.Framework.Users

Namespace Act.Framework.PickLists
    Public Class PickListItem
        Friend m_Value As String

        Friend Sub New(ByVal strValue As String)
            m_Value = strValue
        End Sub

        Public ReadOnly Property Value() As String
            Get
                Return m_Value
            End Get
        End Property
    End Class

    Public Class PickList
        Public ReadOnly Items As New List(Of PickListItem)
    End Class
End Namespace

Namespace Act.Framework.Opportunities
    Public Enum StandardOpportunityField
        Reason = 0
    End Enum

    Public Enum OpportunityStatus
        Open = 0
        Active = 0
        Won = 1
        Lost = 2
        Inactive = 3
    End Enum

    Public Class Stage
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
        End Property

        Public ReadOnly Property Number() As Integer
            Get
                Return CInt(Row("NUMBER"))
            End Get
        End Property
    End Class

    Public Class Process
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
        End Property

        Public ReadOnly Property Stages() As List(Of Stage)
            Get
                Return Fm.Database().Table("Stage").Select("PROCESSID = '" & ID.ToString() & "'", "NUMBER").Select(Function(r) New Stage(Fm, r)).ToList()
            End Get
        End Property
    End Class

    Public Class StageManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public ReadOnly Property Processes() As List(Of Process)
            Get
                Return Fm.Database().Table("Process").Rows.Cast(Of DataRow).Select(Function(r) New Process(Fm, r)).ToList()
            End Get
        End Property
    End Class

    Public Class Product
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
        End Property

        Public ReadOnly Property ItemNumber() As String
            Get
                Return CStr(Item("ITEMNUMBER"))
            End Get
        End Property

        Public ReadOnly Property Cost() As Decimal
            Get
                Return CDec(Row("COST"))
            End Get
        End Property

        Public ReadOnly Property Price() As Decimal
            Get
                Return CDec(Row("PRICE"))
            End Get
        End Property
    End Class

    Public Class ProductList
        Inherits List(Of Product)
    End Class

    ' A product on an opportunity.
    Public Class OpportunityProduct
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Property ProductID() As Guid
            Get
                Return ActDatabase.GuidValue(Row("PRODUCTID"))
            End Get
            Set(ByVal value As Guid)
                Row("PRODUCTID") = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
            Set(ByVal value As String)
                SetItem("NAME", value)
            End Set
        End Property

        Public Property ItemNumber() As String
            Get
                Return CStr(Item("ITEMNUMBER"))
            End Get
            Set(ByVal value As String)
                SetItem("ITEMNUMBER", value)
            End Set
        End Property

        Public Property Cost() As Decimal
            Get
                Return CDec(Row("COST"))
            End Get
            Set(ByVal value As Decimal)
                Row("COST") = value
            End Set
        End Property

        Public Property Price() As Decimal
            Get
                Return CDec(Row("PRICE"))
            End Get
            Set(ByVal value As Decimal)
                Row("PRICE") = value
            End Set
        End Property

        Public Property Quantity() As Decimal
            Get
                Return CDec(Row("QUANTITY"))
            End Get
            Set(ByVal value As Decimal)
                Row("QUANTITY") = value
            End Set
        End Property

        Public Property Discount() As Decimal
            Get
                Return CDec(Row("DISCOUNT"))
            End Get
            Set(ByVal value As Decimal)
                Row("DISCOUNT") = value
            End Set
        End Property
    End Class

    Public Class OpportunityProductManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function CreateEntity() As OpportunityProduct
            Return New OpportunityProduct(Fm, MutableEntity.NewRow(Fm, "OpportunityProduct"))
        End Function
    End Class

    Public Class ProductManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function GetProducts(Optional ByVal Sorts As IEnumerable = Nothing) As ProductList
            Dim lst As New ProductList
            lst.AddRange(Fm.Database().SelectRows("Product", Nothing, Sorts).Select(Function(r) New Product(Fm, r)))
            Return lst
        End Function

        Public ReadOnly Property OpportunityProductManager() As OpportunityProductManager
            Get
                Return New OpportunityProductManager(Fm)
            End Get
        End Property
    End Class

    Public Class Opportunity
        Inherits MutableEntity

        Friend Sub New(ByVal oFramework As ActFramework, ByVal r As DataRow)
            MyBase.New(oFramework, r)
        End Sub

        Public Property Name() As String
            Get
                Return CStr(Item("NAME"))
            End Get
            Set(ByVal value As String)
                SetItem("NAME", value)
            End Set
        End Property

        Public Property Status() As OpportunityStatus
            Get
                Return CType(Row("STATUS"), OpportunityStatus)
            End Get
            Set(ByVal value As OpportunityStatus)
                Row("STATUS") = value
            End Set
        End Property

        Public Property OpenDate() As Date
            Get
                Return ActDatabase.DateValue(Row("OPENDATE"))
            End Get
            Set(ByVal value As Date)
                Row("OPENDATE") = value
            End Set
        End Property

        Public Property EstimatedCloseDate() As Date
            Get
                Return ActDatabase.DateValue(Row("ESTIMATEDCLOSEDATE"))
            End Get
            Set(ByVal value As Date)
                Row("ESTIMATEDCLOSEDATE") = value
            End Set
        End Property

        Public Property Stage() As Stage
            Get
                Dim r As DataRow = Fm.Database().FindRow("Stage", ActDatabase.GuidValue(Row("STAGEID")))
                If r Is Nothing Then Return Nothing
                Return New Stage(Fm, r)
            End Get
            Set(ByVal value As Stage)
                Row("STAGEID") = value.ID
            End Set
        End Property

        Public Property Reason() As String
            Get
                Return CStr(Item("REASON"))
            End Get
            Set(ByVal value As String)
                SetItem("REASON", value)
            End Set
        End Property

        Public Property Probability() As Integer
            Get
                Return CInt(Row("PROBABILITY"))
            End Get
            Set(ByVal value As Integer)
                Row("PROBABILITY") = value
            End Set
        End Property

        Public Sub SetRecordManager(ByVal oUser As User)
            Row("RECORDMANAGERID") = oUser.ID
        End Sub

        ' Puts the products on this opportunity and takes the others given off it.
        Public Sub UpdateProducts(ByVal AddProducts As OpportunityProduct(), ByVal RemoveProducts As OpportunityProduct())
            If AddProducts IsNot Nothing Then
                For Each p As OpportunityProduct In AddProducts
                    p.Row("OPPORTUNITYID") = ID
                    p.Update()
                Next
            End If
            If RemoveProducts IsNot Nothing Then
                For Each p As OpportunityProduct In RemoveProducts
                    p.Delete()
                Next
            End If
        End Sub
    End Class

    Public Class OpportunityFieldDescriptor
        Inherits FieldDescriptor

        Friend Sub New(ByVal r As DataRow)
            MyBase.New("TBL_OPPORTUNITY", CStr(r("COLUMNNAME")), CStr(r("DISPLAYNAME")), CType(r("TYPE"), FieldDataType))
        End Sub
    End Class

    Public Class OpportunityManager
        Private Fm As ActFramework

        Friend Sub New(ByVal oFramework As ActFramework)
            Fm = oFramework
        End Sub

        Public Function CreateOpportunity() As Opportunity
            Dim r As DataRow = MutableEntity.NewRow(Fm, "Opportunity")
            r("STATUS") = OpportunityStatus.Open
            r("PROBABILITY") = 0
            Return New Opportunity(Fm, r)
        End Function

        Public Function GetFieldDescriptors() As OpportunityFieldDescriptor()
            Return FieldDescriptor.List(Fm, "TBL_OPPORTUNITY").Select(Function(r) New OpportunityFieldDescriptor(r)).ToArray()
        End Function

        Public Function GetPickList(ByVal eField As StandardOpportunityField) As PickList
            Dim p As New PickList
            For Each r As DataRow In Fm.Database().Table("PickList").Select("FIELD = '" & eField.ToString() & "'")
                p.Items.Add(New PickListItem(CStr(r("VALUE"))))
            Next
            Return p
        End Function
    End Class
End Namespace
