Imports System.Runtime.InteropServices
Imports ADODB

Partial Module Database_Access_Routines
    ' ***** Given a good connection string and a SQL query in, this
    ' ***** routine should return a usable recordset
    Public Function Open_Records(strQuery As Object, adUseClient_Or_Server As Object, strCalling_Module As Object, ByRef rstRecords As ADODB.Recordset) As Short
        On Error GoTo Open_Records_Error
        Dim Operation As Short = 1
        Dim strConnec As String
        Dim Line_Number As String = "OPN1000"

        '    Need to open up the records
        strConnec = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";" & _
                    "Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"


        Line_Number = "OPN1001"
        With rstRecords
            ' ADO will not accept a new cursor location or type on an open recordset, so any open
            ' one is closed first. Pending edits are cancelled only when positioned on a row.
            If (.State = ObjectStateEnum.adStateOpen) Then
                If (Not (.EOF)) Then
                    .CancelUpdate()
                End If
                .Close()
            End If
            Line_Number = "OPN1002"
            .ActiveConnection = strConnec
            Line_Number = "OPN1003"
            .CursorLocation() = adUseClient_Or_Server
            Line_Number = "OPN1004"
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            Line_Number = "OPN1005"
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            Line_Number = "OPN1006"
            ' adCmdTableDirect makes ADO treat strQuery as a table name, not as SQL. Callers must
            ' pass a bare table name such as a user's sync table; a SELECT statement here fails
            ' and returns -1.
            .Open(strQuery, , , , ADODB.CommandTypeEnum.adCmdTableDirect)
        End With
        ' The return is 1 on success and -1 after an error. The error path logs the failing step
        ' code, the query and the calling module.
        Open_Records = 1

Open_Records_Resume:
        Exit Function

Open_Records_Error:

        PCRM_Status_Handling_Module("Error at " & Line_Number & " Err Number: " & Err.Number & ", " & Err.Description & " Query: " & strQuery & " Module: " & strCalling_Module)
        Open_Records = -1
        Resume Open_Records_Resume

    End Function

    Public Function Remove_All_Indexes() As Boolean
        ' ****** This routine loops through the Table names in the "Users" database
        ' ****** Removing any indexes created by either the older version of the SVC service
        ' ****** Of the old Personal_Exchange module

        Dim adocmd As New ADODB.Connection
        Dim I As Short
        Dim strConnec As String
        Dim bolContactIndexDone As Boolean = False
        Dim bolActivityIndexDone As Boolean = False
        Dim bolTaskIndexDone As Boolean = False
        Dim bolDone_Delete_Table_1_Activities As Boolean = False
        Dim bolDone_Delete_Table_1_Tasks As Boolean = False


        On Error GoTo Remove_All_Indexes_Error
        Dim Line_Number As String = "CIT1000"

        '    Need to open up the records
        strConnec = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";" & _
                    "Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"

        Line_Number = "CIT1001"
        adocmd.Open(strConnec)

        Line_Number = "CIT1002"
        ' Each table family stops at the first number whose DROP fails. For example, if User1 and
        ' User2 exist but User3 does not, only numbers 1 and 2 are dropped. Numbers beyond a gap
        ' are never tried.
        For I = 1 To 300
            ' The Err.Number checks below only work under Resume Next. When bolOnErrorResumeNext
            ' is False, the first failed DROP jumps to the error handler and ends the whole loop.
            If bolOnErrorResumeNext = True Then On Error Resume Next
            If Not bolContactIndexDone Then
                Dim strSQL_Statement As String = "DROP TABLE SyncContacts_User" & CStr(I)
                adocmd.Execute(strSQL_Statement)
                If Err.Number Then
                    ' ***** No index, just let it go
                    Err.Clear()
                    bolContactIndexDone = True
                End If
            End If

            ' The flag bolActivityIndexDone guards the _Tasks tables, and bolTaskIndexDone guards
            ' the _Activities tables.
            If Not bolActivityIndexDone Then
                Dim strSQL_Statement As String = "DROP TABLE User" & CStr(I) & "_Tasks"
                adocmd.Execute(strSQL_Statement)
                If Err.Number Then
                    ' ***** No index, just let it go
                    Err.Clear()
                    bolActivityIndexDone = True
                End If
            End If

            If Not bolTaskIndexDone Then
                Dim strSQL_Statement As String = "DROP TABLE User" & CStr(I) & "_Activities"
                adocmd.Execute(strSQL_Statement)
                If Err.Number Then
                    ' ***** No index, just let it go
                    Err.Clear()
                    bolTaskIndexDone = True
                End If
            End If

        Next I


