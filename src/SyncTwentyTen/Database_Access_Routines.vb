' Opens, builds and tears down the Jet/ACE index database that the sync engine uses. Each routine
' builds its own OLE DB connection string from the shared MainDataProvider and MainSyncDBPath
' values, so both must be set before any call. Create_Index_Tablename relies on
' Does_SQL_Table_Exist to skip tables that already exist. Open_Contact_Index relies on
' Open_Records opening a server-side, table-direct recordset, so that the idxACT_Item_ID index can
' be selected on the shared rstContactSyncDB. Close_Records is the common teardown for the shared
' recordsets, and failures are reported through PCRM_Status_Handling_Module with a
' transaction-point code naming the last step reached.
#Region "Imports"
Option Explicit On
Option Strict Off


Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports GlobalVariables

Imports System.Data.SqlClient
Imports System.Management
Imports ACT.Shared.Database


#End Region

Partial Module Database_Access_Routines

#Region "Public Function Checks if Jet OLE DB is Installed"

    ''' <summary>
    ''' Probes the index database by letting ADO open a connection from a connection string. True
    ''' means the provider and file could be opened; False means the connect failed and the user was
    ''' shown a message box.
    ''' </summary>
    Function Check_For_Index_Database_Provider() As Boolean

        Dim strConnectionString As String
        Dim iRetries As Short
        Dim strStatusMessage As String
        Dim strTransactionPoint As String

        Check_For_Index_Database_Provider = False

        iRetries = 1
        strTransactionPoint = "OPN1000"
        ' Built from the same shared provider and path values as the rest of the module, so a
        ' failure here predicts failures in every other routine.
        strConnectionString = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False"

Try_Again:
        strTransactionPoint = "OPN1001"

        Dim rstJetProvidersTest As Recordset = New Recordset

        strTransactionPoint = "OPN1002"

        With rstJetProvidersTest
            Try
                ' Assigning a string to ActiveConnection makes ADO open a new connection on the
                ' spot, so this one line is the whole test.
                .ActiveConnection = strConnectionString

            Catch myException As Exception
                'If an error occurs in this block needs to exit, and the error should not be swallowed

                strStatusMessage = "Error at Check_For_Index_Database_Provider: " & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description & vbCrLf & vbCrLf & "CONNECTION STRING: " & strConnectionString & vbCrLf & "THIS ERROR IS CAUSED WHEN THE MS-ACCESS DATABASE USED FOR INDEXING HAS NOT BEEN INSTALLED." & vbCrLf & "PLEASE ACCESS THE MICROSOFT WEB SITE AND DOWNLOAD ACCESS 2013 RUNTIME" & vbCrLf & "We apologize for the inconvenience"
                MsgBox(strStatusMessage)
                PCRM_Status_Handling_Module(strStatusMessage, True, 1)
                ' Returns before any connection exists, so there is nothing to close on this path.
                Return False
            End Try

        End With
        Check_For_Index_Database_Provider = True

        ' The connection was created implicitly by the assignment above, and closing it through
        ' the recordset releases the database file.
        rstJetProvidersTest.ActiveConnection.Close()
        rstJetProvidersTest = Nothing

    End Function

#End Region

#Region "Opens ADODB Recordset"

    ''' <summary>
    ''' Opens rstRecords on a whole table named by strQuery. It returns 1 on success, or -1 after
    ''' logging on failure. The caller keeps ownership of the recordset and must pass an existing
    ''' object, since reading .State on Nothing goes straight to the error handler.
    ''' </summary>
    Function Open_Records(ByVal strQuery As Object,
                          ByVal adUseClient_Or_Server As Object,
                          ByVal strCalling_Module As Object,
                          ByRef rstRecords As Recordset) As Short
    Dim strActiveODBCConnection As String

    On Error GoTo Err_Open_Records

    Dim iRetries As Short
    Dim strStatusMessage As String
    Dim strTransactionPoint As String
    iRetries = 1

    strTransactionPoint = "OPN1000"
    strActiveODBCConnection = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False"

