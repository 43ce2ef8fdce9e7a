' Stand-in for the Redemption (RDO) library (see Redemption.vb): the filters of Items.Restrict and
' Items.Find, and the SQL of MAPITable.ExecSQL, evaluated over the store's items.
Imports System.Reflection
Imports System.Text.RegularExpressions

Namespace Redemption

    ''' <summary>
    ''' A filter such as "[SentOn] > '2014-01-31 10:00' AND [Subject] = 'x'": comparisons of a
    ''' property ([Name], Name or "Name") with a value ('text', number, True/False) by
    ''' =, &lt;&gt;, &lt;, &gt;, &lt;= or &gt;=, joined by AND, OR, NOT and parentheses.
    ''' The value is read as the property's type: dates, numbers and yes/no compare as such, text
    ''' without regard to case. A property the item lacks matches nothing.
    ''' </summary>
    Friend Class Filter
        Private ReadOnly mTokens As List(Of String)
        Private mPos As Integer
        Private mItem As RDOMail

        Friend Sub New(ByVal Text As String)
            ' Only the bracket grammar of the summary is tokenized. DASL filters with the @SQL=
            ' prefix, which Outlook and Redemption also accept, are not understood here.
            mTokens = Regex.Matches(Text, "\[[^\]]*\]|""[^""]*""|'(?:[^']|'')*'|<>|<=|>=|[=<>()]|[^\s=<>()]+").Cast(Of Match).Select(Function(m) m.Value).ToList
        End Sub

        Friend Function Matches(ByVal Item As RDOMail) As Boolean
            mItem = Item
            mPos = 0
            Dim r As Boolean = OrTerm()
            If mPos < mTokens.Count Then Throw New COMException("Syntax error in the filter near " & mTokens(mPos))
            Return r
        End Function

        Private Function Peek() As String
            Return If(mPos < mTokens.Count, mTokens(mPos).ToUpperInvariant, "")
        End Function

        Private Function Take() As String
            If mPos >= mTokens.Count Then Throw New COMException("The filter ends too soon.")
            mPos += 1
            Return mTokens(mPos - 1)
        End Function

        Private Function OrTerm() As Boolean
            Dim r As Boolean = AndTerm()
            Do While Peek() = "OR"
                Take()
                r = AndTerm() Or r
            Loop
            Return r
        End Function

        Private Function AndTerm() As Boolean
            Dim r As Boolean = Factor()
            Do While Peek() = "AND"
                Take()
                r = Factor() And r
            Loop
            Return r
        End Function

        Private Function Factor() As Boolean
            If Peek() = "NOT" Then Take() : Return Not Factor()
            If Peek() = "(" Then
                Take()
                Dim r As Boolean = OrTerm()
                ' The end of the text closes what is still open, as in the SQL that the sync engine sends.
                If mPos < mTokens.Count AndAlso Take() <> ")" Then Throw New COMException("A parenthesis is not closed in the filter.")
                Return r
            End If
            Dim name As String = Take()
            Dim op As String = Take().ToUpperInvariant
            Dim lit As String = Take()
            Dim left As Object = ValueOf(mItem, name.Trim("["c, "]"c, """"c))
            If left Is Nothing Then Return False
            If lit.StartsWith("'") Then lit = lit.Substring(1, lit.Length - 2).Replace("''", "'")
            ' The literal is converted with the invariant culture, so a date must be ISO or
            ' month-first. Outlook's Restrict reads dates in the user's regional format, so a
            ' day-first date such as 31/01/2014 fails here, and 05/01/2014 reads as May 1.
            Dim c As Integer = CompareValues(left, LocalStore.Value(lit, left.GetType))
            Select Case op
                Case "=" : Return c = 0
                Case "<>" : Return c <> 0
                Case "<" : Return c < 0
                Case ">" : Return c > 0
                Case "<=" : Return c <= 0
                Case ">=" : Return c >= 0
            End Select
            Throw New COMException("Unknown operator in the filter: " & op)
        End Function

        ''' <summary>
        ''' A property of the item (Nothing for "no date"), else a user property; the MAPI tag name
        ''' http://.../0x66700102 (long-term entry ID) reads the entry ID.
        ''' </summary>
        Friend Shared Function ValueOf(ByVal Item As RDOMail, ByVal Name As String) As Object
            If Name.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then Return If(Name.EndsWith("/0x66700102", StringComparison.OrdinalIgnoreCase), Item.EntryID, Nothing)
            Dim p As PropertyInfo = LocalStore.PlainProperties(Item.GetType).FirstOrDefault(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            If p IsNot Nothing Then
                Dim v As Object = p.GetValue(Item, Nothing)
                Return If(TypeOf v Is Date AndAlso CDate(v) = LocalStore.NoDate, Nothing, v)
            End If
            Dim u As RDOUserProperty = Item.UserProperties.Find(Name)
            Return If(u Is Nothing, Nothing, u.Value)
        End Function

        Friend Shared Function CompareValues(ByVal A As Object, ByVal B As Object) As Integer
            If A Is Nothing OrElse B Is Nothing Then Return If(A Is Nothing, If(B Is Nothing, 0, -1), 1)
            If TypeOf A Is String Then Return String.Compare(CStr(A), CStr(B), StringComparison.OrdinalIgnoreCase)
            Return CType(A, IComparable).CompareTo(B)
        End Function
    End Class

    ''' <summary>
    ''' "Select col [as alias], ... from Folder [Where filter] [Order By col [ASC|DESC], ...]": the
    ''' rows go to a table of a scratch SQLite database, and an ADODB recordset (the ADODB stand-in)
    ''' reads them back.
    ''' </summary>
    Friend Module Table
        Private mCount As Integer
        Private ReadOnly mFile As String = Path.Combine(Path.GetTempPath(), "mapitable-" & Process.GetCurrentProcess.Id & ".db")

        Friend Function Run(ByVal SQL As String, ByVal Items As List(Of RDOMail)) As ADODB.Recordset
            Dim m As Match = Regex.Match(SQL, "^\s*Select\s+(?<cols>.+?)\s+from\s+Folder(?:\s+Where\s+(?<where>.+?))?(?:\s+Order\s+By\s+(?<order>.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New COMException("Syntax error in the SQL: " & SQL)
            Dim names As New List(Of String), aliases As New List(Of String)
            For Each c As String In m.Groups("cols").Value.Split(","c)
                Dim cm As Match = Regex.Match(c.Trim, "^(?<n>""[^""]*""|\[[^\]]*\]|[\w.]+)(?:\s+as\s+(?<a>\w+))?$", RegexOptions.IgnoreCase)
                If Not cm.Success Then Throw New COMException("Syntax error in the SQL near " & c)
                names.Add(cm.Groups("n").Value.Trim("["c, "]"c, """"c))
                aliases.Add(If(cm.Groups("a").Success, cm.Groups("a").Value, names.Last))
            Next
            Dim rows As IEnumerable(Of RDOMail) = Items
            If m.Groups("where").Success Then
                Dim f As New Filter(m.Groups("where").Value)
                rows = rows.Where(Function(i) f.Matches(i)).ToList
            End If
            If m.Groups("order").Success Then
                Dim keys As String() = m.Groups("order").Value.Split(","c)
                Dim list As List(Of RDOMail) = rows.ToList
                list.Sort(Function(a, b)
                              For Each k As String In keys
                                  Dim part As String() = k.Trim.Split(" "c)
                                  Dim c As Integer = Filter.CompareValues(Filter.ValueOf(a, part(0).Trim("["c, "]"c)), Filter.ValueOf(b, part(0).Trim("["c, "]"c)))
                                  If part.Last.ToUpperInvariant = "DESC" Then c = -c
                                  If c <> 0 Then Return c
                              Next
                              Return 0
                          End Function)
                rows = list
            End If

            mCount += 1
            Dim table As String = "T" & mCount
            If mCount = 1 AndAlso File.Exists(mFile) Then File.Delete(mFile)
            Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & mFile)
                cn.Open()
                Dim types As New List(Of String)
                For i As Integer = 0 To names.Count - 1
                    Dim name As String = names(i)
                    Dim v As Object = rows.Select(Function(r) Filter.ValueOf(r, name)).FirstOrDefault(Function(x) x IsNot Nothing)
                    types.Add(If(TypeOf v Is Date, "DATETIME", If(TypeOf v Is Boolean, "BIT", If(TypeOf v Is Integer, "INTEGER", If(TypeOf v Is Double, "REAL", "TEXT")))))
                Next
                Using cmd As Mono.Data.Sqlite.SqliteCommand = cn.CreateCommand
                    cmd.CommandText = "CREATE TABLE " & table & " (" & String.Join(", ", aliases.Select(Function(a, i) """" & a & """ " & types(i)).ToArray) & ")"
                    cmd.ExecuteNonQuery()
                End Using
                Using tx As Mono.Data.Sqlite.SqliteTransaction = cn.BeginTransaction, cmd As Mono.Data.Sqlite.SqliteCommand = cn.CreateCommand
                    cmd.CommandText = "INSERT INTO " & table & " VALUES (" & String.Join(", ", aliases.Select(Function(a, i) "@p" & i).ToArray) & ")"
                    For Each r As RDOMail In rows
                        cmd.Parameters.Clear()
                        For i As Integer = 0 To names.Count - 1
                            cmd.Parameters.AddWithValue("@p" & i, If(Filter.ValueOf(r, names(i)), DBNull.Value))
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                    tx.Commit()
                End Using
            End Using
            Dim conn As New ADODB.Connection
            conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mFile)
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM " & table, conn, ADODB.CursorTypeEnum.adOpenStatic)
            Return rs
        End Function
    End Module

End Namespace
