' Mounts a user's contacts, calendar and tasks folders through the shared Redemption session
' RDOSession, using the entry and store IDs kept in User_Database_Settings(iUserIndex). The
' mounted folders go into the module-level variables RDOContactFolder, RDOAppointmentsFolder and
' RDOTaskFolder, so a later call for another user replaces them. A set of small helpers turns
' DBNull or Nothing values into "", False or 0. The remaining routines read and write the shared
' recordset rstContactSyncDB, the contact index, which links a contact ID to an entry ID, dates, a
' sync counter and a change-check string. Each lookup calls Find_Record_In_Recordset and then
' treats an EOF cursor as "not found", and most write failures call
' Set_Stop_Processing_This_User(True).
Option Strict Off
Option Explicit On

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Busy-waits by polling the clock and calling DoEvents on every pass, so queued window
    ''' messages keep being handled while the thread spins. It does not sleep. With iseconds of zero
    ''' or less, the target time is not in the future and the loop exits on its first check.
    ''' iseconds is never changed despite being ByRef.
    ''' </summary>
    Public Sub pause_time(ByRef iseconds As Integer)

        Dim iPauseTime As Date = DateAdd(DateInterval.Second, iseconds, DateTime.Now())
        Do Until DateDiff(DateInterval.Second, DateTime.Now(), iPauseTime) <= 0
            Application.DoEvents()
        Loop

    End Sub

    ''' <summary>
    ''' Returns True only when RDOContactFolder holds a folder and its count property was read
    ''' without error. It also sets the module flag bolEmptyContactFolder for later code to test.
    ''' </summary>
    Public Function Mount_Outlook_Contact_Folder(ByVal iUserIndex As Integer) As Boolean

        On Error GoTo contact_folder_error_handler
        Mount_Outlook_Contact_Folder = False

        If Len(User_Database_Settings(iUserIndex).strContactFolderEntryID) = 0 Then
            'Being careful - if the registry setting is unset then get out of here but don't end processing - user might not want this part of the sync.
            Exit Function
        End If
        Dim strFunctionTag As String = "MOC1000"

        ' With the global resume-next switch on, a failing GetFolderFromID does not jump to the
        ' handler. Execution falls into the Nothing check below, and Err.Description is still
        ' available for the log line.
        If bolOnErrorResumeNext Then On Error Resume Next
        'Must get folder whether new or loading existing database
        If DB_Level.iDB_Contacts_ACT_To_Outlook Then PCRM_Status_Handling_Module("Mount Outlook Contact Folder: EntryID: " + User_Database_Settings(iUserIndex).strContactFolderEntryID)
        ' Both IDs come from the user's settings. An entry ID without its matching store ID may
        ' not resolve.
        RDOContactFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).strContactFolderEntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID)

        If RDOContactFolder Is Nothing Then
            PCRM_Status_Handling_Module("Error on GetFolderID in Mount Outlook Contact Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & ", EntryID: " & User_Database_Settings(iUserIndex).strContactFolderEntryID & ", StoreID: " + User_Database_Settings(iUserIndex).strContactFolderStoreID + "Err: " + Err.Description)
            ' Clears the error here so that any description logged after the default-folder
            ' attempt belongs to that attempt alone.
            Err.Clear()

            ' When the folder cannot be opened and the user has autodiscover enabled, the
            ' session's default contacts folder is used instead. Otherwise the function returns
            ' False at once.
            If User_Database_Settings(iUserIndex).bolAutoDiscoverEnabledForDefaults = True Then
                PCRM_Status_Handling_Module("Autodiscover Enabled for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Attempting default Contact Folder")
                RDOContactFolder = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderContacts)

                If RDOContactFolder Is Nothing Then
                    'Still could not open folder
                    PCRM_Status_Handling_Module("Error on GetDefaultFolder for Contacts in Mount Outlook Contact Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " + Err.Description)
                    Mount_Outlook_Contact_Folder = False
                    Exit Function
                End If
            Else
                Mount_Outlook_Contact_Folder = False
                Exit Function
            End If
        End If

        ' Re-arms the handler regardless of the resume-next switch, so a failure reading the count
        ' below goes to contact_folder_error_handler and the function returns False.
        On Error GoTo contact_folder_error_handler
        ' Reads a property of the folder by a numeric tag through late binding. The result is an
        ' Object, and the status line logs it as the folder's item count.
        Dim lCount As Object = RDOContactFolder(906100739L)
        If DB_Level.iDB_Contacts_ACT_To_Outlook Then PCRM_Status_Handling_Module("Mount Outlook Contact Folder: Item Count in folder: " & lCount)
        strFunctionTag = "MOC1003"
        ' A non-numeric result counts as "not empty". For example, 0 sets bolEmptyContactFolder
        ' True, while 12 or a non-numeric value sets it False.
        If IsNumeric(lCount) Then
            If lCount = 0 Then
                bolEmptyContactFolder = True
            Else
                bolEmptyContactFolder = False
            End If
        Else
            bolEmptyContactFolder = False
        End If
        strFunctionTag = "MOC1002"

        strFunctionTag = "MOC1004"
        Mount_Outlook_Contact_Folder = True
