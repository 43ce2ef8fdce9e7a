Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Redemption

Imports System.Runtime.InteropServices.Marshal

Partial Module Outlook_Modules
#Region "General SAVE Functions"
    ''' <summary>
    ''' Any exception is trapped and reported only as False, so callers must check the result.
    ''' </summary>
    Public Function Save_Contact_Information(ByRef ContactItem As RDOContactItem, ByVal strStoreID As String) As Boolean

        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. 001")

        '   ACT can lock a contact by deleting then re-creating it. I'm not sure how but it can.
        '   Deleting by row makes the entry ID completely useless and this is the only way i can pick up that this has occured.
        '   Redemption does NOT have a RetryObjectDelete function.

        Try
            ContactItem.Save()
            Save_Contact_Information = True
            If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. First Save: 002")
        Catch ex As Exception
            ' So, the message is locked against us. I suspect a removal and re-creation of the entry at ACT's end.

            If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Second Save: Error: " & Err.Description)
            Err.Clear()

            ' The entry ID is taken from the item whose Save just failed and is used to open a
            ' second copy from the given store.
            Dim strID As String = ContactItem.EntryID
            Dim ContactItem2 As RDOContactItem = RDOSession.GetMessageFromID(strID, strStoreID)

            If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Second Save: 2")

            ContactItem.CopyTo(ContactItem2)
            Try
                If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Second Save: 3")

                ContactItem2.Save()
                ' The caller's ByRef reference is replaced only after the second Save succeeds. If
                ' that Save throws, the caller keeps the object it passed in.
                ContactItem = ContactItem2 ' Delay until absolutely happy.
                If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Second Save: 4")

                '   Go and grab it
                ContactItem2 = RDOSession.GetMessageFromID(strID, strStoreID)
                If Not ContactItem2 Is Nothing Then
                    Release_Com_Object(ContactItem2)
                End If
                If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Second Save: 5")

                Save_Contact_Information = True
            Catch exx As Exception
                If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Contact Information. Third Save: Error: " & Err.Description)
                If Not ContactItem2 Is Nothing Then
                    Release_Com_Object(ContactItem2)
                End If
                Save_Contact_Information = False
            End Try
        End Try
        ' Could leave this to throw an error and be handled higher up the chain but will trap here to control it better.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

    End Function ' - Save_Contact_Information'
    Public Function Save_Appointment_Information(ByRef AppointmentItem As RDOAppointmentItem, ByVal strStoreID As String) As Boolean

        ' The subject is read before the Save so the failure log below can still show it.
        Dim strSubject As String = Check_For_Null_String(AppointmentItem.Subject) ' Capture in case the next save delete the item.
        ' Could leave this to throw an error and be handled higher up the chain but will trap here to control it better.
        If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Appointment Information 0. Entering Try. Subject: " & AppointmentItem.Subject)
        Try
            AppointmentItem.Save()
            If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Save Appointment Information 1. Try Succeeded.")
            Save_Appointment_Information = True
        Catch ex As Exception
            ' This failure line is written whether or not activity debugging is on.
            Call PCRM_Status_Handling_Module("Save Appointment Information 2. Try Failed: Error." & Err.Description & " on appointment subject: " & strSubject & ", on Date: " & AppointmentItem.Start)
            Save_Appointment_Information = False
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when both the Save and the read-back succeed.
    ''' </summary>
    Public Function Save_Task_Information(ByRef TaskItem As RDOTaskItem, ByVal strStoreID As String) As Boolean

        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

        Try
            TaskItem.Save()
            Save_Task_Information = True

            ' The saved task is reopened by EntryID to check it can be read back. A failure here
            ' lands in the Catch and returns False even though the Save itself went through.
            Dim strID As String = TaskItem.EntryID
            Dim ContactItem2 As RDOTaskItem = RDOSession.GetMessageFromID(strID, strStoreID)
            If Not ContactItem2 Is Nothing Then
                Release_Com_Object(ContactItem2)
            End If

        Catch ex As Exception
            Save_Task_Information = False
        End Try

        ' Could leave this to throw an error and be handled higher up the chain but will trap here to control it better.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

    End Function
#End Region

