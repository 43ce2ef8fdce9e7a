Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.ActivityAccessors

Partial Module Outlook_Modules


    ''' <summary>
    ''' Returns the first non-recurring activity with this ID, or Nothing if there is none, the ID
    ''' is not a valid GUID, or the lookup fails. When bolApplyAssesor is True, only activities
    ''' whose AccessorId matches this user's ACT unique ID count.
    ''' </summary>
    Public Function Get_Activity_Instance_By_ActivityID(strActivityID As String, iUserIndex As Integer, bolApplyAssesor As Boolean) As Act.Framework.Activities.Activity

        '
        ' Purpose:      This subroutine will retrieve an ACT! Activity instance for the parameter ActivityID
        '               passed to this subroutine.
        ' Inputs:       Activity ID GUID Number
        ' Outputs:      Activity Record
        '
        On Error GoTo PROC_ERR

        ' Set up front so every early exit, including the error path, returns Nothing.
        Get_Activity_Instance_By_ActivityID = Nothing

        '
        ' Get a list of current accessors
        '
        Dim accessors As ActivityAccessor = ACTFM.CalendarDelegates.UserAsDelegationGrantor()
        '
        ' Create the Guid array of Entities to be added to the list.
        '
        Dim Current_Activity_GUID As Guid
        Dim activities(0) As Guid

        ' A string that is not a GUID throws here, which jumps to PROC_ERR and returns Nothing.
        Current_Activity_GUID = New Guid(strActivityID)
        '
        ' Build up a standard set of criteria for the activity type
        '
        Dim criterias As New ArrayList
        activities(0) = Current_Activity_GUID

        Dim activityCriterion As New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.ActivityId), activities)
        '
        '  Compile the criteria set into the ICriteria interface provided
        ' into the filter
        '
        criterias.Add(activityCriterion)
        '
        ' Cast the filter criteria to an array of IActivityFilterCriteria
        ' items
        '
        Dim CastedArray(criterias.Count - 1) As IActivityFilterCriteria
        criterias.CopyTo(CastedArray)
        '
        ' Return the list of activities in the database base on the Criteria Filter
        '
        Dim Get_Data_Base_Activities As ActivityList = ACTFM.Activities.GetTaskListItems(Nothing, CastedArray, #1/1/1754 12:00:00 PM#, #1/1/9998 12:00:00 PM#, FirstInstanceRestriction.Include, False)

        '
        ' Next Loop Through the Results and return the first non-recurring match
        '
        Dim Current_Activity As Act.Framework.Activities.Activity = Nothing


        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("GAIBAI: Number of Activities Retrieved for id " & strActivityID & ", count: " & Get_Data_Base_Activities.Count)

        ' The date range passed to GetTaskListItems is very wide, so the date limits do not narrow
        ' the ID filter.
        For iLoop = 0 To Get_Data_Base_Activities.Count - 1
            If bolApplyAssesor = True Then
                If Get_Data_Base_Activities.Item(iLoop).AccessorId.ToString <> User_Database_Settings(iUserIndex).strACTUniqueID Then Continue For
            End If

            ' From here to the end of the function, errors resume at the next statement instead of
            ' going to PROC_ERR.
            On Error Resume Next
            Current_Activity = Get_Data_Base_Activities.Item(iLoop)

            ' Recurring matches are skipped, so an ID that only matches recurring activities
            ' returns Nothing.
            If Is_This_Activity_Recurring(Current_Activity) = False Then
                Get_Activity_Instance_By_ActivityID = Current_Activity     ' Exit at first instance of a match

                Exit Function
            End If

        Next iLoop

PROC_EXIT:
        Exit Function

PROC_ERR:
        Get_Activity_Instance_By_ActivityID = Nothing    '  No match was found
        Resume PROC_EXIT

    End Function
    ''' <summary>
    ''' Adds a database contact for each linked contact ID. When bolMatchOutlookIDsToACT is True, it
    ''' also removes activity contacts that have no matching link. The activity always ends with at
    ''' least one contact.
    ''' </summary>
    Public Sub Process_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex As Integer, ByRef OutlookCalendarWithLinks As Redemption.RDOAppointmentItem, ByRef ACT_Appointment As Act.Framework.Activities.Activity, bolMatchOutlookIDsToACT As Boolean, bolSetCalendarLinks As Boolean)

        '
        ' Input:   ACT Activity as Outlook Appointment
        ' Output:  Void
        '
        ' 2/29/2024:    Added the bolMatchOutlookIDsToACT to enable a more comprehensive evaluation of the Outlook Calendar versus the ACT list being synchronized.
        '


        Dim bolHasContact As Boolean = False

        On Error GoTo PROC_ERR

        Dim iLoop1 As Integer
        Dim strGuids(0) As Guid

        Dim ACT_Link_Entries_Matching_Outlook_IDs_List As Act.Framework.Contacts.ContactList

        Dim iLoop3 As Integer

        Dim Get_My_Record As Act.Framework.Contacts.Contact

        Dim Current_Contact As Act.Framework.Contacts.Contact

        Dim Outlook_Links_Array() As Outlook_Links_Array = Nothing
        Dim iResultsArraySize As Integer = 0     'Index to show the size of the array with current entry populate

        '
        '  Use this subroutine to collect the Outlook_Links stored into an array for the Outlook Object being passed to this subroutine.
        '
        ReDim Outlook_Links_Array(0)
        Create_Outlook_Object_Links_Array(OutlookCalendarWithLinks, Outlook_Links_Array, iResultsArraySize, iUserIndex, 1)
        '
        ' Sync the ACT! Links to the Outlook Calendar
        '
        For iLoop1 = 0 To iResultsArraySize - 1
            ' An empty GUID means the link has no database contact, so it is not looked up.
            If Outlook_Links_Array(iLoop1).ACT_ID.ToString = "00000000-0000-0000-0000-000000000000" Then Continue For
            If Len(Outlook_Links_Array(iLoop1).ACT_ID.ToString) = 0 Then Continue For
            '
            On Error Resume Next
            strGuids(0) = Outlook_Links_Array(iLoop1).ACT_ID
            If Err.Number <> 0 Then
                Err.Clear()
                Continue For     ' The next value is invalid or not found in the database so do not process this entry
            End If
            '
            ' Filter the calls coming in for that day by the Outlook ID
            ACT_Link_Entries_Matching_Outlook_IDs_List = ACTFM.Contacts.GetContactsByID(Nothing, strGuids)
            If Err.Number <> 0 Then
                Err.Clear()
                Continue For
            End If
            ' No database contact has this ID, so this link adds nothing.
            If ACT_Link_Entries_Matching_Outlook_IDs_List.Count = 0 Then Continue For

            Current_Contact = ACT_Link_Entries_Matching_Outlook_IDs_List.Item(0)
            If Err.Number <> 0 Then
                Err.Clear()
                Continue For
            End If
            ' The contact whose ID equals the activity's OrganizeUserId is not added again.
            If Current_Contact.ID <> ACT_Appointment.OrganizeUserId Then ACT_Appointment.ActivityContacts.Add(Current_Contact)
            bolHasContact = True
        Next iLoop1

        '
        ' Check to see if the AM! Activity Contains Contacts that are no longer used in Outlook and remove them.

        If bolMatchOutlookIDsToACT = False Then GoTo SKIP_CONTACT_CHECK  '  Skip the check if this parameter is not true

        '
        ' Outlook Links Array now contains a list of Links.  Compare them against the ACT! Contacts list to ensure they are sync'ed properly
        On Error GoTo PROC_ERR
        ' The loop runs backwards because RemoveAt shifts later items down, and a forward loop
        ' would skip one.
        For iLoop3 = ACT_Appointment.ActivityContacts.Count - 1 To 0 Step -1

            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 013: Checking which ACT! Contacts have been removed from Outlook Activity")

            ' Look for the Contact in the Contact List
            On Error Resume Next   ' Try to find the contact using the ID
            Current_Contact = Get_Contact_By_ACT_ID_From_ACTFM(ACT_Appointment.ActivityContacts(iLoop3).Key.ToString)

            ' If the contact cannot be looked up, it is kept on the activity.
            If Err.Number <> 0 Then
                Err.Clear()
                Continue For   ' Contact Not found in list.  Do not alter listing and process next contact
            End If
            On Error GoTo PROC_ERR

            '
            ' Cycle through the list and find the contact in the linked area
            '
            If Err.Number <> 0 Then
                Err.Clear()
                Continue For
            End If

            '
            ' Calendar First Link Check
            '
            For iLoop1 = 0 To iResultsArraySize - 1
                ' A contact counts as linked if either its ID or its full name matches a link, so
                ' a name match keeps it even when the IDs differ.
                If Current_Contact.ID = Outlook_Links_Array(iLoop1).ACT_ID Then
                    If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 014: Found Contact")
                    GoTo EXIT_FOR_CONTACT_FOUND
                Else
                    If Current_Contact.FullName = Outlook_Links_Array(iLoop1).ACT_Fullname Then GoTo EXIT_FOR_CONTACT_FOUND
                End If
            Next iLoop1

            '
            ' Not Found and therefore remove
            '
            If ACT_Appointment.ActivityContacts.Count > 1 Then
                ' A contact is only removed outright while another contact remains.
                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 015: Contact Not Found. Being removed from list.")
                ACT_Appointment.ActivityContacts.RemoveAt(iLoop3)
            Else
                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 016: Contact Not Found. Being removed from list.")

                ' This is the last contact, so the user's My Record is added before the removal
                ' and the activity never has zero contacts.
                Get_My_Record = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)

                ' Falls back to the database's own My Record when the configured ID does not
                ' resolve.
                If Get_My_Record Is Nothing Then Get_My_Record = ACTFM.Contacts.GetMyRecord
                ACT_Appointment.ActivityContacts.Add(Get_My_Record)
                ' Modify the Outlook ID Array for future links
                iResultsArraySize += 1
                ' ReDim Preserve with the new size as the upper bound leaves one spare slot. For
                ' example, a size of 2 becoming 3 gives indexes 0 to 3, and the new entry goes in
                ' index 2.
                ReDim Preserve Outlook_Links_Array(iResultsArraySize)
                ' Records the My Record as a linked ID, so later checks treat it as present.
                Outlook_Links_Array(iResultsArraySize - 1).ACT_ID = Get_My_Record.ID
                '
                ACT_Appointment.ActivityContacts.RemoveAt(iLoop3)
            End If

            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 017:")
