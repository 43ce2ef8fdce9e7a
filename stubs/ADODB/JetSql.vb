' Part of the stand-in for the ADODB COM library: translates the Jet SQL that parts 006 and 007
' send into SQLite's, and turns values and failures into the forms that ADO gives.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module JetSql

        Private ReadOnly USDates As CultureInfo = CultureInfo.GetCultureInfo("en-US")
        Private Const StoredDate As String = "yyyy-MM-dd HH:mm:ss.FFFFFFF"

        ' ADO's errors reach the code as COM exceptions, whose HRESULT gives Err.Number.
        Function Failure(strMessage As String, iHResult As Integer) As Exception
            Return New Runtime.InteropServices.COMException(strMessage, iHResult)
        End Function

        Function Run(Of T)(work As Func(Of T)) As T
            Try
                Return work()
            Catch ex As SqliteException
                ' Every SQLite failure reaches the code under this one number with SQLite's own
                ' message, whereas Jet's number depends on the cause, such as a duplicate key.
                Throw Failure(ex.Message, -2147217900)
            End Try
        End Function

        Function Command(cnConnection As Connection, strSQL As String) As SqliteCommand
            If cnConnection Is Nothing OrElse cnConnection.Db Is Nothing Then Throw Failure("Operation is not allowed when the object is closed.", -2146824584)
            Return New SqliteCommand(strSQL, cnConnection.Db)
        End Function

        Function Returns_Rows(strSQL As String) As Boolean
            ' A TRANSFORM crosstab or a bare table name is not taken as returning rows, so
            ' Connection.Execute runs it without a result, whereas ADO would give its rows.
            Return Regex.IsMatch(strSQL, "^[\s(]*SELECT\b", RegexOptions.IgnoreCase)
        End Function

        Function Quote(strText As String) As String
            Return "'" & strText.Replace("'", "''") & "'"
        End Function

