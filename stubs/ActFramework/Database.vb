' Stand-in for the ACT! database engine: ACT! is a host program and is not rebuilt. The database that a
' .pad file names ("Database=<file>") is a DataSet kept as XML beside it; each change is saved at once, and
' what another program saved meanwhile is taken in first.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Act.Framework
    Friend Class ActDatabase
        Friend Data As New DataSet("ActDatabase")
        Friend FileName As String
        Private Stamp As Date

        Friend Sub New(ByVal strPadFile As String)
            Dim strDataFile As String = Nothing
            For Each strLine As String In File.ReadAllLines(strPadFile)
                If strLine.StartsWith("Database=", StringComparison.OrdinalIgnoreCase) Then strDataFile = strLine.Substring(9).Trim()
            Next
            If strDataFile Is Nothing Then Throw New InvalidDataException("Not a database file: " & strPadFile)
            FileName = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(strPadFile)), strDataFile)
            Data.ReadXml(FileName, XmlReadMode.ReadSchema)
            SetKeys(Data)
            Data.AcceptChanges()
            Stamp = File.GetLastWriteTimeUtc(FileName)
        End Sub

        ' Rows are known by their ID, link rows by their first two columns.
        Private Shared Sub SetKeys(ByVal ds As DataSet)
            For Each t As DataTable In ds.Tables
                t.PrimaryKey = If(t.Columns.Contains("ID"), {t.Columns("ID")}, {t.Columns(0), t.Columns(1)})
            Next
        End Sub

        ' Takes in what another program saved to the file since this one last read or wrote it:
        ' rows it added or changed, and the removal of rows it deleted.
        Friend Sub Refresh()
            If File.GetLastWriteTimeUtc(FileName) = Stamp Then Return
            Dim Disk As New DataSet
            Disk.ReadXml(FileName, XmlReadMode.ReadSchema)
            SetKeys(Disk)
            Disk.AcceptChanges()
            For Each t As DataTable In Data.Tables
                For Each r As DataRow In t.Select("", "", DataViewRowState.Unchanged)
                    If Disk.Tables(t.TableName).Rows.Find(t.PrimaryKey.Select(Function(c) r(c)).ToArray()) Is Nothing Then t.Rows.Remove(r)
                Next
            Next
            Data.Merge(Disk, True)
            Stamp = File.GetLastWriteTimeUtc(FileName)
        End Sub

        Friend Function Table(ByVal strName As String) As DataTable
            Return Data.Tables(strName)
        End Function

        Friend Sub Save()
            Refresh()
            Data.AcceptChanges()
            Data.WriteXml(FileName, XmlWriteMode.WriteSchema)
            Stamp = File.GetLastWriteTimeUtc(FileName)
        End Sub

        Friend Function FindRow(ByVal strTable As String, ByVal gID As Guid) As DataRow
            For Each r As DataRow In Table(strTable).Rows
                If r("ID").Equals(gID) Then Return r
            Next
            Return Nothing
        End Function

        ' The ids linked to gID in a link table (Activity to contacts, Group to contacts, ...).
        Friend Function Links(ByVal strTable As String, ByVal strFrom As String, ByVal gID As Guid, ByVal strTo As String) As List(Of Guid)
            Dim lst As New List(Of Guid)
            For Each r As DataRow In Table(strTable).Rows
                If r(strFrom).Equals(gID) Then lst.Add(CType(r(strTo), Guid))
            Next
            Return lst
        End Function

        Friend Sub SetLinks(ByVal strTable As String, ByVal strFrom As String, ByVal gID As Guid, ByVal strTo As String, ByVal ids As IEnumerable(Of Guid))
            For Each r As DataRow In Table(strTable).Select()
                If r(strFrom).Equals(gID) Then r.Delete()
            Next
            If ids Is Nothing Then Return
            For Each g As Guid In ids.Distinct().ToList()
                Dim r As DataRow = Table(strTable).NewRow()
                r(strFrom) = gID
                r(strTo) = g
                Table(strTable).Rows.Add(r)
            Next
        End Sub

        ' Rows of a table that fit the filter clauses (SQL text as IFilterCriteria.GetClause gives it)
        ' and the sort, in that order.
        Friend Function SelectRows(ByVal strTable As String, ByVal Filters As IEnumerable, ByVal Sorts As Object) As DataRow()
            Dim lstClauses As New List(Of String)
            If Filters IsNot Nothing Then
                For Each f As IFilterCriteria In Filters
                    If f IsNot Nothing Then lstClauses.Add("(" & ToExpression(f.GetClause()) & ")")
                Next
            End If
            Return Table(strTable).Select(String.Join(" AND ", lstClauses), SortText(Sorts))
        End Function

        ' A sort or a contact given alone stands for a list of one.
        Friend Shared Function AsList(ByVal o As Object) As IEnumerable
            If o Is Nothing OrElse TypeOf o Is IEnumerable Then Return CType(o, IEnumerable)
            Return {o}
        End Function

        Friend Shared Function SortText(ByVal Sorts As Object) As String
            Dim lst As New List(Of String)
            If Sorts IsNot Nothing Then
                For Each s As Act.Shared.Collections.SortCriteria In AsList(Sorts)
                    If s IsNot Nothing AndAlso s.Field IsNot Nothing Then lst.Add(s.ColumnName & If(s.SortDirection = ComponentModel.ListSortDirection.Descending, " DESC", " ASC"))
                Next
            End If
            Return String.Join(", ", lst)
        End Function

        ' SQL text to a DataColumn expression: table prefixes go, quoted dates become date literals.
        Friend Shared Function ToExpression(ByVal strClause As String) As String
            strClause = Regex.Replace(strClause, "\bTBL_[A-Z]+\.", "", RegexOptions.IgnoreCase)
            Return Regex.Replace(strClause, "'(\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2})?)?)'", "#$1#")
        End Function

        Friend Shared Function Value(ByVal o As Object) As Object
            If IsDBNull(o) Then Return Nothing
            Return o
        End Function

        Friend Shared Function DateValue(ByVal o As Object) As Date
            If IsDBNull(o) OrElse o Is Nothing Then Return Date.MinValue
            Return CDate(o)
        End Function

        Friend Shared Function GuidValue(ByVal o As Object) As Guid
            If IsDBNull(o) OrElse o Is Nothing Then Return Guid.Empty
            Return CType(o, Guid)
        End Function

        Friend Shared Function ToDbValue(ByVal o As Object) As Object
            If o Is Nothing Then Return DBNull.Value
            Return o
        End Function
    End Class
End Namespace
