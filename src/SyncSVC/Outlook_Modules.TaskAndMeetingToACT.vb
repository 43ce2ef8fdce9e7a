Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Histories
Imports Act.Framework.Notes

Partial Module Outlook_Modules

#Region "Task..."

    ''' <summary>
    ''' This creates an ACT! activity from a new Outlook task, rewrites the task's subject, body,
    ''' dates and ACT ID from the stored activity, and records the sync state.
    ''' </summary>
    Public Sub Add_Outlook_Task_To_ACT_Database(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer)

        Dim oOutlookTask As Redemption.RDOTaskItem
        Dim objACTContact As Act.Framework.Contacts.Contact = Nothing
        Dim objACTActivity As Act.Framework.Activities.ActivityTemplate
        Dim strACTID As String
        Dim aryDelegateIDs(1) As Guid
        Dim ACT_Activity_Type_With_Private_Flag As GlobalVariables.ACT_Activity_Type_With_Private_Flag
        Dim udtReturnedOutlookID As GlobalVariables.Outlook_ID_Record
        Dim bolExit As Boolean = False
        Dim iContactCount As Integer

        ' The optional Resume Next covers only the item lookup. When it is off, a lookup failure
        ' is raised to the caller. When it is on, a failed lookup exits silently and the handler
        ' covers the rest.
        If bolOnErrorResumeNext Then On Error Resume Next
        oOutlookTask = RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
        If Err.Number = 0 Then On Error GoTo Add_Outlook_Task_To_ACT_Database_Error Else Err.Clear() : Exit Sub
        With oOutlookTask

            'OK. Lets check the subject line to see if there is an Activity Type in square brackets to use for the new ACT! activity.
            Dim strSubjectLine As String = Check_For_Null_String(.Subject)
            Dim i As Integer = 0
            Dim aryTasks_IDs(0) As Guid

            ' This is reset so that, when category matching is off, the subject line is always
            ' tried.
            ACT_Activity_Type_With_Private_Flag.ACT_Activity_Type = Nothing

            'Lets determine if the activity type exists in the Outlook categories
            If Current_Database_Settings.iACTTasksCategoriesSetting = 1 Then

                'Lets check for the Activity Type name in the Activity categories.
                ACT_Activity_Type_With_Private_Flag = Get_Activity_Type_From_Outlook_Categories(iUserIndex, .Categories, .Subject, True)

            End If

            'If it is nothing then lets try the subject line
            If ACT_Activity_Type_With_Private_Flag.ACT_Activity_Type Is Nothing Then
                ' The subject line is only consulted when the categories gave no type, so
                ' categories take precedence.
                ACT_Activity_Type_With_Private_Flag = Get_Activity_Type_From_Subject_Line(iUserIndex, strSubjectLine, True)
            End If

            'Lets check the user defined private settings
            If ACT_Activity_Type_With_Private_Flag.bolPrivateActivity = False Then
                ' The user setting can only make the activity private. A private flag from the
                ' type is never cleared.
                If User_Database_Settings(iUserIndex).Sync_Settings.iSyncTasksNewACTPrivacy = 1 Then ACT_Activity_Type_With_Private_Flag.bolPrivateActivity = True
            End If

            'By this point we either have a NULL type, a valid type ID or a Registered or Unregistered Third Party Activity Type
            'We have now been through the subject for a type. (We must process the subject before the body text)

            'Now use the ACTFM.Activities.CreateActivity within the Framework to create the new appointment in ACT!.
            'First lets create a new activity
            objACTActivity = ACTFM.Activities.CreateActivity(ACT_Activity_Type_With_Private_Flag.ACT_Activity_Type)

            'Now lets add the database user as the contact for the activity.
            objACTContact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

            ' If the user's configured My Record is not found, the database's own My Record
            ' becomes the activity contact.
            If objACTContact Is Nothing Then objACTContact = ACTFM.Contacts.GetMyRecord()

            With objACTContact
                objACTActivity.ActivityContacts.Add(objACTContact)
            End With

            'Now lets set the label
            objACTActivity.Regarding = .Subject

            'Now lets set the "Start" date.
            objACTActivity.StartTime = Round_Off_The_Date(CType(oOutlookTask, Object).Start)

            'Now lets set the "End" date.
            objACTActivity.EndTime = Round_Off_The_Date(CType(oOutlookTask, Object).End)

            Dim rnd As New Random()
            ' This key is used only to find the new activity again after Update. It joins day,
            ' hour, minute and second without padding, then a random number from 0 to 9999. For
            ' example, day 5, 14:03:09 and random 42 give "5143942".
            Dim sExternalID As String = DatePart(DateInterval.Day, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString +
                                        DatePart(DateInterval.Hour, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString +
                                        DatePart(DateInterval.Minute, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString +
                                        DatePart(DateInterval.Second, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString +
                                        rnd.Next(10000).ToString

            objACTActivity.ExternalId = sExternalID

            'Now lets submit the new appointment to ACT! via the framework.
            objACTActivity.Update()

            ' The framework is asked for the new instance by its external ID. Everything written
            ' back to Outlook and to the sync record comes from this re-read activity, not from
            ' the template.
            Dim newTaskActivity As Act.Framework.Activities.Activity = Get_Activity_Instance_By_ExternalID(iUserIndex, sExternalID)

            If newTaskActivity Is Nothing Then
                ' Exiting here leaves the Outlook task with its original subject and body and with
                ' no sync record, although the ACT! activity already exists.
                PCRM_Status_Handling_Module("AOTTAD Warning: Failed to retrieve NEW Created Task In Act!. Unity Instance ID: " & sExternalID) : Exit Sub
            End If

            'Now lets submit the new appointment to ACT! so that I have an activity ID...
            strACTID = objACTActivity.ActivityId.ToString()

            'Now lets process the new appointment to the ACT! database so that things like reoccurrences etc work on first sync.
            udtReturnedOutlookID = Get_Tasks_Record(strACTID, 0)

            'Now lets process the outlook task to the ACT! database so that things like reoccurrences etc work on first sync.
            Process_Task_From_Outlook_To_ACT(iUserIndex, oOutlookTask, newTaskActivity, ACT_Activity_Type_With_Private_Flag.bolPrivateActivity)

            'Now lets process the attachments and history
            Process_Outlook_Task_Links_To_ACT_Activity(iUserIndex, oOutlookTask, newTaskActivity)

            'Now to save this back to outlook.......................lets first do the subject line.
            'OK. Now lets create the subject line, body text and create any newly added attachments to the ACT! activity....
            'Lets do the subject line first as this will put the ACT! icon into the Outlook item.
            Dim strSubjectText As String = Create_Subject_Line_From_ACT_Activity(newTaskActivity, iUserIndex)

            'Now lets set the subject
            .Subject = strSubjectText

            '-----------------------------------------------------------------------------------------------------

            'Create the outlook body text
            'OK. Now lets create the body text and add any attachments to it.
            Dim strBodyText As String = Create_Activity_Body_Text(iUserIndex, newTaskActivity)

            'Now lets set the body text
            .Body = strBodyText

            'Now lets set the ACT ID on the outlook task item
            .BillingInformation = strACTID

            'Now lets set the start date and end date.
            .StartDate = newTaskActivity.StartTime
            ' The dates are copied back from the stored activity, so the Outlook task carries the
            ' same start and due dates as ACT!.
            .DueDate = newTaskActivity.EndTime

            'OK. Now lets save the outlook appointment at this point, as some of the information in it can be used to create binary history etc.....
            If Save_Task_Information(oOutlookTask, User_Database_Settings(iUserIndex).strTasksFolderStoreID) = False Then Exit Sub

            ' The accessor ID stays empty when the activity has no contacts or reading it fails.
            ' The Resume Next below stays in effect for the sync-record call as well.
            Dim strAccessorID As String = ""
            If newTaskActivity.ActivityContacts.Count > 0 Then
                'We really should not need the error checking on the next line but....
                On Error Resume Next
                strAccessorID = newTaskActivity.AccessorId.ToString
                If Err.Number <> 0 Then Err.Clear() : strAccessorID = ""
            End If

            ' LastModificationTime is read after the save, so the recorded time matches the item
            ' as just written.
            Update_Tasks_Sync_Data(
                Get_Outlook_Date_Field("LastModificationTime", oOutlookTask),
                oOutlookTask.EntryID,
                Get_Outlook_Date_Field("LastModificationTime", oOutlookTask),
                strAccessorID,
                strACTID,
                strSubjectLine,
                objACTContact.FullName,
                User_Database_Settings(iUserIndex).Sync_Settings.iTasksSyncCounter,
                2,
                oOutlookTask,
                Now(),
                Get_Outlook_Date_Field("CreationTime", oOutlookTask),
                iUserIndex)

        End With
Add_Outlook_Task_To_ACT_Database_Exit:
        Exit Sub

' Any error ends the procedure here after a status message.
Add_Outlook_Task_To_ACT_Database_Error:
        PCRM_Status_Handling_Module("AOTTAD Error: " & Err.Description & ", Outlook EntryID: " & strOutlookEntryID)
        Resume Add_Outlook_Task_To_ACT_Database_Exit

    End Sub

#End Region

#Region "Meeting/Call..."

    ''' <summary>
    ''' This pushes an edited Outlook meeting into its ACT! activity. It handles cleared tags and
    ''' the history and note keywords, then rewrites the Outlook item and the sync record.
    ''' </summary>
    Public Sub Update_ACT_Meeting_From_Outlook(ByVal strOutlookEntryID As String, ByVal strACTID As String, ByVal iUserIndex As Integer)

        Dim oOutlookAppointment As Redemption.RDOAppointmentItem
        Dim objACTActivity As Act.Framework.Activities.Activity = Nothing
        Dim bolRecurrence As Boolean
        Dim oSortField As New Act.Framework.Activities.ActivityFieldDescriptor(CType(46, Act.Framework.Activities.ActivityField))
        Dim aryDelegateIDs(1) As Guid
        Dim sortCriteria As New Act.Framework.Activities.ActivitySortCriteria(oSortField, ListSortDirection.Ascending)
        Dim objACTContact As Act.Framework.Contacts.Contact = Nothing

        If bolOnErrorResumeNext Then On Error Resume Next
        oOutlookAppointment = RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
        If Err.Number = 0 Then On Error GoTo Update_ACT_Meeting_From_Outlook_Error Else Err.Clear() : Exit Sub
        With oOutlookAppointment

            Dim objContactList As Act.Framework.Contacts.ContactList

            bolRecurrence = .IsRecurring

            ' Recurring items are looked up by the master activity ID and single items by their
            ' activity ID, matching the ID written to BillingInformation.
            If bolRecurrence Then
                objACTActivity = Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
            Else
                objACTActivity = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
            End If

            If objACTActivity Is Nothing Then

                If objACTActivity Is Nothing Then PCRM_Status_Handling_Module("UAMFO 1 Warning: Retrying to retrieve ACT! appointment to update. ActivityID: " & strACTID &
                                                                              ", Subject: " & oOutlookAppointment.Subject & ", Start Time: " & oOutlookAppointment.Start &
                                                                              ", Recurrence: " & bolRecurrence.ToString)

                ' As a second attempt, the instance is matched by the Outlook start time when the
                ' ID lookup finds nothing.
                objACTActivity = Get_Activity_Instance_By_StartDate_And_ID(strACTID, iUserIndex, oOutlookAppointment.Start, bolRecurrence, "", False)

                If objACTActivity Is Nothing Then

                    PCRM_Status_Handling_Module("UAMFO 2 Warning: Failed to retrieve ACT! appointment to update. ActivityID: " & strACTID &
                                                ", Subject: " & oOutlookAppointment.Subject & ", Start Time: " &
                                                oOutlookAppointment.Start & ", Recurrence: " & bolRecurrence.ToString) : GoTo Clean_Up_And_Exit_Sub

                End If

            End If

            On Error GoTo Update_ACT_Meeting_From_Outlook_Error

            'This should not happen, but just in case.
            If objACTActivity Is Nothing Then Exit Sub

            Dim iParsePos As Integer

            ' Any non-zero setting enables the cleared-tag check. The same setting decides further
            ' down between deleting the Outlook item (0) and tagging its subject.
            If Current_Database_Settings.iCalendarClearedAction Then

                ' The tag only counts inside parentheses. With the tag "Cleared", the subject must
                ' contain "(Cleared)", the same prefix this service adds when it files a meeting
                ' into history.
                iParsePos = InStr(oOutlookAppointment.Subject, "(" & Current_Database_Settings.strCalendarClearedTag & ")")

                If iParsePos > 0 Then

                    ' This only clears once. An item that is already cleared, with or without
                    ' history, is skipped, so a tagged item seen again on a later sync does not
                    ' make a second history.
                    If objACTActivity.IsCleared = False And objACTActivity.IsClearedWithHistory = False Then

                        Dim objClearHistoryType As New Act.Framework.Histories.HistoryType(CType(15, Act.Framework.Histories.SystemHistoryType))
                        Dim strRegarding As String = Get_Regarding_From_Subject_Line(oOutlookAppointment.Subject)
                        Dim objbodytext As Clean_Body_Text = Get_Clean_Text_From_Body(oOutlookAppointment.Body, False)
                        Dim objGrantor As Act.Framework.ActivityAccessors.ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()

                        ACTFM.Activities.ClearActivity(objACTActivity, objGrantor, objClearHistoryType, False, Now(), Now(), strRegarding & vbCrLf & objbodytext.strCleanText)

                    End If

                    ' A tagged item skips everything below, including the Outlook rewrite and the
                    ' sync-record update.
                    GoTo Clean_Up_And_Exit_Sub

                End If

            End If

            Process_Appointment_From_Outlook_To_ACT(iUserIndex, oOutlookAppointment, objACTActivity, False, False, 0, 0)

            'Now lets process any links and attachments that are present in the outlook appointment...
            Process_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex, oOutlookAppointment, objACTActivity, True, True)

            Dim objCleanText_And_CommandType As Clean_Body_Text = Get_Clean_Text_From_Body(.Body, False)

            ' The history keyword is searched in the command part of the cleaned body, while the
            ' note keyword further down is searched in the clean text.
            If Current_Database_Settings.bolReverseSyncCalTasksIntoHistory And InStr(objCleanText_And_CommandType.strCommand, Current_Database_Settings.strReverseSyncCalTasksKeyword) > 0 Then

                Dim objACTHistory As Act.Framework.Histories.History
                Dim strOutlookID As String = Nothing
                Dim objHistoryType As Act.Framework.Histories.HistoryType
                Dim strRegarding As String = Get_Regarding_From_Subject_Line(oOutlookAppointment.Subject)
                Dim iContact As Integer
                Dim aryDelegates() As Guid
                Dim iContactCount As Integer
                Dim objCleanText As Clean_Body_Text = Get_Clean_Text_From_Body(oOutlookAppointment.Body, False)

                ' Resume Next here lets a failed type lookup leave objHistoryType as Nothing, so
                ' the scan below can supply a type.
                On Error Resume Next
                If Len(objCleanText.strCommandType) > 0 Then
                    objHistoryType = ACTFM.Histories.GetHistoryType(objCleanText.strCommandType)
                Else
                    objHistoryType = ACTFM.Histories.GetHistoryType(Current_Database_Settings.strReverseDefaultCalendarTypeName)
                End If
                ' If the named type is missing, the first history type with HistoryTypeId 6 is
                ' used. If there is none, objHistoryType stays Nothing.
                If objHistoryType Is Nothing Then
                    Err.Clear()
                    Dim aryHistoryTypes() As Act.Framework.Histories.HistoryType = ACTFM.Histories.GetHistoryTypes()
                    Dim iType As Integer
                    For iType = 0 To UBound(aryHistoryTypes)
                        If aryHistoryTypes(iType).HistoryTypeId = 6 Then objHistoryType = aryHistoryTypes(iType) : Exit For
                    Next
                End If

                ' The array always has one more slot than the IDs copied into it, and the last
                ' slot keeps its default value. Three contacts give four slots, with indexes 0 to
                ' 2 filled. Item(iContactCount - 1) always equals Item(iContact).
                ReDim aryDelegates(0)
                iContactCount = 0

                If objACTActivity.ActivityContacts.Count = 0 Then

                    Dim objContact As Act.Framework.Contacts.Contact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

                    If objContact Is Nothing Then objContact = ACTFM.Contacts.GetMyRecord()
                    ReDim aryDelegates(1)
                    aryDelegates(0) = objContact.ID

                Else

                    For iContact = 0 To objACTActivity.ActivityContacts.Count - 1
                        'Lets add the contact to the activity regarding array.
                        iContactCount = iContactCount + 1
                        ReDim Preserve aryDelegates(iContactCount)
                        aryDelegates(iContactCount - 1) = objACTActivity.ActivityContacts.Item(iContactCount - 1).Key
                    Next

                End If

                ' The handler is restored before any writes, so a failure from here on exits
                ' through the cleanup without deleting the Outlook item.
                On Error GoTo Update_ACT_Meeting_From_Outlook_Error

                objContactList = ACTFM.Contacts.GetContactsByID(DirectCast(Nothing, Act.Shared.Collections.SortCriteria()), aryDelegates)
                objACTHistory = ACTFM.Histories.CreateHistory(objContactList, objACTActivity.ActivityId, objHistoryType, False, DateTime.Now, DateTime.Now, strRegarding, objCleanText.strCommandType, DirectCast(Nothing, Act.Framework.SupplementalFiles.Attachment))
                objACTHistory.Update()

                ' 0 means delete the Outlook item. Any other value keeps the item and prefixes the
                ' cleared tag once, saving straight away.
                If Current_Database_Settings.iCalendarClearedAction = 0 Then

                    CType(oOutlookAppointment, Redemption.IRDOAppointmentItem).Delete()

                Else

                    'Mark the calendar item as cleared here by adding (Cleared) to the subject line.
                    If InStr(oOutlookAppointment.Subject, "(" & Current_Database_Settings.strCalendarClearedTag & ")") = 0 Then

                        oOutlookAppointment.Subject = "(" & Current_Database_Settings.strCalendarClearedTag & ")" & oOutlookAppointment.Subject
                        oOutlookAppointment.Save()

                    End If

                End If

                ' The sync record is removed before the activity is cleared, so it is gone even if
                ' the Update below fails.
                Delete_Record_From_Activities_Database_Using_ACTID(strACTID)

                If bolRecurrence Then
                    objACTActivity.RecurChangeOption = CType(0, Act.Framework.Activities.RecurringChangeOption)
                End If

                objACTActivity.IsCleared = True
                objACTActivity.Update()

                GoTo Clean_Up_And_Exit_Sub

            End If

            'OK here we have to do things differently from the starndard interface
            If Current_Database_Settings.bolCreateNoteEnabled And InStr(objCleanText_And_CommandType.strCleanText, Current_Database_Settings.strCreateNoteKeyword) > 0 Then

                Dim objACTNote As Act.Framework.Notes.Note
                Dim objACTNoteType As Act.Framework.Notes.NoteType
                Dim objCleanText_And_CommandType2 As Clean_Body_Text
                Dim strOutlookID As String = Nothing
                Dim strRegarding As String = Get_Regarding_From_Subject_Line(oOutlookAppointment.Subject)
                Dim iContact As Integer
                Dim iContactCount As Integer
                Dim aryDelegates() As Guid

                ' The body is parsed a second time with the note keyword so that strCommandType
                ' holds the text in square brackets after it.
                objCleanText_And_CommandType2 = Get_Command_And_Clean_Text_From_Body(.Body, False, Current_Database_Settings.strCreateNoteKeyword)

                ' Errors in the contact lookup below are skipped rather than sent to the handler.
                ' The handler is restored before the note is written, so a failed note exits
                ' through the cleanup without changing the body or the sync record.
                On Error Resume Next

                ReDim aryDelegates(0)
                iContactCount = 0

                If objACTActivity.ActivityContacts.Count = 0 Then

                    Dim objContact As Act.Framework.Contacts.Contact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

                    If objContact Is Nothing Then objContact = ACTFM.Contacts.GetMyRecord()
                    ReDim aryDelegates(1)
                    aryDelegates(0) = objContact.ID

                Else

                    For iContact = 0 To objACTActivity.ActivityContacts.Count - 1
                        'Lets add the contact to the activity regarding array.
                        iContactCount = iContactCount + 1
                        ReDim Preserve aryDelegates(iContactCount)
                        aryDelegates(iContactCount - 1) = objACTActivity.ActivityContacts.Item(iContactCount - 1).Key
                    Next

                End If

                On Error GoTo Update_ACT_Meeting_From_Outlook_Error

                objContactList = ACTFM.Contacts.GetContactsByID(DirectCast(Nothing, Act.Shared.Collections.SortCriteria()), aryDelegates)
                objACTNoteType = New Act.Framework.Notes.NoteType(CType(100, Act.Framework.Notes.SystemNoteType))
                ' A keyword without bracketed text makes no note.
                If Len(objCleanText_And_CommandType2.strCommandType) > 0 Then
                    objACTNote = ACTFM.Notes.CreateNote(objACTNoteType, objCleanText_And_CommandType2.strCommandType, DateTime.Now, False, objContactList)
                    objACTNote.Update()

                    ' This removes the keyword with its bracketed text. For example, with the keyword
                    ' "NOTE", "NOTE[call back]" is removed. The body is only stored by the appointment
                    ' save further down, and it is replaced there when body text is enabled.
                    oOutlookAppointment.Body = Replace(oOutlookAppointment.Body, Current_Database_Settings.strCreateNoteKeyword & "[" & objCleanText_And_CommandType2.strCommandType & "]", "")
                End If

                '--------------------------------------------------------------------------------------------------------

            End If

            ' The first contact of the activity is used. With no contacts, or if the contact
            ' cannot be found, the user's configured My Record is used, then the database's own
            ' My Record.
            If objACTActivity.ActivityContacts.Count > 0 Then objACTContact = Get_Contact_By_ACT_ID_From_ACTFM(objACTActivity.ActivityContacts.Item(0).Key.ToString())

            If objACTContact Is Nothing Then

                objACTContact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

                If objACTContact Is Nothing Then objACTContact = ACTFM.Contacts.GetMyRecord()

            End If

            'Lets set the recurring exception for the activity
            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("UAMFO: 00023")
            Dim RecurrenceException As Boolean = Set_Recurring_Exceptions_On_The_ACT_Activity(oOutlookAppointment, objACTActivity, iUserIndex)
            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("UAMFO: 00024")

            If RecurrenceException Then
                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("UAMFO: 00025")
                objACTActivity.Update()
            End If

            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("UAMFO: 00026")

            Dim objUpdatedActivity As Act.Framework.Activities.Activity

            ' The activity is re-read after the updates so that the subject, body and sync data
            ' reflect what ACT! stored.
            If oOutlookAppointment.IsRecurring Then
                objUpdatedActivity = Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True)
            Else
                objUpdatedActivity = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
            End If

            If objUpdatedActivity Is Nothing Then

                PCRM_Status_Handling_Module("UAMFO 2 Warning: Failed to retrieve appointment to update. ActivityID: " & strACTID)
                GoTo Clean_Up_And_Exit_Sub

            End If

            'Now lets create the subject line, body text and create any newly added attachments to the ACT! activity....
            'OK. Now lets set the ACT ID on the outlook appointment.....(Moved to Create_Binary_History_From_ACT_Activity)
            'Now lets process the history and write the binary history...
            'Lets see if this activity is recurring sucker..........
            Dim strAccessorID As String = ""

            If objUpdatedActivity Is Nothing Then
                objUpdatedActivity = objACTActivity
            Else

                If objUpdatedActivity.ActivityContacts.Count > 0 Then

                    If objACTContact Is Nothing Then

                        'We really should not need the error checking on the next line but....
                        On Error Resume Next
                        strAccessorID = objUpdatedActivity.AccessorId.ToString
                        If Err.Number <> 0 Then Err.Clear() : strAccessorID = ""

                    Else
                        strAccessorID = objACTContact.ID.ToString
                    End If

                Else
                    strAccessorID = ""
                End If

                'OK now lets create the subject line from the incoming information.
                oOutlookAppointment.Subject = Create_Subject_Line_From_ACT_Activity(objUpdatedActivity, iUserIndex)

                '-----------------------------------------------------------------------------------------------------

                If User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled Then

                    'OK. Now lets create the body text and add any attachments to it.
                    Dim strBodyText As String = Create_Activity_Body_Text(iUserIndex, objUpdatedActivity)

                    'Now lets set the body text
                    oOutlookAppointment.Body = strBodyText

                End If

                '-----------------------------------------------------------------------------------------------------

                'Lastly, if the location property contains ACT! dates as provided by MeetingMaster,
                'we will remove them so to keep the location clean.
                If InStr(oOutlookAppointment.Location, "(") > 0 Then

                    'Since the ACTID is only guaranteed to be placed in square brackets at the beginning of the line we will
                    'remove them. If the text in the line is moved they may be at the end of the line or in mid-line.
                    Dim j As Integer, i As Integer, strCleanLocation As String

                    strCleanLocation = ""
                    j = InStr(oOutlookAppointment.Location, "(")
                    i = InStr(oOutlookAppointment.Location, ")")

                    If j > i Then
                        strCleanLocation = ""
                    Else
                        strCleanLocation = Mid(oOutlookAppointment.Location, j, i - j + 1)
                    End If

                    oOutlookAppointment.Location = Replace(oOutlookAppointment.Location, strCleanLocation, "")

                End If

                ' When the save fails, the sync record is not updated, so the item is picked up
                ' again on the next pass.
                If Not Save_Appointment_Information(oOutlookAppointment, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID) Then GoTo Clean_Up_And_Exit_Sub

            End If

            Dim dtEditDate As DateTime
            ' For recurring activities the recorded edit date is the latest update across the
            ' series, not only this instance's EditDate.
            If Is_This_Activity_Recurring(objUpdatedActivity) Then
                dtEditDate = Get_The_Latest_Update_Date_For_Recurring_Activity(iUserIndex, objUpdatedActivity.ActivityId,
                                                                               objUpdatedActivity.EditDate)
            Else
                dtEditDate = objUpdatedActivity.EditDate
            End If

            Update_Activities_Sync_Data(dtEditDate,
                                        oOutlookAppointment.EntryID,
                                        Get_Outlook_Date_Field("LastModificationTime", oOutlookAppointment),
                                        strAccessorID,
                                        strACTID,
                                        objUpdatedActivity.Regarding.ToString,
                                        "",
                                        0,
                                        2,
                                        objUpdatedActivity.CreateDate,
                                        Get_Outlook_Date_Field("CreationTime", oOutlookAppointment),
                                        objUpdatedActivity.ClearedDates.Count,
                                        objUpdatedActivity.DeletedDates.Count,
                                        oOutlookAppointment.IsRecurring,
                                        Get_Changed_Check(oOutlookAppointment),
                                        User_Database_Settings(iUserIndex).iIndexID)

        End With
Clean_Up_And_Exit_Sub:

        ' Only paths that reach this label release the COM object.
        If Not oOutlookAppointment Is Nothing Then Release_Com_Object(oOutlookAppointment)
        oOutlookAppointment = Nothing
        Exit Sub

Update_ACT_Meeting_From_Outlook_Error:
        Resume Clean_Up_And_Exit_Sub

    End Sub

    ''' <summary>
    ''' This attaches the appointment's links to the given activity, stamps the ACT ID on the
    ''' appointment and writes the sync record.
    ''' </summary>
    Private Sub Update_ACT_Meeting_Links_From_Outlook(ByRef gOutlookAppointment As Redemption.RDOAppointmentItem,
                                                      ByRef ACT_Activity As Act.Framework.Activities.Activity,
                                                      ByVal iUserIndex As Integer)

        Dim objACTActivity As Act.Framework.Activities.Activity
        Dim bolRecurrence As Boolean
        Dim oSortField As New Act.Framework.Activities.ActivityFieldDescriptor(CType(46, Act.Framework.Activities.ActivityField))
        Dim aryDelegateIDs(1) As Guid
        Dim sortCriteria As New Act.Framework.Activities.ActivitySortCriteria(oSortField, ListSortDirection.Ascending)
        Dim objACTContact As Act.Framework.Contacts.Contact = Nothing

        If bolOnErrorResumeNext Then On Error Resume Next
        bolRecurrence = gOutlookAppointment.IsRecurring

        Dim strACTID As String

        ' For recurring appointments the stored ID is the master activity ID. Otherwise it is the
        ' activity ID.
        If bolRecurrence Then
            strACTID = ACT_Activity.MasterActivityId.ToString
        Else
            strACTID = ACT_Activity.ActivityId.ToString
        End If

        On Error GoTo Update_ACT_Meeting_Links_From_Outlook_Error

        'Now lets process the links from the attachments and history from the appointment
        Add_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex, gOutlookAppointment, ACT_Activity)

        ' An activity with no contacts raises an error here, which exits before anything is
        ' written back.
        objACTContact = Get_Contact_By_ACT_ID_From_ACTFM(ACT_Activity.ActivityContacts.Item(0).Key.ToString())

        If objACTContact Is Nothing Then

            objACTContact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

            If objACTContact Is Nothing Then objACTContact = ACTFM.Contacts.GetMyRecord()

        End If

        'Now lets get the latest information on the appointment from the ACT! database and ensure that any cleared or delted instances are
        'removed from the Outlook item....
        If gOutlookAppointment.IsRecurring Then
            objACTActivity = Get_Activity_Instance_By_MasterActivityID(ACT_Activity.MasterActivityId.ToString, iUserIndex, True, True)
        Else
            objACTActivity = Get_Activity_Instance_By_ActivityID(ACT_Activity.ActivityId.ToString, iUserIndex, True)
        End If

        If objACTActivity Is Nothing Then

            PCRM_Status_Handling_Module("UAMFO 3 Warning: Failed to retrieve NEW Created appointment. ActivityID: " & ACT_Activity.ActivityId.ToString)
            Exit Sub

        End If

        'Now lets create the subject line, body text and create any newly added attachments to the ACT! activity....
        'OK. Now lets set the ACT ID on the outlook appointment.....(Moved to Create_Binary_History_From_ACT_Activity)
        'Now lets process the history and write the binary history...
        'Lets see if this activity is recurring sucker..........
        Dim strAccessorID As String = ""

        If objACTActivity Is Nothing Then
            objACTActivity = ACT_Activity
        Else

            If objACTActivity.ActivityContacts.Count > 0 Then

                'We really should not need the error checking on the next line but....
                On Error Resume Next
                strAccessorID = objACTActivity.AccessorId.ToString
                If Err.Number <> 0 Then Err.Clear() : strAccessorID = ""

            Else
                strAccessorID = ""
            End If

        End If

        gOutlookAppointment.BillingInformation = strACTID

        'OK. Now lets save the outlook appointment at this point, as some of the information in it can be used to create
        'binary history, attachments etc.....
        If Not Save_Appointment_Information(gOutlookAppointment, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID) Then GoTo Update_ACT_Meeting_Links_From_Outlook_Exit

        Dim dtEditDate As DateTime

        If Is_This_Activity_Recurring(objACTActivity) Then
            dtEditDate = Get_The_Latest_Update_Date_For_Recurring_Activity(iUserIndex, objACTActivity.ActivityId, objACTActivity.EditDate)
        Else
            dtEditDate = objACTActivity.EditDate
        End If

        ' The sync record is only written when the save above succeeds, so a failed save is
        ' retried on a later pass.
        Update_Activities_Sync_Data(dtEditDate,
                                    gOutlookAppointment.EntryID,
                                    Get_Outlook_Date_Field("LastModificationTime", gOutlookAppointment),
                                    strAccessorID,
                                    strACTID,
                                    objACTActivity.Regarding.ToString,
                                    "",
                                    0,
                                    2,
                                    objACTActivity.CreateDate,
                                    Get_Outlook_Date_Field("CreationTime", gOutlookAppointment),
                                    objACTActivity.ClearedDates.Count,
                                    objACTActivity.DeletedDates.Count,
                                    gOutlookAppointment.IsRecurring,
                                    Get_Changed_Check(gOutlookAppointment),
                                    User_Database_Settings(iUserIndex).iIndexID)

Update_ACT_Meeting_Links_From_Outlook_Exit:
        Exit Sub

Update_ACT_Meeting_Links_From_Outlook_Error:
        Resume Update_ACT_Meeting_Links_From_Outlook_Exit

    End Sub

#End Region

End Module