Try_Again:

    strTransactionPoint = "OPN1001"
    With rstRecords
        ' When an open recordset is reused, pending edits are cancelled first so that Close does
        ' not fail on an uncommitted row.
        If .State = ADODB.ObjectStateEnum.adStateOpen Then
            If Not .EOF Then
                .CancelUpdate()
            End If
            .Close()
        End If

        strTransactionPoint = "OPN1002"
        .ActiveConnection = strActiveODBCConnection

        strTransactionPoint = "OPN1003"
        ' Open_Contact_Index passes adUseServer here, because selecting an Index afterwards needs
        ' a server-side cursor.
        .CursorLocation = adUseClient_Or_Server

        strTransactionPoint = "OPN1004"
        ' A keyset cursor with optimistic locking gives an updatable recordset whose rows are
        ' locked only when Update is called.
        .CursorType = ADODB.CursorTypeEnum.adOpenKeyset


        strTransactionPoint = "OPN1005"
        .LockType = ADODB.LockTypeEnum.adLockOptimistic

        strTransactionPoint = "OPN1006"

            ' Error trapping switches to inline checking just for Open, so that a failure can be
            ' routed to the logging handler explicitly.
            On Error Resume Next
            ' adCmdTableDirect asks the provider to open the table itself rather than run a
            ' SELECT, which is what allows the Index property and Seek to be used afterwards.
            .Open(strQuery, , , , ADODB.CommandTypeEnum.adCmdTableDirect)
            If Err().Number <> 0 Then
                Err().Clear()
                GoTo Err_Open_Records
            End If
            Open_Records = 1
        End With

Exit_Open_Records:
    Exit Function

Err_Open_Records:

    ' The transaction point names the last step reached. For example, OPN1006 means every property
    ' was set and only Open failed.
    PCRM_Status_Handling_Module("Error at " & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description & "Called From Module: " & strCalling_Module, True, 0)
    Open_Records = -1
    Resume Exit_Open_Records
