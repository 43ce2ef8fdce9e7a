' Looks up and registers rows of a sync index that pairs each ACT item ID with an Outlook entry
' ID, two update dates, a checksum and recurrence counters. The rows live in two shared
' module-level ADODB recordsets: rstActivitiesSyncDB for activities and rstTasksSyncDB for tasks.
' Methods find a row by moving the shared recordset's cursor with Find_Record_In_Recordset and
' then reading EOF on that same recordset, so each call leaves the shared cursor moved for
' whatever runs next. The Get_ functions copy a found row into an Outlook_ID_Record. When no row
' exists, they append one dated so the Outlook side looks newer. The Does_ and Is_ functions only
' read fields, and most error handlers log the failing step and call
' Set_Stop_Processing_This_User(True).
Imports ADODB

Partial Module Database_Access_Routines
    ''' <summary>
    ''' Returns the activities index row for strActivityID, or appends a new one when none is found.
    ''' New_Record on the result ends up true exactly when the stored or newly written Outlook entry
    ''' ID is empty, since the last assignment before exit depends only on that. On error it returns
    ''' the partly filled record and stops processing for the current user.
    ''' </summary>
    Public Function Get_Activities_Record(ByRef strActivityID As String) As GlobalVariables.Outlook_ID_Record

        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strEntryID As String
        Dim dtNow As Date
        ' Holds a step tag that the error handler puts into its log message, so each tag is set
        ' just before the step it names.
        Dim strSourceLocation As String

        'The following function gets both the ID of the Outlook entry and the update date
        'from the sync database using the ACT ID that comes
        'in as a parameter. If the record cannot be located,
        'a new record is registered with an empty Outlook ID and passed back.

        strSourceLocation = "GETACTREC 00001"
        ' Resets the returned structure to defaults; fields that neither branch below assigns,
        ' such as ACT_ContactID for a new row, come back at their default values.
        Get_Activities_Record = Nothing

        strSourceLocation = "GETACTREC 00002"
        ' rstTempDB refers to the same shared recordset object, so the search on
        ' rstActivitiesSyncDB below moves the cursor that rstTempDB reads, and AddNew through it
        ' adds to the shared recordset.
        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        strSourceLocation = "GETACTREC 00003"

        ' A cursor left at EOF after the search is treated as not found.
        If rstTempDB.EOF = False Then
            ' Status messages are written only when DB_Level.iDB_Activities_ACT_To_Outlook is
            ' true.
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Activities_Record: Record found.")
            ' A null entry ID is read as an empty string, so the final New_Record test treats the
            ' row as not yet linked to Outlook.
            If IsDBNull(rstTempDB.Fields("Outlook_EntryID").Value) Then
                strEntryID = ""
            Else
                strEntryID = Trim(rstTempDB.Fields("Outlook_EntryID").Value)
            End If
        Else
            'RECORD NOT FOUND.
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Activities_Record 2: Record NOT found.")
            strEntryID = ""
            ' The jump lands on the label just below, skipping only the step tag; the EOF test
            ' there then takes the branch that appends a new row.
            GoTo Exit_Function
        End If

        strSourceLocation = "GETACTREC 00004"

