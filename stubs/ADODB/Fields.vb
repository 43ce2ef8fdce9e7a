' Stand-in for the ADODB COM library's Fields collection and Field: the columns of a Recordset,
' whose Value reads and writes the Recordset's current row.
Imports System.Text.RegularExpressions

Namespace ADODB

    Public Class Fields
        Implements IEnumerable

        Friend ReadOnly Columns As New List(Of Field)

        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    For Each fld As Field In Columns
                        If String.Compare(fld.Name, CStr(Index), True) = 0 Then Return fld
                    Next
                ElseIf IsNumeric(Index) AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < Columns.Count Then
                    Return Columns(CInt(Index))
                End If
                Throw JetSql.Failure("Item cannot be found in the collection corresponding to the requested name or ordinal.", -2146825023)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Columns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Columns.GetEnumerator()
        End Function

    End Class

    Public Class Field

        Private ReadOnly mRecordset As Recordset
        Private ReadOnly mOrdinal As Integer
        Public ReadOnly Property Name As String
        ' The column's declared SQL type, as the schema or CREATE TABLE gave it.
        Friend ReadOnly DeclaredType As String

        Friend Sub New(rstOwner As Recordset, iOrdinal As Integer, strName As String, strDeclaredType As String)
            mRecordset = rstOwner
            mOrdinal = iOrdinal
            Name = strName
            DeclaredType = strDeclaredType.ToUpperInvariant()
        End Sub

        Public Property Value As Object
            Get
                Return mRecordset.Get_Value(mOrdinal)
            End Get
            Set(NewValue As Object)
                mRecordset.Set_Value(mOrdinal, NewValue)
            End Set
        End Property

        ' Where the code hands rs!Name on as a value, the field gives its value, as ADO's default member does.
        Public Shared Narrowing Operator CType(fld As Field) As String
            ' Only a String conversion is given, whereas ADO's default Value member also passes
            ' for numbers, dates and Booleans.
            Return CStr(fld.Value)
        End Operator

        Public ReadOnly Property DefinedSize As Integer
            Get
                Dim size As Match = Regex.Match(DeclaredType, "\(\s*(\d+)\s*\)")
                If size.Success Then Return CInt(size.Groups(1).Value)
                Select Case JetSql.Kind(DeclaredType)
                    Case "memo" : Return 536870910
                    Case "text" : Return 255
                    Case "date" : Return 8
                    Case "bool" : Return 2
                End Select
                ' Any other type gives 4 here, whereas ADO gives 8 for a Double column.
                Return 4
            End Get
        End Property

        Public ReadOnly Property Type As DataTypeEnum
            Get
                Select Case JetSql.Kind(DeclaredType)
                    Case "bool" : Return DataTypeEnum.adBoolean
                    ' SMALLINT and BYTE columns report adInteger here, whereas ADO gives
                    ' adSmallInt and adUnsignedTinyInt for them.
                    Case "int" : Return DataTypeEnum.adInteger
                    Case "date" : Return CType(7, DataTypeEnum)
                    Case "memo" : Return DataTypeEnum.adLongVarWChar
                    Case "text" : Return DataTypeEnum.adVarWChar
                End Select
                Return CType(5, DataTypeEnum)
            End Get
        End Property

    End Class

End Namespace