End Function
    ''' <summary>
    ''' Has the same contract as Open_Records (1 on success, -1 after logging), but opens with
    ''' adCmdTable, where ADO issues a SELECT * against the named table, so the result cannot use an
    ''' Index.
    ''' </summary>
    Function Open_Records_By_Table(ByVal strQuery As Object,
                               ByVal adUseClient_Or_Server As Object,
                               ByVal strCalling_Module As Object,
                               ByRef rstRecords As Recordset) As Short
        Dim strActiveODBCConnection As String

        On Error GoTo Err_Open_Records_By_Table

        Dim iRetries As Short
        Dim strStatusMessage As String
        Dim strTransactionPoint As String
        iRetries = 1

        strTransactionPoint = "OPN1000"
        strActiveODBCConnection = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False"

Try_Again:

        strTransactionPoint = "OPN1001"
        With rstRecords
            If .State = ADODB.ObjectStateEnum.adStateOpen Then
                If Not .EOF Then
                    .CancelUpdate()
                End If
                .Close()
            End If

            strTransactionPoint = "OPN1002"
            .ActiveConnection = strActiveODBCConnection

            strTransactionPoint = "OPN1003"
            .CursorLocation = adUseClient_Or_Server

            strTransactionPoint = "OPN1004"
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset


            strTransactionPoint = "OPN1005"
            .LockType = ADODB.LockTypeEnum.adLockOptimistic

            strTransactionPoint = "OPN1006"

            On Error Resume Next
            .Open(strQuery, , , , ADODB.CommandTypeEnum.adCmdTable)
            If Err().Number <> 0 Then
                Err().Clear()
                GoTo Err_Open_Records_By_Table
            End If
            Open_Records_By_Table = 1
        End With

Exit_Open_Records_By_Table:
        Exit Function

Err_Open_Records_By_Table:

            PCRM_Status_Handling_Module("Error at " & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description & "Called From Module: " & strCalling_Module, True, 0)
            Open_Records_By_Table = -1
            Resume Exit_Open_Records_By_Table
    End Function


#End Region

#Region "Creates table for Data Validation"
    ''' <summary>
    ''' Creates one index-database table of the given type on its own connection, doing nothing if
    ''' strTableName already exists. Only the contacts, journal, calendar and tasks layouts fall
    ''' through to the index-creation block and can return True. Every other outcome, including an
    ''' existing table and a successful fixed-name table, returns False.
    ''' </summary>
    Function Create_Index_Tablename(strTableName As String, iTableType As IndexTableType) As Boolean
        'Creates tables for the index database

        Dim strStatusMessage As String
        Dim connection_object1 As New Connection
        Dim command_object1 As Command
        Dim intOpenCounter As Short
        Dim strACTDatabaseProvider As String
        Dim strSQL As String
        Dim strTransactionPoint As String

        On Error GoTo Err_Create_Index_Tablename
        Dim strCriteria As String

        Create_Index_Tablename = False


        strSQL = ""
        intOpenCounter = 1

        strTransactionPoint = "CIT1000"
        strACTDatabaseProvider = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"

        strTransactionPoint = "CIT1001"
        connection_object1.Open(strACTDatabaseProvider)

        strTransactionPoint = "CIT1002"
        ' An existing table is left untouched and its columns are not compared, so changing a
        ' column list below only affects databases created afterwards.
        If Does_SQL_Table_Exist(strTableName, connection_object1) Then
            connection_object1.Close()
            Release_Com_Object(connection_object1)
            Exit Function
        End If


        'create the table if it isn't there

        Select Case iTableType
            Case IndexTableType.iContactsAndCompanies
                ' The fixed CHARACTER(36) columns hold the item and contact keys, Change_Check is
                ' capped at 140 characters, and WITH COMPRESSION enables Jet Unicode compression
                ' on the text columns.
                strSQL = "CREATE TABLE " & strTableName & " " & _
                        "(ACT_Item_ID CHARACTER(36)," & _
                        "ACT_Contact_ID CHARACTER(36), " & _
                        "ACT_Item_Update_Date DATETIME, " & _
                        "ACT_Item_Create_Date DATETIME, " & _
                        "Outlook_Item_Create_Date DATETIME, " & _
                        "Outlook_EntryID VARCHAR(255) WITH COMPRESSION, " & _
                        "Outlook_Update_Date DATETIME, " & _
                        "Name VARCHAR(255) WITH COMPRESSION, " & _
                        "SyncCounter INTEGER, " & _
                        "InSyncScope BIT, " & _
                        "CheckSum INTEGER, " & _
                        "CheckedWithACT BIT, " & _
                        "Change_Check VARCHAR(140) WITH COMPRESSION)"
                connection_object1.Execute(strSQL)

            Case IndexTableType.iJournal
                ' The journal layout widens ACT_Item_ID to 37 characters, adds
                ' Destination_Attachment_Name, and stores CheckedWithACT as INTEGER rather than
                ' BIT as in the contacts layout.
                strSQL = "CREATE TABLE " & strTableName & " " & _
                        "(ACT_Item_ID CHARACTER(37), " & _
                        "ACT_Contact_ID CHARACTER(36), " & _
                        "ACT_Item_Update_Date DATETIME, " & _
                        "ACT_Item_Create_Date DATETIME, " & _
                        "Outlook_Item_Create_Date DATETIME, " & _
                        "Outlook_EntryID VARCHAR(255) WITH COMPRESSION, " & _
                        "Outlook_Update_Date DATETIME, " & _
                        "Name VARCHAR(255) WITH COMPRESSION, " & _
                        "Destination_Attachment_Name VARCHAR(255) WITH COMPRESSION, " & _
                        "SyncCounter INTEGER, " & _
                        "InSyncScope BIT," & _
                        "CheckSum INTEGER, " & _
                        "CheckedWithACT INTEGER, " & _
                        "Change_Check VARCHAR(140) WITH COMPRESSION)"
                connection_object1.Execute(strSQL)

            Case IndexTableType.iCalendar
                ' The calendar and tasks layouts add Regarding, recurrence counters and
                ' User_Record_ID, and the tasks layout also adds IsTodo.
                strSQL = "CREATE TABLE " & strTableName & " " & _
                        "(ACT_Item_ID CHARACTER(36), " & _
                        " ACT_Contact_ID CHARACTER(36), " & _
                        "ACT_Item_Update_Date DATETIME, " & _
                        "ACT_Item_Create_Date DATETIME, " & _
                        "Outlook_Item_Create_Date DATETIME, " & _
                        "Outlook_EntryID VARCHAR(255) WITH COMPRESSION, " & _
                        "Outlook_Update_Date DATETIME," & _
                        "Regarding VARCHAR(255) WITH COMPRESSION, " & _
                        "Name VARCHAR(255) WITH COMPRESSION, " & _
                        "SyncCounter INTEGER, " & _
                        "InSyncScope BIT, " & _
                        "CheckSum INTEGER, " & _
                        "CheckedWithACT INTEGER, " & _
                        "IsRecurrence BIT, " & _
                        "RecurClearedItems INTEGER, " & _
                        "RecurDeletedItems INTEGER, " & _
                        "Change_Check VARCHAR(140) WITH COMPRESSION, " & _
                        "User_Record_ID INTEGER)"
                connection_object1.Execute(strSQL)

            Case IndexTableType.iTasks
                strSQL = "CREATE TABLE " & strTableName & " " & _
                        "(ACT_Item_ID CHARACTER(36), " & _
                        "  ACT_Contact_ID CHARACTER(36), " & _
                        "ACT_Item_Update_Date DATETIME, " & _
                        " ACT_Item_Create_Date DATETIME, " & _
                        "Outlook_Item_Create_Date DATETIME, " & _
                        "Outlook_EntryID VARCHAR(255) WITH COMPRESSION, " & _
                        "Outlook_Update_Date DATETIME," & _
                        "Regarding VARCHAR(255) WITH COMPRESSION, " & _
                        "Name VARCHAR(255) WITH COMPRESSION, " & _
                        "SyncCounter INTEGER, " & _
                        "InSyncScope BIT, " & _
                        "IsTodo BIT, " & _
                        "CheckSum INTEGER, " & _
                        "CheckedWithACT INTEGER, " & _
                        "IsRecurrence BIT, " & _
                        "RecurClearedItems INTEGER, " & _
                        "RecurDeletedItems INTEGER, " & _
                        "Change_Check VARCHAR(140) WITH COMPRESSION, " & _
                        "User_Record_ID INTEGER)"
                connection_object1.Execute(strSQL)

            Case IndexTableType.iBouncedEmailsIDs
                ' Chr(91) and Chr(93) are square brackets, so the column names are bracket-quoted.
                ' The table name is fixed, so the existence check above only prevents a duplicate
                ' when the caller passes BouncedEmailsIDs as strTableName.
                strSQL = "CREATE TABLE BouncedEmailsIDs " & _
                                           "(" & Chr(91) & "ID" & Chr(93) & " AUTOINCREMENT, " & _
                                           Chr(91) & "Bounced_Emails_IDS" & Chr(93) & " LONGTEXT, " & _
                                           "bolBeginOfSubject BIT " & _
                                           ")"
                connection_object1.Execute(strSQL)
                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function
            Case IndexTableType.iBouncedEmailsExceptions
                strSQL = "CREATE TABLE BouncedEmailsExceptions " & _
                                           "(" & Chr(91) & "ID" & Chr(93) & " AUTOINCREMENT, " & _
                                           Chr(91) & "Bounced_Emails_Exceptions" & Chr(93) & " LONGTEXT)"
                connection_object1.Execute(strSQL)
                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function
            Case IndexTableType.iActivitiesEnabledTable
                ' The table name here is fixed, yet the index below is built on strTableName, so
                ' the caller must pass ActivitiesEnabled for the index to land on this table.
                strSQL = "CREATE TABLE ActivitiesEnabled " & _
                        "(" & Chr(91) & "ID" & Chr(93) & " AUTOINCREMENT, " & _
                        Chr(91) & "Contact_Index_ID" & Chr(93) & " INTEGER, " & _
                        Chr(91) & "ActivityIDEnabled" & Chr(93) & " INTEGER, " & _
                        Chr(91) & "ActivityName" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                        Chr(91) & "CalOrTask" & Chr(93) & " BIT)"
                connection_object1.Execute(strSQL)
                strTransactionPoint = "CIT2003"
                ' WITH PRIMARY makes Contact_Index_ID the primary key, so each contact index ID
                ' can appear only once.
                strSQL = "CREATE INDEX idxContact_Index_ID ON " & strTableName & "(Contact_Index_ID) WITH PRIMARY"
                connection_object1.Execute(strSQL)
                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function
            Case IndexTableType.iCalendarMashup
                strSQL = "CREATE TABLE CalendarMashupMainDB " & _
                        "(" & Chr(91) & "ID" & Chr(93) & " AUTOINCREMENT, " & _
                        Chr(91) & "USER_ID" & Chr(93) & " INTEGER, " & _
                        Chr(91) & "bolEnabled" & Chr(93) & " BIT," & _
                        Chr(91) & "ACT_Item_ID" & Chr(93) & " CHARACTER(36), " & _
                        Chr(91) & "iACT_Active" & Chr(93) & " INTEGER, " & _
                        Chr(91) & "ACT_Username" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                        Chr(91) & "ACT_Displayname" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                        Chr(91) & "User_Category" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                        Chr(91) & "User_Color" & Chr(93) & " INTEGER, " & _
                        Chr(91) & "bolMultiUserEnabled" & Chr(93) & " BIT" & _
                        ")"
                connection_object1.Execute(strSQL)
                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function
            Case IndexTableType.iEmailMatchList
                On Error GoTo Err_Create_Index_Tablename

                ' Entry_ID and Store_ID are LONGTEXT, so unlike the VARCHAR(255) columns they are
                ' not limited to 255 characters.
                strSQL = "CREATE TABLE " & strTableName & " " & _
                                           "(" & Chr(91) & "ID" & Chr(93) & " AUTOINCREMENT, " & _
                                           Chr(91) & "Date_Record_Created" & Chr(93) & " DATETIME,  " & _
                                           Chr(91) & "Email_Address" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                                           Chr(91) & "Email_Address_Sender_Name" & Chr(93) & " VARCHAR(255) WITH COMPRESSION, " & _
                                           Chr(91) & "iActionTaken" & Chr(93) & " INT, " & _
                                           Chr(91) & "InboxItem" & Chr(93) & " BIT, " & _
                                           Chr(91) & "Date_Received" & Chr(93) & " DATETIME, " & _
                                           Chr(91) & "Date_Senton" & Chr(93) & " DATETIME, " & _
                                           Chr(91) & "Date_Expire_Check" & Chr(93) & " DATETIME, " & _
                                           Chr(91) & "Subject" & Chr(93) & " VARCHAR(255) WITH COMPRESSION,  " & _
                                           Chr(91) & "Entry_ID" & Chr(93) & " LONGTEXT WITH COMPRESSION, " & _
                                           Chr(91) & "Store_ID" & Chr(93) & " LONGTEXT WITH COMPRESSION, " & _
                                           Chr(91) & "ACT_Contact_Match" & Chr(93) & " VARCHAR (255) WITH COMPRESSION" & _
                                           ")"

                connection_object1.Execute(strSQL)

                strTransactionPoint = "CIT1003-A22"
                ' This is a non-unique index, so lookups by address are fast while the same
                ' address may be stored many times.
                strSQL = "CREATE INDEX idxEmail_Address ON " & strTableName & " (Email_Address)"
                connection_object1.Execute(strSQL)

                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function
            Case Else
                ' An unknown type is shown to the user but not logged, and no table is created.
                MsgBox("Error on creating Index. Incorrect Table Type: " & CStr(iTableType))
                connection_object1.Close()
                Release_Com_Object(connection_object1)
                Exit Function

        End Select

        ' Only the four per-user layouts reach this point, since the others exit inside the
        ' Select. The block still runs only when the enum value is below 6, so these types must
        ' keep values under 6 to get their indexes and a True result.
        If iTableType < 6 Then

            strTransactionPoint = "CIT1003"
            ' The primary key on ACT_Item_ID makes each item unique per table. Open_Contact_Index
            ' selects this index by name, so renaming it breaks that function.
            strSQL = "CREATE INDEX idxACT_Item_ID ON " & strTableName & "(ACT_Item_ID) WITH PRIMARY"
            connection_object1.Execute(strSQL)

            strTransactionPoint = "CIT1003-A"
            ' This secondary index is non-unique, because many rows may share one contact.
            strSQL = "CREATE INDEX idxACT_Contact_ID ON " & strTableName & "(ACT_Contact_ID)"
            connection_object1.Execute(strSQL)


            strTransactionPoint = "CIT1003-B"
            Create_Index_Tablename = True
        End If


        connection_object1.Close()

        Release_Com_Object(connection_object1)

Exit_Create_Index_Tablename:
        Exit Function

Err_Create_Index_Tablename:
        PCRM_Status_Handling_Module("Error at Create_Index_Tablename: " & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description, True, 0)
        ' Any failing DDL statement lands here and returns False. For example, CIT1003-A means the
        ' table and its primary index exist but the contact index does not.
        If connection_object1.State = ADODB.ObjectStateEnum.adStateOpen Then connection_object1.Close()
        Create_Index_Tablename = False
        Resume Exit_Create_Index_Tablename

    End Function

#End Region

#Region "Does_SQL_Table_Exist"
    ''' <summary>
    ''' Reports whether strTableName appears in the provider's table schema, returning False both
    ''' when it is absent and when any error occurs, with nothing logged. If no connection is
    ''' supplied it opens and closes its own. Because the parameter is ByRef, a caller variable
    ''' holding Nothing receives that new, closed connection.
    ''' </summary>
    Function Does_SQL_Table_Exist(strTableName As String, Optional ByRef adoconnection As ADODB.Connection = Nothing) As Boolean
        Dim adoRecordSetVar As ADODB.Recordset
        Dim InternalConnection As Boolean

        On Error GoTo Err_Does_SQL_Table_Exist

        Does_SQL_Table_Exist = False
        adoRecordSetVar = New ADODB.Recordset
        InternalConnection = False
        If adoconnection Is Nothing Then
            adoconnection = New ADODB.Connection
            Dim strConnection As String
            strConnection = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath &
                           ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"

            adoconnection.Open(strConnection)

            InternalConnection = True
        End If
        ' adSchemaTables lists system tables and views as well as user tables, so a match against
        ' any of those counts as existing.
        adoRecordSetVar = adoconnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Do Until adoRecordSetVar.EOF
            ' The scan stops at the first match, but each call still reads the schema rowset from
            ' the start.
            If adoRecordSetVar.Fields("Table_Name").Value = strTableName Then
                Does_SQL_Table_Exist = True
                Exit Do
            End If
            adoRecordSetVar.MoveNext()
        Loop
        adoRecordSetVar.Close()
        adoRecordSetVar = Nothing
        ' A caller-supplied connection is left open for the caller's following statements.
        If InternalConnection = True Then
            adoconnection.Close()
        End If

Exit_Does_SQL_Table_Exist:
        Exit Function

Err_Does_SQL_Table_Exist:
        ' Errors are swallowed and the default False is returned, so a failed check looks the same
        ' as a missing table.
        Resume Exit_Does_SQL_Table_Exist

    End Function
#End Region

#Region "Routine to remove indexes on demand"
    ''' <summary>
    ''' Drops the per-user index tables for users 1 through iNumber_of_Indexes_To_Remove, skipping
    ''' any that do not exist. For a count of 2 it checks SyncContacts_User1, User1_Tasks,
    ''' User1_Activities and EmailMatchup1, then the same four names ending in 2. The return value
    ''' is never assigned, so it is always False.
    ''' </summary>
    Function Remove_All_Indexes(bolInteractive As Boolean, iNumber_of_Indexes_To_Remove As Integer) As Boolean
        Dim iIndexCounter As Short
        Dim strSQL As String
        Dim blnTableExists As Boolean
        Dim blnVerbose As Boolean
        Dim strACTDatabaseProvider As String
        Dim blnLogInModule As Boolean
        Dim strStatusMessage As String
        Dim connection_object1 As New Connection
        Dim blnSystemMessages As Boolean
        Dim blnProcessMessages As Boolean
        Dim blnErrorMessages As Boolean
        Dim blnSpecialTraceMessages As Boolean
        Dim strTransactionPoint As String

        On Error GoTo Err_Remove_All_Indexes

        strTransactionPoint = "CIT1000"

        strACTDatabaseProvider = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"


        strTransactionPoint = "CIT1001"
        connection_object1.Open(strACTDatabaseProvider)

        strTransactionPoint = "CIT1002"
        ' A count of zero or less runs no iterations. A count over 32767 overflows CShort and goes
        ' to the error handler before anything is dropped.
        For iIndexCounter = 1 To CShort(iNumber_of_Indexes_To_Remove)

            ' When the global bolOnErrorResumeNext is set, a failing drop is skipped and the Err
            ' checks below clear it, and trapping stays in Resume Next mode for the rest of the
            ' call. Otherwise the first failure leaves the loop through the handler.
            If bolOnErrorResumeNext Then
                On Error Resume Next
            End If


            ' Called without a connection, so each check opens and closes a separate connection
            ' while connection_object1 performs the drop.
            If Does_SQL_Table_Exist("SyncContacts_User" & CStr(iIndexCounter)) Then
                strSQL = "DROP TABLE SyncContacts_User" & CStr(iIndexCounter)
                connection_object1.Execute(strSQL)
            End If


            If Err().Number <> 0 Then
                Err().Clear()
            End If

            If Does_SQL_Table_Exist("User" & CStr(iIndexCounter) & "_Tasks") Then
                strSQL = "DROP TABLE User" & CStr(iIndexCounter) & "_Tasks"
                connection_object1.Execute(strSQL)
            End If


            If Err().Number <> 0 Then
                Err().Clear()
            End If

            If Does_SQL_Table_Exist("User" & CStr(iIndexCounter) & "_Activities") Then
                strSQL = "DROP TABLE User" & CStr(iIndexCounter) & "_Activities"
                connection_object1.Execute(strSQL)
            End If


            If Err().Number <> 0 Then
                Err().Clear()
            End If

            If Does_SQL_Table_Exist("EmailMatchup" & CStr(iIndexCounter)) Then
                strSQL = "DROP TABLE EmailMatchup" & CStr(iIndexCounter)
                connection_object1.Execute(strSQL)
            End If

            If Err().Number <> 0 Then
                Err().Clear()
            End If

        Next iIndexCounter
        connection_object1.Close()

' The success path and the error handler both arrive here, so the interactive message is shown
' either way.
Exit_Remove_All_Indexes:



        If bolInteractive Then
            MsgBox("All Indexes Removed")
        End If
        Exit Function

Err_Remove_All_Indexes:
        PCRM_Status_Handling_Module("Error at Remove ALl Indexes " & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description, True, 0)
        If connection_object1.State = ADODB.ObjectStateEnum.adStateOpen Then connection_object1.Close()
        Resume Exit_Remove_All_Indexes
    End Function
    ''' <summary>
    ''' Drops CalendarMashupMainDB without an existence check, so a missing table goes to the
    ''' handler, which logs and then resumes at the exit label. Returns False in every case.
    ''' </summary>
    Function Remove_Calendar_Mashup_Table() As Boolean
        Dim iIndexCounter As Short
        Dim strSQL As String
        Dim blnTableExists As Boolean
        Dim blnVerbose As Boolean
        Dim strACTDatabaseProvider As String
        Dim blnLogInModule As Boolean
        Dim strStatusMessage As String
        Dim connection_object1 As New Connection
        Dim blnSystemMessages As Boolean
        Dim blnProcessMessages As Boolean
        Dim blnErrorMessages As Boolean
        Dim blnSpecialTraceMessages As Boolean
        Dim strTransactionPoint As String

        On Error GoTo Err_Remove_Calendar_Mashup_Table

        strTransactionPoint = "CIT1000"

        strACTDatabaseProvider = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"


        strTransactionPoint = "CIT1001"
        connection_object1.Open(strACTDatabaseProvider)

        strTransactionPoint = "CIT1002"

Remove_Calendar_Mashup:
        strSQL = "DROP TABLE CalendarMashupMainDB"
        connection_object1.Execute(strSQL)


        connection_object1.Close()
Exit_Remove_Calendar_Mashup_Table:
        ' Reached on both the success and the error paths, so this message also appears after a
        ' failed drop.
        MsgBox("Calendar Mashup Database Removed.")


        Exit Function

Err_Remove_Calendar_Mashup_Table:
        PCRM_Status_Handling_Module("Error at Remove Calendar Mashup Table" & strTransactionPoint & " Err Number: " & Err().Number & ", " & Err().Description, True, 0)
        If connection_object1.State = ADODB.ObjectStateEnum.adStateOpen Then connection_object1.Close()
        Resume Exit_Remove_Calendar_Mashup_Table
    End Function
#End Region

#Region "Contact Index Open/Close"
    ''' <summary>
    ''' Replaces the shared rstContactSyncDB with a fresh server-side, table-direct recordset over
    ''' the user's contacts index table. It then selects idxACT_Item_ID so that callers can Seek by
    ''' item ID. Returns False, without closing the current index, when the user has no contacts
    ''' index table name.
    ''' </summary>
    Function Open_Contact_Index(iUserIndex As Integer) As Boolean 'Boolean
        'Opens the contact index database on a user by user basis
        Dim strStatusMessage As String
        Dim strSQL As String
        Dim strFilterForIndexDB As String
        Dim strTransactionPoint As String


        On Error GoTo ERH_Open_Contact_Index

        If Len(User_Database_Settings(iUserIndex).strContacts_Index_Database) = 0 Then
            Exit Function
        Else
            ' Any previously open index is closed first, so only one user's contact index is open
            ' at a time.
            Call Close_Contact_Index()
            Open_Contact_Index = False
            strTransactionPoint = "DB Open: 1001"

            If bolBackgroundVerbose Then
                PCRM_Status_Handling_Module("Opening Contacts Index", False, 0)
            End If

            Dim strSQLColumns As String

            rstContactSyncDB = New Recordset


            ' The result of Open_Records is not checked here. If the open failed, setting Index
            ' below raises an error and the handler turns the result back to False.
            Open_Records(User_Database_Settings(iUserIndex).strContacts_Index_Database,
                         ADODB.CursorLocationEnum.adUseServer,
                         "Open Contact Index:" & User_Database_Settings(iUserIndex).strContacts_Index_Database,
                         rstContactSyncDB)
            Open_Contact_Index = True
        End If

        ' This name matches the primary index created by Create_Index_Tablename. The assignment
        ' works only because the table was opened server-side with adCmdTableDirect.
        rstContactSyncDB.Index = ("idxACT_Item_ID")

ERH_Exit_Open_Contact_Index:
        strTransactionPoint = "DB Open: 1003"

        Exit Function

ERH_Open_Contact_Index:
        PCRM_Status_Handling_Module("Error: " & strTransactionPoint & ", " & Err().Description & " on Open Contact Index.", True, 0)
        Open_Contact_Index = False
        Resume ERH_Exit_Open_Contact_Index
    End Function
    ''' <summary>
    ''' Closes and clears the shared contact index recordset, returning 0 whether or not an error
    ''' was logged.
    ''' </summary>
    Function Close_Contact_Index() As Short
        Dim strStatusMessage As String
        Dim strTransactionPoint As String
        On Error GoTo Err_Close_Contact_Index

        ' Close_Records takes the variable ByRef and already sets it to Nothing.
        Close_Records(rstContactSyncDB)
        rstContactSyncDB = Nothing

        ' Lets pending window messages run after the release, so the UI keeps responding.
        System.Windows.Forms.Application.DoEvents()
        Close_Contact_Index = 0
        Exit Function

ERH_Exit_Close_Contact_Index:
        Exit Function

Err_Close_Contact_Index:
        PCRM_Status_Handling_Module("Error: " & strTransactionPoint & ", " & Err().Description & " on Close Contact Index.", True, 0)
        Close_Contact_Index = 0
        Resume ERH_Exit_Close_Contact_Index
    End Function
#End Region

#Region "Close DBs"
    ''' <summary>
    ''' These thin wrappers tear down the shared activities and tasks index recordsets through the
    ''' common routine.
    ''' </summary>
    Sub Close_Activity_Synchronization_Database()
        Close_Records(rstActivitiesSyncDB)
    End Sub
    Sub Close_Tasks_Synchronization_Database()
        Close_Records(rstTasksSyncDB)
    End Sub
    ''' <summary>
    ''' Common teardown for any recordset variable. It accepts Nothing, closes only an open
    ''' recordset, releases the COM object, and clears the caller's variable because it is passed
    ''' ByRef.
    ''' </summary>
    Sub Close_Records(ByRef rstRecords As Recordset)
        'Closes a recordset

        If rstRecords Is Nothing Then Exit Sub
        With rstRecords
            If .State = ADODB.ObjectStateEnum.adStateOpen Then
                ' CancelUpdate needs a current record, so it is called only when the cursor is on
                ' a row, discarding any pending edit before Close.
                If Not (rstRecords.EOF) And Not (rstRecords.BOF) Then

                    .CancelUpdate()
                End If
                .Close() : 'Close the recordset
            End If
        End With

        Release_Com_Object(rstRecords)

        rstRecords = Nothing

        ' Pumps messages, then forces a full garbage collection once the reference is dropped.
        ' This runs on every close, so frequent closes pay that cost each time.
        System.Windows.Forms.Application.DoEvents()
        System.GC.Collect()
    End Sub