#Region "Jet SQL to SQLite"

        Function Translate(strJet As String) As String
            ' String and date literals are set aside first, so that nothing below changes them.
            Dim literals As New List(Of String)
            Dim strSQL As String = Regex.Replace(strJet, "'(?:[^']|'')*'|""(?:[^""]|"""")*""|#[^#]*#",
                Function(m As Match)
                    Dim strLiteral As String = m.Value
                    If strLiteral.StartsWith("""") Then
                        strLiteral = Quote(strLiteral.Substring(1, strLiteral.Length - 2).Replace("""""", """"))
                    ElseIf strLiteral.StartsWith("#") Then
                        Dim dDate As Date
                        If Not Date.TryParse(strLiteral.Trim("#"c), USDates, DateTimeStyles.None, dDate) Then Return strLiteral
                        strLiteral = Quote(dDate.ToString(StoredDate, CultureInfo.InvariantCulture))
                    End If
                    literals.Add(strLiteral)
                    Return ChrW(1) & (literals.Count - 1) & ChrW(1)
                End Function)
            Dim opts As RegexOptions = RegexOptions.IgnoreCase
            strSQL = Regex.Replace(strSQL, "\[(\w+)\.(\w+)\]", "[$1].[$2]")
            If Regex.IsMatch(strSQL, "^\s*(CREATE|ALTER)\s+TABLE\b", opts) Then
                strSQL = Regex.Replace(strSQL, "\s+WITH\s+COMPRESSION\b", "", opts)
                ' The seed and step that Jet takes from COUNTER(seed, step) are dropped, so SQLite
                ' numbers from 1 upward whatever was asked.
                strSQL = Regex.Replace(strSQL, "\b(AUTOINCREMENT|COUNTER)\b(\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+PRIMARY\s+KEY)?", "INTEGER PRIMARY KEY AUTOINCREMENT", opts)
                ' Jet's Yes/No fields hold No, never Null, until set; Jet compares text without regard to case.
                strSQL = Regex.Replace(strSQL, "(?<=[\w\]]\s+)(BIT|YESNO)\b", "$0 NOT NULL DEFAULT 0", opts)
                ' SQLite's NOCASE folds only the ASCII letters, so accented letters still compare
                ' by case, unlike Jet.
                strSQL = Regex.Replace(strSQL, "(?<=[\w\]]\s+)(VARCHAR|CHARACTER|CHAR|TEXT|LONGTEXT|MEMO)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", opts)
            End If
            ' Jet adds or drops several columns in one ALTER TABLE; SQLite one a statement.
            Dim alter As Match = Regex.Match(strSQL, "^\s*ALTER\s+TABLE\s+(\S+)\s+(ADD|DROP)\s+(COLUMN\s+)?(.*?)[\s;]*$", opts Or RegexOptions.Singleline)
            If alter.Success Then
                Dim statements As New List(Of String)
                For Each strColumn As String In Regex.Split(alter.Groups(4).Value, ",(?![^(]*\))")
                    statements.Add("ALTER TABLE " & alter.Groups(1).Value & " " & alter.Groups(2).Value.ToUpper() & " COLUMN " & strColumn.Trim())
                Next
                strSQL = String.Join("; ", statements)
            End If
            ' Jet's index names belong to their table; SQLite's to the whole database.
            strSQL = Regex.Replace(strSQL, "^\s*CREATE\s+(UNIQUE\s+)?INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?\s*(\([^)]*\))\s*(WITH\s+(\w+)(\s+NULL)?)?",
                Function(m As Match) "CREATE " & If(m.Groups(1).Success OrElse m.Groups(6).Value.ToUpper() = "PRIMARY", "UNIQUE ", "") &
                                     "INDEX [" & m.Groups(3).Value & "." & m.Groups(2).Value & "] ON [" & m.Groups(3).Value & "] " & m.Groups(4).Value, opts)
            strSQL = Regex.Replace(strSQL, "^\s*DROP\s+INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?", "DROP INDEX [$2.$1]", opts)
            strSQL = Regex.Replace(strSQL, "^\s*DELETE\s+(\[?\w+\]?\.)?\*\s+FROM\b", "DELETE FROM", opts)
            ' Yes is kept as 1, SQLite's own true.
            strSQL = Regex.Replace(strSQL, "\bTrue\b", "1", opts)
            strSQL = Regex.Replace(strSQL, "\bFalse\b", "0", opts)
            Return Regex.Replace(strSQL, ChrW(1) & "(\d+)" & ChrW(1), Function(m As Match) literals(CInt(m.Groups(1).Value)))
        End Function

        ' The table that a SELECT reads, and that AddNew, Update and Delete write back to.
        Function Base_Table(strSelect As String) As String
            Dim m As Match = Regex.Match(strSelect, "^\s*SELECT\s+.*?\s+FROM\s+\[?(\w+)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Return If(m.Success, m.Groups(1).Value, Nothing)
        End Function

        Function With_RowId(strSelect As String) As String
            Return Regex.Replace(strSelect, "^\s*SELECT\s+", "SELECT rowid, ", RegexOptions.IgnoreCase)
        End Function

#End Region

#Region "Values"

        ' What a declared column type holds: "bool", "int", "date", "memo", "text", or "" for any other.
        Function Kind(strDeclaredType As String) As String
            Dim strType As String = Regex.Match(strDeclaredType.ToUpperInvariant(), "^\s*(\w*)").Groups(1).Value
            Select Case strType
                Case "BIT", "YESNO", "LOGICAL", "BOOLEAN" : Return "bool"
                Case "INT", "INTEGER", "LONG", "SMALLINT", "BYTE", "COUNTER", "AUTOINCREMENT" : Return "int"
                Case "DATETIME", "DATE", "TIME" : Return "date"
                Case "LONGTEXT", "MEMO" : Return "memo"
                Case "TEXT", "VARCHAR", "CHARACTER", "CHAR" : Return "text"
            End Select
            Return ""
        End Function

        Function Read_Value(reader As SqliteDataReader, i As Integer, strDeclaredType As String) As Object
            If reader.IsDBNull(i) Then Return DBNull.Value
            Dim value As Object
            Try
                value = reader.GetValue(i)
            Catch ex As Exception
                value = reader.GetString(i)
            End Try
            Select Case Kind(strDeclaredType)
                Case "bool" : Return CLng(value) <> 0
                Case "text", "memo" : Return CStr(value)
            End Select
            ' Jet's numbers are 32 bits wide.
            If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then Return CInt(value)
            Return value
        End Function

        Function Stored_Value(value As Object, strDeclaredType As String) As Object
            Dim strKind As String = Kind(strDeclaredType)
            If strKind = "bool" Then Return If(value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(value), 1, 0)
            If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
            Select Case strKind
                Case "date"
                    If TypeOf value Is String AndAlso CStr(value) = "" Then Return DBNull.Value
                    Return CDate(value).ToString(StoredDate, CultureInfo.InvariantCulture)
            End Select
            If TypeOf value Is Date Then Return CDate(value).ToString(StoredDate, CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
            If TypeOf value Is Guid Then Return value.ToString()
            Return value
        End Function

        ' The value that a Find criterion names: 'text', #date#, or a number.
        Function Literal_Value(strLiteral As String) As Object
            If strLiteral.StartsWith("'") AndAlso strLiteral.EndsWith("'") AndAlso strLiteral.Length > 1 Then Return strLiteral.Substring(1, strLiteral.Length - 2).Replace("''", "'")
            If strLiteral.StartsWith("#") AndAlso strLiteral.EndsWith("#") AndAlso strLiteral.Length > 1 Then Return Date.Parse(strLiteral.Trim("#"c), USDates)
            If String.Compare(strLiteral, "Null", True) = 0 Then Return DBNull.Value
            Return strLiteral
        End Function

        Function Satisfies(value As Object, strOperator As String, wanted As Object) As Boolean
            If strOperator = "LIKE" Then
                Return Not IsDBNull(value) AndAlso CStr(value).ToUpper() Like CStr(wanted).Replace("%", "*").Replace("_", "?").ToUpper()
            End If
            If IsDBNull(value) OrElse IsDBNull(wanted) Then Return strOperator = "=" AndAlso IsDBNull(value) AndAlso IsDBNull(wanted)
            Dim iOrder As Integer = Compare(value, wanted)
            Select Case strOperator
                Case "=" : Return iOrder = 0
                Case "<>" : Return iOrder <> 0
                Case ">" : Return iOrder > 0
                Case "<" : Return iOrder < 0
                Case ">=" : Return iOrder >= 0
            End Select
            Return iOrder <= 0
        End Function

        ' Orders two values as Jet does: nulls first, numbers and dates by value, text without regard to case.
        Function Compare(a As Object, b As Object) As Integer
            If IsDBNull(a) OrElse a Is Nothing Then Return If(IsDBNull(b) OrElse b Is Nothing, 0, -1)
            If IsDBNull(b) OrElse b Is Nothing Then Return 1
            If TypeOf a Is String AndAlso TypeOf b Is String Then Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
            If TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then Return Compare(If(CBool(a), -1, 0), If(CBool(b), -1, 0))
            If TypeOf a Is Date OrElse TypeOf b Is Date Then
                If IsDate(a) AndAlso IsDate(b) Then Return Date.Compare(CDate(a), CDate(b))
            ElseIf IsNumeric(a) AndAlso IsNumeric(b) Then
                Return CDbl(a).CompareTo(CDbl(b))
            End If
            Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
        End Function

#End Region

    End Module

End Namespace
