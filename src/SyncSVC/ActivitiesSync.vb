''' <summary>
''' Builds the per-user lists of calendar and task changes that drive Act! to Outlook
''' synchronization, and queues Outlook deletions for Act! calendar items that no longer qualify.
''' Create_Activities_Last_Edit_Date_Array clears the shared Group_Activities array and may first
''' call Create_Outlook_Calendar_Modification_Array so Outlook-side edits are added, then appends
''' Act! activities whose edit date qualifies, skipping IDs already present.
''' Check_Which_ACT_Calendar_Items_Have_Been_Removed marks and sweeps: it zeroes SyncCounter in the
''' calendar index table, re-marks each Act! item still in scope, then queues a delete for every row
''' left unmarked. Each routine polls Stop_Processing_This_User, and on error logs its strSwitch
''' breadcrumb and jumps to its exit label.
''' </summary>
Module ActivitiesSync
#Region "Public Sub Create_Activities_Last_Edit_Date_Array(iUserIndex"
''' <summary>
''' Fills Group_Activities and Total_Group_Activities for the user at iUserIndex; later code reads
''' entries 0 to Total_Group_Activities - 1.
''' </summary>
Public Sub Create_Activities_Last_Edit_Date_Array(ByVal iUserIndex As Integer)

    Dim strSQLQuery As String
    Dim strQueryLocation As String
    Dim iCounter As Integer

    Dim actList As Act.Framework.Activities.ActivityList
    Dim iAct_Activity_Counter As Integer
    Dim uniActivityID As Guid

    'Neat little trick to get around doing 6 loops for the different data types.
    Dim iDay_Offset As Integer() = New Integer() {1, 60, 365}
    Dim strDateType As String() = New String() {"Today", "Future and Past 60 Days", "All Dates"}
    Dim iLoop_Index As Integer
    Dim iTotalActivitiesSelectedToSync As Integer = 0
    Dim iTotalTasksSelectedToSync As Integer = 0
    Dim iTotalActivitiesOnlySelectedToSync As Integer = 0

    Dim strSwitch As String
    Dim iContactCounter As Integer

    strQueryLocation = "CCLE-005-1"
    ' Any runtime error from here on is logged with the current strSwitch value, and the method
    ' then leaves through Exiting_Activities.
    On Error GoTo Create_Activities_Last_Edit_Date_Array_Error
    ' Clears the shared list before either source adds to it. ReDim to index 0 leaves one spare
    ' slot, so the array's length is always the count plus one.
    Total_Group_Activities = 0
    ReDim Group_Activities(0)

    If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled Then
        ' Outlook calendar changes are gathered only when both update-from-Outlook and
        ' add-new-from-Outlook are enabled; if either is off, the jump skips straight to the task
        ' check.
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateACTFromOutlook = False Then
            GoTo Tasks_Only_Sync_Check
        End If
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddNewOutlookToACT = False Then
            GoTo Tasks_Only_Sync_Check
        End If

        PCRM_Status_Handling_Module("Create Activities Last Edit Date Array: Outlook Calendar  Items: ")
        ' With bolUserContactID False, the callee adds Outlook-modified calendar items to this
        ' same Group_Activities list, so they are in it before any Act! activity.
        Create_Outlook_Calendar_Modification_Array(iUserIndex, False, True)
        strSwitch = "CALE-001"
    End If

    ' Jumps to Skip_Activities, which checks the stop flag again and then ends the method.
    If Stop_Processing_This_User() Then GoTo Skip_Activities

Tasks_Only_Sync_Check:


    If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled Then
        'Create the Todos/Tasks list

        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddNewOutlookToACT = False Then
            ' A jump to Tasks_Sync_Jump also skips the stop check at Skip_Activities.
            GoTo Tasks_Sync_Jump
        End If

        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksUpdateACTFromOutlook = False Then
            GoTo Tasks_Sync_Jump
        End If

        PCRM_Status_Handling_Module("Create Activities Last Edit Date Array: Outlook Task Items: ")
        ' Unlike the calendar call, this one runs whenever both task flags are on. No stop check
        ' comes before it.
        Create_Outlook_Tasks_Modification_Array(iUserIndex, False)
    End If

Skip_Activities:
    If Stop_Processing_This_User() Then GoTo Exiting_Activities

Tasks_Sync_Jump:
    strSwitch = "CCLE-005-1"


    ''Create the scheduled and future calendar items list

    iCounter = 0

    Dim actFilterCriteria As Act.Framework.Activities.IActivityFilterCriteria()
    Dim OccurrenceList As Guid()
    Dim actSort As Act.Framework.Activities.ActivitySortCriteria
    Dim iCounter3 As Integer
    Dim adoRS As ADODB.Recordset
    Dim bolPreviouslySynchronized As Boolean

    Dim actID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Id)
    Dim actRegarding As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Regarding)
    Dim actTimeLess As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Timeless)
    Dim datStartDate As Date
    Dim datEndDate As Date
    Dim actEditDate As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.EditDate)


    ' A positive iDateFilterSelection limits the Act! query to activities on or after the user's
    ' filter date. Otherwise the earliest-date sentinel is used, which is the same value tested
    ' below to mean "no previous calendar sync".
    If User_Database_Settings(iUserIndex).iDateFilterSelection > 0 Then
        datStartDate = User_Database_Settings(iUserIndex).dActivityDateFilter
    Else
        datStartDate = #1/1/1753#
    End If

    ' The query window ends two years after the current time, so an activity scheduled further out
    ' is not returned.
    datEndDate = DateAdd(DateInterval.Year, 2, Now)

    actSort = New Act.Framework.Activities.ActivitySortCriteria(actID, System.ComponentModel.ListSortDirection.Ascending)

    ' New Guid throws if strACTUniqueID is not GUID text. That sends control to the error handler
    ' before any Act! activity has been read.
    OccurrenceList = New Guid() {New Guid(User_Database_Settings(iUserIndex).strACTUniqueID)}

    ' On a first sync only the user's two stored filters are applied. Later runs add a third
    ' filter on EditDate, from the last calendar sync date up to now, so only activities edited
    ' since then are returned.
    If User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date = #1/1/1753# Then
        ReDim actFilterCriteria(1)

        actFilterCriteria(0) = User_Database_Settings(iUserIndex).actActivitiesAllActivitiesFilter(0)
        actFilterCriteria(1) = User_Database_Settings(iUserIndex).actActivitiesAllActivitiesFilter(1)
    Else
        ReDim actFilterCriteria(2)
        Dim actFilterDate As Act.Framework.Activities.ActivityDateFilterCriteria
        actFilterDate = New Act.Framework.Activities.ActivityDateFilterCriteria(actEditDate, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date, Now)

        actFilterCriteria(0) = User_Database_Settings(iUserIndex).actActivitiesAllActivitiesFilter(0)
        actFilterCriteria(1) = User_Database_Settings(iUserIndex).actActivitiesAllActivitiesFilter(1)
        actFilterCriteria(2) = actFilterDate
        actFilterDate = Nothing
    End If

    ''Get all activities based on sort, filter, date range, and manage the first instances of the recurring activities.
    actList = ACTFM.Activities.GetTaskListItems(actSort, actFilterCriteria, datStartDate, datEndDate, Act.Framework.Activities.FirstInstanceRestriction.All, False)


    ' An empty result leaves Group_Activities holding only the Outlook-side entries added above.
    If actList.Count > 0 Then

        iTotalActivitiesSelectedToSync = actList.Count
        strSwitch = "CCLE-0010"
        PCRM_Status_Handling_Module("Create Activities Last Edit Date Array: Act! Activities: ")
        Dim bolStoreActivityItem As Boolean

        ' Every path through the loop body ends at Add_Next_Activity. A skipped item is therefore
        ' still counted toward the progress report.
        For iAct_Activity_Counter = 0 To iTotalActivitiesSelectedToSync - 1
            bolStoreActivityItem = False
            strSwitch = "CCLE-012-1"

            'Is the activity Classic Recurring?
            'Only check the first activity instance since this is a recurring activity.
            If Is_This_Activity_Recurring(actList(iAct_Activity_Counter)) Then
                'Classic recurring always uses the ActivityId of the first occurrence.
                uniActivityID = Get_Correct_Activity_ID_GUID(actList(iAct_Activity_Counter))
            Else    'Not Classic Recurring. Check If this activity is an Outlook invitation
                'Outlook Meeting invites only exist in Act! once the user has accepted the meeting.
                If actList(iAct_Activity_Counter).InvitationStatus = Act.Framework.Activities.ActivityInvitationStatus.ReceivedTentative _
                    Or actList(iAct_Activity_Counter).InvitationStatus = Act.Framework.Activities.ActivityInvitationStatus.ReceivedPending Then
                    GoTo Add_Next_Activity
                Else
                    uniActivityID = actList(iAct_Activity_Counter).ActivityID
                End If
            End If


            'NOTE: Filters set to ignore update dates.
            If Current_Database_Settings.bolIgnoreUpdateDates = True Then
                ' When update dates are ignored, every activity that is not a skipped invitation
                ' goes straight to the duplicate check.
                GoTo Its_Valid2
            End If

            'Is it a Todo/Task?
            If Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, actList(iAct_Activity_Counter).TypeID) Then
                'Yes. Does Todo/Task Modification Date fall within selected ranged?

                If Is_Modification_Date_Is_More_Recent_For_Act_Todo_Item(iUserIndex, uniActivityID.ToString, actList(iAct_Activity_Counter).EditDate) Then
                    ' For tasks, Is_Modification_Date_Is_More_Recent_For_Act_Todo_Item alone
                    ' decides whether the edit date makes the item current.
                    GoTo Its_Valid2
                Else
                    GoTo Add_Next_Activity
                End If

            Else
                'Activity Is Not Classic Recurring or an invitation, Is it a Normal Activity, FYI, or Phone Call

                'Does Activity Modification Date fall within selected ranged?
                If IsDate(actList(iAct_Activity_Counter).EditDate) Then
                    ' Calendar items must pass two tests. First, the edit date must be later than
                    ' the last calendar sync. Second, the index-database check must agree. For
                    ' example, last sync at 09:00 and EditDate at 10:00 passes the first test, and
                    ' the second test then decides. EditDate at 08:00 is dropped at once.
                    If actList(iAct_Activity_Counter).EditDate > User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date Then
                        If Is_Modification_Date_Is_More_Recent_For_Act_Calendar_Item(iUserIndex, uniActivityID.ToString, actList(iAct_Activity_Counter).EditDate) Then
                            GoTo Its_Valid2
                        Else
                            GoTo Add_Next_Activity
                        End If
                    Else
                        GoTo Add_Next_Activity
                    End If
                Else
                    ' An EditDate that IsDate cannot read is accepted rather than dropped.
                    GoTo Its_Valid2
                End If
            End If

' This is a linear scan over the entries already stored. Outlook-side entries were added first, so
' an activity changed on both sides stays once, with the Outlook entry's position of -1.
Its_Valid2:
            'Check if this Activity was previously entered into this group of Activities.
            For iCounter3 = 0 To Total_Group_Activities - 1
                If Group_Activities(iCounter3).ActivityID = uniActivityID Then
                    GoTo Add_Next_Activity
                End If
            Next

            ' The array grows by one slot for each new entry. ReDim Preserve to the new count
            ' keeps one spare slot at the end, so the next entry goes at Total_Group_Activities -
            ' 1.
            Total_Group_Activities = Total_Group_Activities + 1
            ReDim Preserve Group_Activities(Total_Group_Activities)


            Group_Activities(Total_Group_Activities - 1).ActivityID = uniActivityID
            ' This index into actList lets later code fetch the Act! object again. Entries added
            ' from Outlook carry -1 instead.
            Group_Activities(Total_Group_Activities - 1).iActivityPositionInList = iAct_Activity_Counter

            ' Only recurring entries record the first-occurrence flag and the Regarding text.
            ' Non-recurring entries leave those fields at their defaults.
            If Is_This_Activity_Recurring(actList(iAct_Activity_Counter)) Then
                Group_Activities(Total_Group_Activities - 1).bolIsRecur = True
                Group_Activities(Total_Group_Activities - 1).bolFirstInstance = actList(iAct_Activity_Counter).IsFirstOccurrence
                Group_Activities(Total_Group_Activities - 1).strRegarding = Check_For_Null_String(actList(iAct_Activity_Counter).Regarding)
            Else
                Group_Activities(Total_Group_Activities - 1).bolIsRecur = False
            End If

            ' iActivities_To_Transfer is not reset in this method, so it keeps adding to whatever
            ' value it held on entry.
            iActivities_To_Transfer = iActivities_To_Transfer + 1

Add_Next_Activity:
            ' Progress is logged when the counter is 0, 50, 100 and so on. DoEvents keeps the UI
            ' responsive during long lists.
            If iAct_Activity_Counter Mod 50 = 0 Then
                PCRM_Status_Handling_Module("Act! Activity " & iAct_Activity_Counter & "/" & iTotalActivitiesSelectedToSync)
                Application.DoEvents()
            End If
        Next
    End If

    If Stop_Processing_This_User Then GoTo Exiting_Activities

    strSwitch = "CCLE-012-4"
    ' Normal completion jumps past the error handler to the shared exit.
    GoTo Exiting_Activities


#Region "Error Handling Area - Create_Activities_Last_Edit_Date_Array"

    'Error Handling Section: Increment the 3rd decimal place whenever a new error location is added. Add a break point and also increment 
    'the 3rd level of the strlocation label used at the very top of this error array call so that it matches what you see in the 
    'debug window.
    'CCLE-000 - Completely Done. 10/20/2010

Create_Activities_Last_Edit_Date_Array_Error:
    ' Entries already added to Group_Activities stay in place after an error. The list may
    ' therefore be partial when the caller reads it.
    PCRM_Status_Handling_Module("Error at: " & strSwitch & " at Create_Activities_Last_Edit_Date_Array. Error: " & Err.Description)

    Resume Exiting_Activities

#End Region

Exiting_Activities:

    ' This summary is logged on every path out: normal, stopped or error.
    PCRM_Status_Handling_Module("Activities Selected To Sync: " & iTotalActivitiesSelectedToSync & ", " & "Tasks: " & iTotalTasksSelectedToSync & ", " & "Activities: " & iTotalActivitiesOnlySelectedToSync)

End Sub
#End Region

#Region "Public Sub Create_Outlook_Calendar_Modification_Array"
''' <summary>
''' Gathers Outlook calendar rows modified since the last sync. With bolUserContactID True, it maps
''' each row to its Act! contact ID and appends that to Group_Contacts. With False, it appends the
''' linked Act! activity ID to Group_Activities.
''' </summary>
Public Sub Create_Outlook_Calendar_Modification_Array(iUserIndex As Integer, bolUserContactID As Boolean, bolCheckForContact As Boolean)
#Region "Error Handling Area"
    Dim strSwitch As String
    Dim strRMsg As String

    Dim strOutlookEntryID As String

    Dim adoRS As ADODB.Recordset

    Dim iCounter As Integer

    Dim iTotalTasksSelectedToSync As Integer = 0
    Dim iEntryCounter As Integer = 0
    Dim iActivitiesSelectedToSync As Integer = 0
    Dim iDelete As Integer = 0
    Dim strLongTerm As String
    Dim strSQLQuery As String
    Dim adoRS2 As ADODB.Recordset
    Dim datStartDateFilter As Date
    Dim uniLocalActivityID As Guid
    Dim uniContactID As Guid

    Dim iChanges As Integer = 0
