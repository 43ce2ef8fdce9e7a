' Matches Outlook contacts and tasks, opened through Redemption by entry ID from the user's
' configured store, against records in the Act database, and adds an Outlook contact to Act as a
' new linked record. Contact matching looks up Act contacts on one column, then requires the
' normalised first name, last name and company to agree. Task matching fetches Act tasks in the
' Outlook task's date window and picks one by subject and start time. Adding a contact creates the
' Act record and converts its fields. It then writes the Act ID back onto the Outlook item and
' records sync data. Each routine releases the Outlook COM object at its shared exit label.
Imports Redemption
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports Act.Shared.Collections
Imports Act.Shared.Extensibility
Imports Act.Framework
Imports Act.Framework.Https
Imports Act.Framework.ACTManagers
Imports Act.Framework.Administration
Imports Act.Framework.Authorization
Imports Act.Framework.Lock
Imports Act.Framework.ExternalAuthorization
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Events
Imports Act.Framework.Groups
Imports Act.Framework.MutableEntities
Imports Act.Framework.Notes
Imports Act.Framework.Reporting
Imports Act.Framework.Lookups
Imports Act.Framework.Serialization
Imports Act.Shared
Imports Act.WebService.Client

Partial Module Outlook_Modules
    ''' <summary>
    ''' Returns a Matched_ACT_Activity whose bolMatched is False unless an Act contact agrees on all
    ''' three normalised name fields, in which case it also carries that contact's ID and the
    ''' Outlook FullName as the generated subject.
    ''' </summary>
    Public Function Search_and_Match_Outlook_Contact_To_ACT(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer) As Matched_ACT_Activity
        Dim Matched_Activity_structure As New Matched_ACT_Activity
        Dim oOutlookItem As RDOContactItem = Nothing

        Dim strFirstname As String
        Dim strLastname As String
        Dim strStrippedLastname As String
        Dim strCompanyname As String
        Dim strEmailAddress As String
        Dim strGeneratedSubject As String

        Matched_Activity_structure.bolMatched = False
        Try
            ' If the entry ID cannot be opened in the contact store, or the item is not a contact,
            ' the cast throws and the function returns unmatched without running any lookup.
            oOutlookItem = DirectCast(RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID), Redemption.RDOContactItem)
            strGeneratedSubject = oOutlookItem.FullName
        Catch ex As System.Exception
            Err.Clear()
            Matched_Activity_structure.bolMatched = False
            GoTo Exit_Function
        End Try

        'create contact lookup

        Try
            ' Each property is read in its own Try so that one unreadable field becomes an empty
            ' string instead of aborting the match; values are trimmed and uppercased to line up
            ' with the candidate fields compared later.
            strFirstname = Trim(UCase(oOutlookItem.FirstName))
        Catch ex As System.Exception
            Err.Clear()
            strFirstname = ""
        End Try
        Try
            strLastname = Trim(UCase(oOutlookItem.LastName))
        Catch ex As System.Exception
            Err.Clear()
            strLastname = ""
        End Try
        strStrippedLastname = Get_Lastname(strLastname)
        Try
            strCompanyname = Trim(UCase(oOutlookItem.CompanyName))
        Catch ex As System.Exception
            Err.Clear()
            strCompanyname = ""
        End Try
        Try
            strEmailAddress = Trim(UCase(oOutlookItem.Email1Address))
        Catch ex As System.Exception
            Err.Clear()
            strEmailAddress = ""
        End Try
        Dim oCriteriaColumn As CriteriaColumn = Nothing
        Dim oCriteria() As Act.Framework.Lookups.Criteria = Nothing
        ' Only one column drives the lookup, chosen in the order last name, company, first name,
        ' email. The lookup just narrows candidates, and the final test still compares all three
        ' name fields.
        If Len(strLastname) > 0 Then

            oCriteriaColumn = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.LASTNAME", True)
            oCriteria = New Act.Framework.Lookups.Criteria() {New Act.Framework.Lookups.Criteria(LogicalOperator.And, 0, 0, oCriteriaColumn, OperatorEnum.Equal, strLastname)}

        ElseIf Len(strCompanyname) > 0 Then

            oCriteriaColumn = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.COMPANYNAME", True)
            oCriteria = New Act.Framework.Lookups.Criteria() {New Act.Framework.Lookups.Criteria(LogicalOperator.And, 0, 0, oCriteriaColumn, OperatorEnum.Equal, strCompanyname)}

        ElseIf Len(strFirstname) > 0 Then

            oCriteriaColumn = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.FIRSTNAME", True)
            oCriteria = New Act.Framework.Lookups.Criteria() {New Act.Framework.Lookups.Criteria(LogicalOperator.And, 0, 0, oCriteriaColumn, OperatorEnum.Equal, strFirstname)}

        ElseIf Len(strEmailAddress) > 0 Then

            ' Email is used only when first name, last name and company are all empty, so a
            ' candidate then matches only if its first name, last name and company are also blank.
            oCriteriaColumn = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.BUSINESS_EMAIL", True)
            oCriteria = New Act.Framework.Lookups.Criteria() {New Act.Framework.Lookups.Criteria(LogicalOperator.And, 0, 0, oCriteriaColumn, OperatorEnum.Equal, strEmailAddress)}

        Else

            ' An Outlook contact with no usable field cannot be looked up and is reported as
            ' unmatched.
            Matched_Activity_structure.bolMatched = False
            GoTo Exit_Function

        End If

        Dim oLookup As Act.Framework.Lookups.ContactLookup = ACTFM.Lookups.LookupContactsReplace(oCriteria, True, True)

        '       criteria columns to search:

        ' TBL_CONTACT.LASTNAME
        ' TBL_CONTACT.FIRSTNAME
        ' TBL_CONTACT.COMPANYNAME
        ' TBL_CONTACT.OTHER_EMAIL
        ' TBL_CONTACT.PERSONAL_EMAIL
        ' TBL_CONTACT.BUSINESS_EMAIL
        ' TBL_CONTACT.*

        Dim oContacts As Act.Framework.Contacts.ContactList

        Try
            ' A lookup failure is treated the same as finding nothing.
            oContacts = oLookup.GetContacts(Nothing)
        Catch ex As System.Exception
            Err.Clear()

            Matched_Activity_structure.bolMatched = False
            GoTo Exit_Function


        End Try


        Dim Found_FirstName As String
        Dim Found_Lastname As String
        Dim Found_Company As String

        If oContacts.Count > 0 Then

            ' Each candidate's fields pass through Check_For_Null_String and then get the same
            ' trim and uppercase as the Outlook values; the first candidate that agrees wins
            ' because of Exit For.
            For i As Integer = 0 To oContacts.Count - 1
                Try
                    Found_FirstName = oContacts(i).FirstName
                    Found_FirstName = Trim(UCase(Database_Access_Routines.Check_For_Null_String(Found_FirstName)))
                Catch ex As System.Exception
                    Err.Clear()
                    Found_FirstName = ""
                End Try
                Try
                    Found_Lastname = oContacts(i).LastName
                    Found_Lastname = Trim(UCase(Database_Access_Routines.Check_For_Null_String(Found_Lastname)))
                Catch ex As System.Exception
                    Err.Clear()
                    Found_Lastname = ""
                End Try
                Try
                    Found_Company = oContacts(i).Company
                    Found_Company = Trim(UCase(Database_Access_Routines.Check_For_Null_String(Found_Company)))
                Catch ex As System.Exception
                    Err.Clear()
                    Found_Company = ""
                End Try
                Try
                    ' Example: Outlook "ann"/"Lee" with no company gives ANN, LEE and an empty
                    ' string. An Act contact ANN LEE with an empty company matches, while ANN LEE
                    ' at company ACME does not.
                    If Found_FirstName = strFirstname And Found_Lastname = strLastname And Found_Company = strCompanyname Then
                        Matched_Activity_structure.bolMatched = True
                        Matched_Activity_structure.strMatchedACTID = oContacts(i).ID.ToString
                        Matched_Activity_structure.strGeneratedSubject = strGeneratedSubject
                        Exit For
                    End If
                Catch ex As Exception
                    Err.Clear()
                End Try
            Next i
        End If

Exit_Function:

        ' Reached from every exit path, so the Redemption item is released whether or not a match
        ' was found.
        If Not oOutlookItem Is Nothing Then Release_Com_Object(oOutlookItem)
        oOutlookItem = Nothing

        Return Matched_Activity_structure

    End Function
    ''' <summary>
    ''' Returns True on a match and sets the ByRef ID and recurrence flag only then; otherwise both
    ''' ByRef values are left as the caller passed them.
    ''' </summary>
    Private Function Search_and_Match_Outlook_Task_To_ACT(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer, ByRef strACTID_Matched As String, ByRef bolActivityRecurring As Boolean) As Boolean


        Dim oOutlookItem As RDOTaskItem
        Dim strOutlookTaskRegarding As String
        Dim oActivity As Activity = Nothing
        Dim oActList As Activities.ActivityList
        Dim oSortField As New ActivityFieldDescriptor(ActivityField.RegardingObject)
        Dim oActivitySortCriteria As New ActivitySortCriteria(oSortField, System.ComponentModel.ListSortDirection.Ascending)


        Dim oContact As Contact = Nothing

        ' With the flag off, no handler is active yet, so a failure opening the task propagates to
        ' the caller instead of reaching the Err check below.
        If bolOnErrorResumeNext Then On Error Resume Next

        oOutlookItem = DirectCast(RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID), Redemption.RDOTaskItem)

        ' Sync tags are removed from the subject so it can be compared with the Act activity's
        ' Regarding text.
        strOutlookTaskRegarding = Remove_Sync_Tags_From_Subject_Line(oOutlookItem.Subject, iUserIndex, True)


        If Err.Number <> 0 Then
            Err.Clear()
            GoTo Exit_Function
        End If

        On Error GoTo Error_Handler

        oSortField = New ActivityFieldDescriptor(ActivityField.RegardingObject)
        oActivitySortCriteria = New ActivitySortCriteria(oSortField, System.ComponentModel.ListSortDirection.Ascending)

        If bolOnErrorResumeNext Then On Error Resume Next

        ' The Outlook task's start and due dates bound the Act task search. Results are sorted by
        ' Regarding ascending and restricted to first instances.
        oActList = ACTFM.Activities.GetTaskListItems(oActivitySortCriteria, Nothing, Get_Outlook_Date_Field("StartDate", oOutlookItem), Get_Outlook_Date_Field("DueDate", oOutlookItem), FirstInstanceRestriction.FirstInstance, False)

        If Err.Number <> 0 Then
            Err.Clear()
            GoTo Exit_Function
        End If
        If oActList.Count > 0 Then
            For i As Integer = 0 To oActList.Count - 1
                ' A candidate must match the stripped subject exactly, must not be cleared, and
                ' must have a start time equal to the Outlook StartDate.
                If oActList(i).Regarding = strOutlookTaskRegarding Then

                    ' From here on, errors are skipped for the rest of the loop, whatever
                    ' bolOnErrorResumeNext is set to. A failed item fetch jumps to the next
                    ' candidate.
                    On Error Resume Next

                    oActivity = oActList(i)

                    If Err.Number <> 0 Then
                        Err.Clear()
                        GoTo TRY_NEXT_ACTIVITY
                    End If

                    If oActivity.IsCleared = True Then
                        GoTo TRY_NEXT_ACTIVITY
                    End If
                    If Get_Outlook_Date_Field("StartDate", oOutlookItem) = oActivity.StartTime Then
                        PCRM_Status_Handling_Module("Activity Task: " & strOutlookTaskRegarding & " with Start Date: " & CStr(oActList(i).StartTime) & " matches an existing activity. Adding Username.")
                        'following logic doesn't work, as the outlook activity no longer reports itself to be recurring
                        'when its a child of a recurring activity
                        If oOutlookItem.IsRecurring Then
                            ' For a recurring Outlook task the series master's ID is returned
                            ' rather than the individual activity's ID.
                            strACTID_Matched = oActivity.MasterActivityId.ToString 'activity generated/matched from recurring outlook task, so activity is also recurring in act.
                            bolActivityRecurring = True
                        Else
                            strACTID_Matched = oActivity.ActivityId.ToString
                            bolActivityRecurring = False 'activity not recurring in act.
                            'activity not generated from recurring outlook task, and is not a master activity
                        End If

                        Search_and_Match_Outlook_Task_To_ACT = True
                        GoTo Exit_Function
                    End If

                End If
TRY_NEXT_ACTIVITY:
            Next i

            ' Reached when no candidate passed all three tests.
            Search_and_Match_Outlook_Task_To_ACT = False
        Else
            Search_and_Match_Outlook_Task_To_ACT = False
        End If

Exit_Function:
        If Not oOutlookItem Is Nothing Then Release_Com_Object(oOutlookItem)
        oOutlookItem = Nothing
        Exit Function
' Errors after the handler is set fall through to the exit, so the function returns its default
' False.
Error_Handler:

        Resume Exit_Function

    End Function

    ''' <summary>
    ''' Creates an Act contact from an Outlook contact and links the pair in both directions. If the
    ''' item cannot be opened, nothing is created.
    ''' </summary>
    Public Sub Add_Outlook_Contact_To_ACT_Database(ByVal strOutlookEntryID As String, ByVal iUserIndex As Integer)

        Dim oOutlookItem As RDOContactItem
        Dim oContact As Contact


        If bolOnErrorResumeNext Then On Error Resume Next

        oOutlookItem = DirectCast(RDOSession.GetMessageFromID(strOutlookEntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID), Redemption.RDOContactItem)

        If Err.Number <> 0 Then
            Err.Clear()

            Exit Sub
        End If

        On Error GoTo Error_Handler

        'simplify process by using one smart function
        oContact = ACTFM.Contacts.CreateContact()
        ' The new contact is saved while still empty, and only then is it filled from the Outlook
        ' item by Process_Contact_From_Outlook_To_ACT.
        oContact.Update()
        ConversionRoutine.Process_Contact_From_Outlook_To_ACT(oContact, oOutlookItem, iUserIndex, True)


        'add a 'transaction' to hold the link between user data
        oOutlookItem.BillingInformation = oContact.ID.ToString

        ' If saving the Outlook item fails, the Act contact already exists, but no group
        ' membership or sync data is recorded for it.
        If Save_Contact_Information(oOutlookItem, User_Database_Settings(iUserIndex).strContactFolderStoreID) = False Then
            'this isn't most all that likely, outlook error,but possible

            GoTo Exit_Function
        Else

            ' Group membership is added only under group-only filtering. The sync record then
            ' stores both sides' modification and creation times, the Outlook entry ID, FileAs and
            ' the Act ID.
            If User_Database_Settings(iUserIndex).iFilteringType = ContactFilterType.ConvertGroupsOnly Then

                ConversionRoutine.Add_ACT_Contact_To_Group(oContact, User_Database_Settings(iUserIndex).strGroupID)
            End If
            'get the act contact's modified date to add to the contact sync info
            Update_Contacts_Sync_Data(oContact.LastModified, oOutlookItem.EntryID, Get_Outlook_Date_Field("LastModificationTime", oOutlookItem), oContact.ID.ToString, oOutlookItem.FileAs, 0, True, oOutlookItem, oContact.Created, Get_Outlook_Date_Field("CreationTime", oOutlookItem), Get_Changed_Check(oOutlookItem))
        End If
Exit_Function:
        If Not oOutlookItem Is Nothing Then Release_Com_Object(oOutlookItem)
        oOutlookItem = Nothing

        Exit Sub
Error_Handler:
        ' An error after the handler is set resumes at the exit label, so the Outlook item is
        ' still released, and any Act contact already created stays in the database.
        Resume Exit_Function


    End Sub

End Module
