' Builds and uses per-user sync state that links Act activities to Outlook appointments.
' Activity-type options read from an ADO recordset are copied into User_Database_Settings and
' turned into Act filter criteria, split into calendar and task lists by each type's CalOrTask
' flag. Search_and_Match_Outlook_Meeting_To_ACT looks for an Act activity whose Regarding text,
' start time and recurrence agree with an Outlook appointment. It returns the matched ID, subject
' and body that Set_Billing_Information_In_Outlook_Calendar_To_Already_Processed writes onto that
' appointment. Add_ACT_UserID_To_Meeting looks an activity up by activity ID, or by master ID when
' recurring, and records the pairing. Every routine indexes the shared User_Database_Settings
' array by iUserIndex and reaches Act through ACTFM and Outlook through RDOSession.
Partial Module Outlook_Modules
    Public Sub Copy_Activity_Integration_Options_To_User_Record(ByVal iUserIndex As Integer, ByRef rstActivityDB As ADODB.Recordset)

        On Error GoTo trap

        Dim sSearchKey As String
        Dim iActivityList() As Integer
        Dim iIndex As Integer

        Dim strActivityName As String
        Dim cmsActivityFilter As Act.Framework.Activities.ActivityFieldDescriptor
        Dim cmsActivityFilter2 As Act.Framework.Activities.ActivityFieldDescriptor
        Dim aContact() As Guid
        Dim cmsContactFilter As Act.Framework.Activities.ActivityFieldDescriptor
        Dim iActivityCount As Integer
        Dim iFilterIndex As Integer
        Dim iFilterArrayIndex As Integer


        ' The counter starts at -1 so the first enabled row increments it to 0 and fills index 0.
        ' If no row matches, the array keeps its single default entry, and the lists below are
        ' built from that one entry.
        User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled = -1
        ReDim User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(0)
        sSearchKey = "[Contact_Index_ID] = " & User_Database_Settings(iUserIndex).iIndexID

        ' On an empty recordset BOF is already true, so MoveFirst is skipped and Find simply
        ' leaves the cursor at EOF.
        If rstActivityDB.BOF = False Then
            rstActivityDB.MoveFirst()
        End If

        ' Find searches forward from the current row, so rewinding first makes the search cover
        ' the whole recordset.
        rstActivityDB.Find(sSearchKey)

        If rstActivityDB.EOF = False Then
            With rstActivityDB
                ' Rows with an empty ActivityName are stepped over without using a slot. The loop
                ' ends when Find reaches EOF, or when it lands on a row with a different
                ' Contact_Index_ID.
                Do While .Fields("Contact_Index_ID").Value = User_Database_Settings(iUserIndex).iIndexID
                    strActivityName = Check_For_DBNull_String_With_Value(.Fields("ActivityName").Value)
                    If Len(strActivityName) > 0 Then
                        User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled += 1
                        ReDim Preserve User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled)
                        User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled).iActivityTypeID = .Fields("ActivityIDEnabled").Value
                        User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled).strActivityNameInUppercase = Trim(UCase(Check_For_DBNull_String_With_Value(.Fields("ActivityName").Value)))
                        User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled).bolActivityInTasks = Check_For_DBNull_Boolean(.Fields("CalOrTask"))
                    End If

                    ' MoveNext before Find is required, because Find starts at the current row and
                    ' would otherwise keep returning the same match.
                    .MoveNext()
                    .Find(sSearchKey)

                    If .EOF = True Then Exit Do
                Loop
            End With
        End If


        ' Collects every enabled type ID, calendar and task alike, for the combined filter. For
        ' example, entries with type IDs 3, 7 and 9 give the list {3, 7, 9}.
        ReDim iActivityList(UBound(User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled))
        iIndex = 0

        For iIndex = 0 To UBound(User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled)
            iActivityList(iIndex) = User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).iActivityTypeID
        Next

        cmsActivityFilter2 = New Act.Framework.Activities.ActivityFieldDescriptor(CType(76, Act.Framework.Activities.ActivityField))
        cmsActivityFilter = New Act.Framework.Activities.ActivityFieldDescriptor(CType(0, Act.Framework.Activities.ActivityField))

        ' For a calendar mashup, the contact list is every GUID in
        ' Calendar_Mashup_AssessorID_List. Otherwise it is the single GUID parsed from
        ' strACTUniqueID, and a malformed value raises an error that goes to trap.
        If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.Calendar_Mashup Then
            If User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List Is Nothing Then
                ' Leaving early here keeps any filters built on an earlier call, but both enabled
                ' flags are cleared.
                PCRM_Status_Handling_Module("User " & User_Database_Settings(iUserIndex).strACTUsername & " has no enabled users for the calendar mashup. Sync will not be processed for the user")
                User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False
                User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False
                Exit Sub
            Else
                ReDim aContact(UBound(User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List))
                For iFilterArrayIndex = 0 To UBound(User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List)
                    aContact(iFilterArrayIndex) = User_Database_Settings(iUserIndex).Calendar_Mashup_AssessorID_List(iFilterArrayIndex)
                Next
            End If
        Else
            ReDim aContact(0)
            aContact(0) = New System.Guid(User_Database_Settings(iUserIndex).strACTUniqueID)
        End If

        cmsContactFilter = New Act.Framework.Activities.ActivityFieldDescriptor(CType(50, Act.Framework.Activities.ActivityField))


        ' Each filter pairs a criterion on the contact GUIDs with a criterion on the type ID list.
        ' actActivityTypesEnabledCriteria holds only the type part.
        User_Database_Settings(iUserIndex).actActivitiesAllActivitiesFilter = New Act.Framework.Activities.ActivityInFilterCriteria() {New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter, aContact), New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter2, iActivityList)}
        User_Database_Settings(iUserIndex).actActivityTypesEnabledCriteria = New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter2, iActivityList)

        iActivityCount = 0
        iFilterIndex = 0
        ' The list is sized from Count_The_Calendar_Activities_Enabled, and the loop fills one
        ' slot per entry whose bolActivityInTasks is False. The two numbers must agree, or the
        ' index runs past the array and the error goes to trap.
        iActivityCount = Count_The_Calendar_Activities_Enabled(iUserIndex)
        If iActivityCount = 0 Then
            User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False
        Else
            User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = True
            ReDim iActivityList(iActivityCount - 1)
            ' For example, entries A (calendar), B (task) and C (calendar) give the calendar list
            ' {A, C}. The tasks block below gives {B}.
            For iIndex = 0 To UBound(User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled)
                If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).bolActivityInTasks = False Then
                    iActivityList(iFilterIndex) = User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).iActivityTypeID
                    iFilterIndex += 1
                End If
            Next
            User_Database_Settings(iUserIndex).actCalendarFilter = New Act.Framework.Activities.ActivityInFilterCriteria() {New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter, aContact), New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter2, iActivityList)}
        End If

        ' Same construction as the calendar block, keeping only entries with bolActivityInTasks
        ' True. iFilterIndex is reset because the calendar pass advanced it.
        iActivityCount = Count_The_Tasks_Activities_Enabled(iUserIndex)
        If iActivityCount = 0 Then
            User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False
        Else
            User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = True
            ReDim iActivityList(iActivityCount - 1)
            iFilterIndex = 0
            For iIndex = 0 To UBound(User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled)
                If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).bolActivityInTasks = True Then
                    iActivityList(iFilterIndex) = User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).iActivityTypeID
                    iFilterIndex += 1
                End If
            Next

            User_Database_Settings(iUserIndex).actTasksFilter = New Act.Framework.Activities.ActivityInFilterCriteria() {New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter, aContact), New Act.Framework.Activities.ActivityInFilterCriteria(cmsActivityFilter2, iActivityList)}
        End If