#End Region

    On Error GoTo Create_Outlook_Calendar_Modification_Array_Error

    ' The start of the window is the last contact or calendar sync time, shifted by
    ' iTimeOffsetExchange hours. For example, a last sync at 08:00 with an offset of -5 queries
    ' from 03:00. Forcing updates uses the earliest-date sentinel instead, so every row qualifies.
    If Current_Database_Settings.bolIgnoreUpdateDates = False Then
        If bolUserContactID = True Then
            datStartDateFilter = DateAdd(DateInterval.Hour, iTimeOffsetExchange, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date)
        Else
            datStartDateFilter = DateAdd(DateInterval.Hour, iTimeOffsetExchange, User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date)
        End If
    Else
        'force everything to update....extreme
        datStartDateFilter = #1/1/1753#
    End If


    PCRM_Status_Handling_Module("Checking Outlook/Exchange Modified Activities")

    'Modified Outlook/Exchange Calendar Items
    If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
        Exit Sub
    End If

    strSwitch = "CALEB-001"

    ' Rows are filtered on LastModificationTime in the 24-hour yyyy-MM-dd HH:mm:ss form.
    ' BillingInformation is read below as the text of the linked Act! item ID.
    strSQLQuery = "Select ""http://schemas.microsoft.com/mapi/proptag/0x66700102"" as LongTermEntryID, EntryID, IsRecurring, BillingInformation, LastModificationTime from Folder Where (LastModificationTime > '" & Format(datStartDateFilter, "yyyy-MM-dd HH:mm:ss") & "'"


    ' The full query text is logged only when that debug level is set.
    If DB_Level.iDB_Contacts_ACT_To_Outlook Then PCRM_Status_Handling_Module("CCMA: Query: " & strSQLQuery)

    adoRS = New ADODB.Recordset
    ' An empty or missing result goes to the exit, which logs zero changes.
    adoRS = RDOAppointmentsFolder.Items.MAPITable.ExecSQL(strSQLQuery)
    If adoRS Is Nothing Then
        GoTo Exiting_Create_Outlook_Calendar_Modification_Array
    End If
    If adoRS.RecordCount = 0 Then
        GoTo Exiting_Create_Outlook_Calendar_Modification_Array
    End If
    iActivitiesSelectedToSync = adoRS.RecordCount
    ' Rewinds to the first row before the loop.
    If Not adoRS.BOF Then adoRS.MoveFirst()
    iEntryCounter = 0
    PCRM_Status_Handling_Module("COCMA: Outlook/Exchange Activities: " & iActivitiesSelectedToSync)
    Do While adoRS.EOF = False
        iEntryCounter = iEntryCounter + 1
        ' Every 25 rows, progress is logged, DoEvents runs and the stop flag is checked. The stop
        ' flag is not checked between those rows.
        If iEntryCounter Mod 25 = 0 Then
            PCRM_Status_Handling_Module("COCMA: Outlook/Exchange Activities " & iEntryCounter & "/" & iActivitiesSelectedToSync)
            Application.DoEvents()

            If Stop_Processing_This_User() Then
                GoTo Exiting_Create_Outlook_Calendar_Modification_Array
            End If

        End If

        strSwitch = "CCLE-003-0"
        strOutlookEntryID = Check_For_DBNull_String_With_Value(adoRS.Fields("BillingInformation").Value)

        ' A row with no BillingInformation has no Act! ID to queue, so it is skipped.
        If Len(strOutlookEntryID) = 0 Then
            GoTo Continue_Next_Activity
        End If

        strSwitch = "CCLE-003-0-005"


        If Len(strOutlookEntryID) > 0 Then
            strSwitch = "CCLE-003-0-2"

            'Insertion qualified!
            If Did_Outlook_Calendar_Change(strOutlookEntryID, adoRS.Fields("LastModificationTime").Value) = False Then
                GoTo Continue_Next_Activity
            End If


            If bolUserContactID = True Then
                strSwitch = "CCLE-003-0-3"

                ' Find_Record_In_Recordset moves the shared rstActivitiesSyncDB cursor. EOF
                ' afterwards means no sync record exists for this ID.
                Find_Record_In_Recordset(rstActivitiesSyncDB, strOutlookEntryID, False, "", False)
                strSwitch = "CCLE-003-0-5"

                If rstActivitiesSyncDB.EOF = True Then
                    GoTo Continue_Next_Activity
                Else
                    strSwitch = "CCLE-003-0-6"

                    ' From here on, strOutlookEntryID holds the Act! contact ID, not the Outlook
                    ' value.
                    strOutlookEntryID = Check_For_DBNull_String_With_Value(rstActivitiesSyncDB.Fields("ACT_Contact_ID").Value)

                    If Len(strOutlookEntryID) = 0 Then
                        GoTo Continue_Next_Activity
                    End If

                    strSwitch = "CCLE-003-0-7"

                    strSwitch = "CCLE-003-0-8"

                    Dim strValue As String

                    strValue = rstActivitiesSyncDB.Fields("ACT_Contact_ID").Value

                    strSwitch = "CCLE-003-0-9"

                    ' Errors are suppressed only while the text is parsed as a GUID. If parsing
                    ' fails, the row is skipped and the normal handler is restored on both
                    ' branches.
                    On Error Resume Next

                    uniContactID = New Guid(strValue)

                    strSwitch = "CCLE-003-0-10"
                    If Err.Number <> 0 Then
                        Err.Clear()
                        On Error GoTo Create_Outlook_Calendar_Modification_Array_Error
                    Else
                        strSwitch = "CCLE-003-0-11"
                        On Error GoTo Create_Outlook_Calendar_Modification_Array_Error
                        strSwitch = "CCLE-003-0-12"

                        ' The duplicate check compares the ID as a string. A new contact is
                        ' appended with the same spare-slot growth used for Group_Activities.
                        If Search_For_UniqueID_String_In_Group_Contacts(strValue) = True Then
                            GoTo Continue_Next_Activity
                        End If

                        strSwitch = "CCLE-003-0-13"
                        Total_Group_Contacts = Total_Group_Contacts + 1
                        ReDim Preserve Group_Contacts(Total_Group_Contacts)
                        Group_Contacts(Total_Group_Contacts - 1) = uniContactID
                        iChanges = iChanges + 1
                    End If
                End If
            Else
                ' Error suppression stays on through the lookup and the GUID parse. An error in
                ' either one leaves Err set, so the row is dropped by the check below.
                On Error Resume Next


                ' An ID already in the activities-contacts list is skipped before it is parsed.
                If Search_For_UniqueID_String_In_Activities_Contacts(strOutlookEntryID) = True Then
                    GoTo Continue_Next_Activity
                End If


                uniLocalActivityID = New Guid(strOutlookEntryID)


                If Err.Number <> 0 Then
                    Err.Clear()
                    On Error GoTo Create_Outlook_Calendar_Modification_Array_Error
                Else
                    On Error GoTo Create_Outlook_Calendar_Modification_Array_Error
                    ' This duplicate check finds entries from earlier rows, or from earlier runs
                    ' into the same list in this sync.
                    For iCounter = 0 To Total_Group_Activities - 1
                        If Group_Activities(iCounter).ActivityID = uniLocalActivityID Then
                            GoTo Continue_Next_Activity
                        End If
                    Next iCounter

                    Total_Group_Activities = Total_Group_Activities + 1
                    ReDim Preserve Group_Activities(Total_Group_Activities)

                    Group_Activities(Total_Group_Activities - 1).ActivityID = uniLocalActivityID
                    ' -1 marks an entry that came from Outlook and has no position in an Act!
                    ' activity list.
                    Group_Activities(Total_Group_Activities - 1).iActivityPositionInList = -1

                    ' The recurrence flag comes from the Outlook row's IsRecurring column, not
                    ' from Act!.
                    If adoRS.Fields("IsRecurring").Value = True Then
                        Group_Activities(Total_Group_Activities - 1).bolIsRecur = True
                    Else
                        Group_Activities(Total_Group_Activities - 1).bolIsRecur = False
                    End If

                    iChanges = iChanges + 1

                    GoTo Continue_Next_Activity

                End If
            End If
        End If