contact_folder_display_exit:
        Exit Function

' strFunctionTag holds the tag of the last step reached, so the log shows how far the mount got
' before failing. The Resume then leaves through the exit label with False.
contact_folder_error_handler:
        PCRM_Status_Handling_Module("Error at" & strFunctionTag & " on Contact Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " + Err.Description & "EntryID = " + User_Database_Settings(iUserIndex).strContactFolderEntryID + ", StoreID = " + User_Database_Settings(iUserIndex).strContactFolderStoreID)
        Mount_Outlook_Contact_Folder = False
        Resume contact_folder_display_exit

    End Function

    ''' <summary>
    ''' Reads the same property from the shared RDOContactFolder, so a mount must have run first.
    ''' Any error, including a folder that is Nothing, returns 0, so 0 does not tell an empty folder
    ''' apart from a failed read. Under Option Strict Off the Object result is converted implicitly
    ''' to Integer on return.
    ''' </summary>
    Public Function Get_Outlook_Contact_Folder_Item_Count() As Integer
        On Error Resume Next
        Dim lCount As Object = RDOContactFolder(906100739L)
        If Err.Number <> 0 Then
            Err.Clear()
            Return 0
        Else
            Return lCount
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as the contacts mount, but records emptiness in the per-user field
    ''' bolCalendarFolderEmpty rather than in a module flag. An empty entry ID returns False without
    ''' logging.
    ''' </summary>
    Public Function Mount_Outlook_Calendar_Folder(ByVal iUserIndex As Integer) As Boolean
        Dim strEntryID As String = User_Database_Settings(iUserIndex).strMeetingsCallsFolderEntryID

        If Len(strEntryID) = 0 Then
            Return False
        End If

        Dim strStoreID As String = User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID
        Dim strFunctionTag As String = "CT1008"

        If bolOnErrorResumeNext Then On Error Resume Next

        RDOAppointmentsFolder = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        If RDOAppointmentsFolder Is Nothing Then
            PCRM_Status_Handling_Module("Failed Mounting Calendar Folder for  User: " & User_Database_Settings(iUserIndex).strACTUsername & ", EntryID: " & strEntryID & ", StoreID: " & strStoreID & "Error: " & Err.Description)
            ' Falls back to the session's default calendar only for users with autodiscover
            ' enabled.
            If User_Database_Settings(iUserIndex).bolAutoDiscoverEnabledForDefaults = True Then
                PCRM_Status_Handling_Module("Autodiscover Enabled for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Attempting default Calendar Folder")
                RDOAppointmentsFolder = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
                If RDOAppointmentsFolder Is Nothing Then
                    'Still could not open folder
                    PCRM_Status_Handling_Module("Error on GetDefaultFolder for Calendar in Mount Outlook Calenda Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " + Err.Description)
                    Err.Clear()
                    Mount_Outlook_Calendar_Folder = False
                    Exit Function
                End If
                ' The empty-folder check below runs only for a folder opened by ID. After this
                ' fallback, bolCalendarFolderEmpty keeps whatever value it had before.
                Mount_Outlook_Calendar_Folder = True
            Else
                Err.Clear()
                Mount_Outlook_Calendar_Folder = False
                Exit Function
            End If
        Else
            'Trap for empty calendar folder
            If RDOAppointmentsFolder.Items.Count = 0 Then
                ' Set from Items.Count. A folder with no items marks the user's calendar as empty,
                ' and one or more items clears the mark.
                User_Database_Settings(iUserIndex).bolCalendarFolderEmpty = True
            Else
                User_Database_Settings(iUserIndex).bolCalendarFolderEmpty = False
            End If
            Mount_Outlook_Calendar_Folder = True
        End If
        strFunctionTag = "CT1009-4"
calendar_folder_display_exit:
        Exit Function

calendar_folder_error_handler:
        Mount_Outlook_Calendar_Folder = False
        Resume calendar_folder_display_exit

    End Function

    ''' <summary>
    ''' Mounts RDOTaskFolder with the same ID-then-default logic as the calendar and sets no
    ''' emptiness flag. True means a task folder is mounted, either by ID or from the default.
    ''' </summary>
    Public Function Mount_Outlook_Task_Folder(ByVal iUserIndex As Integer) As Boolean
        Dim strFunctionTag As String = "CS1005 - Incorrect Task Folder (reset the folder using the pick folder button)"

        Dim strEntryID As String = User_Database_Settings(iUserIndex).strTasksFolderEntryID

        If Len(strEntryID) = 0 Then
            Mount_Outlook_Task_Folder = False
            Exit Function
        End If
        Dim strStoreID As String = User_Database_Settings(iUserIndex).strTasksFolderStoreID

        strFunctionTag = "CT1006"

        If bolOnErrorResumeNext Then On Error Resume Next

        RDOTaskFolder = RDOSession.GetFolderFromID(strEntryID, strStoreID)
        ' Err.Description is logged here only if the resume-next switch suppressed an exception.
        ' Otherwise the failure would not reach this line.
        If RDOTaskFolder Is Nothing Then
            PCRM_Status_Handling_Module("Failed Mounting Task Folder for : " & User_Database_Settings(iUserIndex).strACTUsername & ", EntryID: " & strEntryID & ", StoreID: " & strStoreID & ", Error: " & Err.Description)
            If User_Database_Settings(iUserIndex).bolAutoDiscoverEnabledForDefaults = True Then
                PCRM_Status_Handling_Module("Autodiscover Enabled for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Attempting default Tasks Folder")
                RDOTaskFolder = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderTasks)
                If RDOTaskFolder Is Nothing Then
                    'Still could not open folder
                    PCRM_Status_Handling_Module("Error on GetDefaultFolder for Tasks in Mount Outlook Tasks Folder for User: " & User_Database_Settings(iUserIndex).strACTUsername & "Err: " + Err.Description)
                    Mount_Outlook_Task_Folder = False
                    Exit Function
                End If
            Else
                Err.Clear()
                Mount_Outlook_Task_Folder = False
                Exit Function
            End If
        End If
        strFunctionTag = "CT1007"

        Mount_Outlook_Task_Folder = True
task_folder_display_exit:
        Exit Function

task_folder_error_handler:
        Mount_Outlook_Task_Folder = False
        Resume task_folder_display_exit
    End Function

    ''' <summary>
    ''' Turns a DBNull field into "". Any other value is converted to String implicitly under Option
    ''' Strict Off, so a numeric 42 returns "42". The Field argument itself must not be Nothing.
    ''' </summary>
    Public Function Check_For_Null(ByVal DatabaseField As ADODB.Field) As String
        'Only returns strings
        If IsDBNull(DatabaseField.Value) Then
            Check_For_Null = ""
        Else
            Check_For_Null = DatabaseField.Value
        End If
    End Function

    ''' <summary>
    ''' DBNull becomes False. Other values go through implicit Boolean conversion, so 0 gives False,
    ''' a nonzero number gives True, and text such as "abc" throws InvalidCastException back to the
    ''' caller.
    ''' </summary>
    Public Function Check_For_DBNull_Boolean(ByVal DatabaseField As ADODB.Field) As Boolean
        If IsDBNull(DatabaseField.Value) Then
            Check_For_DBNull_Boolean = False   'assign default value
        Else
            Check_For_DBNull_Boolean = DatabaseField.Value
        End If

    End Function

    ''' <summary>
    ''' Takes the raw value rather than the Field. Both DBNull and Nothing give False, and anything
    ''' else is converted as in Check_For_DBNull_Boolean.
    ''' </summary>
    Public Function Check_For_DBNull_Boolean_N0_Value(ByVal DatabaseField As Object) As Boolean
        'Does not have .value passed to it
        If IsDBNull(DatabaseField) Then
            Check_For_DBNull_Boolean_N0_Value = False   'assign default value
        ElseIf DatabaseField Is Nothing Then
            Check_For_DBNull_Boolean_N0_Value = False
        Else
            Check_For_DBNull_Boolean_N0_Value = DatabaseField
        End If
    End Function

    ''' <summary>
    ''' Turns Nothing into "" and returns any other string unchanged, so callers can safely call
    ''' string functions on the result.
    ''' </summary>
    Public Function Check_For_Null_String(ByRef strStringToTest As String) As String
        'Only returns strings
        If strStringToTest Is Nothing Then
            Check_For_Null_String = ""
        Else
            Check_For_Null_String = strStringToTest.ToString
        End If
    End Function
    ''' <summary>
    ''' Accepts any object. Nothing, or an object whose ToString throws, both give "".
    ''' </summary>
    Public Function Check_For_Null_String_Using_ToString(ByRef strStringToTest As Object) As String
        'Only returns strings
        If strStringToTest Is Nothing Then
            Check_For_Null_String_Using_ToString = ""
        Else
            Try
                Check_For_Null_String_Using_ToString = strStringToTest.ToString
            Catch ex As Exception
                Check_For_Null_String_Using_ToString = ""
            End Try
        End If
    End Function

    ''' <summary>
    ''' Expects an object with a late-bound value member, such as an ADODB field. OrElse stops
    ''' before .value is read when the argument is Nothing, which yields "".
    ''' </summary>
    Public Function Check_For_DBNull_String_No_Value(ByRef strStringToTest As Object) As String
        'Only returns strings
        If strStringToTest Is Nothing OrElse IsDBNull(strStringToTest.value) Then
            Check_For_DBNull_String_No_Value = ""
        Else
            Check_For_DBNull_String_No_Value = strStringToTest.value.ToString
        End If
    End Function

    ''' <summary>
    ''' Takes the raw value. Nothing or DBNull gives "", and anything else gives its ToString text.
    ''' </summary>
    Public Function Check_For_DBNull_String_With_Value(ByRef strStringToTest As Object) As String
        'Only returns strings
        If strStringToTest Is Nothing Or IsDBNull(strStringToTest) Then
            Check_For_DBNull_String_With_Value = ""
        Else
            Check_For_DBNull_String_With_Value = strStringToTest.ToString
        End If
    End Function


    ''' <summary>
    ''' Reads .value late-bound and converts it implicitly to Integer. Any error, including a
    ''' Nothing argument or a value out of Integer range, is caught by error_handler and returns 0,
    ''' as DBNull does.
    ''' </summary>
    Public Function Check_For_DBNull_Number_No_Value(ByRef strNumberToTest As Object) As Integer
        'Only returns integers
        On Error GoTo error_handler
        If strNumberToTest Is Nothing Or IsDBNull(strNumberToTest.value) Then
            Check_For_DBNull_Number_No_Value = 0
        Else
            Check_For_DBNull_Number_No_Value = strNumberToTest.value
        End If
Exit_Function:
        Exit Function
error_handler:
        Err.Clear()
        Check_For_DBNull_Number_No_Value = 0
        Resume Exit_Function

    End Function

    ''' <summary>
    ''' Replaces double quotes with ":::D:::" and single quotes with ":::Q:::". For example, ab'c"d
    ''' becomes ab:::Q:::c:::D:::d. Unique_ID_Reverse_Fixer undoes this, and the round trip is exact
    ''' unless the input already contains those marker strings.
    ''' </summary>
    Public Function Unique_ID_Fixer(ByVal strUniqueID As String) As String
        Dim strTemp As String = Replace(strUniqueID, """", ":::D:::")
        strTemp = Replace(strTemp, "'", ":::Q:::")
        Unique_ID_Fixer = strTemp
    End Function
    Public Function Unique_ID_Reverse_Fixer(ByVal strUniqueID As String) As String
        Dim strTemp As String = Replace(strUniqueID, ":::D:::", """")
        strTemp = Replace(strTemp, ":::Q:::", "'")
        Unique_ID_Reverse_Fixer = strTemp
    End Function
    ''' <summary>
    ''' DBNull becomes 0. CInt rounds fractional values to the nearest even integer, so 2.5 becomes
    ''' 2. A value outside Integer range throws back to the caller.
    ''' </summary>
    Public Function iDBInteger(ByVal IntegerValue As ADODB.Field) As Integer

        If IsDBNull(IntegerValue.Value) Then
            iDBInteger = 0
        Else
            iDBInteger = CInt(IntegerValue.Value)
        End If
    End Function

    ''' <summary>
    ''' Looks in the contact index first by strBillingInformation, using the same argument pattern
    ''' as contact-ID lookups, and then by Outlook_EntryID. The first hit returns True, and an empty
    ''' billing value skips straight to the entry-ID search.
    ''' </summary>
    Public Function Does_Outlook_Contact_Exist(ByVal Outlook_EntryID As String, ByVal strBillingInformation As String, ByVal iUserIndex As Integer) As Boolean
        On Error GoTo error_handler
        Does_Outlook_Contact_Exist = False
        If strBillingInformation.Length = 0 Then GoTo check_entry_id
        Dim iAttempt As Integer = 0
' Control returns here from error_handler. iAttempt counts attempts so that repeated failures stop
' after ten.
Retry:
        iAttempt = iAttempt + 1
        Dim rst_Contacts_Sync As ADODB.Recordset
        If Len(strBillingInformation) > 0 Then

            rst_Contacts_Sync = rstContactSyncDB
            If rst_Contacts_Sync.RecordCount > 0 Then
                ' Moves the cursor back to the first record before searching by billing
                ' information.
                If Not rst_Contacts_Sync.BOF Then
                    rst_Contacts_Sync.MoveFirst()
                End If
                Find_Record_In_Recordset(rstContactSyncDB, strBillingInformation, False, "", False)

                If Not rst_Contacts_Sync.EOF Then
                    Does_Outlook_Contact_Exist = True
                    GoTo exit_function
                Else
                    Does_Outlook_Contact_Exist = False
                End If
            Else
                Does_Outlook_Contact_Exist = False
            End If
            rst_Contacts_Sync = Nothing
        End If

check_entry_id:
        ' An empty index (RecordCount 0) returns False without searching.
        rst_Contacts_Sync = rstContactSyncDB
        If rst_Contacts_Sync.RecordCount > 0 Then
            Find_Record_In_Recordset(rstContactSyncDB, Outlook_EntryID, True, "Outlook_EntryID", False)
            If Not rst_Contacts_Sync.EOF Then
                Does_Outlook_Contact_Exist = True
                GoTo exit_function
            Else
                Does_Outlook_Contact_Exist = False
            End If
        Else
            Does_Outlook_Contact_Exist = False
        End If
        rst_Contacts_Sync = Nothing

exit_function:
        Exit Function

error_handler:
        ' On an error the contact index is closed and reopened from the user's configured index
        ' setting, then the whole lookup is retried. Once the attempt count reaches ten, the
        ' function returns False and flags the user to stop processing.
        If iAttempt < 10 Then
            Err.Clear()
            Close_Contact_Index()
            Open_Contact_Index(CInt(User_Database_Settings(iUserIndex).strContacts_Index_Database))
            GoTo Retry
        End If
        Does_Outlook_Contact_Exist = False
        Set_Stop_Processing_This_User(True)
        'Leaving Does_Outlook_Contact_Exist()
        Resume exit_function

    End Function

    ''' <summary>
    ''' Searches by entry ID only, with a single attempt. Any error returns False without reopening
    ''' the index or stopping the user.
    ''' </summary>
    Public Function Does_Contact_Exist_By_EntryID(ByVal Outlook_EntryID As String) As Boolean
        On Error GoTo error_handler
        Does_Contact_Exist_By_EntryID = False

        Dim iAttempt As Integer = 0

        Dim rst_Contacts_Sync As ADODB.Recordset = rstContactSyncDB
        If rst_Contacts_Sync.RecordCount > 0 Then
            Find_Record_In_Recordset(rstContactSyncDB, Outlook_EntryID, True, "Outlook_EntryID", False)
            If Not rst_Contacts_Sync.EOF Then
                Does_Contact_Exist_By_EntryID = True
                Exit Function
            Else
                Does_Contact_Exist_By_EntryID = False
            End If
        Else
            Does_Contact_Exist_By_EntryID = False
        End If
        rst_Contacts_Sync = Nothing
exit_function:
        Exit Function
error_handler:
        Does_Contact_Exist_By_EntryID = False
        Resume exit_function

    End Function



    ''' <summary>
    ''' Logs off and releases ACTFM only when it is set, so repeated calls after the first do
    ''' nothing.
    ''' </summary>
    Public Sub Close_And_Clear_ACT_Database_Object()
        'Safe to call
        If ACTFM Is Nothing = False Then
            ACTFM.LogOff()
            ACTFM = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Inserts or updates the index row keyed by ACT_Contact_ID. If no row is found, AddNew starts
    ''' a new one, and the assignments below fill either that new row or the existing one.
    ''' </summary>
    Public Sub Update_Contacts_Sync_Data(ByVal ACTModificationDate As Date, ByVal strOutlookEntryID As String, ByVal DateOutlookModTime As Date, ByVal ACT_Contact_ID As String, ByVal ACT_Contact_Name As String, ByVal iSyncCounter As Integer, ByVal bolIncludeInSync As Boolean, ByRef OutlookContactRecord As Object, ByVal d_ACT_Create_Date As Date, ByVal d_Outlook_Create_Date As Date, ByVal strChanged_Check As String)
        On Error GoTo error_handler
        Dim strFunctionTag As String = "43210A"
        Find_Record_In_Recordset(rstContactSyncDB, ACT_Contact_ID, False, "", False)

        If rstContactSyncDB.EOF = True Then
            rstContactSyncDB.AddNew()

        End If
        strFunctionTag = "43210C"

        rstContactSyncDB.Fields.Item("ACT_Item_Update_Date").Value = ACTModificationDate
        strFunctionTag = "43210D"
        rstContactSyncDB.Fields.Item("ACT_Contact_ID").Value = ACT_Contact_ID
        strFunctionTag = "43210D1"
        ' ACT_Item_ID is written with the same contact ID as ACT_Contact_ID.
        rstContactSyncDB.Fields.Item("ACT_Item_ID").Value = ACT_Contact_ID
        strFunctionTag = "43210E"
        rstContactSyncDB.Fields.Item("Outlook_EntryID").Value = strOutlookEntryID

        strFunctionTag = "43210E-1"
        rstContactSyncDB.Fields.Item("ACT_Item_Create_Date").Value = d_ACT_Create_Date

        strFunctionTag = "43210G-1"
        rstContactSyncDB.Fields.Item("Outlook_Item_Create_Date").Value = d_Outlook_Create_Date

        strFunctionTag = "43210G"
        rstContactSyncDB.Fields.Item("Outlook_Update_Date").Value = DateOutlookModTime
        strFunctionTag = "43210H"
        ' Cuts the name to the column's DefinedSize. For example, a 60-character name in a
        ' 50-character column keeps its first 50 characters.
        rstContactSyncDB.Fields.Item("Name").Value = Left(Check_For_Null_String(ACT_Contact_Name), rstContactSyncDB.Fields.Item("Name").DefinedSize)
        strFunctionTag = "43210H-1"

        rstContactSyncDB.Fields.Item("SyncCounter").Value = iSyncCounter

        strFunctionTag = "43210H-2"
        rstContactSyncDB.Fields.Item("InSyncScope").Value = bolIncludeInSync
        ' Change_Check is stored trimmed, so comparisons against it must trim too.
        rstContactSyncDB.Fields.Item("Change_Check").Value = Trim(strChanged_Check)
        rstContactSyncDB.Update()

        ' Requery re-runs the recordset's query after the save, so later lookups work on refreshed
        ' rows that include any row just added.
        rstContactSyncDB.Requery()

EndSub:
        Exit Sub
error_handler:
        ' Logs the failing step tag with the values being written, then flags the user to stop
        ' processing.
        PCRM_Status_Handling_Module("Error" & strFunctionTag & " update Sync Data. Error: " + Err.Description + vbNewLine + "ACT_Item_Update_Date: " & ACTModificationDate & vbNewLine + "ACT_Contact_ID: " & ACT_Contact_ID + vbNewLine + "ACT_Contact_ID Fixed: " & ACT_Contact_ID + vbNewLine + "Outlook Entry ID: " + strOutlookEntryID + vbNewLine + "Outlook Update Date: " + CStr(DateOutlookModTime) + vbNewLine + "ACT_Contact_Name: " + Check_For_Null_String(ACT_Contact_Name))
        Err.Clear()

        Set_Stop_Processing_This_User(True)
        GoTo EndSub

    End Sub

    ''' <summary>
    ''' Updates only SyncCounter. It tries the contact ID first and falls back to the entry ID when
    ''' the contact ID is blank or not found. It returns False when neither key matches or both are
    ''' empty.
    ''' </summary>
    Public Function Update_Contacts_Sync_Counter(ByVal ACT_Contact_ID As String, ByVal iSyncCounter As Integer, ByVal strOutlookUniqueID As String) As Boolean
        On Error GoTo error_handler
        Dim strFunctionTag As String = "43210A"

        If Len(ACT_Contact_ID) > 0 Then
            Find_Record_In_Recordset(rstContactSyncDB, ACT_Contact_ID, False, "", False)

            If rstContactSyncDB.EOF = False Then
                rstContactSyncDB.Fields.Item("SyncCounter").Value = iSyncCounter
                rstContactSyncDB.Update()
                Update_Contacts_Sync_Counter = True
            Else
                'try to find item via Outlook entry id
                If strOutlookUniqueID.Length > 0 Then

                    Find_Record_In_Recordset(rstContactSyncDB, strOutlookUniqueID, True, "Outlook_EntryID", False)
                    If Not rstContactSyncDB.EOF Then
                        rstContactSyncDB.Fields.Item("SyncCounter").Value = iSyncCounter
                        rstContactSyncDB.Update()
                        Return True
                    End If

                    Return False
                Else
                    Return False
                End If
            End If
        Else
            'ACT Contact ID was blank
            If strOutlookUniqueID.Length > 0 Then
                Find_Record_In_Recordset(rstContactSyncDB, strOutlookUniqueID, True, "Outlook_EntryID", False)

                If Not rstContactSyncDB.EOF Then
                    rstContactSyncDB.Fields.Item("SyncCounter").Value = iSyncCounter
                    rstContactSyncDB.Update()
                    Return True
                End If
                Return False
            Else
                Return False
            End If
        End If
EndSub:
        Exit Function
error_handler:
        ' On any error, such as strOutlookUniqueID being Nothing when .Length is read, the user is
        ' flagged to stop and the function returns its default of False.
        Set_Stop_Processing_This_User(True)
        Resume EndSub

    End Function

    ''' <summary>
    ''' Returns True when the contact is missing from the index or its stored ACT_Item_Update_Date
    ''' is strictly older. A stored 10:00 against a passed 10:05 gives True, while equal times give
    ''' False. An exception, such as a DBNull stored date failing CDate, leaves the result False.
    ''' </summary>
    Public Function Is_This_Contact_Update_More_Recent_Than_Index(ByVal dUpdateDate As DateTime, ByVal strACTID As String) As Boolean
        Is_This_Contact_Update_More_Recent_Than_Index = False

        Try
            Find_Record_In_Recordset(rstContactSyncDB, strACTID, False, "", False)

            If rstContactSyncDB.EOF = False Then
                'look to update date
                If dUpdateDate > CDate(rstContactSyncDB.Fields.Item("ACT_Item_Update_Date").Value) Then
                    Is_This_Contact_Update_More_Recent_Than_Index = True
                    Exit Function
                Else
                    Is_This_Contact_Update_More_Recent_Than_Index = False     'more recent update in contacts sync db
                End If

            Else
                'ContactID no longer in index (not in sync)
                Is_This_Contact_Update_More_Recent_Than_Index = True
            End If
        Catch ex1 As Exception
            Err.Clear()

        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' Changes only an existing row found by contact ID. It writes the sync counter,
    ''' Outlook_Update_Date, the entry ID and the trimmed change check. A missing row is neither
    ''' inserted nor reported.
    ''' </summary>
    Public Sub Update_Contacts_Sync_Counter_And_Modification_Date_And_Change_Chk( _
            ByVal ACT_Contact_ID As String, _
            ByVal iSyncCounter As Integer, _
            ByVal dModDate As Date, ByVal strEntryID As String, _
            ByVal strChangeCheck As String)

        On Error GoTo error_handler
        Dim strFunctionTag As String = "43210A"
        Find_Record_In_Recordset(rstContactSyncDB, ACT_Contact_ID, False, "", False)

        If rstContactSyncDB.EOF = False Then
            rstContactSyncDB.Fields.Item("SyncCounter").Value = iSyncCounter
            rstContactSyncDB.Fields.Item("Outlook_Update_Date").Value = dModDate
            rstContactSyncDB.Fields.Item("Outlook_EntryID").Value = strEntryID
            rstContactSyncDB.Fields.Item("Change_Check").Value = Trim(strChangeCheck)

            rstContactSyncDB.Update()
        End If

EndSub:
        Exit Sub
error_handler:
        ' Any failure in the lookup or update flags the user to stop processing.
        Set_Stop_Processing_This_User(True)
        Resume EndSub

    End Sub

    ''' <summary>
    ''' Rewrites just the Outlook_EntryID of an existing row found by contact ID. It does nothing
    ''' when the contact is not in the index.
    ''' </summary>
    Public Sub Update_Contacts_EntryID(ByVal ACT_Contact_ID As String, ByVal strEntryID As String)

        On Error GoTo error_handler
        Dim strFunctionTag As String = "43210A"
        Find_Record_In_Recordset(rstContactSyncDB, ACT_Contact_ID, False, "", False)

        If rstContactSyncDB.EOF = False Then
            rstContactSyncDB.Fields.Item("Outlook_EntryID").Value = strEntryID
            rstContactSyncDB.Update()
        End If

EndSub:
        Exit Sub
error_handler:
        Set_Stop_Processing_This_User(True)
        Resume EndSub

    End Sub

End Module
