' Creates and updates ACT framework contacts from parsed email fields, finds contacts whose email
' fields match an address, and records email handling in the shared matchup recordset
' rstEmailMatchupDB. Contact creation and update both read
' User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields and hand each non-note field
' to Set_ACT_Field_With_Parsed_Data. The address search gathers contact Guids into a caller-owned
' array, and Double_Check_If_The_Email_Address_Matches rechecks a contact's email fields by exact,
' case-insensitive comparison. Both log writers share one recordset cursor, and either one clears
' bolEmailMatchupDatabase when a write fails, so later calls to Add_Email_Action_To_Log return at
' once.
Imports Act.Framework
Imports ADODB

Partial Module EmailIntegrationModule
    ''' <summary>
    ''' Builds a new contact from the parsed fields, assigns its record manager, fills in a full
    ''' name when one is missing and saves it; the saved contact is returned.
    ''' </summary>
    Public Function Add_Contact_To_ACT_Using_Fields_Parsed(ByVal iUserIndex As Integer) As Act.Framework.Contacts.Contact

        ' Any runtime error jumps to Out, which resumes at Done and exits, so the function returns
        ' Nothing instead of the contact.
        On Error GoTo Out
        Dim ACT_Contact As Act.Framework.Contacts.Contact = ACTFM.Contacts.CreateContact
        Dim ctr As Integer, strFirstName As String = "", strMiddleName As String = "", strLastName As String = "", strAppendName As String = ""
        Dim bolAddContact As Boolean = False
        Dim actRecordManagerAssignOwnership As Act.Framework.Users.User = Nothing

        ' Status messages are written only while a test email is being parsed.
        If bolParseTestEmail Then
            PCRM_Status_Handling_Module("Adding Parsed Contact to the Database. Duplicate not found.")
        End If

        'By default, we'll always give a contact to the defined owner, enhanced code can optionally
        ' use these parameters to give ownership based on field input.
        Select Case User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy
            ' Strategy 0 uses the configured record manager. Strategy 1 takes the next round-robin
            ' user. Strategy 2 takes an owner-assignment entry and falls back to the record
            ' manager when the lookup returns -1. Any other value leaves the owner Nothing.
            Case 0
                actRecordManagerAssignOwnership = User_Database_Settings(iUserIndex).EmailIntegration.act_User_Record_Manager
            Case 1
                Dim ctrRoundRobin As Integer = Get_Next_Round_Robin_Entry(iUserIndex)
                actRecordManagerAssignOwnership = User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(ctrRoundRobin).auAct_User
            Case 2
                Dim iIndexAssignmentArray As Integer = Get_Ownership_Array_Index(iUserIndex)
                If iIndexAssignmentArray = -1 Then
                    actRecordManagerAssignOwnership = User_Database_Settings(iUserIndex).EmailIntegration.act_User_Record_Manager
                Else
                    actRecordManagerAssignOwnership = User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iIndexAssignmentArray).auAct_User
                End If
        End Select

        ' With no owner resolved, SetRecordManager is skipped and the contact keeps whatever
        ' record manager it was created with.
        If actRecordManagerAssignOwnership IsNot Nothing Then
            ACT_Contact.SetRecordManager(actRecordManagerAssignOwnership)
        End If

        ' Name parts are collected here rather than written straight to the contact, so the full
        ' name can be put together after the loop. Every other field is written immediately unless
        ' it is flagged to be added as a note.
        For ctr = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
            ' A FULLNAME field also falls through to Case Else below and is written to the contact
            ' like any other field.
            If UCase(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strACTFieldID) = "TBL_CONTACT.FULLNAME" Then
                bolAddContact = True
            End If
            Select Case UCase(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strACTFieldID)
                Case "TBL_CONTACT.FIRSTNAME"
                    strFirstName = User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult
                    ' "[DNIT]" marks a name part to be left out. Each name case overwrites
                    ' bolAddContact, so after the loop the flag reflects whichever full-name or
                    ' name-part entry came last in Parsing_Fields.
                    If strFirstName = "[DNIT]" Then
                        bolAddContact = False
                    Else
                        bolAddContact = True
                    End If
                Case "TBL_CONTACT.LASTNAME"
                    strLastName = User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult
                    If strLastName = "[DNIT]" Then
                        bolAddContact = False
                    Else
                        bolAddContact = True
                    End If
                Case "TBL_CONTACT.MIDDLENAME"
                    strMiddleName = User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult
                    If strMiddleName = "[DNIT]" Then
                        bolAddContact = False
                    Else
                        bolAddContact = True
                    End If
                Case Else
                    If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).bolAdd_As_Note = False Then
                        If bolParseTestEmail Then
                            PCRM_Status_Handling_Module("Setting Contact Field:" & User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).fdACTFieldDescriptor.DisplayName & " To: " & User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult)
                        End If
                        Set_ACT_Field_With_Parsed_Data(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).fdACTFieldDescriptor, User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult, ACT_Contact, iUserIndex, User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strACTFieldID)
                    End If
            End Select
        Next
        ' The full name is built only when the contact has none yet, so a FULLNAME value written
        ' in the loop takes precedence.
        If bolAddContact Then
            If Len(ACT_Contact.FullName) = 0 Then
                ' Parts marked "[DNIT]" become empty, and Trim plus one Replace pass remove the
                ' resulting extra spaces. "John", "", "Smith" gives "John  Smith" and then "John
                ' Smith"; "", "", "Smith" gives "  Smith" and Trim leaves "Smith".
                strAppendName = Replace(Trim(If(strFirstName = "[DNIT]", "", strFirstName) & " " & If(strMiddleName = "[DNIT]", "", strMiddleName) & " " & If(strLastName = "[DNIT]", "", strLastName)), "  ", " ")
                If bolParseTestEmail Then
                    PCRM_Status_Handling_Module("Setting The Contact Fullname To: " & strAppendName)
                End If
                ACT_Contact.FullName = strAppendName
            End If
        End If
        ACT_Contact.Update()
        Return ACT_Contact