Continue_Next_Activity:
        adoRS.MoveNext()
    Loop

    strSwitch = "CCLE-005"


Exiting_Create_Outlook_Calendar_Modification_Array:
    ' Turns off error trapping so the summary line cannot loop back into the handler.
    On Error GoTo 0
    PCRM_Status_Handling_Module("Done Outlook/Exchange Modified Activities: Total Outlook Modifications: " & iChanges)
    Exit Sub

Create_Outlook_Calendar_Modification_Array_Error:
    ' Errors end the scan. Entries already appended to either shared list are kept.
    PCRM_Status_Handling_Module("Error at " & strSwitch & " at COCMA1: Error: " & Err.Description)

    Resume Exiting_Create_Outlook_Calendar_Modification_Array

End Sub

#End Region

#Region "Public Sub Check_Which_ACT_Calendar_Items_Have_Been_Removed()"
''' <summary>
''' Mark-and-sweep deletion check. Each index row is zeroed, Act! calendar items still in scope are
''' re-marked, and a delete is queued in Outlook for each row left unmarked.
''' </summary>
Public Sub Check_Which_ACT_Calendar_Items_Have_Been_Removed(iUserIndex As Integer, bolUseCalendarDateFilter As Boolean)
    Dim strSwitch As String
    Dim strSQLQuery As String

    Dim strTitle As String
    Dim strRegarding As String


    Dim actList As New Act.Framework.Activities.ActivityList


    Dim ActivityGUID() As Guid = New Guid() {}
    Dim actFieldID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Id)
    Dim actFieldAccess As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Accessor)
    Dim actFieldRecur As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.RecurrenceType)
    Dim actSortCriteria As New Act.Framework.Activities.ActivitySortCriteria(actFieldID, System.ComponentModel.ListSortDirection.Ascending)


    Dim ActivityFilterGUID As New Act.Framework.Activities.ActivityInFilterCriteria(actFieldAccess, ActivityGUID)

    Dim iCounter As Integer
    Dim iCount As Integer
    Dim adoAllUsersRS As ADODB.Recordset

    Dim strSwitch2 As String


    Dim bolDeleteSQLQuery As Boolean


    Dim iTotal_DB_Contacts_Before_Scan As Integer
    Dim rstCalendarDB As New ADODB.Recordset


    On Error GoTo Check_Which_ACT_Calendar_Items_Have_Been_Removed_Error

    adoAllUsersRS = New ADODB.Recordset


    ' Three guards skip the whole check: calendar sync disabled, removal disabled, or forced
    ' updates. These exits leave the index table unchanged.
    If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then
        Exit Sub
    End If

    If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveOutlookWhenRemovedInACT = False Then
        Exit Sub
    End If

    If Current_Database_Settings.bolIgnoreUpdateDates = True Then
        PCRM_Status_Handling_Module("Force Update Enabled. Outlook Calendar Removal is Disabled.")
        Exit Sub
    End If


    ' The start timestamp is recorded only after the guards pass. The matching end timestamp is
    ' set at the normal or error exit.
    User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckACTDeletedBegin = Now


    Dim bolSearchForLocalContact As Boolean
    PCRM_Status_Handling_Module("Checking Which ACT! Calendar Items Have Been Removed.")
    ' UnMark all items
    User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter = 1

    ' The shared activities recordset is closed before the bulk UPDATE rewrites the calendar index
    ' table.
    Close_Records(rstActivitiesSyncDB)

    ' After this UPDATE every row holds 0. The mark value is 1, so any row not re-marked below
    ' still matches SyncCounter < 1 in the sweep query.
    strSQLQuery = "UPDATE " & User_Database_Settings(iUserIndex).strCalendar_Index_Database & " SET SyncCounter = 0"
    Act_On_Records_Without_Recordset(strSQLQuery, "Check which Act! Calendar have been deleted.")

    ' Opens a server-side cursor on the index table with idxACT_Item_ID set. It is passed to each
    ' mark call to find rows by Act! ID.
    Open_Records(User_Database_Settings(iUserIndex).strCalendar_Index_Database, ADODB.CursorLocationEnum.adUseServer, "CWOCAL_DEL", rstCalendarDB)
    rstCalendarDB.Index = "idxACT_Item_ID"

    Dim iTotal_DB_Items As New Integer

    iTotal_DB_Items = rstCalendarDB.RecordCount


    iTotal_DB_Contacts_Before_Scan = New Integer
    iTotal_DB_Contacts_Before_Scan = 0
    ReDim ActivityGUID(0)
    actFieldID = New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.Id)
    actFieldAccess = New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.StartTime)
    actSortCriteria = New Act.Framework.Activities.ActivitySortCriteria(actFieldID, System.ComponentModel.ListSortDirection.Ascending)
    ActivityGUID(0) = New Guid(User_Database_Settings(iUserIndex).strACTUniqueID)


    ' Both queries return only the first instance of each recurring series, so a series is marked
    ' once. The lower bound is the user's filter date or the earliest-date sentinel.
    If bolUseCalendarDateFilter = True Then
        actList = ACTFM.Activities.GetTaskListItems(actSortCriteria, User_Database_Settings(iUserIndex).actCalendarFilter, User_Database_Settings(iUserIndex).dActivityDateFilter, #1/1/2100#, Act.Framework.Activities.FirstInstanceRestriction.OnlyFirstInstance, False)
    Else
        actList = ACTFM.Activities.GetTaskListItems(actSortCriteria, User_Database_Settings(iUserIndex).actCalendarFilter, #1/1/1753#, #1/1/2100#, Act.Framework.Activities.FirstInstanceRestriction.OnlyFirstInstance, False)
    End If


    iTotal_DB_Contacts_Before_Scan = actList.Count
    PCRM_Status_Handling_Module_NO_CRLF("CWACIHBR: Total ACT! Activities to Check:" & iTotal_DB_Contacts_Before_Scan)


    For iCounter = 0 To iTotal_DB_Contacts_Before_Scan - 1
        If iCounter Mod 50 = 0 Then
            PCRM_Status_Handling_Module_NO_CRLF("Activities" & iCounter & " of " & iTotal_DB_Contacts_Before_Scan)
        End If

        ' With Calendar_Mashup filtering every activity is considered. Otherwise an activity owned
        ' by someone else counts only if the user appears among its ActivityContacts keys.
        If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.Calendar_Mashup Then

        Else
            If actList.Item(iCounter).AccessorId.ToString <> User_Database_Settings(iUserIndex).strACTUniqueID Then
                If actList.Item(iCounter).ActivityContacts.Count > 0 Then
                    For counter = 0 To actList.Item(iCounter).ActivityContacts.Count - 1
                        On Error Resume Next
                        If actList.Item(iCounter).ActivityContacts.Item(counter).Key.ToString = User_Database_Settings(iUserIndex).strACTUniqueID Then
                            GoTo Calendar_Activity_Assigned_To_User
                        End If
                    Next
                End If
                ' An activity that is not assigned to the user is left unmarked, so its index row
                ' will be swept.
                GoTo Calendar_Activity_Not_Assigned_To_User
            End If
Calendar_Activity_Assigned_To_User:
        End If

        If Is_This_Activity_Recurring(actList(iCounter)) Then
            ' When a date filter is active, a series that ended before the filter date is left
            ' unmarked and so is queued for removal. RecurEndDate is used, or OccurTime if there
            ' is no end date.
            If User_Database_Settings(iUserIndex).iDateFilterSelection <> iENUM_Date_Filter_Options.All_Records Then
                If IsDate(actList.Item(iCounter).RecurEndDate) Then
                    If actList.Item(iCounter).RecurEndDate < User_Database_Settings(iUserIndex).dActivityDateFilter Then
                        GoTo Calendar_Activity_Not_Assigned_To_User
                    End If
                Else
                    If IsDate(actList.Item(iCounter).OccurTime) Then
                        If actList.Item(iCounter).OccurTime < User_Database_Settings(iUserIndex).dActivityDateFilter Then
                            GoTo Calendar_Activity_Not_Assigned_To_User
                        End If
                    End If
                End If
            End If

            'Mark this recurring if present
            Update_Calendar_Sync_Counter_Using_Only_ACTID(actList.Item(iCounter).MasterActivityID.ToString, (User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter), "", iUserIndex, rstCalendarDB)
        Else
            'If the activity is cleared, remove the sync counter or leave it at the previous value.
            If actList.Item(iCounter).IsCleared = True Then
                ' With action 0, the first occurrence of a cleared item is marked with counter -
                ' 1, which is 0. It stays below 1, so the sweep queues it for deletion. Any other
                ' action marks it with 1, which keeps the Outlook copy.
                If Current_Database_Settings.iCalendarClearedAction = 0 Then
                    If actList.Item(iCounter).IsFirstOccurrence Then
                        Update_Calendar_Sync_Counter_Using_Only_ACTID(actList.Item(iCounter).ActivityID.ToString, (User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter - 1), "", iUserIndex, rstCalendarDB)
                    End If
                Else
                    Update_Calendar_Sync_Counter_Using_Only_ACTID(actList.Item(iCounter).ActivityID.ToString, (User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter), "", iUserIndex, rstCalendarDB)
                End If
                GoTo Calendar_Activity_Not_Assigned_To_User
            End If


            ' Same date-filter rule for single activities, using EndTime or else StartTime.
            If User_Database_Settings(iUserIndex).iDateFilterSelection <> iENUM_Date_Filter_Options.All_Records Then
                If IsDate(actList.Item(iCounter).EndTime) Then
                    If actList.Item(iCounter).EndTime < User_Database_Settings(iUserIndex).dActivityDateFilter Then
                        GoTo Calendar_Activity_Not_Assigned_To_User
                    End If
                Else
                    If IsDate(actList.Item(iCounter).StartTime) Then
                        If actList.Item(iCounter).StartTime < User_Database_Settings(iUserIndex).dActivityDateFilter Then
                            GoTo Calendar_Activity_Not_Assigned_To_User
                        End If
                    End If
                End If
            End If

            'Mark this activity if present
            Update_Calendar_Sync_Counter_Using_Only_ACTID(actList.Item(iCounter).ActivityID.ToString, (User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter), "", iUserIndex, rstCalendarDB)
        End If

Calendar_Activity_Not_Assigned_To_User:
        strSwitch = "CAL: CHK08-0021-3"
        ' Stopping here exits without the sweep, so nothing is queued. Rows not yet reached keep
        ' the 0 written by the reset.
        If Stop_Processing_This_User Then
            Close_Records(rstCalendarDB)
            Exit Sub
        End If

    Next

    strSwitch = ("CAL: CHK08-0021-4")
    Close_Records(rstCalendarDB)

    PCRM_Status_Handling_Module("CWACIHBR: Done Initial Check.")

    ' Selects every index row still below the mark value: items not found in Act!, out of scope,
    ' or cleared under action 0.
    strSQLQuery = "Select * from " & User_Database_Settings(iUserIndex).strCalendar_Index_Database & " Where (" & User_Database_Settings(iUserIndex).strCalendar_Index_Database & ".SyncCounter < " & User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter & ")"

    Open_Records(strSQLQuery, ADODB.CursorLocationEnum.adUseServer, "Check which ACT! Calendar Items have been deleted", adoAllUsersRS)
    PCRM_Status_Handling_Module("CWACIHBR: Number of ACT! Items Removed: " & adoAllUsersRS.RecordCount)

    If adoAllUsersRS.BOF = False Then adoAllUsersRS.MoveFirst()
    Do While adoAllUsersRS.EOF = False
        strSwitch = "CAL: CHK08-003-51"

        strTitle = Trim(Check_For_DBNull_String_With_Value(adoAllUsersRS.Fields("Name").Value))
        strRegarding = Trim(Check_For_DBNull_String_With_Value(adoAllUsersRS.Fields("Regarding").Value))

        ' Each unmarked row queues an Outlook calendar delete with its Act! ID, a name/regarding
        ' label and the Outlook entry ID. The last argument is "R" for recurrence rows and "I"
        ' otherwise.
        If adoAllUsersRS.Fields("IsRecurrence").Value = True Then
            Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookCalendar_Delete, adoAllUsersRS.Fields("ACT_Item_ID").Value, "Meeting Deleted in ACT!", strTitle & "/" & strRegarding, Trim(adoAllUsersRS.Fields("Outlook_EntryID").Value), "R")
        Else
            Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookCalendar_Delete, adoAllUsersRS.Fields("ACT_Item_ID").Value, "Meeting Deleted in ACT!", strTitle & "/" & strRegarding, Trim(adoAllUsersRS.Fields("Outlook_EntryID").Value), "I")
        End If

        strSwitch = "CAL: CHK08-003-52"

        adoAllUsersRS.MoveNext()

    Loop

    strSwitch = "CAL: CHK08-003-53"

    Close_Records(adoAllUsersRS)
    strSwitch = "CAL: CHK08-004"

Exit_Check_Which_ACT_Calendar_Items_Have_Been_Removed:
    PCRM_Status_Handling_Module("CWACIHBR: Done Check")
    User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckACTDeletedEnd = Now
    Exit Sub

Check_Which_ACT_Calendar_Items_Have_Been_Removed_Error:
    ' Errors skip any remaining queue work. Items already queued stay, and the end timestamp is
    ' still recorded.
    PCRM_Status_Handling_Module("CWACIHBR: Error at " & strSwitch & ", Error: " & Err.Description)
    Resume Exit_Check_Which_ACT_Calendar_Items_Have_Been_Removed

End Sub

#End Region

End Module