Remove_All_Indexes_Resume:
        If adocmd.State = ObjectStateEnum.adStateOpen Then adocmd.Close()
        Exit Function


Remove_All_Indexes_Error:

        PCRM_Status_Handling_Module("Error at Remove ALl Indexes " & Line_Number & " Err Number: " & Err.Number & ", " & Err.Description)
        Resume Remove_All_Indexes_Resume

    End Function

    Public Function Open_Contact_Index(iUserIndex As Integer) As Boolean
        On Error GoTo Open_Contact_Index_Error
        Dim bolReturnCode As Boolean

        ' An empty database name returns False before closing the contact index, so any previous
        ' index stays open.
        If Len(User_Database_Settings(iUserIndex).strContacts_Index_Database) = 0 Then
            Return False
        End If
        ' The previous recordset is released first so the database file is not held open twice.
        Close_Contact_Index()

        bolReturnCode = False
        Dim Line_Number As String = "DB Open: 1001"
        rstContactSyncDB = New ADODB.Recordset
        ' Passes 2 (adUseServer) because ADO with Jet only supports the Index property and Seek on
        ' a server-side cursor opened table-direct, and the next lines set an Index.
        If Open_Records(User_Database_Settings(iUserIndex).strContacts_Index_Database, ADODB.CursorLocationEnum.adUseServer, "Open Contact Index:" & User_Database_Settings(iUserIndex).strContacts_Index_Database, rstContactSyncDB) = 1 Then
            bolReturnCode = True
            rstContactSyncDB.Index = "idxACT_Item_ID"
        End If
Open_Contact_Index_Resume:
        Line_Number = "DB Open: 1003"
        Open_Contact_Index = bolReturnCode

        Exit Function

Open_Contact_Index_Error:

        PCRM_Status_Handling_Module("Error: " & Line_Number & ", " & Err.Description & " on Open Contact Index.")
        bolReturnCode = False
        Resume Open_Contact_Index_Resume

    End Function

    Public Function Close_Contact_Index() As Short
        On Error GoTo Close_Contact_Index_Error
        Dim Line_Number As String

        Close_Records(rstContactSyncDB)

        rstContactSyncDB = Nothing
        ' DoEvents lets the status window repaint between database steps.
        System.Windows.Forms.Application.DoEvents()

        Exit Function

Close_Contact_Index_Resume:
        Exit Function