#Region "Three Main parts of the Process: ADD ACT! ITEM TO OUTLOOK, MODIFY OUTLOOK ITEM ACCORDING TO ACT!, RE-SET THE LINKING DETAILS."
    Public Function Add_Outlook_Contact(ByVal iUserIndex As Integer, ByRef ACT_Contact_Record As Act.Framework.Contacts.Contact) As Object

        '   Add a NEW item to Outlook, it does NOT add or modify a contact form, just a contact item.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        Add_Outlook_Contact = Nothing

        ' When adding Act! contacts to Outlook is switched off, nothing is created and Nothing is
        ' returned.
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddACTContactsToOutlook = False Then
            Exit Function
        End If

        Dim strTempName As String
        Dim iTries As Integer = 0

        Dim ContactItem2 As RDOContactItem = Nothing ' Handled correctly here Added 30 March 2012
        Dim strEntryID, strStoreID As String
        strEntryID = ""
        strStoreID = ""

        Dim oContactItems As Object = RDOContactFolder.Items
        Add_Outlook_Contact = Nothing

        If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("AOC: 001")
        ' Try using the form delivered in the User Settings.
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        Add_Outlook_Contact = Nothing
        Try
            ' Add is late bound through an Object. A bad or missing form name throws here and is
            ' caught, leaving ContactItem2 as Nothing so the default form is tried next.
            ContactItem2 = oContactItems.Add(User_Database_Settings(iUserIndex).strContactFormToUse)
        Catch ex As Exception
            PCRM_Status_Handling_Module("Warning: Failed to Create contact with form: " & User_Database_Settings(iUserIndex).strContactFormToUse & ", attempting default. Error Number: " & Err.Number & ", Desc: " & Err.Description)
            Err.Clear()
        End Try

        '   Failed. Backing out to the default form
        '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

        If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("AOC: 002")
        ' This is also reached when Add returned Nothing without throwing.
        If ContactItem2 Is Nothing Then

            Err.Clear()

            strTempName = "AOC: 4006-11e-2" ' <=== 4006

            If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("AOC: 003")
            Try
                ' Failing to create even a default contact raises the stop flag for this user and
                ' returns Nothing.
                ContactItem2 = RDOContactFolder.Items.Add(olContactItem)
                ' 31 August 2012: It seems that this is adding a Contact Item that has been written to disk...
                '                 ...however, the Contacts set (Redemption) misses it out!
                ' 22 September 2014 - found a solution. make sure "Show Message without opening it" has NO TICK.
                ' OK, and we get this issue when contacts flag NO phone number is present. Need to have something as the standard in place.
                ' Actually it would appear that the flags NO phone number fails to initiate the contact record that allows the 
                ' ACT Pocket PC link to collect the business card record properly.

                PCRM_Status_Handling_Module("Added Contact to Outlook: " & Check_For_Null_String(ACT_Contact_Record.FullName))
            Catch ex As Exception
                PCRM_Status_Handling_Module("Error a AOC: 15 : Failed to add contact. Error Number: " & Err.Number & ", Desc: " & Err.Description)
                Set_Stop_Processing_This_User(True)
                Add_Outlook_Contact = Nothing
                Exit Function
            End Try
            If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("AOC: 004")
        End If

        ' This catches a default Add that returned Nothing without throwing. The user is stopped
        ' just as for a thrown error.
        If ContactItem2 Is Nothing Then
            ' Create a log entry here to say we failed to create the contact.
            PCRM_Status_Handling_Module("Failed to create Outlook Contact Item. Error: " & Err.Description)
            Set_Stop_Processing_This_User(True)
            Add_Outlook_Contact = Nothing
            Exit Function
        End If
        If DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("AOC: 005")

        ' SUCCESS point
        Add_Outlook_Contact = ContactItem2 ' Return this object for later processing.

    End Function
    Public Function Add_Outlook_Meeting(ByVal iUserIndex As Integer, ByRef ACT_Activities_Record As Act.Framework.Activities.Activity) As Object

        '   Add a NEW item to Outlook, it does NOT add the content, just an appointment item.
        Dim strTempName As String
        Dim iTries As Integer = 0

        ' When calendar adds are switched off, the Function returns its default of Nothing.
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddACTCalendarToOutlook = True Then
            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
            Dim AppointmentItem2 As RDOAppointmentItem = Nothing
            Dim strEntryID As String
            strEntryID = ""

            Add_Outlook_Meeting = Nothing

            strTempName = "AOC: 4006-11e-21" ' <=== 4006

            Try
                ' If the preferred calendar form is rejected, the error is caught and the default
                ' appointment type is tried next.
                AppointmentItem2 = RDOAppointmentsFolder.Items.Add(User_Database_Settings(iUserIndex).strCalendarFormToUse)
            Catch ex As Exception
                PCRM_Status_Handling_Module("Warning: Add_Outlook_Meeting could not create appointment with form : " & User_Database_Settings(iUserIndex).strCalendarFormToUse & " Attempting default. , Error: " & strTempName & ". Error: " & Err.Description)
                Err.Clear()
            End Try

            If AppointmentItem2 Is Nothing Then
                Err.Clear()

                strTempName = "AOC: 4006-11e-2" ' <=== 4006

                Try
                    AppointmentItem2 = RDOAppointmentsFolder.Items.Add(olAppointmentItem)
                    PCRM_Status_Handling_Module("Added Meeting: " & Check_For_Null_String(ACT_Activities_Record.Regarding))
                Catch ex As Exception
                    PCRM_Status_Handling_Module("Add_Outlook_Meeting-1. Failed to create Appointment. Error: " & Err.Description)
                    Set_Stop_Processing_This_User(True)
                    Err.Clear()
                    Add_Outlook_Meeting = Nothing
                    Exit Function
                End Try
            End If

            Try
                ' A failure here is only logged. Creation goes on with whatever reminder state the
                ' form gave the item.
                AppointmentItem2.ReminderSet = False ' Disable local reminder in case the Link routines don't kick in!
            Catch ex As Exception
                PCRM_Status_Handling_Module("Add_Outlook_Meeting-3. Failed to set Reminder Set. Error: " & Err.Description)
            End Try

            '   Add the specific deatils for this appointment
            Dim strBillingInfo As String = ""
            Dim dStart, dEnd As Date

            If Not ACT_Activities_Record Is Nothing Then

                ' dStart and dEnd come from Get_Legal_Appointment_Start_Date and
                ' Get_Legal_Appointment_End_Date, not straight from the Act! times. When the
                ' record is Nothing, both stay at the Date default and the tag stays empty.
                dStart = Get_Legal_Appointment_Start_Date(ACT_Activities_Record.StartTime, ACT_Activities_Record.EndTime)
                dEnd = Get_Legal_Appointment_End_Date(ACT_Activities_Record.StartTime, ACT_Activities_Record.EndTime)

                If Is_This_Activity_Recurring(ACT_Activities_Record) = False Then
                    ' Return none recurring info from ACT! Activity item
                    strBillingInfo = ACT_Activities_Record.ActivityId.ToString
                Else
                    ' Return recurrence info from ACT! Activity item
                    strBillingInfo = ACT_Activities_Record.MasterActivityId.ToString
                End If
            End If

            AppointmentItem2.Start = dStart
            AppointmentItem2.End = dEnd
            ' BillingInformation carries the Act! activity ID, or the master activity ID for a
            ' recurring activity. This tag ties the Outlook item to its source record.
            AppointmentItem2.BillingInformation = strBillingInfo

            ' Under the Outlook transport the item goes back unsaved, holding only its dates and
            ' ID tag, and the caller must save it. Under any other transport it is saved, released
            ' and reopened here.
            If User_Database_Settings(iUserIndex).iOutlookOrExchange = Transport_Options.Outlook Then

                Add_Outlook_Meeting = AppointmentItem2 ' Return this object for later processing.
                Exit Function
            End If

            Try
                AppointmentItem2.Save()
                strEntryID = AppointmentItem2.EntryID.ToString

            Catch ex As Exception
                PCRM_Status_Handling_Module("Add_Outlook_Meeting-2. Failed to save Appointment. Error: " & Err.Description)
                Set_Stop_Processing_This_User(True)
                Err.Clear()
            End Try

            If Not AppointmentItem2 Is Nothing Then
                ' The object is released before the return, so the caller must receive the copy
                ' reopened by EntryID below rather than this reference.
                Release_Com_Object(AppointmentItem2)
            End If
            AppointmentItem2 = Nothing

            ' An empty EntryID means the Save above failed. The stop flag is already set, and
            ' Nothing is returned.
            If Len(strEntryID) = 0 Then
                Add_Outlook_Meeting = Nothing
            Else

                ' SUCCESS point
                Try
                    Add_Outlook_Meeting = RDOSession.GetMessageFromID(strEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
                Catch ex As Exception
                    PCRM_Status_Handling_Module("AOC-3: Error on Retrieving Calendar Item from Folder. Error: " & Err.Description)
                    Set_Stop_Processing_This_User(True)
                    Add_Outlook_Meeting = Nothing
                End Try
            End If
            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        End If

    End Function

    Public Function Add_Outlook_Task(ByVal iUserIndex As Integer, ByRef ACT_Activities_Record As Act.Framework.Activities.Activity) As Object

        '   Add a NEW item to Outlook, it does NOT add the content of what would become a task item, just a Task item.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddACTTodosToOutlook = False Then
            Exit Function
        End If

        Dim strTempName As String
        Dim iTries As Integer = 0

        Dim TaskItem2 As RDOTaskItem = Nothing
        Dim strEntryID As String
        strEntryID = ""

        ' Problem is not updating the Activity to the EntryID so the system 
        ' thinks it's zero.
        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        Add_Outlook_Task = Nothing
        ' Every path through the loop body leaves the Function or the loop, so it runs once unless
        ' the Continue is reached.
        While True

            ' Try the selected form
            Try
                ' If the preferred task form is rejected, the error is caught and the default task
                ' type is tried next.
                TaskItem2 = RDOTaskFolder.Items.Add(User_Database_Settings(iUserIndex).strTaskFormToUse)
            Catch ex As Exception
                PCRM_Status_Handling_Module("Error on Add Outlook Task at Using form: " & User_Database_Settings(iUserIndex).strTaskFormToUse & ", Attempting to use default. Error: " & Err.Description)
                Err.Clear()
            End Try

            If TaskItem2 Is Nothing Then
                Err.Clear()
                strTempName = "AOC: 4006-11e-2" ' <=== 4006

                '   No form avaliable to add, in that case'll do the default: olTaskitem
                Try
                    TaskItem2 = RDOTaskFolder.Items.Add(olTaskItem)
                    PCRM_Status_Handling_Module("Added Task: " & Check_For_Null_String(ACT_Activities_Record.Regarding))
                Catch ex As Exception
                    PCRM_Status_Handling_Module("Add_Outlook_Task. Failed to create Task. Error: " & Err.Description)
                    Set_Stop_Processing_This_User(True)
                    Err.Clear()
                    Add_Outlook_Task = Nothing
                    Exit Function
                End Try
            End If

            ' Unlike the meeting path, this call is not wrapped, so an exception here leaves the
            ' Function.
            TaskItem2.ReminderSet = False ' Disable local reminder in case the Link routines don't kick in!

            ' Set the current Activity ID on the Outlook Task item.
            '------------------------------------------------------
            ' First set the default values
            Dim strBillingInfo As String = ""
            Dim dStart, dEnd As Date
            If Not ACT_Activities_Record Is Nothing Then
                ' The same rules apply as for meetings. A Nothing record leaves the start and due
                ' dates at the Date default and the tag empty.
                dStart = Get_Legal_Appointment_Start_Date(ACT_Activities_Record.StartTime, ACT_Activities_Record.EndTime)
                dEnd = Get_Legal_Appointment_End_Date(ACT_Activities_Record.StartTime, ACT_Activities_Record.EndTime)

                If Is_This_Activity_Recurring(ACT_Activities_Record) = False Then
                    ' Return none recurring info from ACT! Activity item
                    strBillingInfo = ACT_Activities_Record.ActivityId.ToString
                Else
                    ' Return recurrence info from ACT! Activity item
                    strBillingInfo = ACT_Activities_Record.MasterActivityId.ToString
                End If
            End If

            TaskItem2.StartDate = dStart
            TaskItem2.DueDate = dEnd
            TaskItem2.BillingInformation = strBillingInfo

            ' Under the Outlook transport the unsaved task is returned for the caller to fill and
            ' save. Only the other transport saves and reopens it here.
            If User_Database_Settings(iUserIndex).iOutlookOrExchange = Transport_Options.Outlook Then
                ' SUCCESS point

                ' This is the only entry point to allow the item to save in it's final format.
                Add_Outlook_Task = TaskItem2
                Exit Function
            End If

            Try
                TaskItem2.Save()
                strEntryID = TaskItem2.EntryID.ToString
            Catch ex As Exception
                PCRM_Status_Handling_Module("Add_Outlook_Task at 4. Failed to save Task. Error: " & Err.Description)
                Set_Stop_Processing_This_User(True)
                Err.Clear()
            End Try

            ' Because I didn't set "wait for contact to save" as this is a different process that needs to kick in quicker.

            If Not TaskItem2 Is Nothing Then
                Release_Com_Object(TaskItem2)
            End If
            TaskItem2 = Nothing

            If Len(strEntryID) = 0 Then
                Add_Outlook_Task = Nothing
                Exit Function
            End If

            Try
                ' The task was released above, so a copy reopened from the tasks store is what
                ' gets returned.
                Add_Outlook_Task = RDOSession.GetMessageFromID(strEntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
            Catch ex As Exception
                PCRM_Status_Handling_Module("AOT at 5: Error on Retrieving Task Item from Folder. Error: " & Err.Description)
                Set_Stop_Processing_This_User(True)
                Add_Outlook_Task = Nothing
                Exit Function
            End Try

            If Not TaskItem2 Is Nothing Then
                Release_Com_Object(TaskItem2)
            End If
            TaskItem2 = Nothing

            ' Does not hold the object...
            Add_Outlook_Task = RDOSession.GetMessageFromID(strEntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID)

            ' iTries is raised before it is tested, so the first nonzero Err.Number stops
            ' processing for this user.
            If Err.Number <> 0 Then
                iTries += 1
                If iTries > 0 Then
                    PCRM_Status_Handling_Module("AOC: Error on Retrieving Task Item from Folder. Error: " & Err.Description & ". Sync Stopped")
                    Set_Stop_Processing_This_User(True)
                    Exit Function
                Else
                    ' cope with a delay in the system!
                    If Add_Outlook_Task Is Nothing Then Continue While
                    Exit While
                End If
            Else
                Exit While
            End If
        End While
    End Function
    ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::


    Public Sub Add_Recipient_To_ACT_List(ByVal iUserIndex As Integer, ByRef RDORecipientObject As RDORecipient, ByRef iTotalRecipients As Integer, ByRef List_Of_Recipients() As Outlook_Links_Array, ByVal oMyItemClass As Integer)

        ' A recipient without an SMTP address adds nothing to the list.
        Dim vMailBoxAddress As String = Get_SMTP_Address_From_Recipient(RDORecipientObject)
        If Len(vMailBoxAddress) = 0 Then Exit Sub

        ' Discover the recipient's links
        If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Add_Recipient_To_ACT_List 0001: ")
        ' Nothing means no Act! contact matched this address. One address can match several
        ' contacts, and each one becomes its own entry.
        Dim strRecipientACTIDs() As String = Find_ACT_IDs_From_Email_Address(vMailBoxAddress, iUserIndex, 0)
        If strRecipientACTIDs Is Nothing Then
            ' No match available so no more processing required.
            If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Add_Recipient_To_ACT_List 0002: NO recipient found.")
            Exit Sub
        End If
        ' UBound is logged, which is one less than the number of matches.
        If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Add_Recipient_To_ACT_List 0003. Recipients: " & UBound(strRecipientACTIDs))
        Dim iMyMatchedContacts As Integer
        For iMyMatchedContacts = 0 To UBound(strRecipientACTIDs)
            ' iMyMatchedContacts holds the position in the array we need for now.
            iTotalRecipients += 1

            ' The array's upper bound is kept one past the last filled slot. Starting at
            ' iTotalRecipients = 0 with two IDs, it is resized to bound 1 and then bound 2,
            ' filling indexes 0 and 1 and leaving index 2 empty. iTotalRecipients is the count of
            ' filled entries, and callers should read 0 to iTotalRecipients - 1.
            ReDim Preserve List_Of_Recipients(iTotalRecipients)
            ' New Guid throws on a string that is not a GUID. There is no Try here, so that
            ' exception leaves this Sub and the entries added so far stay in the list.
            List_Of_Recipients(iTotalRecipients - 1).ACT_ID = New System.Guid(strRecipientACTIDs(iMyMatchedContacts))
            List_Of_Recipients(iTotalRecipients - 1).EntryID = ""
            If DB_Level.iDB_Activities_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Add_Recipient_To_ACT_List 0004. Recipient iMyMatchedContacts: " & iMyMatchedContacts & ", Act ID: " & strRecipientACTIDs(iMyMatchedContacts))
        Next
    End Sub

#End Region

End Module