L1:
        Exit Sub

trap:
        ' Err.Description is read inside the handler, before Resume clears the error.
        PCRM_Status_Handling_Module("Error on Copy Activity Integration Options To User Record. User: " & User_Database_Settings(iUserIndex).strACTUsername & " Err: " & Err.Description)
        User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False
        User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False
        Resume L1

    End Sub
    ''' <summary>
    ''' Deletes every Act activity returned for strACTID: first the list found by recurring activity
    ''' ID, then the cleared list found by master activity ID. In each list, all cleared items are
    ''' uncleared before any item is deleted.
    ''' </summary>
    Private Sub Remove_All_Recurring_Instances(ByVal strACTID As String, ByVal iUserIndex As Integer)
        Dim CalendarDelegateACT As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
        Dim alBulk_Activities_To_Remove As Act.Framework.Activities.ActivityList
        Dim iCount As Integer
        Dim actContactActivity As Act.Framework.Activities.Activity


        ' The current user acts as delegation grantor for both the unclear and the delete calls.
        CalendarDelegateACT = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
        alBulk_Activities_To_Remove = Get_ActivityList_By_ReccuringActivityID(strACTID, iUserIndex)
        If alBulk_Activities_To_Remove.Count > 0 Then
            For iCount = 0 To alBulk_Activities_To_Remove.Count - 1
                If alBulk_Activities_To_Remove(iCount).IsCleared = True Then
                    ACTFM.Activities.UnClearActivity(alBulk_Activities_To_Remove(iCount), CalendarDelegateACT)
                End If
            Next
            ' Deletion walks from the last index down, so the remaining lower indexes still point
            ' at the same items if the list shrinks during the pass.
            For iCount = alBulk_Activities_To_Remove.Count - 1 To 0 Step -1
                Try
                    actContactActivity = alBulk_Activities_To_Remove(iCount)
                    actContactActivity.RecurChangeOption = CType(0, Act.Framework.Activities.RecurringChangeOption)
                    ACTFM.Activities.DeleteActivity(actContactActivity, CalendarDelegateACT, True)
                Catch ex As Exception
                    Err.Clear()
                End Try
            Next
        End If
        ' A second lookup, by master activity ID and limited to cleared items, picks up instances
        ' the first list may not contain. They are handled in the same unclear-then-delete order.
        alBulk_Activities_To_Remove = Get_ActivityList_By_MasterActivityID_That_Is_Cleared(strACTID, iUserIndex)
        If alBulk_Activities_To_Remove.Count > 0 Then
            For iCount = 0 To alBulk_Activities_To_Remove.Count - 1
                If alBulk_Activities_To_Remove(iCount).IsCleared = True Then
                    ACTFM.Activities.UnClearActivity(alBulk_Activities_To_Remove(iCount), CalendarDelegateACT)
                End If
            Next

            For iCount = alBulk_Activities_To_Remove.Count - 1 To 0 Step -1
                Try
                    actContactActivity = alBulk_Activities_To_Remove(iCount)
                    actContactActivity.RecurChangeOption = CType(0, Act.Framework.Activities.RecurringChangeOption)
                    ACTFM.Activities.DeleteActivity(actContactActivity, CalendarDelegateACT, True)
                Catch ex As Exception
                    Err.Clear()
                End Try
            Next
        End If

    End Sub
    ''' <summary>
    ''' Adds the current user's own Act contact record to the activity matched to an Outlook
    ''' appointment. It then stores the sync record tying the two together, and passes the Outlook
    ''' dates back through the ByRef arguments given by the caller.
    ''' </summary>
    Public Sub Add_ACT_UserID_To_Meeting(ByVal strACT_Appointment_ID As String, ByVal iUserIndex As Integer, ByVal bolRecurring As Boolean, ByVal strOutlookEntryID As String, ByRef dOutlookCreateDate As Date, ByRef dOutlookModDate As Date)

        Dim actContactActivity As Act.Framework.Activities.Activity
        Dim rdoAppointmentItem As Redemption.RDOAppointmentItem = Nothing
        Dim iCount As Integer
        Dim actContactsListed As Act.Framework.Contacts.Contact

        Dim cmsCriteria As Act.Framework.Activities.ActivityFieldDescriptor = New Act.Framework.Activities.ActivityFieldDescriptor(CType(46, Act.Framework.Activities.ActivityField))
        Dim aOrganizer(1) As Guid
        Dim sortCriteria As Act.Framework.Activities.ActivitySortCriteria = New Act.Framework.Activities.ActivitySortCriteria(cmsCriteria, System.ComponentModel.ListSortDirection.Ascending)
        Dim strStage As String

        strStage = "AAUTM 001"

        ' A recurring appointment is tied to the Act series through its master activity ID. A
        ' single appointment is tied through the activity ID itself.
        If bolRecurring Then
            actContactActivity = Get_Activity_Instance_By_MasterActivityID(strACT_Appointment_ID, iUserIndex, True, False)
        Else
            actContactActivity = Get_Activity_Instance_By_ActivityID(strACT_Appointment_ID, iUserIndex, False)
        End If

        strStage = "AAUTM 002"

        If actContactActivity Is Nothing Then
            PCRM_Status_Handling_Module("Warning on AAUITO: Act appoingment retrieval failed. ID: " & strACT_Appointment_ID)
            Exit Sub
        End If
        ' From here to the end, errors are skipped rather than handled, so a failing step lets the
        ' following steps still run.
        On Error Resume Next
        ' If the Outlook item cannot be opened, the routine leaves with no Act changes and no sync
        ' record.
        rdoAppointmentItem = RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
        If Err.Number <> 0 Then
            Err.Clear()
            Exit Sub
        End If

        Process_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex, rdoAppointmentItem, actContactActivity, False, True)

        Dim bolContactAlreadyAdded As Boolean
        Dim strACTContactUniqueID As String
        Dim aFOL_Rec As Outlook_ID_Record
        Dim dDateToCompare As Date

        bolContactAlreadyAdded = False
        actContactsListed = ACTFM.Contacts.GetMyRecord
        ' Contacts are compared by Key against the ID of ACTFM.Contacts.GetMyRecord. The record is
        ' added and saved only when it is not already present, so repeated calls do not duplicate
        ' it.
        For iCount = 0 To actContactActivity.ActivityContacts.Count - 1
            If actContactActivity.ActivityContacts(iCount).Key = actContactsListed.ID Then
                bolContactAlreadyAdded = True
                Exit For
            End If
        Next

        If bolContactAlreadyAdded = False Then
            actContactActivity.ActivityContacts.Add(actContactsListed)
            actContactActivity.Update()
        End If

        strStage = "AAUTM 007"

        aFOL_Rec = Get_Activities_Record_By_ACTID(strACT_Appointment_ID, 0)

        ' The sync record takes the first attached contact's key. It falls back to the user's own
        ' Act ID when there are no contacts or the key cannot be read.
        If actContactActivity.ActivityContacts.Count > 0 Then
            On Error Resume Next
            strACTContactUniqueID = actContactActivity.ActivityContacts(0).Key.ToString
            If Err.Number <> 0 Then
                Err.Clear()
                strACTContactUniqueID = User_Database_Settings(iUserIndex).strACTUniqueID
            End If
        Else
            strACTContactUniqueID = User_Database_Settings(iUserIndex).strACTUniqueID
        End If

        strStage = "AAUTM 008"

        ' For a recurring activity, the date stored is the latest update across the series instead
        ' of this instance's EditDate.
        If Is_This_Activity_Recurring(actContactActivity) Then
            dDateToCompare = Get_The_Latest_Update_Date_For_Recurring_Activity(iUserIndex, actContactActivity.ActivityId, actContactActivity.EditDate)
        Else
            dDateToCompare = actContactActivity.EditDate
        End If

        Update_Activities_Sync_Data(dDateToCompare, strOutlookEntryID, dOutlookModDate, strACTContactUniqueID, strACT_Appointment_ID, actContactActivity.Regarding.ToString, "", 0, 2, actContactActivity.CreateDate, dOutlookCreateDate, actContactActivity.ClearedDates.Count(), actContactActivity.DeletedDates.Count(), bolRecurring, Get_Changed_Check(rdoAppointmentItem), User_Database_Settings(iUserIndex).iIndexID)

        strStage = "AAUTM 009"