Close_Contact_Index_Error:

        PCRM_Status_Handling_Module("Error: " & Line_Number & ", " & Err.Description & " on Close Contact Index.")
        Close_Contact_Index = 0
        Resume Close_Contact_Index_Resume

    End Function

    Public Function Get_Outlook_Record(strACT_Unique_ID As String, iSyncCounter As Long) As Outlook_ID_Record
        ' ****** Purpose: to take the SyncDB database for that user and
        ' ****** find the outlook entryid based upon the Act Unique ID
        ' ****** If no outlook entry id found, return "" as the contact id.

        ' ****** Can be used for either contact, tasks or activities database
        ' ****** Bases upon the old Unique_ID field and the Long version of the
        ' ****** Outlook entryid.

        Dim atypOutlookId_Record As New Outlook_ID_Record
        Dim dateNow As DateTime

        On Error GoTo Get_Outlook_Record_Error
        Dim Line_Number As String = "GOTLK 000"

        ' ****** Find the ACT side of the item, either an Contact, a Calendar event or a Task Record.
        ' ****** Depending upon which Synchronization Database the calling module is working with.

        Find_Record_In_Recordset(rstContactSyncDB, strACT_Unique_ID, False, "", False)
        If rstContactSyncDB.EOF = False Then
            atypOutlookId_Record.New_Record = False
            Line_Number = "GOTLK 0001"
            atypOutlookId_Record.EntryID = Trim(CStr(rstContactSyncDB.Fields("Outlook_EntryID").Value))
            ' ****** Since the outlook contact has been found pull the ACT contact ID from the database
            ' ****** It should already be stored in the database
            atypOutlookId_Record.ACT_ContactID = CStr(rstContactSyncDB.Fields("ACT_Contact_ID").Value)
            Line_Number = "GOTLK 0002"

            ' ****** Set the Outlook Update Date
            If IsDBNull(rstContactSyncDB.Fields("Outlook_Update_Date").Value) = False Then
                atypOutlookId_Record.Outlook_Update_Date = CDate(rstContactSyncDB.Fields("Outlook_Update_Date").Value)
            Else
                atypOutlookId_Record.Outlook_Update_Date = Now()
                atypOutlookId_Record.New_Record = True
            End If
            Line_Number = "GOTLK 0003"

            ' ******* Set the ACT Update Date
            If IsDBNull(rstContactSyncDB.Fields("ACT_Item_Update_Date").Value) = False Then
                atypOutlookId_Record.ACT_Update_Date = CDate(rstContactSyncDB.Fields("ACT_Item_Update_Date").Value)
                ' A year of 1899 is the OLE zero date, which is what a time-only value is stored
                ' as. It is replaced by CDate("12:00AM"), which is midnight of 1 January year 1,
                ' so it compares older than any real update date.
                If DatePart(DateInterval.Year, atypOutlookId_Record.ACT_Update_Date) = 1899 Then atypOutlookId_Record.ACT_Update_Date = CDate("12:00AM")
            Else
                atypOutlookId_Record.ACT_Update_Date = Now()
                atypOutlookId_Record.New_Record = True

            End If
            Line_Number = "GOTLK 0004"

            atypOutlookId_Record.ContactName = Check_For_DBNull_String_With_Value(rstContactSyncDB.Fields("Name").Value)
            atypOutlookId_Record.strChange_Check = Trim(Check_For_DBNull_String_With_Value(rstContactSyncDB.Fields("Change_Check").Value))

        Else
            Line_Number = "GOTLK 0008"
            ' Both update dates get the same instant so that neither side looks newer than the
            ' other on a first sync.
            dateNow = CDate(Now())
            atypOutlookId_Record.New_Record = True

            atypOutlookId_Record.EntryID = ""
            atypOutlookId_Record.ACT_UniqueID = strACT_Unique_ID
            ' With no stored link, the ACT id is also used as the contact id.
            atypOutlookId_Record.ACT_ContactID = strACT_Unique_ID
            atypOutlookId_Record.ACT_Update_Date = dateNow
            atypOutlookId_Record.Outlook_Update_Date = dateNow
            atypOutlookId_Record.iChecksum = 0
            atypOutlookId_Record.strChange_Check = ""

        End If

Get_Outlook_Record_Resume:

        Return atypOutlookId_Record

