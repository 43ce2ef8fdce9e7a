' Copies an Outlook meeting, read through Redemption, into the ACT calendar as a new activity. It
' then writes the new activity's ID back onto the Outlook item and records both sides in the sync
' database. The main routine picks the activity type, the organizer and the priority before the
' first save. It then finds the saved activity again through a temporary external ID and hands it
' to the shared appointment, link and recurrence routines. Smaller helpers check whether an email
' address exists in ACT, build the recipient array for a meeting, and strip "[ID:...]" tags from
' activity details.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Redemption
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports Act.Framework.Activities
Imports Act.Framework.ContactGroups
Imports Act.Framework.Records
Imports Act.Shared
Imports Act.Shared.Collections

Partial Module Outlook_Modules
    Public Sub Add_Outlook_Meeting_To_ACT_Database(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer)
        Dim rCalendarOutlookObject As RDOAppointmentItem = Nothing
        Dim rLinks As RDOLinks = Nothing
        Dim rLink As RDOLink = Nothing
        Dim rContact As RDOContactItem = Nothing
        Dim oldOutlookApptRecord As New Outlook_ID_Record
        Dim oOutlookUser As Contact = Nothing
        Dim oAssistant As Contact = Nothing
        Dim iLinkCount As Integer = 0
        Dim ContactsInMeeting() As Outlook_Links_Array = Nothing
        Dim oActivityTemplate As ActivityTemplate = Nothing
        Dim oActivity As Activity = Nothing
        Dim oActivityList As ActivityList = Nothing
        Dim strActivityID As String = ""
        Dim guidFilters(1) As Guid
        Dim oldACTApptRecord As New Outlook_ID_Record
        Dim i As Integer = 0
        Dim strMyUserid As String = ""
        Dim oContacts As ContactList = Nothing
        Dim strSubject As String = ""
        '---------------------------------------------------------
        ' This routine will add the Outlook Meeting to the ACT
        ' Database scheduling system. It will also be added
        ' to the contact record in the form of a history
        ' record.
        '---------------------------------------------------------
        If bolOnErrorResumeNext Then
            ' When the global flag is off, no handler is active yet, so a failure in the lookup
            ' below propagates to the caller instead of being logged here.
            On Error Resume Next
        End If

        rCalendarOutlookObject = rdoSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
        If Err.Number <> 0 Then
            PCRM_Status_Handling_Module("AOMTAD 0001: Failed to retrieve Outlook Item with ID: " & strOutlookEntryID & ", Error: " & Err.Description)
            Err.Clear()
            GoTo CLOSING_ROUTINE
        End If

        ' From here on, any unhandled error is logged by ERROR_HANDLER, which resumes at
        ' CLOSING_ROUTINE so the Outlook item is still released.
        On Error GoTo ERROR_HANDLER
        strSubject = Check_For_Null_String(rCalendarOutlookObject.Subject)

        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: ")
        End If

        Dim activityType As New ACT_Activity_Type_With_Private_Flag
        activityType.ACT_Activity_Type = Nothing
        ' The category-based type is tried only when the database setting is 1, and the subject
        ' line is used when that yields no type. The privacy flag can come from either lookup.
        If Current_Database_Settings.iACTCalendarCategoriesSetting = 1 Then
            activityType = Get_Activity_Type_From_Outlook_Categories(iUserIndex, rCalendarOutlookObject.Categories, rCalendarOutlookObject.Subject, False)
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 01")
        End If
        If activityType.ACT_Activity_Type Is Nothing Then
            activityType = Get_Activity_Type_From_Subject_Line(iUserIndex, rCalendarOutlookObject.Subject, False)
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 02")
        End If
        ' The user's privacy setting can only turn privacy on; an item already marked private
        ' stays private whatever the setting says.
        If activityType.bolPrivateActivity = False Then
            If User_Database_Settings(iUserIndex).Sync_Settings.iSyncCalendarNewACTPrivacy = 1 Then
                activityType.bolPrivateActivity = True
            End If
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 03")
        End If
        oActivityTemplate = ACTFM.Activities.CreateActivity(activityType.ACT_Activity_Type)
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 04")
        End If
        oActivityTemplate.Regarding = rCalendarOutlookObject.Subject
        ' Start and end pass through Round_Off_The_Date, and the same rounded values appear in the
        ' log lines after Update.
        oActivityTemplate.StartTime = Round_Off_The_Date(rCalendarOutlookObject.Start)
        oActivityTemplate.EndTime = Round_Off_The_Date(rCalendarOutlookObject.End)
        ' Uses the sync user's configured My Record contact first, and falls back to the
        ' database's own My Record when that ID finds nothing.
        oOutlookUser = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 05")
        End If
        If oOutlookUser Is Nothing Then
            oOutlookUser = ACTFM.Contacts.GetMyRecord
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 06")
        End If
        ' oAssistant is the same contact, and its FullName is stored in the sync record at the
        ' end.
        oAssistant = oOutlookUser
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 07")
        End If
        Dim strMyEmail = ""
        Dim strMyID = ""
        Dim strMyEmailAddress = ""
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 11")
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 12")
        End If
        'set the organizer of the meeting.
        If Len(rCalendarOutlookObject.SentOnBehalfOfEmailAddress) > 0 Then
            strMyEmail = rCalendarOutlookObject.SentOnBehalfOfEmailAddress
        Else
            strMyEmail = rCalendarOutlookObject.SenderEmailAddress
        End If
        If Len(strMyEmail) > 0 Then
            Dim contacts As ContactList = Nothing
            Dim contact As Contact = Nothing
            Dim sLookupValue As String = ""
            Dim fieldDescriptor As ContactFieldDescriptor = Nothing

            ' The ISUSER field tells apart an ACT user, who can own the calendar entry, from an
            ' ordinary contact.
            fieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor("TBL_CONTACT.ISUSER")
            sLookupValue = strMyEmail
            contacts = Retrieve_Act_Contact_List_By_Email_Address(sLookupValue)
            If contacts Is Nothing = False Then
                If contacts.Count > 0 Then
                    ' Only the first contact matching the organizer's email is considered, even
                    ' when several share the address.
                    contact = contacts(0)
                    'If you have created the meeting or it is someone else in ACT, it
                    'is set as busy toward the meeting.
                    If fieldDescriptor.GetValue(contact) = True Then
                        strMyID = contact.ID.ToString
                        strMyEmailAddress = contact.ValidEmailAddress
                        'set value here for checking organizer in ACT! against Outlook organizer
                        If Current_Database_Settings.bolOnlyBringOutlookActivitiesWhenUserIsOwner = True Then
                            If strMyID <> User_Database_Settings(iUserIndex).strACTUniqueID Then
                                PCRM_Status_Handling_Module("Activity " & rCalendarOutlookObject.Subject & " not added. User is not the organizer.")
                                GoTo CLOSING_ROUTINE
                            End If
                        End If
                    Else
                        ' A non-user organizer is attached as an activity contact, while ownership
                        ' falls back to the sync user's own ACT ID and primary address.
                        oActivityTemplate.ActivityContacts.Add(contact)
                        strMyID = User_Database_Settings(iUserIndex).strACTUniqueID
                        strMyEmailAddress = User_Database_Settings(iUserIndex).strEmailAddressPrimary
                    End If
                Else
                    strMyID = User_Database_Settings(iUserIndex).strACTUniqueID
                    strMyEmailAddress = User_Database_Settings(iUserIndex).strEmailAddressPrimary
                End If
            Else
                strMyID = User_Database_Settings(iUserIndex).strACTUniqueID
                strMyEmailAddress = User_Database_Settings(iUserIndex).strEmailAddressPrimary
            End If
        Else
            strMyID = User_Database_Settings(iUserIndex).strACTUniqueID
            strMyEmailAddress = User_Database_Settings(iUserIndex).strEmailAddressPrimary
        End If
        Dim oDelegateGrantor As CalendarDelegates.CalendarDelegateGrantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 14")
        End If
        ' Replaces the default grantor with the one for strMyID. New Guid throws if strMyID is not
        ' GUID text, and that error is sent to ERROR_HANDLER.
        oDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(New Guid(strMyID))
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 15")
        End If
        oActivityTemplate.Organizer = oDelegateGrantor
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 16")
        End If
        Dim bMeetingContactLinkNotFound = False
        Dim strEmailAddressLinkNotFound = ""
        ' Guarantees at least one contact, so sOrganizerID is filled from the first contact's key.
        ' That key is the external organizer's contact when one was added above.
        If oActivityTemplate.ActivityContacts.Count = 0 Then
            oActivityTemplate.ActivityContacts.Add(oOutlookUser)
        End If
        Dim sOrganizerID = ""
        If oActivityTemplate.ActivityContacts.Count > 0 Then
            sOrganizerID = oActivityTemplate.ActivityContacts(0).Key.ToString
        End If

        ' Maps Outlook importance (2 high, 1 normal, 0 low) onto ACT priority indexes in reverse
        ' order: 2 becomes index 0 and 0 becomes index 2. Any other value keeps the template's
        ' default priority.
        Select Case rCalendarOutlookObject.Importance
            Case 2
                Dim oPriority As ActivityPriority
                oPriority = ACTFM.Activities.GetActivityPriority(0)
                oActivityTemplate.Priority = oPriority
            Case 1
                Dim oPriority As ActivityPriority
                oPriority = ACTFM.Activities.GetActivityPriority(1)
                oActivityTemplate.Priority = oPriority
            Case 0
                Dim oPriority As ActivityPriority
                oPriority = ACTFM.Activities.GetActivityPriority(2)
                oActivityTemplate.Priority = oPriority
        End Select
        Dim myRandom = New Random
        ' Concatenates day, hour, minute, second and a random 0–9999 without separators. For
        ' example, day 5, 14:03:09 and random 42 give "5143942". This ID is the only handle used
        ' to find the saved activity again.
        Dim strExternalID As String = DatePart(DateInterval.Day, Now) & DatePart(DateInterval.Hour, Now) & DatePart(DateInterval.Minute, Now) & DatePart(DateInterval.Second, Now) & myRandom.Next(10000)
        oActivityTemplate.ExternalId = strExternalID
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 17")
        End If
        ' Update runs under Resume Next so that a save failure is logged with the subject and
        ' times and then stops the routine, rather than reaching the generic handler.
        On Error Resume Next
        oActivityTemplate.Update()
        If Err.Number <> 0 Then
            PCRM_Status_Handling_Module("AOMTAD 012A: Error creating meeting Template: " & rCalendarOutlookObject.Subject & ", StartTime: " & Round_Off_The_Date(rCalendarOutlookObject.Start) & ", End: " & Round_Off_The_Date(rCalendarOutlookObject.End) & ". Error: " & Err.Description)
            Err.Clear()
            GoTo CLOSING_ROUTINE
        Else
            PCRM_Status_Handling_Module("AOMTAD 012A: Successfully saved meeting template: Meeting: " & rCalendarOutlookObject.Subject & ", StartTime: " & Round_Off_The_Date(rCalendarOutlookObject.Start) & ", End: " & Round_Off_The_Date(rCalendarOutlookObject.End))
        End If
        On Error GoTo ERROR_HANDLER
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 18")
        End If
        Dim oActivityForAppt As Activity = Nothing
        ' Re-reads the saved activity by its temporary external ID, because the template itself is
        ' not used after Update.
        oActivityForAppt = Get_Activity_Instance_By_ExternalID(iUserIndex, strExternalID)
        If oActivityForAppt Is Nothing = True Then
            PCRM_Status_Handling_Module("AOMTAD: Warning: NEW Created appointment Retrieval. Subject: " & rCalendarOutlookObject.Subject & ", External ID: " & strExternalID)
            GoTo CLOSING_ROUTINE
        End If
        strActivityID = oActivityForAppt.ActivityId.ToString
        ' Resets the invitation status to None on every user's instance of the new activity.
        oActivityList = Get_ActivityList_For_All_Users(strActivityID, iUserIndex)
        For i = 0 To oActivityList.Count - 1
            oActivityList(i).UpdateInvitationStatus(ActivityInvitationStatus.None)
        Next i
        ' Fetched again after the invitation updates so that the following routines work on the
        ' current state of the activity.
        oActivityForAppt = Get_Activity_Instance_By_ExternalID(iUserIndex, strExternalID)
        oldACTApptRecord = Get_Activities_Record_By_ACTID(strActivityID, 0)

        ' Copies the remaining appointment data from Outlook into the activity, passing the
        ' privacy flag chosen above.
        Process_Appointment_From_Outlook_To_ACT(iUserIndex, rCalendarOutlookObject, oActivityForAppt, activityType.bolPrivateActivity, True, 0, 0)
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 22")
        End If
        ' Attaches the meeting's Outlook attendees as contacts on the ACT activity.
        Process_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex, rCalendarOutlookObject, oActivityForAppt, True, False)
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD: 00023")
        End If
        ' Saves the activity again only when recurrence exceptions were actually applied.
        If Set_Recurring_Exceptions_On_The_ACT_Activity(rCalendarOutlookObject, oActivityForAppt, iUserIndex) = True Then
            If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
                PCRM_Status_Handling_Module("AOMTAD: 00023-1")
            End If
            oActivityForAppt.Update()
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD: 00024")
        End If

        '=========================================================
        ' This will set the ACtivity ID into the meeting
        ' object memo field so that we can use it later for
        ' deleted objects
        '=========================================================
        rCalendarOutlookObject.BillingInformation = strActivityID
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 00025")
        End If

        If bMeetingContactLinkNotFound = True Then
            oActivityForAppt.Details = "Outlook contact not found in Act!: " & strEmailAddressLinkNotFound & vbNewLine & oActivityForAppt.Details.ToString()
            oActivityForAppt.Update()
        End If
        ' When ACT-to-Outlook updates are on, the Outlook item is rewritten from the ACT activity.
        ' The subject is always replaced, and the body only when the generated text is non-empty.
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateOutlookFromACT = True Then
            Dim strNewSubject As String
            strNewSubject = Create_Subject_Line_From_ACT_Activity(oActivityForAppt, iUserIndex)
            rCalendarOutlookObject.Subject = strNewSubject
            Dim strBody As String = Create_Activity_Body_Text(iUserIndex, oActivityForAppt)
            If Len(strBody) > 0 Then
                rCalendarOutlookObject.Body = strBody
            End If
            ' Removes the first "(...)" segment from Location. For "Room A (Bldg 2)", "(" is at 8
            ' and ")" at 15, so Mid takes 8 characters, "(Bldg 2)", and the result is "Room A ".
            ' If ")" comes first or is missing, the search text is empty and Replace leaves
            ' Location unchanged.
            If InStr(rCalendarOutlookObject.Location, "(") > 0 Then
                Dim strNewLocation As String = ""
                Dim iFirstChar As Integer = InStr(rCalendarOutlookObject.Location, "(")
                Dim iSecondChar As Integer = InStr(rCalendarOutlookObject.Location, ")")
                If iFirstChar > iSecondChar Then
                    strNewLocation = ""
                Else
                    strNewLocation = Mid(rCalendarOutlookObject.Location, iFirstChar, iSecondChar - iFirstChar + 1)
                End If
                rCalendarOutlookObject.Location = Replace(rCalendarOutlookObject.Location, strNewLocation, "")
            End If
        End If
        If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
            PCRM_Status_Handling_Module("AOMTAD 012: 30")
        End If
        ' If saving the Outlook item fails, no sync record is written for this meeting.
        If Save_Appointment_Information(rCalendarOutlookObject, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID) = False Then GoTo CLOSING_ROUTINE

        ' Falls back to the Outlook user's contact ID when no activity contact supplied an
        ' organizer key.
        If Len(sOrganizerID) = 0 Then
            sOrganizerID = oOutlookUser.ID.ToString
        End If
        Dim dblastModificationACT As Date
        ' For a recurring series, the stored modification date is the latest update across the
        ' series rather than the master's own EditDate.
        If Is_This_Activity_Recurring(oActivityForAppt) Then
            dblastModificationACT = Get_The_Latest_Update_Date_For_Recurring_Activity(iUserIndex, oActivityForAppt.ActivityId, oActivityForAppt.EditDate)
        Else
            dblastModificationACT = oActivityForAppt.EditDate
        End If
        ' Writes the sync row that pairs the Outlook EntryID with the ACT activity ID. It stores
        ' both sides' modification times, the recurrence flag and the change check, so later
        ' passes can detect edits.
        Database_Access_Routines.Update_Activities_Sync_Data(dblastModificationACT, rCalendarOutlookObject.EntryID, Get_Outlook_Date_Field("LastModificationTime", rCalendarOutlookObject), sOrganizerID, strActivityID, strSubject, oAssistant.FullName, 0, 2, Now, Get_Outlook_Date_Field("CreationTime", rCalendarOutlookObject), 0, 0, rCalendarOutlookObject.IsRecurring, Get_Changed_Check(rCalendarOutlookObject), User_Database_Settings(iUserIndex).iIndexID)