L0:
        ' The Redemption COM item is released explicitly on the way out.
        If rdoAppointmentItem Is Nothing = False Then Call Release_Com_Object(rdoAppointmentItem)
        rdoAppointmentItem = Nothing
        Exit Sub

        PCRM_Status_Handling_Module("Error: at " & strStage & " on Add ACT! User ID to Meeting. Error: " & Err.Description)
        Resume L0
    End Sub

    ''' <summary>
    ''' Takes the user off an Act activity's contact list. When the user is the only contact, the
    ''' whole activity is deleted instead. When the user organizes the meeting, the organizer role
    ''' passes to another attached contact that is an Act user.
    ''' </summary>
    Public Sub Remove_User_From_Activity_Contact_List(ByRef ACT_Meeting As Act.Framework.Activities.Activity, ByVal iUserIndex As Integer)
        Dim bolSwapped_User As Boolean
        Dim strOtherUserID As String
        Dim aGuid(0) As Guid
        Dim gContactKey As Guid
        Dim iContactCount As Integer
        Dim iCount As Integer
        Dim iOtherLoopCount As Integer
        Dim CalendarDelegateACT As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
        Dim ActivityOrganizer As Act.Framework.CalendarDelegates.CalendarDelegateGrantor

        ' Users whose filtering type is ConvertOnlyCalendarAndTodos or PrivateCalendarFolderSync
        ' are left unchanged.
        If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.ConvertOnlyCalendarAndTodos Or User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.PrivateCalendarFolderSync Then Exit Sub

        bolSwapped_User = False

        On Error GoTo trap

        ' iContactCount holds the last index, not the count. A value of 0 means exactly one
        ' contact, so the activity is deleted rather than emptied. With no contacts it is -1, and
        ' the loops below do nothing.
        iContactCount = ACT_Meeting.ActivityContacts.Count - 1
        If iContactCount = 0 Then
            CalendarDelegateACT = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
            ACTFM.Activities.DeleteActivity(ACT_Meeting, CalendarDelegateACT, True)
            Exit Sub
        End If

        ' The organizer is handed to the first other contact for which Is_This_ID_A_User_ID is
        ' true. If none qualifies, the organizer is left as it is.
        If User_Database_Settings(iUserIndex).strACTUniqueID = ACT_Meeting.OrganizeUserId.ToString Then
            For iOtherLoopCount = 0 To ACT_Meeting.ActivityContacts.Count - 1
                ' This replaces the trap handler for the rest of the routine, so later errors are
                ' skipped rather than sent to trap.
                On Error Resume Next
                strOtherUserID = ACT_Meeting.ActivityContacts(iOtherLoopCount).Key.ToString
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    If strOtherUserID <> User_Database_Settings(iUserIndex).strACTUniqueID Then
                        If Is_This_ID_A_User_ID(strOtherUserID) Then
                            ActivityOrganizer = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(New Guid(strOtherUserID))
                            ACT_Meeting.Organizer = ActivityOrganizer
                            ACT_Meeting.Update()
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        ' The search runs from the last index down and stops after the first removal, so only one
        ' entry holding the user's ID is removed.
        For iCount = iContactCount To 0 Step -1

            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 013: Checking which ACT! Contacts have been removed from Outlook Activity")

            On Error Resume Next
            gContactKey = ACT_Meeting.ActivityContacts(iCount).Key
            If Err.Number <> 0 Then
                Err.Clear()
            Else
                If gContactKey.ToString = User_Database_Settings(iUserIndex).strACTUniqueID Then
                    ACT_Meeting.ActivityContacts.RemoveAt(iCount)
                    ACT_Meeting.Update()
                    Exit Sub
                End If
            End If
        Next
        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 018:")

L1:
        Exit Sub

trap:
        Resume L1
    End Sub
    ''' <summary>
    ''' Marks an Outlook appointment as already matched by writing the matched Act ID into
    ''' BillingInformation and replacing its subject and body with the generated text. It then
    ''' returns the saved item's creation and modification times through the ByRef dates.
    ''' </summary>
    Public Function Set_Billing_Information_In_Outlook_Calendar_To_Already_Processed(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer, ByVal strMatched_Record As Matched_ACT_Activity, ByRef dOutlookCreateDate As Date, ByRef dOutlookModDate As Date) As Boolean
        Dim rdoAppointmentItem As Redemption.RDOAppointmentItem

        ' Errors are suppressed only when the global bolOnErrorResumeNext is set; otherwise they
        ' go to the caller. On a failed open, the date arguments are left untouched.
        If bolOnErrorResumeNext Then On Error Resume Next
        rdoAppointmentItem = RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
        If Err.Number <> 0 Then
            Err.Clear()
            Exit Function
        End If


        rdoAppointmentItem.BillingInformation = strMatched_Record.strMatchedACTID
        rdoAppointmentItem.Subject = strMatched_Record.strGeneratedSubject
        rdoAppointmentItem.Body = strMatched_Record.strGeneratedBody
        rdoAppointmentItem.Save()

