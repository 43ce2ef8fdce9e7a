' Stand-in for the ADODB COM library's Recordset: the rows of a table or of a SELECT, read from
' SQLite into memory on Open and Requery; AddNew, Update and Delete write to the table at once,
' through each row's rowid. Find, Index and Seek search the rows in memory.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace ADODB

    Public Class Recordset

        Private Class Row
            Public Values() As Object
            Public RowId As Long = -1
            Public Deleted As Boolean
        End Class

        Private mConnection As Connection
        ' True when the recordset opened its connection from a connection string, and so closes it too.
        Private mOwnConnection As Boolean
        Private mSource As String
        Private mSelect As String
        ' The table that AddNew, Update and Delete write to.
        Private mTable As String
        Private mFields As New Fields
        Private mRows As New List(Of Row)
        ' The rows not deleted.
        Private mCount As Integer
        Private mPosition As Integer
        Private mOpen As Boolean
        Private mIndex As String = ""
        ' The current row's values before an edit began (Nothing while no edit is pending), and the columns set since.
        Private mOriginal() As Object
        Private mAdding As Boolean
        Private ReadOnly mChanged As New HashSet(Of Integer)

        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        ''' <summary>
        ''' CursorType, LockType and CursorLocation are only stored here and change nothing. Every
        ''' recordset in this stub scrolls both ways, counts its rows and takes writes. In ADO, a
        ''' forward-only cursor reports RecordCount as -1 and refuses MovePrevious, and the
        ''' read-only lock that ADO uses by default refuses AddNew, Update and Delete.
        ''' </summary>
        Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified
        Public Property LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified

        Public Property ActiveConnection As Object
            Get
                Return mConnection
            End Get
            Set(NewConnection As Object)
                If mOwnConnection AndAlso mConnection.State = ObjectStateEnum.adStateOpen Then mConnection.Close()
                mOwnConnection = TypeOf NewConnection Is String
                If mOwnConnection Then
                    mConnection = New Connection
                    mConnection.Open(CStr(NewConnection))
                Else
                    mConnection = NewConnection
                End If
            End Set
        End Property

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(mOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return mFields
            End Get
        End Property

        ' rs!Name gives the Field; rs!Name = x sets its value.
        Default Public Property Item(Index As Object) As Object
            Get
                Return mFields(Index)
            End Get
            Set(NewValue As Object)
                mFields(Index).Value = NewValue
            End Set
        End Property

#Region "Open, Requery, Close"

        Public Sub Open(Optional Source As Object = Nothing, Optional ActiveConnection As Object = Nothing,
                        Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                        Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified,
                        Optional Options As Integer = -1)
            If mOpen Then Throw JetSql.Failure("Operation is not allowed when the object is open.", -2146824583)
            If ActiveConnection IsNot Nothing AndAlso Not TypeOf ActiveConnection Is Reflection.Missing Then Me.ActiveConnection = ActiveConnection
            If mConnection Is Nothing OrElse mConnection.Db Is Nothing Then Throw JetSql.Failure("Operation is not allowed when the object is closed.", -2146824584)
            If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
            If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
            mSource = CStr(Source).Trim()
            ' An action query runs and leaves the recordset closed, as in ADO.
            If Regex.IsMatch(mSource, "^(DELETE|UPDATE|INSERT|ALTER|CREATE|DROP)\b", RegexOptions.IgnoreCase) Then
                mConnection.Execute(mSource)
                Exit Sub
            End If
            ' A bare name is a table, whatever the options say; anything else is SQL.
            If JetSql.Returns_Rows(mSource) Then
                mSelect = JetSql.Translate(mSource)
                mTable = JetSql.Base_Table(mSelect)
            Else
                mTable = mSource.Trim("["c, "]"c)
                mSelect = "SELECT * FROM [" & mTable & "]"
            End If
            If mTable IsNot Nothing Then mSelect = JetSql.With_RowId(mSelect)
            Load_Rows()
            mIndex = ""
            mOpen = True
        End Sub

        Private Sub Load_Rows()
            Dim newFields As New Fields
            mRows.Clear()
            mOriginal = Nothing
            mAdding = False
            mChanged.Clear()
            Using cmd As SqliteCommand = JetSql.Command(mConnection, mSelect)
                Using reader As SqliteDataReader = JetSql.Run(Function() cmd.ExecuteReader())
                    Dim iFirst As Integer = If(mTable Is Nothing, 0, 1)
                    For i As Integer = iFirst To reader.FieldCount - 1
                        newFields.Columns.Add(New Field(Me, i - iFirst, reader.GetName(i), reader.GetDataTypeName(i)))
                    Next
                    While JetSql.Run(Function() reader.Read())
                        Dim newRow As New Row
                        ReDim newRow.Values(newFields.Count - 1)
                        If mTable IsNot Nothing Then newRow.RowId = reader.GetInt64(0)
                        For i As Integer = 0 To newFields.Count - 1
                            newRow.Values(i) = JetSql.Read_Value(reader, i + iFirst, newFields.Columns(i).DeclaredType)
                        Next
                        mRows.Add(newRow)
                    End While
                End Using
            End Using
            mCount = mRows.Count
            ' The Fields object stays the same across a Requery, so that a caller's Field stays good.
            If mFields.Count = 0 Then mFields = newFields
            mPosition = Next_Row(-1, 1)
        End Sub

        Public Sub Requery(Optional Options As Integer = -1)
            Check_Open()
            Load_Rows()
            If mIndex <> "" Then Me.Index = mIndex
        End Sub

        ''' <summary>
        ''' A pending AddNew or edit is dropped here without being written, whereas ADO raises an
        ''' error when Close is called while an edit is in progress.
        ''' </summary>
        Public Sub Close()
            Check_Open()
            mOpen = False
            mRows.Clear()
            mCount = 0
            mFields = New Fields
            mOriginal = Nothing
            mAdding = False
            If mOwnConnection Then
                mConnection.Close()
                mConnection = Nothing
                mOwnConnection = False
            End If
        End Sub

#End Region

#Region "Position"

        ' A row just deleted stays current until the next move, as in ADO.
        Public ReadOnly Property EOF As Boolean
            Get
                Check_Open()
                Return mPosition >= mRows.Count OrElse (mCount = 0 AndAlso Not On_Deleted_Row())
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Check_Open()
                Return mPosition < 0 OrElse (mCount = 0 AndAlso Not On_Deleted_Row())
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Check_Open()
                Return mCount
            End Get
        End Property

        Private Function On_Deleted_Row() As Boolean
            Return mPosition >= 0 AndAlso mPosition < mRows.Count AndAlso mRows(mPosition).Deleted
        End Function

        ' The next row that is not deleted from iFrom on in iStep's direction: -1 before the first, Count after the last.
        Private Function Next_Row(iFrom As Integer, iStep As Integer) As Integer
            Dim i As Integer = iFrom + iStep
            While i >= 0 AndAlso i < mRows.Count AndAlso mRows(i).Deleted
                i += iStep
            End While
            Return Math.Max(-1, Math.Min(i, mRows.Count))
        End Function

        Private Sub Go_To(iPosition As Integer)
            If mOriginal IsNot Nothing Then Update()
            mPosition = iPosition
        End Sub

        Public Sub MoveFirst()
            If RecordCount = 0 Then Throw No_Current_Record()
            Go_To(Next_Row(-1, 1))
        End Sub

        Public Sub MoveLast()
            If RecordCount = 0 Then Throw No_Current_Record()
            Go_To(Next_Row(mRows.Count, -1))
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw No_Current_Record()
            Go_To(Next_Row(mPosition, 1))
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw No_Current_Record()
            Go_To(Next_Row(mPosition, -1))
        End Sub

        ''' <summary>
        ''' Start is ignored, so the move always counts from the current row; in ADO it can name a
        ''' bookmark, or the first or last row, to count from.
        ''' </summary>
        Public Sub Move(NumRecords As Integer, Optional Start As Object = Nothing)
            If NumRecords <> 0 AndAlso RecordCount = 0 Then Throw No_Current_Record()
            Dim iPosition As Integer = mPosition
            For i As Integer = 1 To Math.Abs(NumRecords)
                iPosition = Next_Row(iPosition, Math.Sign(NumRecords))
            Next
            Go_To(iPosition)
        End Sub

#End Region

#Region "Values and writes"

        Friend Function Get_Value(iOrdinal As Integer) As Object
            Return Current_Row().Values(iOrdinal)
        End Function

        Friend Sub Set_Value(iOrdinal As Integer, NewValue As Object)
            Dim currentRow As Row = Current_Row()
            If mTable Is Nothing Then Throw JetSql.Failure("Current Recordset does not support updating.", -2146825037)
            If mOriginal Is Nothing Then mOriginal = CType(currentRow.Values.Clone(), Object())
            currentRow.Values(iOrdinal) = If(NewValue Is Nothing, DBNull.Value, NewValue)
            mChanged.Add(iOrdinal)
        End Sub

        ''' <summary>
        ''' FieldList and Values are ignored, so the new row keeps its defaults and waits for
        ''' Update, whereas ADO sets those fields from the arguments and saves the row at once.
        ''' </summary>
        Public Sub AddNew(Optional FieldList As Object = Nothing, Optional Values As Object = Nothing)
            Check_Open()
            If mTable Is Nothing Then Throw JetSql.Failure("Current Recordset does not support updating.", -2146825037)
            If mOriginal IsNot Nothing Then Update()
            Dim newRow As New Row
            ReDim newRow.Values(mFields.Count - 1)
            Dim defaults As Dictionary(Of String, Object) = Column_Defaults()
            For i As Integer = 0 To mFields.Count - 1
                newRow.Values(i) = If(defaults.ContainsKey(mFields(i).Name), defaults(mFields(i).Name), DBNull.Value)
            Next
            mRows.Add(newRow)
            mCount += 1
            mPosition = mRows.Count - 1
            mOriginal = CType(newRow.Values.Clone(), Object())
            mAdding = True
        End Sub

        ' A new row shows the table's default values, as Jet's does: a Yes/No field is No, never Null.
        Private Function Column_Defaults() As Dictionary(Of String, Object)
            Dim defaults As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Using cmd As SqliteCommand = JetSql.Command(mConnection, "PRAGMA table_info(" & JetSql.Quote(mTable) & ")")
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        If reader.IsDBNull(4) Then Continue While
                        Using cmdDefault As SqliteCommand = JetSql.Command(mConnection, "SELECT " & reader.GetString(4))
                            Using readerDefault As SqliteDataReader = cmdDefault.ExecuteReader()
                                readerDefault.Read()
                                defaults(reader.GetString(1)) = JetSql.Read_Value(readerDefault, 0, reader.GetString(2))
                            End Using
                        End Using
                    End While
                End Using
            End Using
            Return defaults
        End Function

        Public Sub Update(Optional Fields As Object = Nothing, Optional Values As Object = Nothing)
            If Fields IsNot Nothing AndAlso Not TypeOf Fields Is Reflection.Missing Then mFields(Fields).Value = Values
            If mOriginal Is Nothing Then Exit Sub
            Dim currentRow As Row = Current_Row()
            Dim names As New List(Of String), kinds As New List(Of String), newValues As New List(Of Object)
            For Each i As Integer In mChanged
                names.Add("[" & mFields(i).Name & "]")
                kinds.Add(mFields(i).DeclaredType)
                newValues.Add(currentRow.Values(i))
            Next
            Dim strSQL As String
            If mAdding Then
                strSQL = If(names.Count = 0, "INSERT INTO [" & mTable & "] DEFAULT VALUES",
                            "INSERT INTO [" & mTable & "] (" & String.Join(", ", names) & ") VALUES (" &
                            String.Join(", ", names.ConvertAll(Function(n) "?")) & ")")
            Else
                strSQL = "UPDATE [" & mTable & "] SET " & String.Join(", ", names.ConvertAll(Function(n) n & " = ?")) & " WHERE rowid = " & currentRow.RowId
            End If
            If names.Count > 0 OrElse mAdding Then
                Using cmd As SqliteCommand = JetSql.Command(mConnection, strSQL)
                    For i As Integer = 0 To newValues.Count - 1
                        cmd.Parameters.Add(New SqliteParameter With {.Value = JetSql.Stored_Value(newValues(i), kinds(i))})
                    Next
                    JetSql.Run(Function() cmd.ExecuteNonQuery())
                    If mAdding Then
                        cmd.CommandText = "SELECT last_insert_rowid()"
                        currentRow.RowId = CLng(cmd.ExecuteScalar())
                    End If
                End Using
                Reread_Row(currentRow)
            End If
            mOriginal = Nothing
            mAdding = False
            mChanged.Clear()
        End Sub

        ' Reads the row back as the table holds it, so that counters, defaults and stored types show.
        Private Sub Reread_Row(currentRow As Row)
            Using cmd As SqliteCommand = JetSql.Command(mConnection, "SELECT * FROM [" & mTable & "] WHERE rowid = " & currentRow.RowId)
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Exit Sub
                    For i As Integer = 0 To reader.FieldCount - 1
                        For Each fld As Field In mFields
                            If String.Compare(fld.Name, reader.GetName(i), True) = 0 Then
                                currentRow.Values(mFields.Columns.IndexOf(fld)) = JetSql.Read_Value(reader, i, fld.DeclaredType)
                            End If
                        Next
                    Next
                End Using
            End Using
        End Sub

        Public Sub CancelUpdate()
            Check_Open()
            If mOriginal Is Nothing Then Exit Sub
            If mAdding Then
                mRows.RemoveAt(mPosition)
                mCount -= 1
                mPosition = Next_Row(-1, 1)
            Else
                mRows(mPosition).Values = mOriginal
            End If
            mOriginal = Nothing
            mAdding = False
            mChanged.Clear()
        End Sub

        ''' <summary>
        ''' AffectRecords is ignored and only the current row is deleted, whereas ADO's
        ''' adAffectGroup deletes every row that passes the current Filter.
        ''' </summary>
        Public Sub Delete(Optional AffectRecords As AffectEnum = AffectEnum.adAffectCurrent)
            Dim currentRow As Row = Current_Row()
            If mTable Is Nothing Then Throw JetSql.Failure("Current Recordset does not support updating.", -2146825037)
            If mAdding Then
                CancelUpdate()
                Exit Sub
            End If
            Using cmd As SqliteCommand = JetSql.Command(mConnection, "DELETE FROM [" & mTable & "] WHERE rowid = " & currentRow.RowId)
                JetSql.Run(Function() cmd.ExecuteNonQuery())
            End Using
            mOriginal = Nothing
            mChanged.Clear()
            currentRow.Deleted = True
            mCount -= 1
        End Sub

#End Region

#Region "Find, Index and Seek"

        ''' <summary>
        ''' Start is ignored and the search always begins at the current row, whereas in ADO it can
        ''' name a bookmark to begin from.
        ''' </summary>
        Public Sub Find(Criteria As String, Optional SkipRecords As Integer = 0,
                        Optional SearchDirection As SearchDirectionEnum = SearchDirectionEnum.adSearchForward,
                        Optional Start As Object = Nothing)
            Check_Open()
            Dim criterion As Match = Regex.Match(Criteria,
                "^\s*\[?([^\]=<>\s]+)\]?\s*(=|<>|>=|<=|>|<|LIKE)\s*(.*?)\s*$", RegexOptions.IgnoreCase)
            If Not criterion.Success Then Throw JetSql.Failure("Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.", -2146825287)
            Dim iOrdinal As Integer = mFields.Columns.IndexOf(mFields(criterion.Groups(1).Value))
            Dim strOperator As String = criterion.Groups(2).Value.ToUpperInvariant()
            Dim wanted As Object = JetSql.Literal_Value(criterion.Groups(3).Value)
            Dim iStep As Integer = If(SearchDirection = SearchDirectionEnum.adSearchBackward, -1, 1)
            Dim i As Integer = Math.Max(-1, Math.Min(mPosition, mRows.Count)) + SkipRecords * iStep
            If i < 0 OrElse i >= mRows.Count OrElse mRows(i).Deleted Then i = Next_Row(i, iStep)
            While i >= 0 AndAlso i < mRows.Count
                If JetSql.Satisfies(mRows(i).Values(iOrdinal), strOperator, wanted) Then Exit While
                i = Next_Row(i, iStep)
            End While
            Go_To(i)
        End Sub

        ' Setting Index orders the rows by that index of the table, as Seek then needs.
        Public Property Index As String
            Get
                Return mIndex
            End Get
            Set(NewIndex As String)
                Check_Open()
                Dim columns As List(Of Integer) = Index_Columns(NewIndex)
                mIndex = NewIndex
                Dim ordered As List(Of Row) = mRows.OrderBy(Function(r) r, Comparer(Of Row).Create(
                    Function(a, b)
                        For Each c As Integer In columns
                            Dim iOrder As Integer = JetSql.Compare(a.Values(c), b.Values(c))
                            If iOrder <> 0 Then Return iOrder
                        Next
                        Return 0
                    End Function)).ToList()
                mRows = ordered
                mPosition = Next_Row(-1, 1)
            End Set
        End Property

        Private Function Index_Columns(strIndex As String) As List(Of Integer)
            If mTable Is Nothing Then Throw JetSql.Failure("Current provider does not support the necessary interface for Index functionality.", -2146825037)
            Dim columns As New List(Of Integer)
            For Each strName As String In {mTable & "." & strIndex, strIndex}
                Using cmd As SqliteCommand = JetSql.Command(mConnection, "PRAGMA index_info(" & JetSql.Quote(strName) & ")")
                    Using reader As SqliteDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            columns.Add(mFields.Columns.IndexOf(mFields(reader.GetString(2))))
                        End While
                    End Using
                End Using
                If columns.Count > 0 Then Return columns
            Next
            Throw JetSql.Failure("Item cannot be found in the collection corresponding to the requested name or ordinal.", -2146825023)
        End Function

        ''' <summary>
        ''' SeekOption is ignored, so this always finds the first row equal to the keys, whereas
        ''' ADO's other options, such as adSeekAfterEQ, adSeekAfter or adSeekBefore, land on the
        ''' nearest row after or before the key.
        ''' </summary>
        Public Sub Seek(KeyValues As Object, Optional SeekOption As SeekEnum = SeekEnum.adSeekFirstEQ)
            Check_Open()
            Dim columns As List(Of Integer) = Index_Columns(mIndex)
            Dim keys() As Object = If(TypeOf KeyValues Is Array, CType(KeyValues, Object()), {KeyValues})
            Dim i As Integer = Next_Row(-1, 1)
            While i < mRows.Count
                Dim bolEqual As Boolean = True
                For k As Integer = 0 To Math.Min(keys.Length, columns.Count) - 1
                    If JetSql.Compare(mRows(i).Values(columns(k)), keys(k)) <> 0 Then bolEqual = False
                Next
                If bolEqual Then Exit While
                i = Next_Row(i, 1)
            End While
            Go_To(i)
        End Sub

#End Region

        Private Sub Check_Open()
            If Not mOpen Then Throw JetSql.Failure("Operation is not allowed when the object is closed.", -2146824584)
        End Sub

        Private Function Current_Row() As Row
            Check_Open()
            If mPosition < 0 OrElse mPosition >= mRows.Count OrElse mRows(mPosition).Deleted Then Throw No_Current_Record()
            Return mRows(mPosition)
        End Function

        Private Function No_Current_Record() As Exception
            Return JetSql.Failure("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.", -2146825267)
        End Function

    End Class

End Namespace