Exit_Function:
        ' Same EOF test as above, now choosing between copying the found row and appending a new
        ' one.
        If rstTempDB.EOF = False Then
            'WE FOUND THE RECORD.
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Activities_Record 3: Record found.")
            Get_Activities_Record.New_Record = False
            Get_Activities_Record.EntryID = strEntryID
            strSourceLocation = "GETACTREC 00005"
            Get_Activities_Record.ACT_ContactID = Check_For_Null(rstTempDB.Fields("ACT_Contact_ID"))
            strSourceLocation = "GETACTREC 00006"
            Get_Activities_Record.ACT_UniqueID = rstTempDB.Fields("ACT_Item_ID").Value
            strSourceLocation = "GETACTREC 00007"
            If Not IsDBNull(rstTempDB.Fields("Outlook_Update_Date").Value) Then
                Get_Activities_Record.Outlook_Update_Date = rstTempDB.Fields("Outlook_Update_Date").Value
            Else
                ' A missing Outlook date is replaced by the current time and the row is flagged as
                ' new here, but the length test after both branches later overwrites New_Record.
                Get_Activities_Record.Outlook_Update_Date = Date.Now
                Get_Activities_Record.New_Record = True
            End If
            strSourceLocation = "GETACTREC 00008"
            If Not IsDBNull(rstTempDB.Fields("ACT_Item_Update_Date").Value) Then
                Get_Activities_Record.ACT_Update_Date = rstTempDB.Fields("ACT_Item_Update_Date").Value
                ' A stored ACT date whose year is 1899 is replaced by a time-only midnight value
                ' converted from the string below.
                If DatePart(Microsoft.VisualBasic.DateInterval.Year, Get_Activities_Record.ACT_Update_Date) = 1899 Then
                    Get_Activities_Record.ACT_Update_Date = "12:00AM"
                End If
            Else
                Get_Activities_Record.ACT_Update_Date = Date.Now
                Get_Activities_Record.New_Record = True
            End If
            strSourceLocation = "GETACTREC 00009"
            ' These columns are copied as stored; only Change_Check is passed through
            ' Check_For_DBNull_String_With_Value and trimmed.
            Get_Activities_Record.iChecksum = rstTempDB.Fields("Checksum").Value
            strSourceLocation = "GETACTREC 00011"

            Get_Activities_Record.ContactName = rstTempDB.Fields("Name").Value
            Get_Activities_Record.iRecurClearedCount = rstTempDB.Fields("RecurClearedItems").Value
            Get_Activities_Record.iRecurDeletedCount = rstTempDB.Fields("RecurDeletedItems").Value
            Get_Activities_Record.strChange_Check = Trim(Check_For_DBNull_String_With_Value(rstTempDB.Fields("Change_Check").Value))

            ' Commits any pending edit on the current row before leaving the branch.
            rstTempDB.Update()

        Else
            'RECORD NOT FOUND. REGISTER A NEW ONE
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Activities_Record 4: Record NOT found.")

            ' One timestamp is taken so the ACT date and the Outlook date written below differ by
            ' exactly one day.
            dtNow = Now()
            ' Appends a row to the shared recordset; its fields are filled in below and committed
            ' by the Update at the end of this branch.
            rstTempDB.AddNew()

            rstTempDB.Fields("ACT_Item_ID").Value = strActivityID
            Get_Activities_Record.ACT_UniqueID = strActivityID
            strSourceLocation = "GETACTREC 00013"

            ' strEntryID is always empty on this path, so the new row is stored without an Outlook
            ' link.
            rstTempDB.Fields("Outlook_EntryID").Value = strEntryID
            Get_Activities_Record.EntryID = strEntryID
            strSourceLocation = "GETACTREC 00014"

            'SINCE THIS IS THE FIRST TIME, UPDATE BOTH DATES AS THE SAME.
            Get_Activities_Record.EntryID = strEntryID
            strSourceLocation = "GETACTREC 00015"

            rstTempDB.Fields("ACT_Item_Update_Date").Value = dtNow
            Get_Activities_Record.ACT_Update_Date = dtNow
            strSourceLocation = "GETACTREC 00016"

            ' Example: if dtNow is 10:00 on some day, the ACT date is stored as that moment and
            ' the Outlook date as 10:00 the next day, so the Outlook side compares as the newer of
            ' the two.
            rstTempDB.Fields("Outlook_Update_Date").Value = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED
            Get_Activities_Record.Outlook_Update_Date = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED

            strSourceLocation = "GETACTREC 00018"

            rstTempDB.Fields("Name").Value = ""
            strSourceLocation = "GETACTREC 00019"

            rstTempDB.Fields("Checksum").Value = 0
            strSourceLocation = "GETACTREC 00020"

            ' CheckedWithACT is written to the row only; the returned record gets no matching
            ' field here.
            rstTempDB.Fields("CheckedWithACT").Value = 0
            strSourceLocation = "GETACTREC 00021"

            Get_Activities_Record.ContactName = ""
            strSourceLocation = "GETACTREC 00022"

            rstTempDB.Fields("RecurClearedItems").Value = 0
            Get_Activities_Record.iRecurClearedCount = 0

            rstTempDB.Fields("RecurDeletedItems").Value = 0
            Get_Activities_Record.iRecurDeletedCount = 0

            rstTempDB.Fields("Change_Check").Value = ""
            Get_Activities_Record.strChange_Check = ""

            ' Update commits the appended row; Requery then re-runs the recordset's query so the
            ' shared recordset includes the new row, which also repositions its cursor.
            rstTempDB.Update()
            rstTempDB.Requery()
            strSourceLocation = "GETACTREC 00023"
        End If


        ' Only the local reference is dropped; rstActivitiesSyncDB still holds the recordset for
        ' the other methods.
        rstTempDB = Nothing
        ' Decides New_Record from the entry ID alone: an empty ID, whether read from a found row
        ' or written to a new one, gives True, replacing any value set in the branches above.
        If Len(strEntryID) = 0 Then
            Get_Activities_Record.New_Record = True
        Else
            Get_Activities_Record.New_Record = False
        End If