Get_Outlook_Record_Error:

        PCRM_Status_Handling_Module("Error at: " & Line_Number & " Get Outlook Record. Error: " & Err.Description)
        Err.Clear()
        ' Any error here stops processing for this user, and the caller gets back whatever fields
        ' were filled before the failure.
        Set_Stop_Processing_This_User(True)
        GoTo Get_Outlook_Record_Resume

    End Function

    Public Function Get_ACT_Contact_ID_From_EntryID(strContactEntryid As String) As String
        ' ****** Purpose: to take the SyncDB database for that user and
        ' ****** find the ACT item id based upon the outlook entryid.
        ' ****** If no ACT item id found, return "".

        Dim strUniqueID As String = ""

        On Error GoTo Get_ACT_Contact_ID_From_EntryID_Error

        Dim Line_Number As Long

        Line_Number = 93002390
        ' A closed contact index returns "" here. The calendar and task versions below have no
        ' such check, so a Nothing recordset there goes through the error handler and stops
        ' processing for the user.
        If rstContactSyncDB Is Nothing Then Return strUniqueID

        Find_Record_In_Recordset(rstContactSyncDB, strContactEntryid, True, "Outlook_EntryID", False)

        If rstContactSyncDB.EOF = False Then
            Return CStr(rstContactSyncDB.Fields("ACT_Item_ID").Value)
        Else
            Return ""
        End If

Get_ACT_Contact_ID_From_EntryID_Resume:

        Return strUniqueID

Get_ACT_Contact_ID_From_EntryID_Error:

        PCRM_Status_Handling_Module("Error Get_ACT_Contact_ID_From_EntryID. Error: " & Err.Description)
        Err.Clear()
        Set_Stop_Processing_This_User(True)
        GoTo Get_ACT_Contact_ID_From_EntryID_Resume

    End Function

    Public Function Get_Outlook_Contact_Using_EntryID_Or_Billing_Information(strContactEntryid As String,
                                                                             strContactBillingInformation As String,
                                                                             iUserIndex As Integer) As Object
        ' ****** If the outlook contact is non-existent, it will return a Null object.
        On Error Resume Next
        Dim strQuery As String

        If RDOContactFolder Is Nothing Then
            Get_Outlook_Contact_Using_EntryID_Or_Billing_Information = Nothing
            Exit Function
        End If

        ' ****** Load an Outlook contact item with the setting from 
        ' ****** the ENTRY ID and the default store desired by user
        If Len(strContactEntryid) = 0 Then

        Else
            Get_Outlook_Contact_Using_EntryID_Or_Billing_Information = RDOSession.GetMessageFromID(strContactEntryid,
                         User_Database_Settings(iUserIndex).strContactFolderStoreID)
            ' Any failure of the entry id lookup, including a stale id, falls through to the
            ' billing search rather than returning Nothing.
            If Err.Number Then
                Err.Clear()

            Else
                Exit Function
            End If
        End If

        ' ****** If the contact hasn't been found by entryid,
        ' ****** Try for the billing information.  This would be a fall back find
        ' ****** Old Contacts created in the older version of the synchronization
        ' ****** would not have the Billing information in the outlook contact.  By
        ' ****** allowing them to be found, we do not have to create new outlook
        ' ****** entryids in the contact tables.
        If Len(strContactBillingInformation) = 0 Then
            Get_Outlook_Contact_Using_EntryID_Or_Billing_Information = Nothing
            Exit Function
        End If

        ' ****** String search for the contact using Billing Information
        ' ****** which is filled with the contact LKEY in the older
        ' ****** synchronization.
        strQuery = "[BillingInformation] = '" & Replace(strContactBillingInformation, "'", "''") & "'"

        On Error Resume Next
        Get_Outlook_Contact_Using_EntryID_Or_Billing_Information = RDOContactFolder.Items.Find(strQuery)
        If Err.Number Then
            Err.Clear()
            Get_Outlook_Contact_Using_EntryID_Or_Billing_Information = Nothing
        End If

    End Function

    Public Function Get_ACT_Calendar_ID_From_EntryID(strContactEntryid As String) As String
        ' ****** Purpose: to take the SyncDB database for that user and
        ' ****** find the ACT item id based upon the outlook entryid.
        ' ****** If no ACT item id found, return "".

        Dim strUniqueID As String = ""

        On Error GoTo Get_ACT_Calendar_ID_From_EntryID_Error

        Dim Line_Number As Long

        Line_Number = 93002390

        ' An error here, including a Nothing rstActivitiesSyncDB, stops processing for this user
        ' and returns "".
        Find_Record_In_Recordset(rstActivitiesSyncDB, strContactEntryid, True, "Outlook_EntryID", False)
        If rstActivitiesSyncDB.EOF = False Then
            Return CStr(rstActivitiesSyncDB.Fields("ACT_Item_ID").Value)
        Else
            Return ""
        End If