Done:
        Exit Function
Out:
        Resume Done
    End Function
    ''' <summary>
    ''' Applies every non-note parsed field, name fields included, to each contact in the list and
    ''' saves it. A failure on one contact skips only that contact.
    ''' </summary>
    Public Sub Update_Contact_To_ACT_Using_Fields_Parsed(ByVal iUserIndex As Integer, ByRef ACT_Contact_List As Act.Framework.Contacts.ContactList)

        Dim lngCounter As Integer

        ' A missing list is ignored. An empty list runs the loop from 0 To -1 and does nothing.
        If ACT_Contact_List Is Nothing Then
            Exit Sub
        End If

        For lngCounter = 0 To CInt(ACT_Contact_List.Count - 1)
            Dim Act_Contact As Act.Framework.Contacts.Contact
            Dim ErrorCheck As Exception
            Dim ctr As Integer
            Try
                ' Reading the contact can throw when the contact is no longer available; that
                ' entry is skipped and the loop moves on.
                Act_Contact = ACT_Contact_List(lngCounter)
            Catch ex As Exception
                'If there is an error, the contact may have been deleted or moved
                ErrorCheck = ex
                Err.Clear()
                Continue For
            End Try
            For ctr = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
                If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).bolAdd_As_Note = False Then
                    Set_ACT_Field_With_Parsed_Data(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).fdACTFieldDescriptor, User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strResult, Act_Contact, iUserIndex, User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(ctr).strACTFieldID)
                End If
            Next
            ' A failed save is swallowed so the remaining contacts are still processed; the
            ' exception is kept only in ErrorCheck.
            Try
                Act_Contact.Update()
            Catch ex As Exception
                ErrorCheck = ex
                Err.Clear()
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Appends the Guid of each contact whose configured email fields match the address to
    ''' ACT_Contact_Array. The array is ByRef and is only grown, never cleared, so Guids found here
    ''' are added after whatever the caller already holds.
    ''' </summary>
    Private Sub Search_And_Retrieve_ACT_Contacts_By_Email_Address(ByVal iUserIndex As Integer, ByVal strEmailAddressToSearchFor As String, ByRef ACT_Contact_Array() As Guid)

        Dim ctr As Integer
        Dim c_Lookup As Act.Framework.Lookups.ContactLookup
        Dim c_ContactRecords As Act.Framework.Contacts.ContactList = Nothing
        Dim lngCountCounter = 0
        Dim bolContinueSearching As Boolean = True

        'If the email address is blank, do not perform a search
        If Len(strEmailAddressToSearchFor) = 0 Then
            ' A blank address would match nothing useful, so the array is left untouched.
            Exit Sub
        End If

        ' Each pass searches one email descriptor column, 1 through TotalEmailDescriptors, and
        ' stores its criteria in the module-level Lookup_Email_General_Criteria. A contact matched
        ' by several columns is appended once per column.
        For ctr = 1 To GlobalVariables.TotalEmailDescriptors
            Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(strEmailAddressToSearchFor, ctr)
            On Error Resume Next
            ' The only difference between the two lookups is the third argument to
            ' LookupContactsReplace, chosen by iIntegreateUserOption.
            If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                c_Lookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
            Else
                c_Lookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
            End If
            ' A failed lookup skips this column rather than ending the whole search.
            If Err.Number Then
                Err.Clear()
                Continue For
            End If
            On Error GoTo Out
            If c_Lookup Is Nothing Then
                Continue For
            End If

            On Error Resume Next
            c_ContactRecords = c_Lookup.GetContacts(Nothing)
            If Err.Number Then
                Err.Clear()
                On Error GoTo Out
                Continue For
            End If
            On Error GoTo Out
            If c_ContactRecords Is Nothing Then
                Continue For
            End If

            ' Only for the first column, and only when it found nothing, the search is repeated
            ' with a single criterion on LookupEmailCriteriaSecondaryContact for the same address.
            If (ctr = 1) Then
                If c_ContactRecords.Count = 0 Then
                    Lookup_Email_General_Criteria = New Act.Framework.Lookups.Criteria() {New Act.Framework.Lookups.Criteria(CType(0, Act.Framework.Lookups.LogicalOperator), 0, 0, LookupEmailCriteriaSecondaryContact, CType(3, Act.Framework.Lookups.OperatorEnum), strEmailAddressToSearchFor)}
                    On Error Resume Next
                    If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                        c_Lookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
                    Else
                        c_Lookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
                    End If
                    If Err.Number Then
                        Err.Clear()
                        On Error GoTo Out
                        Continue For
                    End If
                    ' Error trapping is still Resume Next here, so a failure in GetContacts is
                    ' caught by the Err.Number test that follows.
                    If c_Lookup Is Nothing Then
                        Continue For
                    End If
                    c_ContactRecords = c_Lookup.GetContacts(Nothing)
                    If Err.Number Then
                        Err.Clear()
                        On Error GoTo Out
                        Continue For
                    End If
                End If
            End If
            If (c_ContactRecords.Count) = 0 Then
                Continue For
            End If
            On Error GoTo Out
            'Store the matched contact names in an array for future processing!
            If c_ContactRecords.Count > 0 Then
                lngCountCounter = 0
                ' Contacts are read one index at a time under Resume Next, so an unreadable entry
                ' jumps to NextContact and is skipped.
                While lngCountCounter < c_ContactRecords.Count
                    Dim aContact As Act.Framework.Contacts.Contact = Nothing
                    On Error Resume Next
                    aContact = c_ContactRecords.Item(lngCountCounter)
                    If Err.Number Then
                        Err.Clear()
                        GoTo NextContact
                    End If
                    ' When include or exclude filtering is enabled, a contact that fails the
                    ' custom-field audit is not added.
                    If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration Or User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIncludeIntegration Then
                        'We need to determine if the contact record passes auditing of the additional custom fields.
                        If Check_Email_Integration_Exclusions_For_This_Contact(aContact, iUserIndex) = False Then
                            GoTo NextContact
                        End If
                    End If
                    ' The array starts as a single slot when Nothing and otherwise grows by one,
                    ' so the new Guid always lands at UBound.
                    If ACT_Contact_Array Is Nothing Then
                        ReDim ACT_Contact_Array(0)
                    Else
                        ReDim Preserve ACT_Contact_Array(UBound(ACT_Contact_Array) + 1)
                    End If
                    ACT_Contact_Array(UBound(ACT_Contact_Array)) = aContact.ID
' Shared exit for every contact: advance the index and drop the reference, including for skipped
' contacts.
NextContact:
                    lngCountCounter = lngCountCounter + 1
                    aContact = Nothing
                End While
            End If
        Next
Done:
        Exit Sub
Out:
        Resume Done
    End Sub
    ''' <summary>
    ''' Records the outcome for one email. When no row has this entry ID, a full log row is added.
    ''' Otherwise the action and contact match are updated on every row with the same entry ID and
    ''' email address.
    ''' </summary>
    Private Sub Update_Email_Status_DB(ByVal iUserIndex As Integer, ByVal strEntryID As String, ByVal strEmailAddress As String, ByVal iStatusUpdate As GlobalVariables.Email_Action_Taken, ByVal bolInbox As Boolean, ByVal dDateReceived As Date, ByVal dDateSent As Date, ByVal strSubject As String, Optional ByVal strACTContactName As String = "")

        Dim strItemFind As String
        ' Single quotes are doubled so the ADO Find criterion stays valid, for example an ID
        ' containing O'Brien becomes O''Brien inside the quotes.
        strItemFind = "[Entry_ID] = '" & Replace(strEntryID, "'", "''") & "'"
        Find_Record_In_Recordset(rstEmailMatchupDB, strEntryID, True, "Entry_ID", False)
        ' EOF after the lookup means the entry ID is not logged yet.
        If rstEmailMatchupDB.EOF Then
            Try
                rstEmailMatchupDB.AddNew()
                ' Text values are cut to the column's DefinedSize so the insert does not fail on
                ' long addresses or subjects.
                rstEmailMatchupDB.Fields("Email_Address").Value = Left(strEmailAddress, rstEmailMatchupDB.Fields("Email_Address").DefinedSize)
                rstEmailMatchupDB.Fields("Email_Address_Sender_Name").Value = ""
                rstEmailMatchupDB.Fields("iActionTaken").Value = iStatusUpdate
                rstEmailMatchupDB.Fields("InboxItem").Value = bolInbox
                rstEmailMatchupDB.Fields("Date_Received").Value = dDateReceived
                rstEmailMatchupDB.Fields("Date_Senton").Value = dDateSent
                rstEmailMatchupDB.Fields("Subject").Value = Left(strSubject, rstEmailMatchupDB.Fields("Subject").DefinedSize)
                rstEmailMatchupDB.Fields("Entry_ID").Value = strEntryID
                rstEmailMatchupDB.Fields("Store_ID").Value = User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID
                rstEmailMatchupDB.Fields("ACT_Contact_Match").Value = Left(strACTContactName, rstEmailMatchupDB.Fields("ACT_Contact_Match").DefinedSize)
                rstEmailMatchupDB.Fields("Date_Record_Created").Value = Now
                rstEmailMatchupDB.Update()
            Catch ex As Exception
                ' A failed insert closes the recordset and turns the matchup log off for this
                ' user, which makes Add_Email_Action_To_Log exit early from then on.
                PCRM_Status_Handling_Module("WARNING: Log Record Addition stopped.")
                Err.Clear()
                Close_Records(rstEmailMatchupDB)
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False
            End Try
        Else
            ' MoveNext followed by Find continues the search from the next row, so the loop visits
            ' each row with this entry ID and ends when Find reaches EOF.
            While rstEmailMatchupDB.EOF = False
                ' The address comparison ignores case and surrounding spaces.
                If Trim(UCase(rstEmailMatchupDB.Fields("Email_Address").Value)) = Trim(UCase(strEmailAddress)) Then
                    rstEmailMatchupDB.Fields("iActionTaken").Value = iStatusUpdate
                    ' This path truncates to a fixed 250 characters rather than the column's
                    ' DefinedSize.
                    rstEmailMatchupDB.Fields("ACT_Contact_Match").Value = Left(strACTContactName, 250)
                    rstEmailMatchupDB.Update()
                End If
                rstEmailMatchupDB.MoveNext()
                rstEmailMatchupDB.Find(strItemFind)
            End While
        End If

    End Sub
    ''' <summary>
    ''' Writes a log row for an email, reusing the existing row with the same entry ID, inbox flag
    ''' and address, and adding a new one otherwise. All fields are overwritten in either case.
    ''' Dates that are not supplied default to 1/1/1754.
    ''' </summary>
    Private Sub Add_Email_Action_To_Log(ByVal iUserIndex As Integer, ByVal strEmailAddress As String, ByVal iActionTaken As GlobalVariables.Email_Action_Taken, ByVal bolInbox As Boolean, Optional ByVal Email_Address_Sender_Name As String = "", Optional ByVal dDateReceived As Date = #1/1/1754 12:00:00 PM#, Optional ByVal dDateSent As Date = #1/1/1754 12:00:00 PM#, Optional ByVal strSubject As String = "", Optional ByVal strEntryID As String = "", Optional ByVal strACTContactListMatch As String = "")

        Dim strItemFind As String
        ' Logging is skipped once the matchup log is turned off, whether by settings or by an
        ' earlier failed write.
        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False Then
            Exit Sub
        End If

        ' The cursor is rewound first, because the shared recordset may still be positioned
        ' wherever an earlier call left it.
        If Not (rstEmailMatchupDB.BOF) Then
            rstEmailMatchupDB.MoveFirst()
        End If
        strItemFind = "[Entry_ID] = '" & Replace(strEntryID, "'", "''") & "'"
        Find_Record_In_Recordset(rstEmailMatchupDB, strEntryID, True, "Entry_ID", False)
        While rstEmailMatchupDB.EOF = False
            ' A row matches only if the inbox flag agrees and the address is equal ignoring case.
            ' Unlike Update_Email_Status_DB, surrounding spaces are not trimmed.
            If rstEmailMatchupDB.Fields("InboxItem").Value = bolInbox Then
                If UCase(rstEmailMatchupDB.Fields("Email_Address").Value) = UCase(strEmailAddress) Then
                    Exit While
                End If
            End If
            rstEmailMatchupDB.MoveNext()
            rstEmailMatchupDB.Find(strItemFind)
        End While
        ' Falling off the end means no matching row was found, so a new row is started. Otherwise
        ' the cursor stays on the match and that row is rewritten in place, including
        ' Date_Record_Created.
        If rstEmailMatchupDB.EOF = True Then
            rstEmailMatchupDB.AddNew()
        End If
        Try
            rstEmailMatchupDB.Fields("Email_Address").Value = Left(strEmailAddress, rstEmailMatchupDB.Fields("Email_Address").DefinedSize)
            rstEmailMatchupDB.Fields("Email_Address_Sender_Name").Value = Left(Email_Address_Sender_Name, rstEmailMatchupDB.Fields("Email_Address_Sender_Name").DefinedSize)
            rstEmailMatchupDB.Fields("iActionTaken").Value = iActionTaken
            rstEmailMatchupDB.Fields("InboxItem").Value = bolInbox
            rstEmailMatchupDB.Fields("Date_Received").Value = dDateReceived
            rstEmailMatchupDB.Fields("Date_Senton").Value = dDateSent
            rstEmailMatchupDB.Fields("Subject").Value = Left(strSubject, rstEmailMatchupDB.Fields("Subject").DefinedSize)
            rstEmailMatchupDB.Fields("Entry_ID").Value = strEntryID
            rstEmailMatchupDB.Fields("Store_ID").Value = User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID
            rstEmailMatchupDB.Fields("ACT_Contact_Match").Value = Left(strACTContactListMatch, rstEmailMatchupDB.Fields("ACT_Contact_Match").DefinedSize)
            rstEmailMatchupDB.Fields("Date_Record_Created").Value = Now
            rstEmailMatchupDB.Update()
        Catch ex As Exception
            ' Same failure handling as the status update: the recordset is closed and the log is
            ' disabled for this user.
            PCRM_Status_Handling_Module("WARNING: Log Record Addition stopped.")
            Err.Clear()
            Close_Records(rstEmailMatchupDB)
            User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when one of the contact's configured email fields, trimmed and uppercased,
    ''' equals the address trimmed and uppercased. It returns False when none matches or none can be
    ''' read.
    ''' </summary>
    Private Function Double_Check_If_The_Email_Address_Matches(ByRef aActContact As Act.Framework.Contacts.Contact, ByVal strEmailAddress As String, ByVal iUserIndex As Integer, ByVal iTotalEmailDescriptors As Integer) As Boolean
        'Sometimes, ACT SQL lookup will convert characters and make matches appear that are not present in the 
        'email address, so we must double-check the address match. Yes, this is an ACT bug.
        Double_Check_If_The_Email_Address_Matches = False
        Dim ctr As Integer
        Dim field_Descriptor As Act.Framework.Contacts.ContactFieldDescriptor

        ' Indexes 0 through 9 map to strEmailIntegrationField1 through strEmailIntegrationField10.
        ' For example, with iTotalEmailDescriptors = 3 the fields checked are 1, 2 and 3.
        For ctr = 0 To iTotalEmailDescriptors - 1
            Dim strFieldContent As String
            'As the ACT field ID returned by the descriptor when checking similar fields will not match,
            'we will simply check each field present anyway!
            Try
                Select Case ctr
                    Case 0
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1)
                    Case 1
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2)
                    Case 2
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3)
                    Case 3
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4)
                    Case 4
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5)
                    Case 5
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6)

                    Case 6
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7)
                    Case 7
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8)
                    Case 8
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9)
                    Case 9
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10)

                    ' An index past 9 checks strEmailIntegrationField1 again.
                    Case Else
                        field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1)
                End Select

            Catch ex As Exception
                ' A field that cannot be resolved to a descriptor is skipped, not treated as a
                ' mismatch of the whole contact.
                Err.Clear()
                Continue For
            End Try
            Try
                strFieldContent = CStr(field_Descriptor.GetValue(aActContact))
                ' Empty fields are skipped so they cannot match anything.
                If Len(strFieldContent) = 0 Then
                    Continue For
                Else
                    strFieldContent = Trim(UCase(strFieldContent))
                End If
            Catch ex As Exception
                Err.Clear()
                Continue For
            End Try
            If strFieldContent = Trim(UCase(strEmailAddress)) Then
                Return True
            End If
        Next

    End Function
End Module