Exit_For_Error:
        Exit Function

Err_Handler:
        ' Logs the last step tag and error text, flags the current user to stop processing, and
        ' resumes at the exit so the caller gets the partly filled record.
        Call PCRM_Status_Handling_Module("Error at " & strSourceLocation & " Activities Record. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Variant of Get_Activities_Record that also stamps the row's SyncCounter with iSyncCounter,
    ''' on a found row and on a new one. It leaves a 1899 ACT date unchanged and keeps the
    ''' New_Record value set by the found branch, which is true only when an update date column is
    ''' null.
    ''' </summary>
    Public Function Get_Activities_Record_By_ACTID(ByVal ContactActivityID As String, iSyncCounter As Integer) As GlobalVariables.Outlook_ID_Record
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strEntryID As String
        Dim dtNow As Date

        'The following function gets both the ID of the Outlook entry and the update date
        'from the sync database using the ACT ID that comes
        'in as a parameter. If the record cannot be located,
        'a new record is registered with an empty Outlook ID and passed back.
        Get_Activities_Record_By_ACTID = Nothing
        ' rstTempDB is the shared activities recordset itself, so the search below positions the
        ' row read here.
        rstTempDB = rstActivitiesSyncDB

        Call Find_Record_In_Recordset(rstActivitiesSyncDB, ContactActivityID, False, "", False)

        If rstTempDB.EOF = False Then
            ' Only the found case reads the stored Outlook entry ID; a missing row gives an empty
            ' one.
            strEntryID = Trim(rstTempDB.Fields("Outlook_EntryID").Value)
        Else
            strEntryID = ""
        End If
        If rstTempDB.EOF = False Then
            Get_Activities_Record_By_ACTID.New_Record = False

            Get_Activities_Record_By_ACTID.EntryID = Trim(rstTempDB.Fields("Outlook_EntryID").Value)
            Get_Activities_Record_By_ACTID.ACT_ContactID = Check_For_Null(rstTempDB.Fields("ACT_Contact_ID"))
            Get_Activities_Record_By_ACTID.ACT_UniqueID = rstTempDB.Fields("ACT_Item_ID").Value

            If Not IsDBNull(rstTempDB.Fields("Outlook_Update_Date").Value) Then
                Get_Activities_Record_By_ACTID.Outlook_Update_Date = rstTempDB.Fields("Outlook_Update_Date").Value
            Else
                Get_Activities_Record_By_ACTID.Outlook_Update_Date = Date.Now
                Get_Activities_Record_By_ACTID.New_Record = True
            End If

            If Not IsDBNull(rstTempDB.Fields("ACT_Item_Update_Date").Value) Then
                Get_Activities_Record_By_ACTID.ACT_Update_Date = rstTempDB.Fields("ACT_Item_Update_Date").Value
            Else
                Get_Activities_Record_By_ACTID.ACT_Update_Date = Date.Now
                Get_Activities_Record_By_ACTID.New_Record = True
            End If
            ' Writing SyncCounter is an edit to the found row, which the Update below commits.
            rstTempDB.Fields("SyncCounter").Value = iSyncCounter
            Get_Activities_Record_By_ACTID.iChecksum = rstTempDB.Fields("Checksum").Value
            Get_Activities_Record_By_ACTID.ContactName = rstTempDB.Fields("Name").Value
            Get_Activities_Record_By_ACTID.iRecurClearedCount = rstTempDB.Fields("RecurClearedItems").Value
            Get_Activities_Record_By_ACTID.iRecurDeletedCount = rstTempDB.Fields("RecurDeletedItems").Value
            Get_Activities_Record_By_ACTID.strChange_Check = Trim(Check_For_DBNull_String_With_Value(rstTempDB.Fields("Change_Check").Value))
            rstTempDB.Update()

        Else
            dtNow = Now()
            ' Appends and fills a new row as Get_Activities_Record does, with the Outlook date one
            ' day after the ACT date so the row appears changed, plus the SyncCounter stamp.
            rstTempDB.AddNew()
            rstTempDB.Fields("ACT_Item_ID").Value = ContactActivityID
            Get_Activities_Record_By_ACTID.ACT_UniqueID = ContactActivityID
            rstTempDB.Fields("Outlook_EntryID").Value = strEntryID
            Get_Activities_Record_By_ACTID.EntryID = strEntryID
            rstTempDB.Fields("ACT_Item_Update_Date").Value = dtNow
            Get_Activities_Record_By_ACTID.ACT_Update_Date = dtNow
            rstTempDB.Fields("Outlook_Update_Date").Value = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED
            Get_Activities_Record_By_ACTID.Outlook_Update_Date = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED
            rstTempDB.Fields("SyncCounter").Value = iSyncCounter
            rstTempDB.Fields("Name").Value = ""
            rstTempDB.Fields("Checksum").Value = 0
            rstTempDB.Fields("RecurClearedItems").Value = 0
            Get_Activities_Record_By_ACTID.iRecurClearedCount = 0

            rstTempDB.Fields("RecurDeletedItems").Value = 0
            rstTempDB.Fields("Change_Check").Value = ""
            Get_Activities_Record_By_ACTID.iRecurDeletedCount = 0
            Get_Activities_Record_By_ACTID.ContactName = ""
            Get_Activities_Record_By_ACTID.strChange_Check = ""
            rstTempDB.Update()
            ' Requery re-runs the query so the appended row is part of the shared recordset for
            ' later searches.
            rstTempDB.Requery()

            ' strEntryID is always empty in this branch, so a new row is always returned with
            ' New_Record true.
            If Len(strEntryID) = 0 Then
                Get_Activities_Record_By_ACTID.New_Record = True
            End If

        End If
        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        ' Logs the error without a step tag, flags the user to stop processing and returns the
        ' record as filled so far.
        Call PCRM_Status_Handling_Module("Error Get Activities Record BY ACTID. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Reports whether strActivityID has a row in the tasks index or the activities index, with
    ''' Check_If_This_Activity_Goes_To_Tasks_Folder choosing which from the user index and activity
    ''' type.
    ''' </summary>
    Public Function Does_Activity_Exist(ByVal strActivityID As String, iUserIndex As Integer, iActivityType As Integer) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strSourceLocation As String

        'The following function checks to see if a record exists based on
        'the ID that is passed in.
        'If the record cannot be located, false is returned.

        strSourceLocation = "DAI: 0000"

        ' An empty ID is answered False at once, without any search.
        If Len(strActivityID) = 0 Then
            Does_Activity_Exist = False
            Exit Function
        End If

        If Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, iActivityType) = False Then
            strSourceLocation = "DAI: 00001"

            ' If the activities recordset has not been set, the answer is False rather than an
            ' error.
            If rstActivitiesSyncDB Is Nothing Then
                Does_Activity_Exist = False
                Exit Function
            End If
            rstTempDB = rstActivitiesSyncDB

            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. ACTID: " & strActivityID)

            strSourceLocation = "DAI: 00002"
            ' Moves the shared cursor to the match; the EOF test below gives the answer.
            Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

            strSourceLocation = "DAI: 00003"
            If rstTempDB.EOF = False Then
                strSourceLocation = "DAI: 00004"
                If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. TRUE")
                Does_Activity_Exist = True
            Else
                'RECORD NOT FOUND.
                If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. TRUE")
                strSourceLocation = "DAI: 00005"
                Does_Activity_Exist = False
            End If

            rstTempDB = Nothing
        Else
            strSourceLocation = "DAI: 00006"
            ' Same guard for the tasks recordset.
            If rstTasksSyncDB Is Nothing Then
                Does_Activity_Exist = False
                Exit Function
            End If
            rstTempDB = rstTasksSyncDB
            strSourceLocation = "DAI: 00007"

            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. ACTID: " & strActivityID)

            strSourceLocation = "DAI: 00008"
            ' Searches the tasks index by the same ID, leaving that shared cursor on the match or
            ' at EOF.
            Call Find_Record_In_Recordset(rstTasksSyncDB, strActivityID, False, "", False)


            If rstTempDB.EOF = False Then
                strSourceLocation = "DAI: 00009"
                If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. TRUE")
                Does_Activity_Exist = True
            Else

                strSourceLocation = "DAI: 000010"
                If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist. TRUE")
                Does_Activity_Exist = False
            End If

            rstTempDB = Nothing
        End If

        strSourceLocation = "DAI: 000011"

Exit_For_Error:
        Exit Function

Err_Handler:

        ' Logs the last step tag, stops processing for the user and returns the value assigned so
        ' far, False if none.
        Call PCRM_Status_Handling_Module("Error at: " & strSourceLocation & "Does Activity Exist. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Reports whether strActivityID has a row in the activities index, with no choice between
    ''' tasks and activities. An empty ID or an unset recordset gives False.
    ''' </summary>
    Public Function Does_Activity_ID_Exist(strActivityID As String, iUserIndex As Integer) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strSourceLocation As String

        'The following function checks to see if a record exists based on
        'the ID that is passed in.
        'If the record cannot be located, false is returned.
        If Len(strActivityID) = 0 Then
            Does_Activity_ID_Exist = False
            Exit Function
        End If
        If rstActivitiesSyncDB Is Nothing Then
            Does_Activity_ID_Exist = False
            Exit Function
        End If
        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)
        If rstTempDB.EOF = False Then
            Does_Activity_ID_Exist = True
        Else
            'RECORD NOT FOUND.
            Does_Activity_ID_Exist = False
        End If
        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error at: " & strSourceLocation & "Does Activity ID Exist. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Same existence test as Does_Activity_ID_Exist, run against the tasks index recordset
    ''' instead.
    ''' </summary>
    Public Function Does_Task_ID_Exist(strActivityID As String, iUserIndex As Integer) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strSourceLocation As String

        'The following function checks to see if a record exists based on
        'the ID that is passed in.
        'If the record cannot be located, false is returned.
        If Len(strActivityID) = 0 Then
            Does_Task_ID_Exist = False
            Exit Function
        End If
        If rstTasksSyncDB Is Nothing Then
            Does_Task_ID_Exist = False
            Exit Function
        End If
        rstTempDB = rstTasksSyncDB
        Call Find_Record_In_Recordset(rstTasksSyncDB, strActivityID, False, "", False)
        If rstTempDB.EOF = False Then
            Does_Task_ID_Exist = True
        Else
            'RECORD NOT FOUND.
            Does_Task_ID_Exist = False
        End If
        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error at: " & strSourceLocation & "Does Task ID Exist. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Reports whether strActivityID has a row in the shared activities index recordset,
    ''' rstActivitiesSyncDB, which is the recordset the search below uses; an empty ID gives False.
    ''' </summary>
    Public Function Does_Activity_Exist_In_Recordset(ByVal strActivityID As String, iUserIndex As Integer, iActivityType As Integer, ByRef rstActivityIndexDB As ADODB.Recordset) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strSourceLocation As String

        'The following function checks to see if a record exists based on
        'the ID that is passed in.
        'If the record cannot be located, false is returned.

        strSourceLocation = "DAI: 0000"

        If Len(strActivityID) = 0 Then
            Does_Activity_Exist_In_Recordset = False
            Exit Function
        End If

        ' There is no Nothing guard here, so an unset rstActivitiesSyncDB raises an error no later
        ' than the EOF test; the handler then stops processing for the user and the function
        ' returns False.
        rstTempDB = rstActivitiesSyncDB

        If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist_In_Recordset. ACTID: " & strActivityID)

        strSourceLocation = "DAI: 00002"
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        strSourceLocation = "DAI: 00003"
        If rstTempDB.EOF = False Then
            strSourceLocation = "DAI: 00004"
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist_In_Recordset. TRUE")
            Does_Activity_Exist_In_Recordset = True
        Else
            'RECORD NOT FOUND.
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Does_Activity_Exist_In_Recordset. TRUE")
            strSourceLocation = "DAI: 00005"
            Does_Activity_Exist_In_Recordset = False
        End If

        rstTempDB = Nothing

        strSourceLocation = "DAI: 000011"

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error at: " & strSourceLocation & "Does Activity Exist in Recordset. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Returns True when the activities index row for strActivityID has IsRecurrence set, and False
    ''' when it is not set or no row is found. Its error handler logs without stopping processing
    ''' for the user.
    ''' </summary>
    Public Function Is_This_Activity_Non_Recurring_In_Index(ByVal strActivityID As String) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset

        'The following function checks to see if an activity is
        'a Recurring item or not. If is is not, it returns a boolean
        'value of false. If it is, it returns a value of true.

        Is_This_Activity_Non_Recurring_In_Index = False

        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        'NOTE: WE CHECK THE RECORDS FROM ACT. Not the Outlook Records!
        If rstTempDB.EOF = False Then
            ' Example: an IsRecurrence value of False gives False; any other value gives True.
            If rstTempDB.Fields("IsRecurrence").Value = False Then
                Is_This_Activity_Non_Recurring_In_Index = False
            Else
                Is_This_Activity_Non_Recurring_In_Index = True
            End If
        Else
            Is_This_Activity_Non_Recurring_In_Index = False
        End If

        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error Is_This_Activity_Non_Recurring_In_Index. Error: " & Err.Description)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Compares the stored RecurClearedItems count for the activity with iClearedCounter. Example:
    ''' stored 3 and passed 3 gives True, passed 4 gives False. No row also gives False, so a caller
    ''' cannot tell a missing row from a changed count. Errors are logged without stopping the user.
    ''' </summary>
    Public Function Is_The_Cleared_Counter_The_Same(ByVal iClearedCounter As Integer, ByVal strActivityID As String) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset

        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        'NOTE: WE CHECK THE RECORDS FROM ACT. Not the Outlook Records!
        If rstTempDB.EOF = False Then
            If rstTempDB.Fields("RecurClearedItems").Value <> iClearedCounter Then
                Is_The_Cleared_Counter_The_Same = False
            Else
                Is_The_Cleared_Counter_The_Same = True
            End If
        Else
            Is_The_Cleared_Counter_The_Same = False
        End If

        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error Is_The_Cleared_Counter_The_Same. Error: " & Err.Description)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Same test as Is_The_Cleared_Counter_The_Same, on the RecurDeletedItems column with
    ''' iDeletedCounter; a missing row again gives False.
    ''' </summary>
    Public Function Is_The_Deleted_Counter_The_Same(ByVal iDeletedCounter As Integer, ByVal strActivityID As String) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset

        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        'NOTE: WE CHECK THE RECORDS FROM ACT. Not the Outlook Records!
        If rstTempDB.EOF = False Then
            If rstTempDB.Fields("RecurDeletedItems").Value <> iDeletedCounter Then
                Is_The_Deleted_Counter_The_Same = False
            Else
                Is_The_Deleted_Counter_The_Same = True
            End If
        Else
            Is_The_Deleted_Counter_The_Same = False
        End If

        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error Is_The_Deleted_Counter_The_Same. Error: " & Err.Description)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Reports only whether strActivityID has a row in the activities index; the lookup uses the ID
    ''' alone. An empty ID gives False, and an error stops processing for the user and returns
    ''' False.
    ''' </summary>
    Public Function Does_Activity_Exist_By_Billinginfo_And_Count(strActivityID As String, iUserIndex As Integer) As Boolean
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset

        'The following function checks to see if a record exists based on
        'the ID that is passed in.
        'If the record cannot be located, false is returned.
        If Len(strActivityID) = 0 Then
            Does_Activity_Exist_By_Billinginfo_And_Count = False
            Exit Function
        End If
        rstTempDB = rstActivitiesSyncDB
        Call Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityID, False, "", False)

        If rstTempDB.EOF = False Then
            Does_Activity_Exist_By_Billinginfo_And_Count = True
        Else
            'RECORD NOT FOUND.
            Does_Activity_Exist_By_Billinginfo_And_Count = False
        End If
        rstTempDB = Nothing

Exit_For_Error:
        Exit Function

Err_Handler:
        Call PCRM_Status_Handling_Module("Error Does Activity Exist By Billing Info and Count. Error: " & Err.Description)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
    ''' <summary>
    ''' Tasks index counterpart of Get_Activities_Record: returns the row for strACT_Unique_ID or
    ''' appends a new one, and sets New_Record at the end from whether the Outlook entry ID is
    ''' empty. It also stores strContactUniqueID on a new row, reads no recurrence counters and
    ''' commits nothing on a found row.
    ''' </summary>
    Public Function Get_Tasks_Record(ByVal strACT_Unique_ID As String, strContactUniqueID As String) As GlobalVariables.Outlook_ID_Record
        On Error GoTo Err_Handler

        Dim rstTempDB As ADODB.Recordset
        Dim strEntryID As String
        Dim dtNow As Date
        Dim strSourceLocation As String

        'The following function gets both the ID of the Outlook entry and the update date
        'from the sync database using the ACT ID that comes
        'in as a parameter. If the record cannot be located,
        'a new record is registered with an empty Outlook ID and passed back.

        Get_Tasks_Record = Nothing

        If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Tasks_Record 001. ")
        strSourceLocation = "Get_Tasks_Record 001"

        ' rstTempDB is the shared tasks recordset itself, so the search positions the row read
        ' below.
        rstTempDB = rstTasksSyncDB
        Call Find_Record_In_Recordset(rstTasksSyncDB, strACT_Unique_ID, False, "", False)

        If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Tasks_Record 002. ")
        strSourceLocation = "Get_Tasks_Record 002"

        If rstTempDB.EOF = False Then
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Tasks_Record 003. ")
            strSourceLocation = "Get_Tasks_Record 003"
            If IsDBNull(rstTempDB.Fields("Outlook_EntryID").Value) Then
                strEntryID = ""
            Else
                strEntryID = Trim(rstTempDB.Fields("Outlook_EntryID").Value)
            End If
        Else
            strEntryID = ""
        End If

        If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Tasks_Record 004. ")
        strSourceLocation = "Get_Tasks_Record 004"

        If rstTempDB.EOF = False Then
            If DB_Level.iDB_Activities_ACT_To_Outlook = True Then Call PCRM_Status_Handling_Module("Get_Tasks_Record 005. ")
            strSourceLocation = "Get_Tasks_Record 005"
            Get_Tasks_Record.New_Record = False

            strSourceLocation = "Get_Tasks_Record 006"
            Get_Tasks_Record.EntryID = strEntryID

            strSourceLocation = "Get_Tasks_Record 007"
            Get_Tasks_Record.ACT_ContactID = Check_For_Null(rstTempDB.Fields("ACT_Contact_ID"))

            strSourceLocation = "Get_Tasks_Record 008"
            Get_Tasks_Record.ACT_UniqueID = rstTempDB.Fields("ACT_Item_ID").Value

            strSourceLocation = "Get_Tasks_Record 009"
            If Not IsDBNull(rstTempDB.Fields("Outlook_Update_Date").Value) Then
                strSourceLocation = "Get_Tasks_Record 010"
                Get_Tasks_Record.Outlook_Update_Date = rstTempDB.Fields("Outlook_Update_Date").Value
                strSourceLocation = "Get_Tasks_Record 011"
            Else
                strSourceLocation = "Get_Tasks_Record 012"
                Get_Tasks_Record.Outlook_Update_Date = Date.Now
                strSourceLocation = "Get_Tasks_Record 013"
                Get_Tasks_Record.New_Record = True
                strSourceLocation = "Get_Tasks_Record 014"
            End If
            strSourceLocation = "Get_Tasks_Record 015"
            If Not IsDBNull(rstTempDB.Fields("ACT_Item_Update_Date").Value) Then
                strSourceLocation = "Get_Tasks_Record 016"
                Get_Tasks_Record.ACT_Update_Date = rstTempDB.Fields("ACT_Item_Update_Date").Value
                ' Same 1899 rule as in Get_Activities_Record: such a stored ACT date is returned
                ' as a time-only midnight value.
                If DatePart(Microsoft.VisualBasic.DateInterval.Year, Get_Tasks_Record.ACT_Update_Date) = 1899 Then
                    Get_Tasks_Record.ACT_Update_Date = "12:00AM"
                End If
            Else
                strSourceLocation = "Get_Tasks_Record 017"
                Get_Tasks_Record.ACT_Update_Date = Date.Now
                Get_Tasks_Record.New_Record = True
                strSourceLocation = "Get_Tasks_Record 018"
            End If
            strSourceLocation = "Get_Tasks_Record 019"
            Get_Tasks_Record.ContactName = rstTempDB.Fields("Name").Value
            strSourceLocation = "Get_Tasks_Record 020"
            Get_Tasks_Record.iChecksum = rstTempDB.Fields("Checksum").Value
            strSourceLocation = "Get_Tasks_Record 021"
            Get_Tasks_Record.strChange_Check = Trim(Check_For_DBNull_String_With_Value(rstTempDB.Fields("Change_Check").Value))
            strSourceLocation = "Get_Tasks_Record 023"
        Else
            dtNow = Now()
            strSourceLocation = "Get_Tasks_Record 024"
            rstTempDB.AddNew()
            strSourceLocation = "Get_Tasks_Record 025"
            rstTempDB.Fields("ACT_Item_ID").Value = strACT_Unique_ID
            Get_Tasks_Record.ACT_UniqueID = strACT_Unique_ID
            strSourceLocation = "Get_Tasks_Record 026"
            ' The contact ID is cut to the column's defined size before storing, while the
            ' returned record keeps the full value. Example: with a defined size of 20, a
            ' 25-character ID is stored as its first 20 characters and returned whole.
            rstTempDB.Fields("ACT_Contact_ID").Value = Left(Check_For_Null_String(strContactUniqueID), rstTempDB.Fields("ACT_Contact_ID").DefinedSize)
            Get_Tasks_Record.ACT_ContactID = Check_For_Null_String(strContactUniqueID)
            strSourceLocation = "Get_Tasks_Record 027"
            rstTempDB.Fields("Outlook_EntryID").Value = strEntryID
            strSourceLocation = "Get_Tasks_Record 028"
            Get_Tasks_Record.EntryID = strEntryID
            strSourceLocation = "Get_Tasks_Record 029"
            rstTempDB.Fields("ACT_Item_Update_Date").Value = dtNow
            Get_Tasks_Record.ACT_Update_Date = dtNow
            strSourceLocation = "Get_Tasks_Record 030"
            ' The Outlook date is one day ahead of the ACT date, so the new row reads as changed
            ' on the Outlook side.
            rstTempDB.Fields("Outlook_Update_Date").Value = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED
            Get_Tasks_Record.Outlook_Update_Date = dtNow.AddDays(1) 'THIS WILL MAKE THE RECORD STAND OUT AS CHANGED
            strSourceLocation = "Get_Tasks_Record 031"
            rstTempDB.Fields("Name").Value = ""
            strSourceLocation = "Get_Tasks_Record 032"
            rstTempDB.Fields("Checksum").Value = 0
            strSourceLocation = "Get_Tasks_Record 033"
            Get_Tasks_Record.ContactName = ""
            strSourceLocation = "Get_Tasks_Record 034"
            rstTempDB.Fields("CheckedWithACT").Value = 0
            rstTempDB.Fields("Change_Check").Value = ""
            strSourceLocation = "Get_Tasks_Record 036"
            ' Update commits the new row, and the Requery after it reloads the shared tasks
            ' recordset so later searches find it.
            rstTempDB.Update()
            strSourceLocation = "Get_Tasks_Record 037"
            rstTempDB.Requery()
            strSourceLocation = "Get_Tasks_Record 038"
        End If
        rstTempDB = Nothing

        ' As in Get_Activities_Record, this last test alone decides New_Record: an empty entry ID
        ' gives True.
        If Len(strEntryID) = 0 Then
            Get_Tasks_Record.New_Record = True
        Else
            Get_Tasks_Record.New_Record = False
        End If

Exit_For_Error:
        Exit Function

Err_Handler:
        ' The log message adds both IDs passed in; the user is then flagged to stop processing and
        ' the partly filled record is returned.
        Call PCRM_Status_Handling_Module("Error at: " & strSourceLocation & " Get Tasks Record. Error: " & Err.Description & "ACTID: " & strACT_Unique_ID & ", strContactID: " & strContactUniqueID)
        Call Set_Stop_Processing_This_User(True)
        Resume Exit_For_Error

    End Function
End Module