Get_ACT_Calendar_ID_From_EntryID_Resume:

        Return strUniqueID

Get_ACT_Calendar_ID_From_EntryID_Error:

        PCRM_Status_Handling_Module("Error Get_ACT_Calendar_ID_From_EntryID. Error: " & Err.Description)
        Err.Clear()
        Set_Stop_Processing_This_User(True)
        GoTo Get_ACT_Calendar_ID_From_EntryID_Resume
    End Function

    Public Function Get_ACT_Tasks_ID_From_EntryID(strContactEntryid As String) As String
        ' ****** Purpose: to take the SyncDB database for that user and
        ' ****** find the ACT item id based upon the outlook entryid.
        ' ****** If no ACT item id found, return "".

        Dim strUniqueID As String = ""

        On Error GoTo Get_ACT_Tasks_ID_From_EntryID_Error

        Dim Line_Number As Long

        Line_Number = 93002390

        Find_Record_In_Recordset(rstTasksSyncDB, strContactEntryid, True, "Outlook_EntryID", False)
        If rstTasksSyncDB.EOF = False Then
            Return CStr(rstTasksSyncDB.Fields("ACT_Item_ID").Value)
        Else
            Return ""
        End If

Get_ACT_Tasks_ID_From_EntryID_Resume:

        Return strUniqueID

Get_ACT_Tasks_ID_From_EntryID_Error:

        PCRM_Status_Handling_Module("Error Get_ACT_Tasks_ID_From_EntryID. Error: " & Err.Description)
        Err.Clear()
        Set_Stop_Processing_This_User(True)
        GoTo Get_ACT_Tasks_ID_From_EntryID_Resume

    End Function

    Public Function Open_Activity_Synchronization_Database(strActivityDatabase As String, strCalledFrom As String) As Boolean
        ' ****** Open the Actvities Database.
        On Error GoTo Open_Activity_Synchronization_Database_Error
        Open_Activity_Synchronization_Database = False

        ' ***** Close the activities database if it is open for this user
        Close_Records(rstActivitiesSyncDB)

        If Len(strActivityDatabase) = 0 Then
            Open_Activity_Synchronization_Database = False
            Exit Function
        End If

        Dim Line_Number As String = "DB Open: 1345001"

        rstActivitiesSyncDB = New ADODB.Recordset
        Open_Activity_Synchronization_Database = (Open_Records(strActivityDatabase, ADODB.CursorLocationEnum.adUseServer, "Open Sync Activities:" & strActivityDatabase, rstActivitiesSyncDB) = 1)

        rstActivitiesSyncDB.Index = "idxACT_Item_ID"
Open_Activity_Synchronization_Database_Resume:

        Line_Number = "DB Open: 1321003"

        Exit Function

Open_Activity_Synchronization_Database_Error:

        PCRM_Status_Handling_Module("Error: " & Line_Number & ", " & Err.Description & " on Open Activity Index.")
        Resume Open_Activity_Synchronization_Database_Resume

    End Function

    Public Sub Close_Activity_Synchronization_Database()

        Close_Records(rstActivitiesSyncDB)

    End Sub

    Public Function Open_Tasks_Synchronization_Database(strActivityDatabase As String, strCalledFrom As String) As Boolean
        ' ****** Open the Tasks Database.

        On Error GoTo Open_Tasks_Synchronization_Database_Error
        Open_Tasks_Synchronization_Database = False

        ' ***** Close the tasks database if it is open for this user
        Close_Records(rstTasksSyncDB)

        If Len(strActivityDatabase) = 0 Then
            Open_Tasks_Synchronization_Database = False
            Exit Function
        End If

        Dim Line_Number As String = "DB Open: 1345001"

        rstTasksSyncDB = New ADODB.Recordset
        Open_Tasks_Synchronization_Database = (Open_Records(strActivityDatabase, ADODB.CursorLocationEnum.adUseServer, "Open Sync Tasks:" & strActivityDatabase, rstTasksSyncDB) = 1)
        rstTasksSyncDB.Index = "idxACT_Item_ID"