' Every exit path ends here: normal completion, early GoTo exits and the error handler.
CLOSING_ROUTINE:
        If rCalendarOutlookObject Is Nothing Then
        Else
            Release_Com_Object(rCalendarOutlookObject)
        End If
        rCalendarOutlookObject = Nothing
        Exit Sub

' Logs the description only and returns through CLOSING_ROUTINE, so the caller never sees the
' error.
ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error on Add Outlook Meeting to Act! Database: " & Err.Description)
        Resume CLOSING_ROUTINE
    End Sub

    Public Function Does_Outlook_Calendar_Item_Match_An_ACT_Contact(ByRef gOutlookCalendarItem As RDOAppointmentItem, ByVal iUserIndex As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when a one-column contact lookup on the address returns at least one
    ''' contact. An empty address returns False without querying.
    ''' </summary>
    Public Function Does_Email_Exist_In_ACT_Database(ByVal strEmailAddress As String) As Boolean
        Dim bEmailExistInACTDatabase As Boolean = False
        If Len(strEmailAddress) = 0 Then
            Exit Function
        End If
        Dim bDedupe_Email As Boolean = True
        Dim oLookupContact As ContactLookup
        Dim guidSession() As Guid = Nothing
        Dim results As ContactList = Nothing
        Dim totalContactsFound = 0
        Dim iLookupColumn As Integer

        ' iLookupColumn is passed by reference to the criteria builder, which chooses the column
        ' to search.
        Dim oCriteria() As Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(strEmailAddress, iLookupColumn)

        Try
            ' LookupContactsReplace runs the criteria as a fresh lookup, and GetContacts(Nothing)
            ' reads the matching contacts from it.
            oLookupContact = ACTFM.Lookups.LookupContactsReplace(oCriteria, True, True)
            results = oLookupContact.GetContacts(Nothing)
            If results Is Nothing Then Exit Try
            If results.Count = 0 Then Exit Try

            bEmailExistInACTDatabase = True
        Catch exe As Exception
            Err.Clear()
            Exit Try
        End Try

        Return bEmailExistInACTDatabase
    End Function

    ''' <summary>
    ''' Rebuilds ContactsInMeeting from the meeting's recipients. The count is reset to zero first,
    ''' so no entries from a previous call survive.
    ''' </summary>
    Private Sub Create_Outlook_Object_Links_Array(ByRef gOutlookCalendarItem As RDOAppointmentItem, ByRef ContactsInMeeting() As Outlook_Links_Array, ByRef iTotalContactsInMeeting As Integer, ByVal iUserIndex As Integer, ByVal oOutlookItemType As Integer)
        Dim strEmailSMTPAddress As String = ""
        Dim strMyOrganizer As String = ""

        iTotalContactsInMeeting = 0
        ReDim ContactsInMeeting(0)

        Dim oRecipients As RDORecipients = Nothing
        Dim oRecipient As RDORecipient = Nothing

        oRecipients = gOutlookCalendarItem.Recipients
        If oRecipients Is Nothing Then
            If DB_Level.iDB_Activities_Outlook_To_ACT = True Then
                PCRM_Status_Handling_Module("PALFO 0012: gOutlookContactLink: No Recipients")
            End If
            GoTo CLOSING_ROUTINE
        End If
        If oRecipients.Count = 0 Then GoTo CLOSING_ROUTINE
        Dim lKount As Integer
        Dim strEmailSMTPAddresses = ""
        PCRM_Status_Handling_Module("PALFO 0012: gOutlookContactLink: Total Recipients in Outlook Meeting: " & oRecipients.Count)
        ' Redemption recipient collections are 1-based, so the loop runs from 1 to Count.
        For lKount = 1 To oRecipients.Count
            On Error Resume Next
            ' A recipient that cannot be read is skipped, and the error mode switches back to
            ' ERROR_HANDLER before moving on.
            oRecipient = oRecipients.Item(lKount)
            If Err.Number <> 0 Then
                Err.Clear()
                On Error GoTo ERROR_HANDLER
                GoTo NEXT_PROSPECT
            End If

            strEmailSMTPAddress = Get_SMTP_Address_From_Recipient(oRecipient)
            ' Recipients without a resolvable SMTP address are not added.
            If Len(strEmailSMTPAddress) = 0 Then
                GoTo NEXT_PROSPECT
            End If

            'Add the Email Address to the ACt! sync database
            Add_Recipient_To_ACT_List(iUserIndex, oRecipient, iTotalContactsInMeeting, ContactsInMeeting, oOutlookItemType)
NEXT_PROSPECT:
        Next
CLOSING_ROUTINE:
        ' When no recipient was added and the user's contacts folder is valid, the sync user
        ' becomes the only entry. ReDim Preserve to index 1 leaves the entry at index 0 and one
        ' spare slot.
        If iTotalContactsInMeeting = 0 Then
            If User_Database_Settings(iUserIndex).bolContactsValidFolder = True Then
                iTotalContactsInMeeting = iTotalContactsInMeeting + 1
                ReDim Preserve ContactsInMeeting(iTotalContactsInMeeting)

                ContactsInMeeting(iTotalContactsInMeeting - 1).ACT_ID = New Guid(User_Database_Settings(iUserIndex).strACTUniqueID)
                Dim oldOutlookContactRecord As Outlook_ID_Record = Get_Outlook_Record(User_Database_Settings(iUserIndex).strACTUniqueID, 0)
                ' A new record means the user has no stored Outlook contact yet, so the entry's
                ' EntryID is left empty.
                If oldOutlookContactRecord.New_Record = True Then
                    ContactsInMeeting(iTotalContactsInMeeting - 1).EntryID = ""
                Else
                    ContactsInMeeting(iTotalContactsInMeeting - 1).EntryID = oldOutlookContactRecord.EntryID
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If
EXIT_ROUTINE:
        Exit Sub
ERROR_HANDLER:
        ' An error ends the routine without adding the fallback entry, so the caller may receive a
        ' count of zero.
        Resume EXIT_ROUTINE
    End Sub
    ''' <summary>
    ''' Collects every "[ID:" … "]" segment first and removes them all afterwards. For example,
    ''' "Call [ID:7] re [ID:9]" becomes "Call  re ".
    ''' </summary>
    Public Function Remove_Contact_ID_String_From_Activity_Body_Text(ByVal strDetails As String) As String
        On Error GoTo ERROR_HANDLER
        Dim iCount As Integer = 0
        Dim strContactIDString() As String = Nothing
        Dim iFirstLoc As Integer = InStr(1, strDetails, "[ID:")
        Dim iSecondLoc As Integer
        Dim strIDString As String
        If iFirstLoc > 0 Then
            Do While iFirstLoc > 0
                ' The closing bracket is searched from the marker's own position, so a marker with
                ' no later "]" is left in place.
                iSecondLoc = InStr(iFirstLoc, strDetails, "]")
                If iSecondLoc > 0 Then
                    On Error Resume Next
                    strIDString = Mid(strDetails, iFirstLoc, iSecondLoc - iFirstLoc + 1)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        On Error GoTo ERROR_HANDLER
                        GoTo NEXT_STRING
                    End If
                    If Len(strIDString) = 0 Then GoTo NEXT_STRING
                    iCount = iCount + 1
                    ' The array keeps one spare slot at the end; the new segment is stored at
                    ' index iCount - 1.
                    ReDim Preserve strContactIDString(iCount)
                    strContactIDString(iCount - 1) = strIDString
                End If
NEXT_STRING:
                ' Searching again from one past the current marker finds the next "[ID:" even when
                ' segments overlap or repeat.
                iFirstLoc = InStr(iFirstLoc + 1, strDetails, "[ID:")
            Loop

        End If
        Dim lCount As Integer
        For lCount = 0 To iCount - 1
            ' Replace removes every occurrence of each collected segment, so duplicates are
            ' harmless; they are simply already gone on the second pass.
            strDetails = Replace(strDetails, strContactIDString(lCount), "")
        Next lCount

CLOSING_ROUTINE:
        ' After an error, the text is returned as modified up to that point rather than as the
        ' original input.
        Remove_Contact_ID_String_From_Activity_Body_Text = strDetails
        Exit Function
ERROR_HANDLER:
        Resume CLOSING_ROUTINE
    End Function

End Module