L0:
        ' The times are read after Save, so the caller receives the modification time that
        ' includes this write.
        dOutlookCreateDate = rdoAppointmentItem.CreationTime
        dOutlookModDate = rdoAppointmentItem.LastModificationTime
        If rdoAppointmentItem Is Nothing = False Then Call Release_Com_Object(rdoAppointmentItem)
        rdoAppointmentItem = Nothing
        Exit Function

        Resume L0
    End Function
    ''' <summary>
    ''' Looks for an Act activity that matches an Outlook appointment by subject, time and
    ''' recurrence. It returns the first match found, with bolMatched False when nothing fits.
    ''' </summary>
    Public Function Search_and_Match_Outlook_Meeting_To_ACT(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer) As Matched_ACT_Activity
        Dim rdoAppointmentItem As Redemption.RDOAppointmentItem
        Dim strSubjectCompare As String
        Dim actContactActivity As Act.Framework.Activities.Activity = Nothing
        Dim actActivities As Act.Framework.Activities.ActivityList
        Dim cmsActivityFilter As Act.Framework.Activities.ActivityFieldDescriptor = New Act.Framework.Activities.ActivityFieldDescriptor(CType(46, Act.Framework.Activities.ActivityField))
        Dim sortCriteria As Act.Framework.Activities.ActivitySortCriteria = New Act.Framework.Activities.ActivitySortCriteria(cmsActivityFilter, System.ComponentModel.ListSortDirection.Ascending)
        Dim strStringCriteria As String
        Dim iCounter As Integer
        Dim bolMatchedDate As Boolean
        Dim actContact As Act.Framework.Contacts.Contact = Nothing

        If bolOnErrorResumeNext Then On Error Resume Next
        rdoAppointmentItem = RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)

        ' Sync tags are stripped first so a subject already stamped by this sync still compares
        ' equal to the bare Regarding text. Either the open or this read failing returns
        ' bolMatched False.
        strSubjectCompare = Remove_Sync_Tags_From_Subject_Line(rdoAppointmentItem.Subject, iUserIndex, False)
        If Err.Number <> 0 Then
            Err.Clear()
            Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = False
            Exit Function
        End If

        On Error GoTo trap

        strSubjectCompare = UCase(Trim(strSubjectCompare))

        cmsActivityFilter = New Act.Framework.Activities.ActivityFieldDescriptor(CType(46, Act.Framework.Activities.ActivityField))
        sortCriteria = New Act.Framework.Activities.ActivitySortCriteria(cmsActivityFilter, System.ComponentModel.ListSortDirection.Ascending)


        If bolOnErrorResumeNext Then On Error Resume Next
        ' Candidates come from a window reaching 12 hours either side of the appointment. For
        ' example, an appointment from 10:00 to 11:00 searches from 22:00 the previous day to
        ' 23:00 the same day.
        actActivities = ACTFM.Activities.GetTaskListItems(sortCriteria, Nothing, DateAdd(DateInterval.Hour, -12, Get_Outlook_Date_Field("Start", rdoAppointmentItem)), DateAdd(DateInterval.Hour, 12, Get_Outlook_Date_Field("End", rdoAppointmentItem)), 1, False)
        If Err.Number <> 0 Then
            Err.Clear()
            GoTo L1
        End If


        bolMatchedDate = False
        If actActivities.Count > 0 Then
            For iCounter = 0 To actActivities.Count - 1
                bolMatchedDate = False
                ' Error handling switches to resume-next for each candidate and is not restored,
                ' so later errors in the loop are skipped instead of going to trap.
                On Error Resume Next
                strStringCriteria = actActivities(iCounter).Regarding.ToString
                If Err.Number <> 0 Then
                    Err.Clear()
                    strStringCriteria = ""
                End If

                If Len(strStringCriteria) > 0 Then strStringCriteria = UCase(Trim(strStringCriteria))

                ' Subjects are compared after trimming and uppercasing both sides, so differences
                ' in case and surrounding spaces do not prevent a match.
                If strStringCriteria = strSubjectCompare Then


                    ' Types routed to the tasks folder are never matched, and neither are cleared
                    ' activities.
                    If Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, actActivities(iCounter).TypeId) Then GoTo SkipActivity


                    On Error Resume Next
                    actContactActivity = actActivities(iCounter)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        GoTo SkipActivity
                    End If

                    If actContactActivity.IsCleared = True Then GoTo SkipActivity

                    ' Recurrence must agree: a single appointment pairs only with a non-recurring
                    ' activity, and a recurring appointment only with a recurring one.
                    If rdoAppointmentItem.IsRecurring = False Then
                        If Is_This_Activity_Recurring(actContactActivity) = False Then
                            ' Timeless activities are matched by calendar date alone. Timed ones
                            ' must start within one minute of the Outlook start.
                            If actContactActivity.IsTimeless Then
                                bolMatchedDate = CompareDateOnly(Get_Outlook_Date_Field("Start", rdoAppointmentItem), actContactActivity.StartTime)
                            Else

                                bolMatchedDate = Is_Date_Inside_1_Minute_Range(Get_Outlook_Date_Field("Start", rdoAppointmentItem), actContactActivity.StartTime)
                            End If
                            If bolMatchedDate Then
                                PCRM_Status_Handling_Module("Activity: " & strSubjectCompare & " with Start Date: " & actActivities(iCounter).StartTime & " matches an existing activity. Adding Username.")

                                Search_and_Match_Outlook_Meeting_To_ACT.strMatchedACTID = actContactActivity.ActivityId.ToString
                                Search_and_Match_Outlook_Meeting_To_ACT.bolRecurring = False
                                Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = True
                                Search_and_Match_Outlook_Meeting_To_ACT.iActivityType = actContactActivity.TypeId
                                Search_and_Match_Outlook_Meeting_To_ACT.strGeneratedSubject = Create_Subject_Line_From_ACT_Activity(actContactActivity, iUserIndex)
                                If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled Then Search_and_Match_Outlook_Meeting_To_ACT.strGeneratedBody = Create_Activity_Body_Text(iUserIndex, actContactActivity)
                                GoTo L1
                            End If
                        Else
                            GoTo SkipActivity
                        End If
                    Else
                        If Is_This_Activity_Recurring(actContactActivity) = False Then
                            GoTo SkipActivity
                        End If
                        Dim rdoRec As Redemption.RDORecurrencePattern = rdoAppointmentItem.GetRecurrencePattern
                        ' A recurrence-pattern mismatch marks the result unmatched but does not
                        ' end the loop, so a later candidate with the same subject can still
                        ' match.
                        If Check_If_Recurring_Pattern_Is_The_Same(rdoRec, actContactActivity, iUserIndex, True, 0, 0, True, True, False).bolEqual = False Then
                            Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = False
                            Search_and_Match_Outlook_Meeting_To_ACT.bolRecurring = False
                        Else

                            ' A recurring match returns the series' MasterActivityId, not the
                            ' instance's own ActivityId.
                            Search_and_Match_Outlook_Meeting_To_ACT.strMatchedACTID = actContactActivity.MasterActivityId.ToString
                            Search_and_Match_Outlook_Meeting_To_ACT.bolRecurring = True
                            Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = True
                            Search_and_Match_Outlook_Meeting_To_ACT.iActivityType = actContactActivity.TypeId
                            Search_and_Match_Outlook_Meeting_To_ACT.strGeneratedSubject = Create_Subject_Line_From_ACT_Activity(actContactActivity, iUserIndex)
                            If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled Then Search_and_Match_Outlook_Meeting_To_ACT.strGeneratedBody = Create_Activity_Body_Text(iUserIndex, actContactActivity)
                            GoTo L1
                        End If
                    End If
                End If