Open_Tasks_Synchronization_Database_Resume:

        Line_Number = "DB Open: 1721003"

        Exit Function

Open_Tasks_Synchronization_Database_Error:

        PCRM_Status_Handling_Module("Error: " & Line_Number & ", " & Err.Description & " on Open Tasks Index.")
        Resume Open_Tasks_Synchronization_Database_Resume

    End Function

    Public Sub Close_Tasks_Synchronization_Database()

        Close_Records(rstTasksSyncDB)

    End Sub

    Public Sub Close_Records(ByRef rstRecords As ADODB.Recordset)

        ' Passing Nothing is allowed and does nothing.
        If rstRecords Is Nothing Then Exit Sub

        With rstRecords
            If .State = ObjectStateEnum.adStateOpen Then
                If .EOF = False And .BOF = False Then .CancelUpdate()
                .Close()
            End If
        End With

        ' ***** Release the object
        Release_Com_Object(rstRecords)
        ' rstRecords is ByRef, so the caller's own variable becomes Nothing. Later "Is Nothing"
        ' checks on the module recordsets depend on this.
        rstRecords = Nothing
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ' ***** Given a good connection string and a SQL query in
    ' ***** this routine will run a SQL statement
    ' ***** nonquery statement.  Used for Inserts or Deletes
    Public Function Act_On_Records(strQuery As Object, strCalling_Module As Object, ByRef rstRecordset As ADODB.Recordset) As Short
        On Error GoTo Act_On_Records_Error
        Dim Operation As Short = 1
        Dim strConnec As String

        '    Need to open up the records
        strConnec = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";" & _
                    "Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"

        ' ***** Force objects to be closed before reopening them
        With rstRecordset
            If (.State = ObjectStateEnum.adStateOpen) Then
                If (Not (.EOF)) Then
                    .CancelUpdate()
                End If
                .Close()
            End If
            .ActiveConnection = strConnec
            .CursorLocation() = ADODB.CursorLocationEnum.adUseClient
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            ' Unlike Open_Records, no command type is given, so strQuery is run as SQL. This lets
            ' INSERT, UPDATE and DELETE statements run through this routine.
            .Open(strQuery)
        End With

        ' Close_Records takes the caller's recordset ByRef, so the caller's variable is Nothing
        ' after every successful call and must be re-created before reuse.
        Close_Records(rstRecordset)

Act_On_Records_Resume:

        Exit Function

Act_On_Records_Error:

        PCRM_Status_Handling_Module("Error: " & Err.Number & ", " & Err.Description & " Query: " & strQuery & " Module: " & strCalling_Module)
        Err.Clear()
        GoTo Act_On_Records_Resume

    End Function

    Public Function Act_On_Records_Without_Recordset(strQuery, strCalling_Module) As Short
        ' ****** Open a recordset and perform a query that doesn't return a recordset

        On Error GoTo Act_On_Records_Without_Recordset_Error
        Dim Operation As Short = 1
        Dim strConnec As String
        Dim rstRecordset As ADODB.Recordset

        '    Need to open up the records
        strConnec = "Provider=" & MainDataProvider & ";Data Source=" & MainSyncDBPath & ";" & _
                    "Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"

        ' ***** Force objects to be closed before reopening them
        rstRecordset = New Recordset
        ' This is a fresh recordset, so it is never open here. It is released by Close_Records
        ' after the statement runs.
        With rstRecordset
            If (.State = ObjectStateEnum.adStateOpen) Then
                If (Not (.EOF)) Then
                    .CancelUpdate()
                End If
                .Close()
            End If
            .ActiveConnection = strConnec
            .CursorLocation() = ADODB.CursorLocationEnum.adUseClient
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            .Open(strQuery)
        End With

        Close_Records(rstRecordset)

