' Keeps the sync index tables for tasks, calendar activities and contacts in step with both sides
' of a sync. Each routine first calls Find_Record_In_Recordset on a shared module-level recordset
' (rstTasksSyncDB, rstActivitiesSyncDB or rstContactSyncDB) or on a recordset the caller passes
' in. That call leaves the cursor on the matching row or at EOF. The routine then either reports
' whether a row was found or writes fields to that current row and calls Update. Lookups go either
' by the ACT-side ID (flag False, no field name) or by the Outlook_EntryID column (flag True), and
' because the recordsets are shared, every find moves the cursor that the next reads and writes
' depend on.
Imports ADODB

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Reports whether the tasks index holds a row for this ACT ID. An empty ID returns False
    ''' without searching, and any error is logged, stops processing for the user and returns the
    ''' default False.
    ''' </summary>
    Public Function Does_Task_Exist(ByVal strACT_Unique_ID As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        If Len(strACT_Unique_ID) = 0 Then Return False

        ' strErrorLocation is moved forward before each step, so the error message names the last
        ' step that was reached.
        Dim strErrorLocation As String = "DTE-001"

        With rstTasksSyncDB

            strErrorLocation = "DTE-001-1"
            ' Positions rstTasksSyncDB on the matching row; EOF after the call means there is no
            ' match.
            Find_Record_In_Recordset(rstTasksSyncDB, strACT_Unique_ID, False, "", False)

            strErrorLocation = "DTE-002"

            If .EOF = False Then

                strErrorLocation = "DTE-003"

                Return True

            Else

                strErrorLocation = "DTE-004"

                Return False

            End If

        End With

        strErrorLocation = "DTE-005"

        Exit Function

ERROR_ROUTINE:

        ' On error the function returns its default False after the user is flagged to stop.
        PCRM_Status_Handling_Module("Error at: " & strErrorLocation & " Does Task Exist. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    ''' <summary>
    ''' Same shape as Does_Task_Exist but against the contacts index. There is no empty-ID guard, so
    ''' an empty ID is passed to the search as it is.
    ''' </summary>
    Public Function Does_Contact_Exist_In_Index(ByVal strACT_Unique_ID As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        Dim strErrorLocation As String = "DCEII-001"

        With rstContactSyncDB

            strErrorLocation = "DCEII1-1"
            Find_Record_In_Recordset(rstContactSyncDB, strACT_Unique_ID, False, "", False)

            strErrorLocation = "DCEII-002"

            If .EOF = False Then

                strErrorLocation = "DCEII-003"

                Return True

            Else

                strErrorLocation = "DCEII-004"

                Return False

            End If

        End With

        strErrorLocation = "DCEII-005"

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error at: " & strErrorLocation & " Does Contact Exist in Index. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    ''' <summary>
    ''' Looks up the tasks index by the Outlook_EntryID column instead of the ACT ID. Unlike
    ''' Does_Calendar_Exist_By_EntryID, there is no empty-ID guard here.
    ''' </summary>
    Public Function Does_Task_Exist_By_EntryID(ByVal strEntryID As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        With rstTasksSyncDB

            Find_Record_In_Recordset(rstTasksSyncDB, strEntryID, True, "Outlook_EntryID", False)

            If .EOF = False Then

                Return True

            Else

                Return False

            End If

        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error on Does_Task_Exist_By_EntryID. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    Public Function Does_Calendar_Exist_By_EntryID(ByVal strEntryID As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        ' An empty Outlook ID returns False at once rather than being searched for.
        If Len(strEntryID) = 0 Then Return False

        With rstActivitiesSyncDB
            ' Searches the Outlook_EntryID column of the shared activities recordset and leaves
            ' the cursor on the hit.
            Find_Record_In_Recordset(rstActivitiesSyncDB, strEntryID, True, "Outlook_EntryID", False)

            If .EOF = False Then

                Return True

            Else

                Return False

            End If
        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error on Does_Task_Exist_By_EntryID. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function
    ''' <summary>
    ''' Checks the activities index twice: first the billing text, looked up with the same call
    ''' shape used for ACT IDs, then the Outlook entry ID. A hit on either one returns True, and an
    ''' empty billing string skips straight to the entry ID search.
    ''' </summary>
    Public Function Does_Calendar_Exist_By_EntryID_And_BillingInformation(ByVal strEntryID As String, strBillingInformaiton As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        If strBillingInformaiton.Length > 0 Then

            With rstActivitiesSyncDB
                Find_Record_In_Recordset(rstActivitiesSyncDB, strBillingInformaiton, False, "", False)

                ' A miss here is not final; control falls through to the entry ID search below,
                ' which repositions the same recordset.
                If .EOF = False Then
                    Return True

                End If
            End With
        End If

        With rstActivitiesSyncDB
            Find_Record_In_Recordset(rstActivitiesSyncDB, strEntryID, True, "Outlook_EntryID", False)

            If .EOF = False Then

                Return True

            Else

                Return False

            End If
        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error on Does_Calendar_Exist_By_EntryID_And_BillingInformation. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    ''' <summary>
    ''' Decides whether an ACT calendar edit is newer than the one recorded in the activities index.
    ''' It returns False when calendar sync is off for the user and True when the index has no row
    ''' for the ID; otherwise it compares against ACT_Item_Update_Date.
    ''' </summary>
    Public Function Is_Modification_Date_Is_More_Recent_For_Act_Calendar_Item(ByVal iUserIndex As Integer, _
                                                                               ByVal strMyACTID As String, _
                                                                               ByVal dEditDate As Date) As Boolean

        On Error GoTo ERROR_ROUTINE

        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then Return False

        Dim strErrorLocation As String = "RMDIMR-00002"

        With rstActivitiesSyncDB
            Find_Record_In_Recordset(rstActivitiesSyncDB, strMyACTID, False, "", False)

            If .EOF = False Then

                ' The comparison is strictly greater: an edit at 10:05 against a stored 10:00
                ' gives True, while an equal 10:00 gives False. A stored value that CDate cannot
                ' convert raises an error, which ends in ERROR_ROUTINE and returns False.
                If dEditDate > CDate(.Fields("ACT_Item_Update_Date").Value) Then

                    Return True

                Else

                    Return False

                End If

            Else

                ' An ID missing from the index counts as more recent, so the caller sees True for
                ' items the index does not know.
                Return True

            End If

        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error at: " & strErrorLocation & " Is_Modification_Date_Is_More_Recent_For_Act_Calendar_Item. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    ''' <summary>
    ''' Task counterpart of the calendar check. It is gated by bolTodosActivitiesEnabled and reads
    ''' rstTasksSyncDB, with the same results for missing rows and equal dates.
    ''' </summary>
    Public Function Is_Modification_Date_Is_More_Recent_For_Act_Todo_Item(ByVal iUserIndex As Integer, _
                                                                          ByVal strMyACTID As String, _
                                                                          ByVal dEditDate As Date) As Boolean

        On Error GoTo ERROR_ROUTINE

        If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then Return False

        Dim strErrorLocation As String = "RMDIMR-00002"

        With rstTasksSyncDB
            Find_Record_In_Recordset(rstTasksSyncDB, strMyACTID, False, "", False)

            If .EOF = False Then

                If dEditDate > CDate(.Fields("ACT_Item_Update_Date").Value) Then

                    Return True

                Else

                    Return False

                End If

            Else

                Return True

            End If

        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error at: " & strErrorLocation & " Is_Modification_Date_Is_More_Recent_For_Act_Todo_Item. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Function

    End Function

    ''' <summary>
    ''' Rewrites the activities index row for an ACT ID with the current state of both sides after a
    ''' calendar item is synced. If no row matches, nothing is written and no error is raised,
    ''' because this routine never adds rows.
    ''' </summary>
    Public Sub Update_Activities_Sync_Data(ByVal ACTModificationDate As Date, _
                                          ByVal strOutlookEntryID As String, _
                                          ByVal DateOutlookModTime As Date, _
                                          ByVal ACT_Contact_ID As String, _
                                          ByVal strActivityUniqueID As String, _
                                          ByVal strRegarding As String, _
                                          ByVal strContactName As String, _
                                          ByVal iSyncData As Integer, _
                                          ByVal iWhere As Integer, _
                                          ByVal d_ACT_Create_Time As Date, _
                                          ByVal d_Outlook_Create_Time As Date, _
                                          ByVal iRecurClearedItems As Integer, _
                                          ByVal iRecurDeletedItems As Integer, _
                                          ByVal bolIsRecurring As Boolean, _
                                          ByVal strChange_Check As String, _
                                          ByVal iUserIndexID As Integer)

        On Error GoTo ERROR_ROUTINE

        Dim strErrorLocation As String = "UPACSYNCDAT-00001"

        ' An empty Outlook entry ID is only logged, tagged with iWhere so the calling site can be
        ' told apart. The update still goes ahead and stores the empty ID.
        If Len(strOutlookEntryID) = 0 Then

            PCRM_Status_Handling_Module("Non-Fatal Error: Error on Update Activities Sync Data. Outlook Entry ID is empty. Source: " & iWhere)

        End If

        strErrorLocation = "UPACSYNCDAT-00002"

        With rstActivitiesSyncDB

            ' Every field write below targets whichever row this find leaves current, so nothing
            ' may move the cursor between here and Update.
            Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityUniqueID, False, "", False)

            If .EOF <> True Then

                .Fields("ACT_Contact_ID").Value = ACT_Contact_ID

                strErrorLocation = "UPACSYNCDAT-00003"
                .Fields("ACT_Item_Update_Date").Value = ACTModificationDate

                strErrorLocation = "UPACSYNCDAT-00004"
                .Fields("Outlook_EntryID").Value = strOutlookEntryID

                strErrorLocation = "UPACSYNCDAT-00005"
                .Fields("Outlook_Update_Date").Value = DateOutlookModTime

                .Fields("ACT_Item_Create_Date").Value = d_ACT_Create_Time

                .Fields("Outlook_Item_Create_Date").Value = d_Outlook_Create_Time

                strErrorLocation = "UPACSYNCDAT-00006"
                ' The text is cut to the column's DefinedSize so the write does not fail on
                ' length. For example, with a 60-character column a 75-character subject keeps its
                ' first 60 characters. Check_For_Null_String is applied before the cut.
                .Fields("Regarding").Value = Left(Check_For_Null_String(strRegarding), .Fields("Regarding").DefinedSize)

                strErrorLocation = "UPACSYNCDAT-00007"
                ' An empty contact name leaves the stored Name as it is instead of blanking it.
                If Len(strContactName) > 0 Then
                    .Fields("Name").Value = Left(strContactName, .Fields("Name").DefinedSize)
                End If

                strErrorLocation = "UPACSYNCDAT-00008"
                .Fields("SyncCounter").Value = iSyncData

                strErrorLocation = "UPACSYNCDAT-00009"
                ' CheckSum is reset to 0 on every full rewrite of the row.
                .Fields("CheckSum").Value = 0

                .Fields("IsRecurrence").Value = bolIsRecurring

                strErrorLocation = "UPACSYNCDAT-00010"
                .Fields("RecurClearedItems").Value = iRecurClearedItems

                strErrorLocation = "UPACSYNCDAT-00011"
                .Fields("RecurDeletedItems").Value = iRecurDeletedItems

                strErrorLocation = "UPACSYNCDAT-00012"
                ' Change_Check is stored without leading or trailing spaces, so a later comparison
                ' against an untrimmed string would not match.
                .Fields("Change_Check").Value = Trim(strChange_Check)

                strErrorLocation = "UPACSYNCDAT-00013"
                .Fields("User_Record_ID").Value = iUserIndexID

                ' Update commits the row. Requery then reloads the recordset from its source, so
                ' the cursor no longer rests on this row and later callers must search again.
                .Update()
                .Requery()

            End If

        End With

        Exit Sub

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error at " & strErrorLocation & " on Update Sync Activities Data. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets only the Outlook update date and the change string on an activities row found by ACT
    ''' ID. The date arrives as a String and is converted by ADO when it is assigned to the field.
    ''' </summary>
    Public Sub Update_Activities_Outlook_Modification_and_ChangeString_Data(ByVal strActivityUniqueID As String, ByVal dOutlookModData As String, strChangeCheck As String)

        On Error GoTo ERROR_ROUTINE

        Dim strErrorLocation As String = "UPACSYNCDAT-00002"

        With rstActivitiesSyncDB

            Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityUniqueID, False, "", False)

            If .EOF <> True Then

                .Fields("Outlook_Update_Date").Value = dOutlookModData

                .Fields("Change_Check").Value = Trim(strChangeCheck)
                .Update()

                .Requery()

            End If

        End With

        Exit Sub

