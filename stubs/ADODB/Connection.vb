' Stand-in for the ADODB COM library's Connection: the Data Source file of the connection string
' is a SQLite database (Mono.Data.Sqlite); the Jet SQL that the parts send is translated by JetSql.
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection

        Friend Db As SqliteConnection

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "", Optional Password As String = "", Optional Options As Integer = -1)
            Dim strFile As String = ""
            For Each strPart As String In ConnectionString.Split(";"c)
                Dim iEquals As Integer = strPart.IndexOf("="c)
                If iEquals > 0 AndAlso strPart.Substring(0, iEquals).Trim().ToLower() = "data source" Then strFile = strPart.Substring(iEquals + 1).Trim()
            Next
            If IO.Path.DirectorySeparatorChar = "/"c Then strFile = strFile.Replace("\"c, "/"c)
            ' Jet opens only a database that is there; SQLite would make an empty one.
            If strFile = "" OrElse Not IO.File.Exists(strFile) Then
                Throw JetSql.Failure("Could not find file '" & strFile & "'.", -2147467259)
            End If
            ' The code writes a row at a time; SQLite is not asked to flush each one to the disk.
            Db = New SqliteConnection("Data Source=" & strFile & ";Version=3;Synchronous=Off")
            Db.Open()
        End Sub

        Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional Options As Integer = -1) As Recordset
            Dim rstResult As New Recordset
            If JetSql.Returns_Rows(CommandText) Then
                rstResult.Open(CommandText, Me)
            Else
                Using cmd As SqliteCommand = JetSql.Command(Me, JetSql.Translate(CommandText))
                    RecordsAffected = JetSql.Run(Function() cmd.ExecuteNonQuery())
                End Using
            End If
            Return rstResult
        End Function

        Public Function OpenSchema(Schema As SchemaEnum, Optional Restrictions As Object = Nothing, Optional SchemaID As Object = Nothing) As Recordset
            Dim rstTables As New Recordset
            rstTables.Open("SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, name AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite_%' ORDER BY name", Me)
            Return rstTables
        End Function

        Public Sub Close()
            If Db Is Nothing Then Throw JetSql.Failure("Operation is not allowed when the object is closed.", -2146824584)
            Db.Close()
            Db = Nothing
        End Sub

    End Class

End Namespace