Act_On_Records_Without_Recordset_Resume:

        Exit Function

Act_On_Records_Without_Recordset_Error:

        PCRM_Status_Handling_Module("Error at Act_On_Records_Without_Recordset. Error: " & Err.Number & ", " & Err.Description & " Query: " & strQuery & " Module: " & strCalling_Module)
        Err.Clear()
        GoTo Act_On_Records_Without_Recordset_Resume

    End Function

    Public Sub Delete_Record_From_Activities_Database_Using_ACTID(strACTID As String)
        ' ****** Purpose: Delete Record From Activities Database Using ACTID
        On Error GoTo Delete_Record_From_Activities_Database_Using_ACTID_Error

        Dim rstTemp As ADODB.Recordset

        ' rstTemp is the same object as rstActivitiesSyncDB, so Delete removes the row
        ' Find_Record_In_Recordset just positioned the shared recordset on.
        rstTemp = rstActivitiesSyncDB
        Find_Record_In_Recordset(rstActivitiesSyncDB, strACTID, False, "", False)
        If rstTemp.EOF = False Then
            rstTemp.Delete()
            ' In Find mode the recordset is requeried after the delete, which also moves its
            ' cursor back to the first row.
            If bolUseFindInstedOfSeek Then rstTemp.Requery()
        End If
        rstTemp = Nothing

Delete_Record_From_Activities_Database_Using_ACTID_Resume:
        Exit Sub

Delete_Record_From_Activities_Database_Using_ACTID_Error:

        PCRM_Status_Handling_Module("Error on Delete Record From Activities Database Using ACTID. Error: " & Err.Description)
        Err.Clear()
        GoTo Delete_Record_From_Activities_Database_Using_ACTID_Resume

    End Sub

    Public Sub Delete_Record_From_Tasks_Database_Using_ACTID(strACTID As String)
        ' ****** Purpose: When orphan tasks from act are removed
        ' ****** This removes the sync entry in the Tasks database

        On Error GoTo Delete_Record_From_Tasks_Database_Using_ACTID_Error

        Dim rstTemp As ADODB.Recordset

        rstTemp = rstTasksSyncDB
        Find_Record_In_Recordset(rstTasksSyncDB, strACTID, False, "", False)
        If rstTemp.EOF = False Then
            rstTemp.Delete()
            ' In Find mode the requery reloads the recordset and leaves the cursor on the first
            ' row.
            If bolUseFindInstedOfSeek Then rstTemp.Requery()
        End If
        rstTemp = Nothing

Delete_Record_From_Tasks_Database_Using_ACTID_Resume:

        Exit Sub

Delete_Record_From_Tasks_Database_Using_ACTID_Error:
        PCRM_Status_Handling_Module("Error on Delete Record From Tasks Database Using ACTID. Error: " & Err.Description)
        Err.Clear()
        GoTo Delete_Record_From_Tasks_Database_Using_ACTID_Resume

    End Sub

    Public Sub Delete_Record_From_Contacts_Database_By_ACTID(strDeleteKeyValue As String)
        ' ****** Purpose: Delete a record from the outlook contact sync
        ' ****** database using the passed key value.
        On Error GoTo Delete_Record_From_Contacts_Database_Using_OutlookID_Error

        Dim rstTemp As ADODB.Recordset

        ' ****** Remove from the primary contacts database.
        rstTemp = rstContactSyncDB
        Find_Record_In_Recordset(rstContactSyncDB, strDeleteKeyValue, False, "", False)
        ' When no row matches, nothing is deleted and no message is logged.
        If rstTemp.EOF Then Exit Sub
        rstTemp.Delete()
        If bolUseFindInstedOfSeek Then rstTemp.Requery()
        rstTemp = Nothing

