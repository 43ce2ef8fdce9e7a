Imports Act.Framework.Contacts
Imports Act.Framework.Lookups

Partial Module Outlook_Modules

    ''' <summary>
    ''' Appends the IDs of database contacts matching each name or e-mail address in
    ''' strStringOfIndividuals. iTotalRecipients is the running count and is updated in place.
    ''' Errors never reach the caller.
    ''' </summary>
    Public Sub Add_String_Of_Individuals_To_ACT_Recipient_List(iUserIndex As Integer, strStringOfIndividuals As String, ByRef iTotalRecipients As Integer, ByRef List_Of_Recipients() As Outlook_Links_Array)


        'find the individual leads in the string and add attendees as activity recipients to collection List_Of_Recipients(i)

        Dim strlastname As CriteriaColumn = Nothing
        Dim cCriteria() As Criteria
        Dim oMatchedContacts As ContactList
        Dim lkContactLookup As ContactLookup
        Dim strIndividual As String
        Dim i As Integer
        Dim iStart As Integer, iEnd As Integer
        Dim j As Integer
        Dim bolFound As Boolean
        Dim Contact_Name_Parse_Array() As Contact_Name_Parse
        Dim bolContactFound As Boolean

        bolContactFound = False

        On Error GoTo err_CatchSchedulerAppointment

        'declarations for email integration
        Dim ActLeadEmailField1 As CriteriaColumn
        Dim ActLeadEmailField2 As CriteriaColumn
        Dim ActLeadEmailField3 As CriteriaColumn
        Dim ActLeadEmailField4 As CriteriaColumn
        Dim ActLeadEmailField5 As CriteriaColumn
        Dim ActLeadEmailField6 As CriteriaColumn
        Dim ActLeadEmailField7 As CriteriaColumn
        Dim ActLeadEmailField8 As CriteriaColumn
        Dim ActLeadEmailField9 As CriteriaColumn
        Dim ActLeadEmailField10 As CriteriaColumn

        strlastname = ACTFM.Lookups.GetCriteriaColumn("TBL_CONTACT.LASTNAME", True)


        'first find the parentheses in the strStringOfIndividuals 
        strIndividual = ""

        i = InStr(strStringOfIndividuals, "(")
        iStart = i
        j = InStr(strStringOfIndividuals, ")")
        iEnd = j

        ' Only the text between the first "(" and the first ")" is parsed, e.g. "Sales (Ann Lee,
        ' Bob)" gives "Ann Lee, Bob". When the first "(" comes after the first ")", or only "(" is
        ' present, or neither is, the whole string is used with every "(" removed.
        If iStart > iEnd Or iEnd = 0 Then
            'does not find distribution beginning parenthesis
            strIndividual = Replace(strStringOfIndividuals, "(", "")


        Else
            strIndividual = Mid(strStringOfIndividuals, iStart + 1, iEnd - iStart - 1)

        End If

        'now, parse the contact names into array for further processing
        Call Parse_Names_To_Array(Contact_Name_Parse_Array, strIndividual)
        ' UBound here is the number of names parsed. An empty string leaves the array unallocated,
        ' so UBound raises and the handler below returns without adding anyone.
        If UBound(Contact_Name_Parse_Array) = 0 Then
            'if there are no entries in the array, then there are no leads in the list, meaning they all are distribution emails
            Exit Sub
        End If

        'OK, parsed lead names in ACT, match them up to the ACT database contact names
        For i = 0 To UBound(Contact_Name_Parse_Array) - 1

            'reset the flags
            bolFound = False

            ' A single e-mail address has no space, so Parse_Contact_Name put it in the last name
            ' with bolOnlyLastNameExists set. Every contact it matches is therefore added below
            ' without a first-name check.
            If InStr(Contact_Name_Parse_Array(i).strContactLastname, "@") > 0 Then
                'OK if the contact's last name has in it the character of " @ ", to indicate email integration, then this is what 
                'we are going to lookup instead of the contact last name

                bolFound = True

                ' Cleared on each pass so a field left blank in the settings is passed as Nothing.
                TotalEmailDescriptors = 0
                ActLeadEmailField1 = Nothing
                ActLeadEmailField2 = Nothing
                ActLeadEmailField3 = Nothing
                ActLeadEmailField4 = Nothing
                ActLeadEmailField5 = Nothing
                ActLeadEmailField6 = Nothing
                ActLeadEmailField7 = Nothing
                ActLeadEmailField8 = Nothing
                ActLeadEmailField9 = Nothing
                ActLeadEmailField10 = Nothing

                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1) > 0 Then
                    ActLeadEmailField1 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2) > 0 Then
                    ActLeadEmailField2 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3) > 0 Then
                    ActLeadEmailField3 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4) > 0 Then
                    ActLeadEmailField4 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5) > 0 Then
                    ActLeadEmailField5 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If

                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6) > 0 Then
                    ActLeadEmailField6 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If

                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7) > 0 Then
                    ActLeadEmailField7 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If
                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8) > 0 Then
                    ActLeadEmailField8 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If

                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9) > 0 Then
                    ActLeadEmailField9 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If

                If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10) > 0 Then
                    ActLeadEmailField10 = ACTFM.Lookups.GetCriteriaColumn(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10, True)
                    TotalEmailDescriptors = TotalEmailDescriptors + 1
                End If

                cCriteria = Create_ACT_Lookup_Criteria(Contact_Name_Parse_Array(i).strContactLastname, TotalEmailDescriptors, ActLeadEmailField1,
                    ActLeadEmailField2, ActLeadEmailField3, ActLeadEmailField4, ActLeadEmailField5, ActLeadEmailField6, ActLeadEmailField7, ActLeadEmailField8, ActLeadEmailField9, ActLeadEmailField10)

            Else

                ' Name lookups search the last-name column only, and the first name is compared
                ' afterwards in the loop below.
                cCriteria = Create_ACT_Lookup_Criteria(Contact_Name_Parse_Array(i).strContactLastname, 1, strlastname,
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            End If

            ' From here on, errors no longer reach err_CatchSchedulerAppointment for the rest of
            ' the method, including later passes through the loop. Every step that can fail must
            ' check Err.Number itself, as the two checks below do.
            On Error Resume Next
            lkContactLookup = ACTFM.Lookups.LookupContactsReplace(cCriteria, True, True)

            If Err.Number <> 0 Then

                Err.Clear()

                'due to error condition, must bypass the processing of this individual
                GoTo nextindex
            End If

            oMatchedContacts = lkContactLookup.GetContacts(Nothing)
            If Err.Number <> 0 Then

                Err.Clear()

                'due to error condition, must bypass the processing of this individual
                GoTo nextindex

            End If

            'OK, so this is a little tricky because there are 2 different types of queries hidden here:
            'one type is for the contact name, and the other is for the contact email
            For j = 0 To oMatchedContacts.Count - 1

                ' With a first name, only contacts whose trimmed first name equals it, ignoring
                ' case, are added. For "Ann Marie Lee" that means first name "Ann" and last name
                ' "Lee"; the middle part is never compared.
                If Contact_Name_Parse_Array(i).bolOnlyLastNameExists Then

                    'If the strFIRSTNAME  = "" then that means that the user entered only one string in ACT, for which we assumed it was a lastname
                    'only, and the lookup above catches all these contacts that have the correct lastname.

                    iTotalRecipients = iTotalRecipients + 1
                    ' Grows the array by one and keeps a spare slot past the last entry, the same
                    ' layout as Parse_Names_To_Array. With iTotalRecipients going from 2 to 3 the
                    ' array spans 0 to 3 and the new contact lands at index 2. No check is made
                    ' for a contact already in the list.
                    ReDim Preserve List_Of_Recipients(iTotalRecipients)

                    List_Of_Recipients(iTotalRecipients - 1).ACT_ID = oMatchedContacts.Item(j).ID
                    List_Of_Recipients(iTotalRecipients - 1).EntryID = ""

                Else

                    'the purpose of this check is to narrow down the contact pool so that we match the same firstname

                    'now check for firstname
                    'if last name is a match, then compare first name
                    If UCase(Trim(oMatchedContacts.Item(j).FirstName)) = UCase(Contact_Name_Parse_Array(i).strContactFirstname) Then

                        'last name and first name matchup
                        iTotalRecipients = iTotalRecipients + 1
                        ReDim Preserve List_Of_Recipients(iTotalRecipients)

                        List_Of_Recipients(iTotalRecipients - 1).ACT_ID = oMatchedContacts.Item(j).ID
                        List_Of_Recipients(iTotalRecipients - 1).EntryID = ""

                    End If

                End If

            Next j

            'next individual lookup
nextindex:

        Next i

exit_Add_String:

        Exit Sub

' Entries already appended stay in List_Of_Recipients, and iTotalRecipients keeps their count.
err_CatchSchedulerAppointment:

        'OK, return doing nothing whatsoever
        Resume exit_Add_String

    End Sub

    ''' <summary>
    ''' Splits a comma-separated list into parsed names. An empty string returns at once and leaves
    ''' strNames as it was.
    ''' </summary>
    Public Sub Parse_Names_To_Array(ByRef strNames() As Contact_Name_Parse, strContactNames As String)

        Dim i As Integer
        Dim iCount As Integer
        Dim strThisName As String

        iCount = 0

        If Len(strContactNames) = 0 Then Exit Sub

        i = InStr(strContactNames, ",")

        If i > 0 Then
            'split names up
            Do While i > 0

                strThisName = Trim(Left(strContactNames, i - 1))
                iCount = iCount + 1
                ' The array is always one slot larger than the names stored. UBound therefore
                ' equals the name count and the last slot stays empty, which is why callers loop
                ' to UBound - 1.
                ReDim Preserve strNames(iCount)

                strNames(iCount - 1) = Parse_Contact_Name(strThisName)

                ' The comma is removed and Trim drops any space after it. Example: in "Ann Lee, Bob"
                ' the comma is at 8 of 12 characters, so Right keeps 12 - 8 = 4, " Bob", giving "Bob".
                strContactNames = Trim(Right(strContactNames, Len(strContactNames) - i))

                i = InStr(strContactNames, ",")
            Loop

            iCount = iCount + 1
            ReDim Preserve strNames(iCount)
            strNames(iCount - 1) = Parse_Contact_Name(strContactNames)

        Else
            ' A single name replaces any earlier contents, giving two slots with one used.
            ReDim strNames(1)
            strNames(0) = Parse_Contact_Name(strContactNames)
        End If

    End Sub

    ''' <summary>
    ''' Text before the first space becomes the first name and text after the last space the last
    ''' name. With no space, the whole trimmed text is the last name.
    ''' </summary>
    Public Function Parse_Contact_Name(strContactName As String) As Contact_Name_Parse

        Dim iSpace As Integer
        Dim i As Integer
        Dim strMissingleadLastname As String
        Dim strMissingleadFirstname As String

        strContactName = Trim(strContactName)

        iSpace = InStr(strContactName, " ")

        If iSpace = 0 Then

            'if there are no spaces found, then the leads firstname is ""
            Parse_Contact_Name.bolOnlyLastNameExists = True
            Parse_Contact_Name.strContactFirstname = ""
            Parse_Contact_Name.strContactLastname = strContactName

        Else

            'if the first space is found not at the beginning of the lead name, then the string to the left of the space
            'constitutes the firstname
            strMissingleadFirstname = Left(strContactName, iSpace - 1)

            'now, in order to find the lastname, you have to look for the last space which delimits the beginning of the string containing the lastname

            i = strContactName.Length

            ' This loop always stops on a space because one was found above, so i ends on the last
            ' space.
            Do While i >= 1

                If Mid(strContactName, i, 1) = " " Then

                    Exit Do
                End If

                i = i - 1

            Loop

            ' Example: "Ann Marie Lee" has 13 characters and the last space is at 10, so 3
            ' characters remain, "Lee".
            strMissingleadLastname = Right(strContactName, strContactName.Length - i)

            Parse_Contact_Name.bolOnlyLastNameExists = False
            Parse_Contact_Name.strContactFirstname = strMissingleadFirstname
            Parse_Contact_Name.strContactLastname = strMissingleadLastname
        End If

    End Function

    ''' <summary>
    ''' Asks Exchange, through Redemption, to sync each folder enabled for this user. It does
    ''' nothing while Outlook is running. Errors are reported through the status module and never
    ''' reach the caller.
    ''' </summary>
    Public Sub Synchronize_Outlook_With_Exchange(iUserIndex As Integer)

        Dim objTemp As Object
        Dim strWhereIsError As String
        Dim mFolder As Redemption.RDOFolder
        Dim strSyncParam1 As String
        Dim strSyncParam2 As String

        If bolOutlookRunning Then

            PCRM_Status_Handling_Module("Exchange Sync Cancelled. Outlook is open. Outlook will do the sync...")

            Exit Sub

        End If


        PCRM_Status_Handling_Module("Entering Exchange Sync")

        On Error GoTo err_catch

        If User_Database_Settings(iUserIndex).bolContactsValidFolder Then
            'SYNC CONTACTS!!!

            PCRM_Status_Handling_Module("Contact Exchange Sync.")

            ' Resume Next covers only the folder lookup, so a missing or stale folder ID skips
            ' just this folder. err_catch is re-armed before synchronizing, so a failure there
            ' ends the whole routine and the folders after it are not synced.
            On Error Resume Next

            ' strWhereIsError tags the last step reached and is shown in the error message.
            strWhereIsError = "SOQE: 0001"

            objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).strContactFolderEntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID)

            If Err.Number <> 0 Then

                Err.Clear()

            Else

                On Error GoTo err_catch

                strWhereIsError = "SOQE: 0002"

                mFolder = objTemp.ExchangeSynchronizer

                strWhereIsError = "SOQE: 0003"

                ' Cleared before each call so nothing from a previous folder is passed on.
                strSyncParam1 = ""
                strSyncParam2 = ""
                mFolder.SyncItems(strSyncParam1, strSyncParam2)

                strWhereIsError = "SOQE: 0004"

                Call PCRM_Status_Handling_Module("Exchange Sync Contacts Folder.")

            End If

        End If

        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled Then
            'SYNC CALENDAR!!!

            PCRM_Status_Handling_Module("Meetings Exhchange Sync.")

            On Error Resume Next

            strWhereIsError = "SOQE: 0005"

            objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).strMeetingsCallsFolderEntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)

            If Err.Number <> 0 Then

                Err.Clear()

            Else

                On Error GoTo err_catch

                strWhereIsError = "SOQE: 0006"

                mFolder = objTemp.ExchangeSynchronizer

                strSyncParam1 = ""
                strSyncParam2 = ""

                strWhereIsError = "SOQE: 0007"

                mFolder.SyncItems(strSyncParam1, strSyncParam2)

                Call PCRM_Status_Handling_Module("Exchange Sync Calendar Folder.")

                strWhereIsError = "SOQE: 0008"

            End If

        End If

        If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled Then
            'sync tasks

            PCRM_Status_Handling_Module("Todos Exchange Sync.")


            On Error Resume Next

            strWhereIsError = "SOQE: 0009"

            objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).strTasksFolderEntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID)

            If Err.Number <> 0 Then

                Err.Clear()

            Else

                On Error GoTo err_catch

                strWhereIsError = "SOQE: 0010"

                mFolder = objTemp.ExchangeSynchronizer

                strWhereIsError = "SOQE: 0011"

                strSyncParam1 = ""
                strSyncParam2 = ""
                mFolder.SyncItems(strSyncParam1, strSyncParam2)

                strWhereIsError = "SOQE: 0012"

                Call PCRM_Status_Handling_Module("Exchange Sync Tasks Folder.")

            End If

        End If

        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled Then
            'then it is time to sync up the email folders:  (1) inbox and (2) sent items

            PCRM_Status_Handling_Module("Email Integration Sync.")

            'This is email inbox..
            On Error Resume Next

            strWhereIsError = "SOQE: 0013"

            objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID)

            If Err.Number <> 0 Then

                Err.Clear()

            Else

                On Error GoTo err_catch

                strWhereIsError = "SOQE: 0014"

                mFolder = objTemp.ExchangeSynchronizer

                strWhereIsError = "SOQE: 0015"

                strSyncParam1 = ""
                strSyncParam2 = ""
                mFolder.SyncItems(strSyncParam1, strSyncParam2)

                strWhereIsError = "SOQE: 0015"

                Call PCRM_Status_Handling_Module("Exchange Sync Email Inbox Folder.")

            End If

            'This is email sent items
            On Error Resume Next

            strWhereIsError = "SOQE: 0016"

            ' Resume Next is set again before this lookup, so a bad Sent Items ID skips only
            ' this folder. The same holds for the two destination folders below.
            objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsStoreID)

            If Err.Number <> 0 Then

                Err.Clear()

            Else

                On Error GoTo err_catch

                strWhereIsError = "SOQE: 0017"

                mFolder = objTemp.ExchangeSynchronizer

                strWhereIsError = "SOQE: 0018"

                strSyncParam1 = ""
                strSyncParam2 = ""
                mFolder.SyncItems(strSyncParam1, strSyncParam2)

                strWhereIsError = "SOQE: 0019"

                Call PCRM_Status_Handling_Module("Exchange Sync Email Sent Items Folder.")

            End If

            If User_Database_Settings(iUserIndex).EmailIntegration.iInboxActionsAfterIntegration = 2 Then

                On Error Resume Next

                strWhereIsError = "SOQE: 0020"

                objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderStoreID)

                If Err.Number <> 0 Then

                    Err.Clear()

                Else

                    On Error GoTo err_catch

                    strWhereIsError = "SOQE: 0021"

                    mFolder = objTemp.ExchangeSynchronizer

                    strWhereIsError = "SOQE: 0022"

                    strSyncParam1 = ""
                    strSyncParam2 = ""
                    mFolder.SyncItems(strSyncParam1, strSyncParam2)

                    strWhereIsError = "SOQE: 0023"

                    Call PCRM_Status_Handling_Module("Exchange Sync Email Inbox Destination Folder.")

                End If

            End If

            If User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsActionsAfterIntegration = 2 Then

                On Error Resume Next

                strWhereIsError = "SOQE: 0024"

                objTemp = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderStoreID)

                If Err.Number <> 0 Then

                    Err.Clear()

                Else

                    On Error GoTo err_catch

                    strWhereIsError = "SOQE: 0025"

                    mFolder = objTemp.ExchangeSynchronizer

                    strWhereIsError = "SOQE: 0026"

                    strSyncParam1 = ""
                    strSyncParam2 = ""
                    mFolder.SyncItems(strSyncParam1, strSyncParam2)

                    strWhereIsError = "SOQE: 00127"

                    Call PCRM_Status_Handling_Module("Exchange Sync Email Sent Items Destination Folder.")


                End If

            End If

        End If

exit_Synchronize:

        Exit Sub

err_catch:

        Call PCRM_Status_Handling_Module("Error at: " & strWhereIsError & ", Error: " & Err.Number & " on Exchange Sync. Err: " & Err.Description & ". Disable Outlook-Exchange Sync in 123Sync")

        ' Resume clears the error and leaves through exit_Synchronize; no retry is made.
        Resume exit_Synchronize

    End Sub


End Module