EXIT_FOR_CONTACT_FOUND:
        Next iLoop3

        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POCLTAA 018:")

SKIP_CONTACT_CHECK:
        ' Also runs when the removal check was skipped. It covers activities that had no contacts
        ' and no resolvable links.
        If ACT_Appointment.ActivityContacts.Count = 0 Then
            Dim ACT_UserContact As Act.Framework.Contacts.Contact
            '
            ACT_UserContact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)
            If ACT_UserContact Is Nothing Then ACT_UserContact = ACTFM.Contacts.GetMyRecord
            '
            ACT_Appointment.ActivityContacts.Add(ACT_UserContact)
        End If

        ' Any error that reaches PROC_ERR skips this call.
        ACT_Appointment.Update()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT

    End Sub
    ''' <summary>
    ''' Only adds contacts and never removes them. It returns without changes when the user's
    ''' filtering type is ConvertOnlyCalendarAndTodos or PrivateCalendarFolderSync.
    ''' </summary>
    Public Sub Add_Outlook_Calendar_Links_To_ACT_Activity(iUserIndex As Integer, ByRef OutlookCalendarWithLinks As Redemption.RDOAppointmentItem, ByRef ACT_Appointment As Object)
        '
        ' Input:   ACT Activity as Outlook Appointment
        ' Output:  Void
        '

        If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.ConvertOnlyCalendarAndTodos Or User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.PrivateCalendarFolderSync Then GoTo PROC_EXIT

        Dim bolHasContact As Boolean = False

        Dim My_ACT_Contacts As Act.Framework.Contacts.ContactList

        Dim strGuids(0) As Guid

        On Error GoTo PROC_ERR

        Dim iLoop1 As Integer

        Dim Outlook_Links_Array() As Outlook_Links_Array = Nothing
        Dim iResultsArraySize As Integer = 0     'Index to show the size of the array with current entry populate

        ReDim Outlook_Links_Array(0)
        Create_Outlook_Object_Links_Array(OutlookCalendarWithLinks, Outlook_Links_Array, iResultsArraySize, iUserIndex, 1)

        '
        ' Sync the ACT! Links to the Outlook Calendar

        If DB_Level.iDB_Activities_ACT_To_Outlook Then PCRM_Status_Handling_Module("Add_Outlook_Calendar_Links_To_Act_Activity 0001: " & iResultsArraySize)
        For iLoop1 = 0 To iResultsArraySize - 1

            On Error Resume Next    ' If this record cannot be found via its ID

            If DB_Level.iDB_Activities_ACT_To_Outlook Then PCRM_Status_Handling_Module("Add_Outlook_Calendar_Links_To_Act_Activity 0002: FullName: " & Outlook_Links_Array(iLoop1).ACT_Fullname & ", ID: " & Outlook_Links_Array(iLoop1).ACT_ID.ToString)

            strGuids(0) = Outlook_Links_Array(iLoop1).ACT_ID
            ' Cleared so an error raised by the logging line above is not taken as a failed
            ' lookup.
            Err.Clear()
            My_ACT_Contacts = ACTFM.Contacts.GetContactsByID(Nothing, strGuids)

            If Err.Number <> 0 Then
                Err.Clear()
            Else

                If DB_Level.iDB_Activities_ACT_To_Outlook Then PCRM_Status_Handling_Module("Add_Outlook_Calendar_Links_To_Act_Activity 0003: My_ACT_Contacts.Count: " & My_ACT_Contacts.Count)

                If My_ACT_Contacts.Count = 0 Then Continue For    ' There was not a match found in ACT! for now

                Dim ACT_Contact As Act.Framework.Contacts.Contact
                ' Cleared so that only a failure to read Item(0) skips this contact.
                Err.Clear()

                ACT_Contact = My_ACT_Contacts.Item(0)

                If Err.Number <> 0 Then
                    Err.Clear()
                Else

                    If DB_Level.iDB_Activities_ACT_To_Outlook Then PCRM_Status_Handling_Module("Add_Outlook_Calendar_Links_To_Act_Activity 0004: Fullname or Company: " & Contact_Or_Company(ACT_Contact))


                    'Add_Link_To_ACT_Activity_Method
                    ACT_Appointment.ActivityContacts.Add(ACT_Contact)
                    bolHasContact = True

                End If

            End If

        Next iLoop1

        ACT_Appointment.Update()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT

    End Sub
    ''' <summary>
    ''' Syncs in both directions. It adds database contacts for the task's links, removes activity
    ''' contacts that have no link, then adds task links for linked entries the task does not yet
    ''' carry. The same filtering types as above make it return without changes.
    ''' </summary>
    Public Sub Process_Outlook_Task_Links_To_ACT_Activity(iUserIndex As Integer, ByRef OutlookTaskItem As Redemption.RDOTaskItem, ByRef ACT_Appointment As Act.Framework.Activities.Activity)
        '
        ' Input:   ACT Activity as Outlook Task
        ' Output:  Void
        '

        If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.ConvertOnlyCalendarAndTodos Or User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.PrivateCalendarFolderSync Then GoTo PROC_EXIT

        Dim oTaskLinks As Redemption.RDOLinks

        Dim bolHasContact As Boolean = False

        Dim iLoop1 As Integer

        Dim My_ACT_Contacts As Act.Framework.Contacts.ContactList

        Dim strGuids(0) As Guid

        On Error GoTo PROC_ERR

        Dim iLoop3 As Integer

        Dim iLoop15 As Integer

        Dim Outlook_Links_Array() As Outlook_Links_Array = Nothing
        Dim iResultsArraySize As Integer = 0     'Index to show the size of the array with current entry populate

        ReDim Outlook_Links_Array(0)
        Create_Outlook_Object_Links_Array(OutlookTaskItem, Outlook_Links_Array, iResultsArraySize, iUserIndex, 3)
        '
        ' Sync the ACT! Links to the Outlook Task
        '
        For iLoop1 = 0 To iResultsArraySize - 1

            ' This stays in effect for the whole add loop, so a failure in any lookup skips only
            ' that entry.
            On Error Resume Next    ' If this record cannot be found via its ID
            strGuids(0) = Outlook_Links_Array(iLoop1).ACT_ID
            My_ACT_Contacts = ACTFM.Contacts.GetContactsByID(Nothing, strGuids)

            If Err.Number <> 0 Then
                Err.Clear()
            Else

                If My_ACT_Contacts.Count = 0 Then Continue For    ' There was not a match found in ACT! for now

                Dim ACT_Contact As Act.Framework.Contacts.Contact
                ACT_Contact = My_ACT_Contacts.Item(0)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    '
                    'Add_Link_To_ACT_Activity_Method
                    ACT_Appointment.ActivityContacts.Add(ACT_Contact)
                    bolHasContact = True

                End If

            End If

        Next iLoop1

        '
        ' Next Loop must verify the ACT Contacts that are now linked to the activity against the links attached to Outlook.  If ACT Contacts
        ' does not match the Outlook Links then the Contact must be removed from the ACT Activity.
        '
        ' If no ACT! Contact matches are found, the MY Contact must be added to the segment.

        '
        ' Check to see if the AM! Activity Contains Contacts that are no longer used in Outlook and remove them.
        '
        On Error GoTo PROC_ERR
        For iLoop3 = ACT_Appointment.ActivityContacts.Count - 1 To 0 Step -1

            If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 013: Checking which ACT! Contacts have been removed from Outlook Activity")

            Dim Current_Contact_ID As Guid

            ' Look for the Contact in the Contact List
            On Error Resume Next
            ' Unlike the calendar version, matching here uses only the contact ID, with no
            ' fallback to the full name.
            Current_Contact_ID = ACT_Appointment.ActivityContacts.Item(iLoop3).Key

            If Err.Number <> 0 Then
                Err.Clear()
            Else
                '
                ' Cycle through the list and find the contact in the linked area
                '
                For iLoop1 = 0 To iResultsArraySize - 1
                    If Current_Contact_ID = Outlook_Links_Array(iLoop1).ACT_ID Then
                        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 014: Found Contact")
                        GoTo EXIT_FOR_CONTACT_FOUND
                    End If
                Next iLoop1

                'Contact Not found in list.  The contact needs to be removed from Activity

                If ACT_Appointment.ActivityContacts.Count > 1 Then
                    If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 015: Contact Not Found. Being removed from list.")
                    ' The loop runs backwards, so removing this index does not skip the next
                    ' contact.
                    ACT_Appointment.ActivityContacts.RemoveAt(iLoop3)
                Else

                    If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 016: Contact Not Found. Being removed from list.")

                    Dim ACT_UserContact As Act.Framework.Contacts.Contact

                    ' This is the last contact, so the user's My Record replaces it and the
                    ' activity keeps at least one contact.
                    ACT_UserContact = Get_Contact_By_ACT_ID_From_ACTFM(User_Database_Settings(iUserIndex).strUserMyRecordID)
                    If ACT_UserContact Is Nothing Then ACT_UserContact = ACTFM.Contacts.GetMyRecord
                    ACT_Appointment.ActivityContacts.Add(ACT_UserContact)
                    ' Modify the Outlook ID Array for future links
                    iResultsArraySize += 1
                    ReDim Preserve Outlook_Links_Array(iResultsArraySize)
                    ' The appended entry has only ACT_ID set, and the link pass below looks
                    ' entries up by EntryID.
                    Outlook_Links_Array(iResultsArraySize - 1).ACT_ID = ACT_UserContact.ID
                    '
                    ACT_Appointment.ActivityContacts.RemoveAt(iLoop3)
                End If

                If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 017:")
EXIT_FOR_CONTACT_FOUND:
            End If

        Next iLoop3

        If DB_Level.iDB_Activities_Outlook_To_ACT Then PCRM_Status_Handling_Module("POTLTAA 018:")

        On Error Resume Next
        ' This is the reverse direction: links from the array that the task item does not already
        ' have are added to it.
        oTaskLinks = OutlookTaskItem.Links
        If Err.Number <> 0 Then
            Err.Clear()
        Else
            For iLoop15 = 0 To iResultsArraySize - 1
                ' RDOLinks is indexed from 1.
                For iLoop3 = 1 To oTaskLinks.Count
                    If oTaskLinks.Item(iLoop3).EntryID = Outlook_Links_Array(iLoop15).EntryID Then GoTo EXIT_FOR_LINK_FOUND2
                Next iLoop3

                '  Link not found.  Apply the link to the new location
                Dim oLinkedContact As Redemption.RDOContactItem

                On Error Resume Next
                ' The contact is opened from the user's contact folder store. If it cannot be
                ' opened, that link is skipped.
                oLinkedContact = RDOSession.GetMessageFromID(Outlook_Links_Array(iLoop15).EntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    OutlookTaskItem.Links.Add(oLinkedContact)
                End If
EXIT_FOR_LINK_FOUND2:
            Next iLoop15
        End If

        ACT_Appointment.Update()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT

    End Sub


End Module