Delete_Record_From_Contacts_Database_Using_OutlookID_Resume:

        Exit Sub

Delete_Record_From_Contacts_Database_Using_OutlookID_Error:

        PCRM_Status_Handling_Module("Error on Delete Record From Contacts Database. Error: " & Err.Description)
        Err.Clear()
        GoTo Delete_Record_From_Contacts_Database_Using_OutlookID_Resume

    End Sub

    Public Sub PCRM_Status_Handling_Module(Error_Messages As String)
        Dim objListItem As System.Windows.Forms.ListViewItem

        ' ****** Just write to the project window
        If bolInteractive Then
            ' The status window is created on the first message in interactive mode and reused
            ' afterwards.
            If frmStatusFormDisplay Is Nothing Then
                frmStatusFormDisplay = New Sync_SVC.frmStatusBar
                frmStatusFormDisplay.Show()
            End If
            objListItem = frmStatusFormDisplay.listErrorWarnings.Items.Add(Error_Messages)
            objListItem.EnsureVisible()
            System.Windows.Forms.Application.DoEvents()
        End If

        ' Every message is logged to the file, whether or not a window is shown.
        Write_Message_To_Log_File(Error_Messages)

    End Sub

    Public Sub PCRM_Status_Handling_Module_NO_CRLF(Error_Messages As String)
        Dim objListItem As System.Windows.Forms.ListViewItem

        ' ****** Just write to the project window
        If bolInteractive Then
            If frmStatusFormDisplay Is Nothing Then
                frmStatusFormDisplay = New Sync_SVC.frmStatusBar
                frmStatusFormDisplay.Show()
            End If
            objListItem = frmStatusFormDisplay.listErrorWarnings.Items.Add(Error_Messages)
            objListItem.EnsureVisible()
            System.Windows.Forms.Application.DoEvents()
        End If

        Write_Message_To_Log_File_NO_CRLF(Error_Messages)

    End Sub

    Public Sub Write_Message_To_Log_File(Error_Messages As String)
        Dim Count As Integer = 0

        Do
            Try
                ' File number 1 is shared with Write_Message_To_Log_File_NO_CRLF, so only one of
                ' them can hold the log open at a time.
                FileOpen(1, Log_Filename, OpenMode.Append)
                ' WriteLine puts quotation marks around the string, so each log line is the
                ' timestamp and message as one quoted string.
                WriteLine(1, Now() & " " & Error_Messages)
                Try
                    FileClose(1)
                Catch ex As Exception
                    Err.Clear()
                End Try
                Exit Do
            Catch ex As Exception
                Count += 1
                Try
                    ' File number 1 is closed before retrying so that the next FileOpen does not
                    ' fail on a number that is already in use.
                    FileClose(1)
                Catch
                    Err.Clear()
                End Try
                ' After four failed attempts, with no delay between them, the message is dropped
                ' silently.
                If Count > 3 Then
                    System.Windows.Forms.Application.DoEvents()
                    Err.Clear()
                    Exit Do
                End If
            End Try
        Loop

    End Sub

    Public Sub Write_Message_To_Log_File_NO_CRLF(Log_Message As String)
        Dim Count As Integer = 0

        Do

            Try
                FileOpen(1, Log_Filename, OpenMode.Append)
                ' Write adds no line end and no timestamp, so consecutive calls join on one line,
                ' each quoted.
                Write(1, Log_Message)
                Try
                    FileClose(1)
                Catch ex As Exception
                    Err.Clear()
                End Try
                Exit Sub
            Catch ex As Exception
                Count += 1
                Try
                    FileClose(1)
                Catch
                    Err.Clear()
                End Try
                ' After four failed attempts the message is dropped.
                If Count > 3 Then
                    Exit Sub
                End If
            End Try
        Loop

    End Sub
End Module