SkipActivity:
            Next iCounter
            ' Reached only when the loop finishes without jumping to L1, meaning no candidate
            ' matched.
            Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = False
        Else
            Search_and_Match_Outlook_Meeting_To_ACT.bolMatched = False
        End If


L1:
        ' Every exit, matched or not, passes through here so the Redemption item is released.
        If rdoAppointmentItem Is Nothing = False Then Call Release_Com_Object(rdoAppointmentItem)
        rdoAppointmentItem = Nothing
        Exit Function

trap:
        Resume L1
    End Function
    ''' <summary>
    ''' Returns True when dDateToCompare lies strictly inside the two-minute window centered on
    ''' dDateRangeBase. For example, with a base of 10:00, 10:00:30 and 09:59:30 return True, but
    ''' exactly 10:01:00 returns False because both bounds are excluded.
    ''' </summary>
    Public Function Is_Date_Inside_1_Minute_Range(ByVal dDateToCompare As Date, ByVal dDateRangeBase As Date) As Boolean
        Dim dRangeStart As Date
        Dim dRangeEnd As Date

        If IsDate(dDateRangeBase) Then
            dRangeStart = DateAdd(DateInterval.Minute, -1, dDateRangeBase)
            dRangeEnd = DateAdd(DateInterval.Minute, 1, dDateRangeBase)
        Else
            Return False
        End If

        ' A compare value that does not count as a date is treated as a match rather than a miss.
        If Not IsDate(dDateToCompare) Then
            Return True
        Else
            If dDateToCompare > dRangeStart And dDateToCompare < dRangeEnd Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Module