#End Region

#Region "Act On Records - Empty Recordset"
    ''' <summary>
    ''' Runs strQuery through a client-side recordset and discards any result at once, so it suits
    ''' statements whose rows are not read. Returns 0 on success, or -1 after logging the query and
    ''' calling module. On success the caller's recordset variable ends up Nothing, because
    ''' Close_Records clears it ByRef.
    ''' </summary>
    Function Act_On_Records(strQuery As Object, strCalling_Module As Object, ByRef rstRecordset As Recordset) As Short

        Dim strActiveODBCConnection As String
        Dim iRetries As Short

        On Error GoTo Err_Act_On_Records

        strActiveODBCConnection = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"

        iRetries = 1

Try_Again:

        With rstRecordset
            If .State = ADODB.ObjectStateEnum.adStateOpen Then
                If Not (.EOF) Then
                    .CancelUpdate()
                End If
                .Close()
            End If
            .ActiveConnection = strActiveODBCConnection
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockOptimistic

            ' With no Options argument, ADO treats the text as an unknown command type and lets
            ' the provider decide how to run it.
            .Open(strQuery)
        End With
        ' A statement that returns no rows leaves the recordset closed, in which case
        ' Close_Records skips Close and only releases the object.
        Close_Records(rstRecordset)
        Exit Function

Err_Act_On_Records:
        ' The error path leaves the recordset in whatever state the failure left it. The handler
        ' ends the function without Resume, after clearing Err.
        PCRM_Status_Handling_Module("Error: " & Err().Number & ", " & Err().Description & " Query: " & strQuery & " Module: " & strCalling_Module, True, 0)
        Err().Clear()
        Act_On_Records = -1
    End Function

#End Region

End Module