' Unlike the other routines, this error path only logs and does not call
' Set_Stop_Processing_This_User, so processing for the user continues after a failure here.
ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error at " & strErrorLocation & " on Update Activities Outlook Modification Data. Error: " & Err.Description)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Stores a new SyncCounter on one activities row and reports whether a row was written. The
    ''' ACT ID is tried first; if it is empty or finds nothing, the Outlook entry ID is tried, and
    ''' if neither finds a row the result is False.
    ''' </summary>
    Public Function Update_Calendar_Sync_Counter(ByVal strActivityUniqueID As String, ByVal iSyncData As Integer, _
                                              ByVal strOutlookUniqueID As String, ByVal iUserIndex As Integer) As Boolean

        Dim strErrorLocation As String = ""

        On Error GoTo ERROR_ROUTINE

        If Len(strActivityUniqueID) > 0 Then

            With rstActivitiesSyncDB
                Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityUniqueID, False, "", False)

                If .EOF = False Then

                    .Fields("SyncCounter").Value = iSyncData
                    ' No Requery follows here, so the cursor stays on the updated row.
                    .Update()

                    Update_Calendar_Sync_Counter = True

                Else

                    If strOutlookUniqueID.Length > 0 Then
                        ' had to add this in case the ACTID is no longer valid
                        Find_Record_In_Recordset(rstActivitiesSyncDB, strOutlookUniqueID, True, "Outlook_EntryID", False)

                        If .EOF = False Then

                            .Fields("SyncCounter").Value = iSyncData
                            .Update()

                            Update_Calendar_Sync_Counter = True

                        Else

                            Update_Calendar_Sync_Counter = False

                        End If
                    Else
                        Update_Calendar_Sync_Counter = False
                    End If
                End If

            End With
        Else
            ' With no ACT ID, the Outlook entry ID is the only lookup.
            With rstActivitiesSyncDB
                If strOutlookUniqueID.Length > 0 Then
                    Find_Record_In_Recordset(rstActivitiesSyncDB, strOutlookUniqueID, True, "Outlook_EntryID", False)

                    If .EOF = False Then

                        .Fields("SyncCounter").Value = iSyncData
                        .Update()

                        Update_Calendar_Sync_Counter = True

                    Else

                        Update_Calendar_Sync_Counter = False

                    End If
                Else
                    Update_Calendar_Sync_Counter = False
                End If

            End With
        End If

        Exit Function

' On error the function returns its default False after stopping the user.
ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Sync Activities Data. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Function

    End Function

    ''' <summary>
    ''' Same lookup order and results as Update_Calendar_Sync_Counter, but it works on a recordset
    ''' the caller supplies. The caller's cursor is the one that moves, and it is left on the
    ''' updated row.
    ''' </summary>
    Public Function Update_Calendar_Sync_Counter_With_Recordset(ByVal strActivityUniqueID As String, ByVal iSyncData As Integer, _
                                              ByVal strOutlookUniqueID As String, ByVal iUserIndex As Integer, ByRef rstCalRecordset As ADODB.Recordset) As Boolean

        Dim strErrorLocation As String = ""

        On Error GoTo ERROR_ROUTINE

        If Len(strActivityUniqueID) > 0 Then

            With rstCalRecordset
                ' had to add this in case the ACTID is no longer valid
                On Error GoTo ERROR_ROUTINE
                Find_Record_In_Recordset(rstCalRecordset, strActivityUniqueID, False, "", False)

                If .EOF = False Then

                    .Fields("SyncCounter").Value = iSyncData
                    .Update()

                    Update_Calendar_Sync_Counter_With_Recordset = True

                Else

                    If strOutlookUniqueID.Length > 0 Then
                        Find_Record_In_Recordset(rstCalRecordset, strOutlookUniqueID, True, "Outlook_EntryID", False)

                        If .EOF = False Then

                            .Fields("SyncCounter").Value = iSyncData
                            .Update()

                            Update_Calendar_Sync_Counter_With_Recordset = True
                        Else

                            Update_Calendar_Sync_Counter_With_Recordset = False

                        End If
                    Else
                        Update_Calendar_Sync_Counter_With_Recordset = False
                    End If

                End If
            End With
        Else
            With rstCalRecordset
                If strOutlookUniqueID.Length > 0 Then
                    Find_Record_In_Recordset(rstCalRecordset, strOutlookUniqueID, True, "Outlook_EntryID", False)

                    If .EOF = False Then

                        .Fields("SyncCounter").Value = iSyncData
                        .Update()

                        Update_Calendar_Sync_Counter_With_Recordset = True
                    Else

                        Update_Calendar_Sync_Counter_With_Recordset = False

                    End If
                Else
                    Update_Calendar_Sync_Counter_With_Recordset = False
                End If
            End With
        End If

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Sync Activities Data with Recordset. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Function

    End Function

    ''' <summary>
    ''' Writes SyncCounter only through the ACT ID lookup on the supplied recordset. The result is
    ''' True only when that row was found and updated; an empty or unknown ID leaves the default
    ''' False, with no Outlook entry ID fallback.
    ''' </summary>
    Public Function Update_Calendar_Sync_Counter_Using_Only_ACTID(ByVal strActivityUniqueID As String, ByVal iSyncData As Integer, _
                                             ByVal strOutlookUniqueID As String, ByVal iUserIndex As Integer, ByRef rstCalRecordset As ADODB.Recordset) As Boolean

        Dim strErrorLocation As String = ""

        On Error GoTo ERROR_ROUTINE

        If Len(strActivityUniqueID) > 0 Then

            With rstCalRecordset

                Find_Record_In_Recordset(rstCalRecordset, strActivityUniqueID, False, "", False)

                If .EOF = False Then

                    .Fields("SyncCounter").Value = iSyncData
                    .Update()

                    Update_Calendar_Sync_Counter_Using_Only_ACTID = True

                End If

            End With
        End If

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Update_Calendar_Sync_Counter_Using_Only_ACTID. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Function

    End Function

    ''' <summary>
    ''' Records a new Outlook entry ID on an activities row and stamps one time into both
    ''' Outlook_Update_Date and Outlook_Item_Create_Date, so after this call the two dates are
    ''' equal.
    ''' </summary>
    Public Sub Update_Calendar_Outlook_Modification_Time_And_EntryID(ByVal strActivityUniqueID As String, _
                                                                    ByVal strOutlookEntryID As String, ByVal dModificationTime As Date)

        On Error GoTo ERROR_ROUTINE

        With rstActivitiesSyncDB

            Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityUniqueID, False, "", False)

            If .EOF <> True Then

                .Fields("Outlook_EntryID").Value = strOutlookEntryID

                .Fields("Outlook_Update_Date").Value = dModificationTime

                .Fields("Outlook_Item_Create_Date").Value = dModificationTime

                .Update()
                .Requery()

            End If

        End With

        Exit Sub

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Sync Activities Data. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets only ACT_Item_Update_Date, the value that
    ''' Is_Modification_Date_Is_More_Recent_For_Act_Calendar_Item compares against. An unknown ACT
    ''' ID changes nothing.
    ''' </summary>
    Public Sub Update_Calendar_ACT_Modification_Time(ByVal strActivityUniqueID As String, ByVal dModificationTime As Date)

        On Error GoTo ERROR_ROUTINE

        With rstActivitiesSyncDB

            Find_Record_In_Recordset(rstActivitiesSyncDB, strActivityUniqueID, False, "", False)

            If .EOF <> True Then

                .Fields("ACT_Item_Update_Date").Value = dModificationTime
                .Update()
                .Requery()

            End If

        End With

        Exit Sub

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error on Update_Calendar_ACT_Modification_Time. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Task counterpart of Update_Activities_Sync_Data: it rewrites the tasks index row for an ACT
    ''' ID and writes nothing when no row matches. It has no recurrence or change-string fields.
    ''' </summary>
    Public Sub Update_Tasks_Sync_Data(ByVal ACTModificationDate As Date, _
                                       ByVal strOutlookEntryID As String, _
                                       ByVal DateOutlookModTime As Date, _
                                       ByVal ACT_Contact_ID As String, _
                                       ByVal strActivityUniqueID As String, _
                                       ByVal strRegarding As String, _
                                       ByVal strContactName As String, _
                                       ByVal iSyncData As Integer, _
                                       ByVal iWhereFrom As Integer, _
                                       ByRef OutlookTaskRecord As Object, _
                                       ByVal D_ACT_Create_Date As Date, _
                                       ByVal D_Outlook_Create_Date As Date, _
                                       ByVal iUserIndexID As Integer)

        On Error GoTo ERROR_ROUTINE

        ' The length test is made on the String itself, so a Nothing entry ID raises an error here
        ' and goes to ERROR_ROUTINE rather than being logged as empty.
        If strOutlookEntryID.Length = 0 Then

            PCRM_Status_Handling_Module("Non-Fatal Error: Error on Update Tasks Sync Data. Outlook Entry ID is empty. Source: " & iWhereFrom)

        End If

        Dim strErrorLocation As String

        Dim ADOBILL_RST As New ADODB.Recordset

        With rstTasksSyncDB

            Find_Record_In_Recordset(rstTasksSyncDB, strActivityUniqueID, False, "", False)

            If .EOF <> True Then

                .Fields("ACT_Contact_ID").Value = ACT_Contact_ID

                strErrorLocation = "UTSD: 0001"
                .Fields("ACT_Item_Update_Date").Value = ACTModificationDate

                strErrorLocation = "UTSD: 0002"
                .Fields("Outlook_EntryID").Value = strOutlookEntryID

                strErrorLocation = "UTSD: 0003"
                .Fields("Outlook_Update_Date").Value = DateOutlookModTime

                strErrorLocation = "UTSD: 0004"
                ' The subject is cut to the column's defined size after null handling, as in the
                ' activities routine.
                .Fields("Regarding").Value = Left(Check_For_Null_String(strRegarding), .Fields("Regarding").DefinedSize)

                strErrorLocation = "UTSD: 0005"
                If Len(strContactName) > 0 Then
                    .Fields("Name").Value = Left(strContactName, .Fields("Name").DefinedSize)
                End If

                strErrorLocation = "UTSD: 0006"
                .Fields("ACT_Item_Create_Date").Value = D_ACT_Create_Date

                strErrorLocation = "UTSD 43210G-1"

                .Fields("Outlook_Item_Create_Date").Value = D_Outlook_Create_Date

                strErrorLocation = "UTSD 43210G"
                .Fields("SyncCounter").Value = iSyncData

                strErrorLocation = "UTSD: 0007"
                .Fields("CheckSum").Value = 0

                .Fields("User_Record_ID").Value = iUserIndexID

                ' Update commits the row; the Requery after it reloads the recordset and moves the
                ' cursor off this row.
                .Update()

                strErrorLocation = "UTSD: 0009"
                .Requery()

            End If

        End With

        strErrorLocation = "UTSD: 0010"

        Exit Sub

ERROR_ROUTINE:

        ' The message carries the input values, so a failed write can be traced to the item that
        ' caused it.
        PCRM_Status_Handling_Module("Error at: " & strErrorLocation & ", update Sync Tasks Data. Error: " & Err.Description & _
                                    "ACTModificationDate: " & ACTModificationDate & ", strOutlookEntryID: " & strOutlookEntryID & _
                                    ", DateoutlookModTime: " & DateOutlookModTime & ", strRegarding: " & strRegarding & _
                                    ", strContactName: " & strContactName & ", iSyncData: " & iSyncData)


        Set_Stop_Processing_This_User(True)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets SyncCounter on a tasks row, trying the ACT ID first and then the Outlook entry ID when
    ''' the ACT ID finds nothing. It returns True only if a row was written.
    ''' </summary>
    Public Function Update_Tasks_Sync_Counter(ByVal strActivityUniqueID As String, ByVal iSyncData As Integer, _
                                          ByVal strOutlookUniqueID As String) As Boolean

        On Error GoTo ERROR_ROUTINE

        With rstTasksSyncDB

            Find_Record_In_Recordset(rstTasksSyncDB, strActivityUniqueID, False, "", False)

            If .EOF = False Then

                .Fields("SyncCounter").Value = iSyncData
                .Update()
                ' Only this ACT ID path calls Requery; the entry ID path below leaves the cursor
                ' on the updated row.
                .Requery()

                Update_Tasks_Sync_Counter = True

            Else

                If strOutlookUniqueID.Length > 0 Then
                    ' had to add this in case the ACTID is no longer valid
                    Find_Record_In_Recordset(rstTasksSyncDB, strOutlookUniqueID, True, "Outlook_EntryID", False)

                    If .EOF = False Then

                        .Fields("SyncCounter").Value = iSyncData
                        .Update()

                        Update_Tasks_Sync_Counter = True

                    Else

                        Update_Tasks_Sync_Counter = False

                    End If
                Else
                    Update_Tasks_Sync_Counter = False
                End If

            End If

        End With

        Exit Function

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Sync Tasks Counter. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Function

    End Function

    ''' <summary>
    ''' Writes SyncCounter and Outlook_Update_Date together on a tasks row found by ACT ID. An
    ''' unknown ID writes nothing, and no result is returned to say so.
    ''' </summary>
    Public Sub Update_Tasks_Sync_Counter_And_Modification_Time(ByVal strActivityUniqueID As String, ByVal iSyncData As Integer, _
                                       ByVal dModificationTime As Date)

        On Error GoTo ERROR_ROUTINE

        With rstTasksSyncDB

            Find_Record_In_Recordset(rstTasksSyncDB, strActivityUniqueID, False, "", False)

            If .EOF = False Then

                .Fields("SyncCounter").Value = iSyncData
                .Fields("Outlook_Update_Date").Value = dModificationTime

                .Update()
                .Requery()

            End If

        End With

        Exit Sub

ERROR_ROUTINE:

        PCRM_Status_Handling_Module("Error update Sync Tasks Counter. Error: " & Err.Description)

        Set_Stop_Processing_This_User(True)

        Exit Sub

    End Sub

End Module
