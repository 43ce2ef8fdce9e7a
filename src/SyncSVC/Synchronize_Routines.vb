Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Activities
Imports Act.Shared
Imports Act.Framework.ActivityAccessors
Imports Act.Framework.CalendarDelegates
Imports System.ComponentModel


Module Synchronize_Routines



    ''' <summary>
    ''' Applies one queued change, selected by iAction, for the user at iUserIndex. strACTID is the
    ''' ACT key, and strOutlookEntryID is the Outlook entry ID in the store of the matching folder.
    ''' strCustomOptions: "I" means an activity ID lookup, "R" means reschedule. Each branch is
    ''' gated by the user's sync settings and updates the link tables and statistics.
    ''' </summary>
    Public Sub Synchronize_Item(ByVal iAction As Integer, ByVal strACTID As String, ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer, ByVal strCustomOptions As String)

        Dim OutlookContact As Redemption.RDOContactItem
        Dim OutlookMeeting As Redemption.RDOAppointmentItem
        Dim OutlookTask As Redemption.RDOTaskItem

        Dim MyACTActivity As Activity

        Const NumACTContactGuids As Integer = 1
        ' This is a one-element array, because GetContactsByID takes an array and only one contact
        ' is looked up.
        Dim ACTContactGuids(NumACTContactGuids - 1) As Guid

        Dim MyFieldDescriptor As New ActivityFieldDescriptor(ActivityField.Regarding)
        Dim MySortCriteria As New ActivitySortCriteria(MyFieldDescriptor, ListSortDirection.Ascending)

        Dim DelegationGrantor As CalendarDelegateGrantor
        Dim ACTContacts As ContactList

        Dim strOutlookEntry As String
        ' The entry ID is trimmed because it is used as a store lookup key.
        strOutlookEntry = Trim(strOutlookEntryID)

        On Error GoTo err_proc


        Select Case iAction

            Case Is = 6
                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveACTWhenRemovedInOutlook = True Then
                    ACTContactGuids(0) = New Guid(strACTID)
                    ACTContacts = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, ACTContactGuids)
                    If ACTContacts.Count > 0 Then
                        ' Resume-next only covers the delete. A failed DeleteContact is logged,
                        ' and the link record is still removed and counted, so the contact is not
                        ' picked up again. A malformed strACTID makes New Guid fail under
                        ' err_proc, and then nothing is removed.
                        On Error Resume Next
                        GlobalVariables.ACTFM.Contacts.DeleteContact(ACTContacts(0))
                        If Err.Number <> 0 Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Error on deleting ACT Contact with name: " & ACTContacts(0).FullName & ". Error: " & Err.Description & vbCrLf & "Removing index record so contact is not flagged again.")
                            Err.Clear()
                        End If
                    End If
                    On Error GoTo err_proc

                    'Remove record from Outlook database
                    Delete_Record_From_Contacts_Database_By_ACTID(strACTID)

                    'Increment the number of deleted ACT! contacts that have been pushed to Outlook
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTContactsRemoved += 1

                End If

            Case Is = 16

                'Appointment is cancelled in ACT

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveACTWhenRemovedInOutlook = True Then
                    'Reverse sync implementation
                    If strCustomOptions = "I" Then
                        ' Option "I" looks the activity up by its own activity ID. Any other value
                        ' looks it up by master activity ID.
                        MyACTActivity = Outlook_Modules.Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
                    Else
                        MyACTActivity = Outlook_Modules.Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
                    End If
                    If MyACTActivity Is Nothing Then
                        'Activity not found in ACT! ???
                        Database_Access_Routines.PCRM_Status_Handling_Module("Warning: ACT! Meeting not found for deletion. ID: " & strACTID)
                    Else '(MyACTActivity Is Nothing)
                        ' The grantor is taken once and passed to every unclear and delete call
                        ' that follows.
                        DelegationGrantor = GlobalVariables.ACTFM.CalendarDelegates.UserAsDelegationGrantor() 'This statement will set ACT to the delegate view for the current user
                        'This statement gets the ACT delegationgrantor variable for all remaining routines

                        'Find out how many users are assigned
                        'Is only needed as a test to tell whether the User was Organizing the Appointment, if the event is removed - no contacts are assigned
                        Dim NumberOfContactsAssigned As Integer = User_Count(MyACTActivity)
                        ' With more than one user on the activity, only this user is taken off and
                        ' the activity stays for the others. With one user or none, the activity
                        ' is uncleared if needed and then deleted.
                        If NumberOfContactsAssigned > 1 Then
                            Outlook_Modules.Remove_User_From_Activity_Contact_List(MyACTActivity, iUserIndex)
                        Else 'NumberOfContactsAssigned <= 1
                            ' A cleared activity is uncleared through the delegation grantor
                            ' before it is deleted.
                            If MyACTActivity.IsCleared Then
                                'Appointment is cleared, therefore unclear it through Delegation
                                Call GlobalVariables.ACTFM.Activities.UnClearActivity(MyACTActivity, DelegationGrantor)
                            End If
                            ' When exactly one user is assigned but it is neither this user nor
                            ' the organizer, nothing is deleted in ACT. The link record below is
                            ' still removed and the removal counted.
                            If NumberOfContactsAssigned = 1 Then
                                'Only this user is assigned
                                If Is_This_UserID_Part_Of_The_Activity_ContactList(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID, MyACTActivity) Then
                                    If Is_This_Activity_Recurring(MyACTActivity) Then
                                        PCRM_Status_Handling_Module("DELETING Act! Recurring Activity: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                        ' Series items are deleted before the activity itself, so
                                        ' no occurrences are left behind.
                                        GlobalVariables.ACTFM.Activities.DeleteActivitySeriesItems(MyACTActivity, DelegationGrantor)
                                        ' The delete call passes True as its third argument on
                                        ' every path in this routine.
                                        GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                    Else 'Not a recurring appointment
                                        PCRM_Status_Handling_Module("DELETING Act! Activity: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                        GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                    End If
                                End If
                            Else 'Not on the call list
                                If Is_This_Activity_Recurring(MyACTActivity) Then
                                    PCRM_Status_Handling_Module("DELETING Act! Recurring Activity 2: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                    GlobalVariables.ACTFM.Activities.DeleteActivitySeriesItems(MyACTActivity, DelegationGrantor)
                                    GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                Else
                                    PCRM_Status_Handling_Module("DELETING Act! Activity 2: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                    GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                End If
                            End If
                        End If
                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If
                    End If 'MyACTActivity is Nothing
                    On Error GoTo err_proc

                    'Remove record from Outlook database
                    Delete_Record_From_Activities_Database_Using_ACTID(strACTID) 'Makes sure that the Master ACT Calendar ID is deleted

                    'Increment the number of deleted ACT! calendars entries that have been pushed to Outlook
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTCalendarRemoved += 1

                End If

            ' Action 25 changes nothing and counts nothing.
            Case Is = 25
                'Nothing is done here

            Case Is = 21

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveACTWhenRemovedInOutlook = True Then
                    'Reverse sync implementation
                    If strCustomOptions = "I" Then
                        MyACTActivity = Outlook_Modules.Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
                    Else
                        MyACTActivity = Outlook_Modules.Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
                    End If


                    If MyACTActivity Is Nothing Then
                        'Activity not found in ACT! ???
                        Database_Access_Routines.PCRM_Status_Handling_Module("Warning SI-5: ACT! todo to delete not found. ID: " & strACTID)
                    Else 'If MyACTActivity Is Nothing Then
                        DelegationGrantor = GlobalVariables.ACTFM.CalendarDelegates.UserAsDelegationGrantor() 'This statement will set ACT to the delegate view for the current user
                        'This statement gets the ACT delegationgrantor variable for all remaining routines

                        'Find out how many users are assigned
                        'Is only needed as a test to tell whether the User was Organizing the Appointment, if the event is removed - no contacts are assigned
                        Dim NumberOfContactsAssigned As Integer = User_Count(MyACTActivity)
                        If NumberOfContactsAssigned > 1 Then
                            Outlook_Modules.Remove_User_From_Activity_Contact_List(MyACTActivity, iUserIndex)
                        Else 'NumberOfContactsAssigned <= 1
                            If MyACTActivity.IsCleared Then
                                'Appointment is cleared, therefore unclear it through Delegation
                                Call GlobalVariables.ACTFM.Activities.UnClearActivity(MyACTActivity, DelegationGrantor)
                            End If
                            If NumberOfContactsAssigned = 1 Then
                                'Only this user is assigned
                                If Is_This_UserID_Part_Of_The_Activity_ContactList(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID, MyACTActivity) Then
                                    If Is_This_Activity_Recurring(MyACTActivity) Then
                                        PCRM_Status_Handling_Module("DELETING Act! Recurring Activity 3: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                        GlobalVariables.ACTFM.Activities.DeleteActivitySeriesItems(MyACTActivity, DelegationGrantor)
                                        GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                    Else 'Not a recurring appointment
                                        PCRM_Status_Handling_Module("DELETING Act! Activity 3: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                        GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                    End If
                                End If
                            Else ' Not on the Contact List
                                If Is_This_Activity_Recurring(MyACTActivity) Then
                                    PCRM_Status_Handling_Module("DELETING Act! Recurring Activity 4: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                    GlobalVariables.ACTFM.Activities.DeleteActivitySeriesItems(MyACTActivity, DelegationGrantor)
                                    GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                Else 'Not a recurring appointment
                                    PCRM_Status_Handling_Module("DELETING Act! Activity 4: " & Check_For_Null_String(MyACTActivity.Regarding) & " at " & MyACTActivity.StartTime)
                                    GlobalVariables.ACTFM.Activities.DeleteActivity(MyACTActivity, DelegationGrantor, True)
                                End If
                            End If 'Not on the Contact List
                        End If
                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If
                    End If 'If MyACTActivity Is Nothing Then
                    On Error GoTo err_proc

                    'Remove record from Outlook database
                    Delete_Record_From_Tasks_Database_Using_ACTID(strACTID) 'Make sure that the Master ACT Task ID is deleted

                    'Increment the number of deleted ACT! tasks that have been pushed to Outlook
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTTasksRemoved += 1

                End If

            Case Is = 50

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveOutlookWhenRemovedInACT = True Then

                    'Allow error by trying to do RDOSession.GetMessageFromID since this capability no longer exists after the item is deleted
                    If bolOnErrorResumeNext = True Then On Error Resume Next
                    OutlookMeeting = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)

                    If Err.Number <> 0 Then
                        'Appointment may have already been removed
                        Err.Clear()

                    Else

                        'CRM-2673: Add task interval and cancel meeting option
                        If GlobalVariables.User_Database_Settings(iUserIndex).bolActivityModificationEmailEnabled = True Then

                            'Required change if ExchangeMessaging / Exchange Contact Sync is used
                            On Error Resume Next
                            ' Resume-next stays in effect through the send. A failure in setting
                            ' the status, removing recipients or sending does not stop the local
                            ' delete below.
                            With OutlookMeeting
                                .MeetingStatus = Redemption.rdoMeetingStatus.olMeetingCanceled
                                For iRecipient As Integer = .Recipients.Count To 1 Step -1
                                    ' Recipients with an empty address are removed before the
                                    ' cancellation is sent. Only addressed recipients receive it.
                                    If Len(.Recipients.Item(iRecipient).Address) = 0 Then
                                        .Recipients.Item(iRecipient).Delete()
                                    End If
                                Next

                                .Send()
                                ' This clears any error from the block above, so the log line and
                                ' Delete still run.
                                Err.Clear()
                            End With
                            Database_Access_Routines.PCRM_Status_Handling_Module("DELETING Outlook Activity and Send: " & Database_Access_Routines.Check_For_Null_String(OutlookMeeting.Subject) & " at " & OutlookMeeting.Start)
                            OutlookMeeting.Delete()
                        Else
                            PCRM_Status_Handling_Module("DELETING Outlook Activity: " & Database_Access_Routines.Check_For_Null_String(OutlookMeeting.Subject) & " at " & OutlookMeeting.Start)
                            OutlookMeeting.Delete()
                        End If

                    End If
                    'Remove record from database
                    Delete_Record_From_Activities_Database_Using_ACTID(strACTID)

                    'Increment the number of deleted Outlook calendar entries
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iOutlookCalendarRemoved += 1

                End If

            Case Is = 51

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveOutlookWhenRemovedInACT = True Then

                    'Allow error by trying to do RDOSession.GetMessageFromID since this capability no longer exists after the item is deleted

                    If bolOnErrorResumeNext = True Then On Error Resume Next
                    OutlookMeeting = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)

                    ' With cleared action 0, or option "R", the Outlook meeting and its link
                    ' record are removed. Otherwise the meeting is kept, tagged as cleared, and
                    ' stays linked.
                    If GlobalVariables.Current_Database_Settings.iCalendarClearedAction = 0 Then 'Delete_Activity, Ignore

                        If Err.Number <> 0 Then
                            Err.Clear()
                        Else
                            Database_Access_Routines.PCRM_Status_Handling_Module("DELETING Outlook Activity on Calendar Clear: " & Database_Access_Routines.Check_For_Null_String(OutlookMeeting.Subject) & " at " & OutlookMeeting.Start)
                            OutlookMeeting.Delete()
                        End If
                        'Remove record from database
                        'Make sure that the Master ACT Calendar ID is deleted
                        Delete_Record_From_Activities_Database_Using_ACTID(strACTID)

                    ElseIf strCustomOptions = "R" Then 'Reschedule himself and clear appointment

                        If Err.Number <> 0 Then
                            Err.Clear()
                        Else
                            Database_Access_Routines.PCRM_Status_Handling_Module("DELETING Outlook Activity on Calendar Clear R: " & Database_Access_Routines.Check_For_Null_String(OutlookMeeting.Subject) & " at " & OutlookMeeting.Start)
                            OutlookMeeting.Delete()
                        End If
                        'Remove record from database
                        'Make sure that the Master ACT Calendar ID is deleted
                        Delete_Record_From_Activities_Database_Using_ACTID(strACTID)

                    Else

                        If Err.Number <> 0 Then
                            Err.Clear()
                        Else
                            'Mark appointment as cleared here easier through code than by hand

                            'Note that this routine does not take into account if the User is on the contact list by confirming that calendar cleared tag people is correct!
                            If strCustomOptions = "I" Then 'I am on the inclusion list for a recurring activity, therefore get by ActivityID
                                'Provision for a master meeting ID that is not linked to another ID
                                MyACTActivity = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
                            Else
                                MyACTActivity = Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
                            End If

                            If MyACTActivity Is Nothing Then
                                'Activity to clear does not exist in ACT! --- can be the case if Activity already had been cleared in ACT!
                                Database_Access_Routines.PCRM_Status_Handling_Module("Warning on SI-1: Activity to clear does not exist in ACT!. ID: " & strACTID)
                            End If

                            Dim strRegardingText As String

                            If MyACTActivity Is Nothing Then
                                ' This falls back to the Outlook subject when the ACT activity is
                                ' missing, so the tagged subject still carries text.
                                strRegardingText = OutlookMeeting.Subject
                            Else
                                strRegardingText = Database_Access_Routines.Check_For_Null_String(MyACTActivity.Regarding)
                            End If

                            ' The tag is only added when "(tag)" is not already in the subject, so
                            ' repeated clears do not stack tags.
                            If OutlookMeeting.Subject.IndexOf("(" & GlobalVariables.Current_Database_Settings.strCalendarClearedTag & ")") = -1 Then
                                Dim strSubjectEntryString As String
                                Dim iPosition As Integer
                                iPosition = InStr(OutlookMeeting.Subject, "::")
                                If iPosition = 0 Then
                                    strSubjectEntryString = ""
                                Else
                                    strSubjectEntryString = Left(OutlookMeeting.Subject, iPosition - 1)
                                End If
                                ' Worked example with tag "Done" and subject "Call::Budget". The
                                ' prefix is "Call" and the new subject is "(Done) Call:: " plus
                                ' the regarding text. A subject without "::" gives "(Done) :: "
                                ' plus the regarding text. When the ACT activity is missing, the
                                ' regarding text is the old subject itself, so the result becomes
                                ' "(Done) Call:: Call::Budget".
                                OutlookMeeting.Subject = "(" & GlobalVariables.Current_Database_Settings.strCalendarClearedTag & ") " & strSubjectEntryString & ":: " & strRegardingText
                                ' The reminder is turned off, so a cleared meeting no longer
                                ' raises reminders in Outlook.
                                OutlookMeeting.ReminderSet = False
                                Outlook_Modules.Save_Appointment_Information(OutlookMeeting, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
                            End If

                            'Update also ACTLastModification time in the database so that the appointment is purged from both DBs? Would take away flexibility for both users, therefore done on purging only
                            Update_Activities_Outlook_Modification_and_ChangeString_Data(strACTID, OutlookMeeting.LastModificationTime, "")

                        End If 'End If If Err.Number <> 0 Then

                    End If 'End If iCalendarClearedAction = 0

                    ' This is counted in every branch, including when the Outlook item was already
                    ' gone.
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iOutlookCalendarRemoved += 1

                End If

            Case Is = 40

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveOutlookWhenRemovedInACT = True Then

                    ' The lookups in this case rely on resume-next. With bolOnErrorResumeNext off,
                    ' a missing contact jumps to err_proc, so the link record stays and nothing is
                    ' counted.
                    If bolOnErrorResumeNext = True Then On Error Resume Next
                    OutlookContact = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strContactFolderStoreID)
                    ' A failed first lookup does not drop the link record here. The second lookup
                    ' below fails in the same way and drops it there.
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        OutlookContact.Delete()
                    End If
                    OutlookContact = Nothing

                    ' The lookup is repeated after each delete, up to three times in all. Only a
                    ' failed lookup counts as the item being gone; it then drops the link record
                    ' and leaves the Select without counting. If the third lookup still succeeds,
                    ' the removal is counted but the link record is kept.
                    OutlookContact = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strContactFolderStoreID)

                    If Err.Number <> 0 Then
                        Err.Clear()
                        'Remove record from Outlook database
                        Delete_Record_From_Contacts_Database_By_ACTID(strACTID)
                        Exit Select
                    End If
                    ' Each round deletes whatever the entry ID still resolves to before looking it
                    ' up again.
                    OutlookContact.Delete()
                    OutlookContact = Nothing

                    OutlookContact = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strContactFolderStoreID)

                    If Err.Number <> 0 Then
                        Err.Clear()
                        'Remove record from Outlook database
                        Delete_Record_From_Contacts_Database_By_ACTID(strACTID)
                        Exit Select
                    End If

                    ' The counter is only reached when the third lookup still finds an item.
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iOutlookContactsRemoved += 1
                End If

            Case Is = 55
                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveOutlookWhenRemovedInACT = True Then
                    If bolOnErrorResumeNext = True Then On Error Resume Next
                    ' A failed lookup means the task is already gone. The link record is still
                    ' removed and the removal counted.
                    OutlookTask = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
                    If Err.Number <> 0 Then
                        'The tasks has already been removed
                        Err.Clear()
                    Else
                        OutlookTask.Delete()
                    End If
                    'Remove record from Outlook database
                    Delete_Record_From_Tasks_Database_Using_ACTID(strACTID) ' to resolve ids other than current user activities too

                    'Increment the number of deleted Outlook tasks
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iOutlookTasksRemoved += 1
                End If

            Case Is = 56
                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveOutlookWhenRemovedInACT = True Then
                    'Mark tasks as cleared here easier through code than by hand

                    'Allow error by trying to do RDOSession.GetMessageFromID since this capability no longer exists after the item is deleted
                    If bolOnErrorResumeNext = True Then On Error Resume Next
                    OutlookTask = RDOSession.GetMessageFromID(strOutlookEntry, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
                    If GlobalVariables.Current_Database_Settings.iTaskClearedAction = 0 Then 'Delete_activity or Ignore

                        ' A missing task still has its link record removed, so the change is not
                        ' flagged again.
                        If Err.Number <> 0 Then
                            'The activity has already been removed?
                            'Do nothing, just remove the relation from the ACT Id here
                            Err.Clear()
                        Else
                            OutlookTask.Delete()
                        End If
                        'Remove record from database
                        Delete_Record_From_Tasks_Database_Using_ACTID(strACTID)
                    ElseIf strCustomOptions = "R" Then
                        'Don't do anything here, change nothing
                        Exit Select
                    Else
                        If Err.Number <> 0 Then
                            Err.Clear()
                            Exit Select
                        End If
                        If strCustomOptions = "I" Then 'I am on the inclusion list for a recurring activity
                            'Provision for a master meeting ID that is not linked to another ID
                            MyACTActivity = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
                        Else 'Assume always that the task to be cleared is not a recurring activity
                            MyACTActivity = Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
                        End If
                        If MyACTActivity Is Nothing Then
                            'Activity to clear does not exist in ACT! --- can be the case if Activity already had been cleared in ACT!
                            Database_Access_Routines.PCRM_Status_Handling_Module("Warning on SI-2: Outlook Task to Clear does not exist in ACT!. ID: " & strACTID)
                        End If

                        Dim strRegardingText As String

                        If MyACTActivity Is Nothing Then
                            strRegardingText = OutlookTask.Subject
                        Else
                            strRegardingText = Database_Access_Routines.Check_For_Null_String(MyACTActivity.Regarding)
                        End If

                        ' Not ... <> -1 is the same as the tag not being found. The subject is
                        ' retagged and the task completed only once.
                        If Not OutlookTask.Subject.IndexOf("(" & GlobalVariables.Current_Database_Settings.strTaskClearedTag & ")") <> -1 Then

                            'Change subject name
                            Dim strSubjectEntryString As String
                            Dim iPosition As Integer
                            iPosition = InStr(OutlookTask.Subject, "::")
                            'Task Cleared Special Tag Code
                            If iPosition = 0 Then
                                strSubjectEntryString = ""
                            Else
                                strSubjectEntryString = Left(OutlookTask.Subject, iPosition - 1)
                            End If
                            ' Same subject format as for cleared meetings, e.g. "(tag) Prefix::
                            ' Regarding".
                            OutlookTask.Subject = "(" & GlobalVariables.Current_Database_Settings.strTaskClearedTag & ") " & strSubjectEntryString & ":: " & strRegardingText
                            ' A cleared task is marked complete in Outlook in addition to being
                            ' tagged.
                            OutlookTask.Complete = True
                            Outlook_Modules.Save_Task_Information(OutlookTask, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
                        End If
                        'Update also ACTLastModification time in the database so that the appointment is purged from both DBs? Would take away flexibility for both users, therefore done on purging only
                        Update_Tasks_Sync_Counter_And_Modification_Time(strACTID, 0, OutlookTask.LastModificationTime)

                    End If

                    User_Database_Settings(iUserIndex).Statistics.iOutlookTasksRemoved += 1
                End If


            Case Is = 5
                Dim MatchingResultStructure As GlobalVariables.Matched_ACT_Activity
                MatchingResultStructure = Search_and_Match_Outlook_Contact_To_ACT(strOutlookEntry, iUserIndex)

                If MatchingResultStructure.bolMatched = False Then
                    'No Match Found, add contact to ACT!
                    If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddNewOutlookToACT = True Then
                        Add_Outlook_Contact_To_ACT_Database(strOutlookEntry, iUserIndex)
                        ' Counted only when the contact was actually added.
                        GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTContactsAdded += 1
                    End If
                Else 'If MatchingResultStructure.bolMatched = False Then
                    'Match Found, update ACT! contact from Outlook contact
                    Update_ACT_Contact_From_Outlook(strOutlookEntry, MatchingResultStructure.strMatchedACTID, iUserIndex)
                    'and change stats
                    If GlobalVariables.User_Database_Settings(iUserIndex).iFilteringType = GlobalVariables.ContactFilterType.ConvertGroupsOnly Then
                    End If
                    'Increment the number of updated ACT! contacts
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTContactsUpdated += 1
                End If

            Case Is = 7
                'New contact existed already, therefore just update the contact
                Update_ACT_Contact_From_Outlook(strOutlookEntry, strACTID, iUserIndex)

                'Increment the number of updated ACT! contacts
                GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTContactsUpdated += 1

            Case Is = 15

                Dim MatchingResultStructure As GlobalVariables.Matched_ACT_Activity
                MatchingResultStructure = Search_and_Match_Outlook_Meeting_To_ACT(strOutlookEntry, iUserIndex)
                If MatchingResultStructure.bolMatched = False Then
                    ' An unmatched meeting is added without checking a sync setting. A matched
                    ' meeting is only updated when bolSyncCalendarUpdateACTFromOutlook is set.
                    Add_Outlook_Meeting_To_ACT_Database(strOutlookEntry, iUserIndex)
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTCalendarAdded += 1
                Else 'If MatchingResultStructure.bolMatched = False

                    'Check if activity exist
                    If Does_Activity_Exist(MatchingResultStructure.strMatchedACTID, iUserIndex, MatchingResultStructure.iActivityType) = True Then
                        If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateACTFromOutlook = True Then
                            Update_ACT_Meeting_From_Outlook(strOutlookEntry, MatchingResultStructure.strMatchedACTID, iUserIndex)
                            ' Counted only when the update actually ran under the setting.
                            GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTCalendarUpdated += 1
                        End If

                    Else
                        Dim dOutlookCreateDate, dOutlookModDate As Date
                        ' The match exists in ACT but not for this user. Billing is marked as
                        ' processed first, and then this user is added to the matched meeting.
                        ' dOutlookCreateDate and dOutlookModDate are handed straight from the billing call to
                        ' Add_ACT_UserID_To_Meeting.
                        Outlook_Modules.Set_Billing_Information_In_Outlook_Calendar_To_Already_Processed(strOutlookEntry, iUserIndex, MatchingResultStructure, dOutlookCreateDate, dOutlookModDate)

                        Add_ACT_UserID_To_Meeting(MatchingResultStructure.strMatchedACTID, iUserIndex, MatchingResultStructure.bolRecurring, strOutlookEntry, dOutlookCreateDate, dOutlookModDate)
                    End If
                End If

            Case Is = 20
                ' Adds and updates of tasks are not gated by any sync setting.
                Add_Outlook_Task_To_ACT_Database(strOutlookEntry, iUserIndex)
                GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTTasksAdded += 1

            Case Is = 22
                Update_ACT_Todo_From_Outlook(strOutlookEntry, strACTID, iUserIndex)
                GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTTasksUpdated += 1

            Case Is = 17

                'Save the appointment entry, update calendar entry data

                If GlobalVariables.User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateACTFromOutlook = True Then
                    Update_ACT_Meeting_From_Outlook(strOutlookEntry, strACTID, iUserIndex)
                    ' Without bolSyncCalendarUpdateACTFromOutlook, this change is dropped without
                    ' being counted.
                    GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iACTCalendarUpdated += 1
                End If


            ' Unknown action codes are ignored without logging or counting.
            Case Else
            'Should not happen
        End Select

' Reached both on normal completion and from err_proc, so the Outlook item references are always
' released.
lProc_Exit:

        'No longer closing table. Now all maintained in main loop
        OutlookContact = Nothing
        OutlookMeeting = Nothing
        OutlookTask = Nothing

        Exit Sub

err_proc:

        ' Any error not caught by a resume-next region ends the item here without logging. Link
        ' record deletions and statistic increments after the failing line do not happen.
        Resume lProc_Exit

    End Sub

    ''' <summary>
    ''' Counts entries in the activity's contact list whose key is in the quick user array. Entries
    ''' whose key cannot be read are skipped. The error path returns 0.
    ''' </summary>
    Private Function User_Count(ByRef ACT_Activity As Activity) As Integer

        'This function counts the number of ACT! User Activities assigned to the Activity
        Dim Iterator1 As Integer
        Dim ActMeasure As Integer
        Dim iCount As Integer
        Dim ContactID As String

        On Error GoTo err_proc

        'User count
        iCount = 0


        ' Upper index of the contact list. With an empty list it is -1, so the loop does not run
        ' and the count is 0.
        ActMeasure = ACT_Activity.ActivityContacts.Count - 1 'Count for array
        For Iterator1 = ActMeasure To 0 Step -1

            ' When this debug level is on, the message is logged once per contact entry.
            If GlobalVariables.DB_Level.iDB_Activities_Outlook_To_ACT = True Then
                'Debug Message
                PCRM_Status_Handling_Module("POCLTAA 013: Checking which ACT! Contacts have been removed from Outlook Activity")
            End If

            'If the record causes an error, an exit from the select case will
            'cause a new contact to be added for each bad record which may exist
            'in a number of databases.
            On Error Resume Next
            ContactID = ACT_Activity.ActivityContacts(Iterator1).Key.ToString()
            If Err.Number <> 0 Then
                Err.Clear()
            Else
                'Does the user reside in the Object List which has been replaced by an Array
                If Is_This_ID_A_User_ID(ContactID) = True Then
                    iCount = iCount + 1
                End If
            End If

        Next

        User_Count = iCount

lProc_Exit:
        Exit Function

err_proc:
        Resume lProc_Exit
    End Function

    ''' <summary>
    ''' Returns True when strUserID is the organizer or one of the contact keys. This is an exact,
    ''' case-sensitive string match against ToString, so strUserID must be in the same text form.
    ''' </summary>
    Public Function Is_This_UserID_Part_Of_The_Activity_ContactList(ByVal strUserID As String, ByRef MyActActivity As Activity) As Boolean

        'The function goes through the list of ContactIDs which is attached to a calendar to find out if the 
        'User_ID is part of this calendar meeting

        Dim iPosition As Integer
        Dim strContactID As String

        Is_This_UserID_Part_Of_The_Activity_ContactList = False

        ' OrganizeUserId is compared as text, in the same form as the contact keys.
        If strUserID = MyActActivity.OrganizeUserId.ToString() Then
            Is_This_UserID_Part_Of_The_Activity_ContactList = True
            Exit Function
        End If
        ' The organizer is checked first, so an activity with no contacts can still return True.
        For iPosition = 0 To MyActActivity.ActivityContacts.Count - 1

            Try
                strContactID = MyActActivity.ActivityContacts(iPosition).Key.ToString()

            Catch ex As Exception
                'Skip this contact
                Err.Clear()
                ' A contact whose key cannot be read is skipped instead of ending the search.
                Continue For

            End Try
            If strUserID = MyActActivity.ActivityContacts(iPosition).Key.ToString() Then
                Is_This_UserID_Part_Of_The_Activity_ContactList = True 'User Id exists here already
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Linear scan of the first Total_Quick_User_Name_And_ID_Array entries using an exact string
    ''' match. With a count of zero it returns False.
    ''' </summary>
    Public Function Is_This_ID_A_User_ID(ByVal strMyACTid As String) As Boolean
        'Verifies that "User ID" is in the list of User records initialized in the Quick User Array

        'Takes place of exist object variable "User ID" code

        Dim i_increment As Integer
        Is_This_ID_A_User_ID = False

        ' The array is assumed to hold at least this many initialized entries.
        For i_increment = 0 To GlobalVariables.Total_Quick_User_Name_And_ID_Array - 1
            If GlobalVariables.User_Quick_Look_Array(i_increment).strUserUniqueID = strMyACTid Then
                Is_This_ID_A_User_ID = True
                Exit Function
            End If
        Next

    End Function



End Module
