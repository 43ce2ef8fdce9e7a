Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Redemption

''' <summary>
''' The conversion core of the sync engine: ACT! contacts and activities to Outlook, the checks for
''' items added, changed or deleted on either side, and the queue of synchronization actions that
''' Synchronize_Item applies (or frmPreviewSync shows first, with -I).
''' </summary>
Module ConversionRoutine

    ''' <summary>
    ''' Moves contact and activity data between an ACT! database and a user's Outlook folders
    ''' through Redemption (RDO) objects. Per-user index tables pair each ACT! ID with an Outlook
    ''' EntryID, a name and the update dates seen at the last write. A user's run mounts folders and
    ''' opens the indexes first, then writes ACT! changes straight to Outlook; the checks for items
    ''' added, changed or removed on either side only queue actions in Records_To_Be_Deleted.
    ''' Process_Or_Display_Synchronization_Actions then applies that queue through Synchronize_Item,
    ''' or passes it to a preview dialog, with bolProcessedInteractiveSync carrying the dialog's
    ''' outcome back as the result. State is shared through module-level globals such as
    ''' Group_Contacts, Group_Activities, ACT_Contact_List, the RDO folders and
    ''' User_Database_Settings, so the steps that fill them must run before the steps that read
    ''' them.
    ''' </summary>
    Public bolProcessedInteractiveSync As Boolean

#Region "Dates and phone numbers"
    ''' <summary>
    ''' True when both dates fall in the same minute; seconds and smaller parts are ignored.
    ''' </summary>
    Public Function CompareFullDate(ByVal Date1 As Date, ByVal Date2 As Date) As Boolean
        ' Each part is compared from the largest unit down, and the first difference returns
        ' False. For example, 10:15:05 and 10:15:59 on the same day match, while 10:15:59 and
        ' 10:16:00 do not, although they are one second apart.
        If DatePart(DateInterval.Year, Date1) <> DatePart(DateInterval.Year, Date2) Then Return False
        If DatePart(DateInterval.Month, Date1) <> DatePart(DateInterval.Month, Date2) Then Return False
        If DatePart(DateInterval.Day, Date1) <> DatePart(DateInterval.Day, Date2) Then Return False
        If DatePart(DateInterval.Hour, Date1) <> DatePart(DateInterval.Hour, Date2) Then Return False
        If DatePart(DateInterval.Minute, Date1) <> DatePart(DateInterval.Minute, Date2) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Compares only the calendar day; the time of day is ignored.
    ''' </summary>
    Public Function CompareDateOnly(ByVal Date1 As Date, ByVal Date2 As Date) As Boolean
        ' The same cascade stops after the day. So 23:59 and 00:01 of the next day differ, while
        ' any two times on the same date match.
        If DatePart(DateInterval.Year, Date1) <> DatePart(DateInterval.Year, Date2) Then Return False
        If DatePart(DateInterval.Month, Date1) <> DatePart(DateInterval.Month, Date2) Then Return False
        If DatePart(DateInterval.Day, Date1) <> DatePart(DateInterval.Day, Date2) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Splits a phone number as typed, for example "+44 (020) 7946 0958 x12", into country code,
    ''' area code, number and extension. A number without an area code takes strDefaultAreaCode
    ''' when bolUseDefaultAreaCode is set; one without a country code takes the default country
    ''' code of the settings (registry 63), else 1.
    ''' </summary>
    Public Function Parse_Phone_Number(ByVal strPhoneNumber As String, ByVal bolUseDefaultAreaCode As Boolean, ByVal strDefaultAreaCode As String) As Phone_Number_Structure
        Dim PhoneRecord As New Phone_Number_Structure
        ' Check_For_Null_String makes Nothing safe to Trim, so an empty input runs through every
        ' step and ends as a record with bolGoodPhoneNumber False.
        Dim strText As String = Trim(Check_For_Null_String(strPhoneNumber))
        Dim iPosition As Integer

        PhoneRecord.strCountryCode = ""
        PhoneRecord.strPhoneNumberAreaCode = ""
        PhoneRecord.strExtension = ""
        ' The delimiters are always set to round brackets, whatever the input used.
        PhoneRecord.strAreaCodeBeginDelimiter = "("
        PhoneRecord.strAreaCodeEndDelimiter = ")"

        'Extension: everything after an "x" or "ext".
        iPosition = InStr(1, strText, "ext", CompareMethod.Text)
        If iPosition = 0 Then iPosition = InStr(1, strText, "x", CompareMethod.Text)
        If iPosition > 0 Then
            PhoneRecord.strExtension = Clean_Up_Phone_Number(Mid(strText, iPosition))
            ' The main number keeps only the text before the extension marker, so later steps
            ' never see the extension.
            strText = Trim(Left(strText, iPosition - 1))
        End If

        'Country code: the digits after a leading "+", up to the first space or bracket.
        If Left(strText, 1) = "+" Then
            ' The scan starts just after the "+" and stops at the first non-digit. For "+1 (555)
            ' 123-4567" it stops at position 3 (the space), giving country code "1" and leaving
            ' "(555) 123-4567".
            iPosition = 2
            Do While iPosition <= Len(strText) AndAlso IsNumeric(Mid(strText, iPosition, 1))
                iPosition += 1
            Loop
            PhoneRecord.strCountryCode = Mid(strText, 2, iPosition - 2)
            strText = Trim(Mid(strText, iPosition))
        End If

        'Area code: the digits inside the first pair of brackets.
        If InStr(strText, "(") > 0 And InStr(strText, ")") > InStr(strText, "(") Then
            PhoneRecord.strPhoneNumberAreaCode = Clean_Up_Phone_Number(Mid(strText, InStr(strText, "(") + 1, InStr(strText, ")") - InStr(strText, "(") - 1))
            strText = Trim(Mid(strText, InStr(strText, ")") + 1))
        End If

        ' strPhoneNumber_Formatted keeps the user's spacing and dashes, while strPhoneNumberOnly
        ' and the unformatted copy are digits only, for example "123-4567" and "1234567".
        PhoneRecord.strPhoneNumber_Formatted = strText
        PhoneRecord.strPhoneNumberOnly = Clean_Up_Phone_Number(strText)
        PhoneRecord.strPhoneNumber_Unformatted = PhoneRecord.strPhoneNumberOnly

        ' The default area code is used only when none was found in brackets and the caller asks
        ' for it. Parse_ACT_Phone_Number passes False, so ACT! numbers never get one.
        If Len(PhoneRecord.strPhoneNumberAreaCode) = 0 And bolUseDefaultAreaCode Then
            PhoneRecord.strPhoneNumberAreaCode = Check_For_Null_String(strDefaultAreaCode)
        End If
        ' Fallback order: an explicit "+" code first, then the database default when it is
        ' numeric, then "1". A non-numeric or empty default therefore gives "1".
        If Len(PhoneRecord.strCountryCode) = 0 Then
            If IsNumeric(Current_Database_Settings.strDefaultCountryCode) Then
                PhoneRecord.strCountryCode = Current_Database_Settings.strDefaultCountryCode
            Else
                PhoneRecord.strCountryCode = "1"
            End If
        End If

        ' A number with no digits left after cleaning is marked bad and gets no combined text,
        ' even if an area code was supplied.
        If Len(PhoneRecord.strPhoneNumberOnly) = 0 Then
            PhoneRecord.strPhoneNumberFormattedWithAreacode = ""
            PhoneRecord.bolGoodPhoneNumber = False
        Else
            If Len(PhoneRecord.strPhoneNumberAreaCode) > 0 Then
                ' The combined form always re-wraps the area code as "(area) " before the
                ' formatted number, for example "(555) 123-4567".
                PhoneRecord.strPhoneNumberFormattedWithAreacode = "(" & PhoneRecord.strPhoneNumberAreaCode & ") " & PhoneRecord.strPhoneNumber_Formatted
            Else
                PhoneRecord.strPhoneNumberFormattedWithAreacode = PhoneRecord.strPhoneNumber_Formatted
            End If
            PhoneRecord.bolGoodPhoneNumber = True
        End If

        Return PhoneRecord
    End Function

    ''' <summary>
    ''' Splits a phone number held in ACT! the same way, keeping the country code ACT! stores.
    ''' </summary>
    Public Function Parse_ACT_Phone_Number(ByVal ACTPhoneNumber As Act.Framework.Phones.PhoneNumber) As Phone_Number_Structure
        Dim PhoneRecord As Phone_Number_Structure

        ' The formatted ACT! number is parsed without a default area code, and the country code
        ' ACT! keeps separately then replaces the parsed or default one.
        PhoneRecord = Parse_Phone_Number(ACTPhoneNumber.FormattedNumber, False, "")
        ' The ACT! value replaces the parsed code only when its string form is non-empty;
        ' otherwise the code from the "+" prefix or from the defaults stays.
        If Len(CStr(ACTPhoneNumber.CountryCode)) > 0 Then
            PhoneRecord.strCountryCode = CStr(ACTPhoneNumber.CountryCode)
        End If

        Return PhoneRecord
    End Function
#End Region

#Region "Outlook to ACT! contacts"
    ''' <summary>
    ''' Copies every mapped field (Field_Match) of the Outlook contact onto the ACT! contact and
    ''' saves it, new (bolNewContact) or not; the callers count the addition or update.
    ''' </summary>
    Public Sub Process_Contact_From_Outlook_To_ACT(ByRef oContact As Act.Framework.Contacts.Contact, ByRef oOutlookItem As Redemption.RDOContactItem, ByVal iUserIndex As Integer, ByVal bolNewContact As Boolean)
        Dim iField As Integer
        Dim objValue As Object
        Dim ContactFieldDescriptor As ContactFieldDescriptor

        On Error GoTo Process_Contact_Error

        ' Walks the shared field map. A row missing either the ACT! field ID or the Outlook field
        ' name is skipped, so half-configured mappings are ignored.
        For iField = 0 To iNumber_Outlook_Fields - 1
            If Len(Outlook_Fields_To_Convert(iField).ACT_Field_ID) = 0 Or Len(Outlook_Fields_To_Convert(iField).Outlook_Field_Name) = 0 Then Continue For

            If Outlook_Fields_To_Convert(iField).User_Defined Then
                ' User-defined Outlook properties are read only when the global
                ' bolTransferUserProperties is set; otherwise the mapping is skipped and the ACT!
                ' field keeps its value.
                If bolTransferUserProperties = False Then Continue For
                objValue = Get_Outlook_User_Field(Outlook_Fields_To_Convert(iField).Outlook_Field_Name, oOutlookItem)
            Else
                objValue = Get_Outlook_Standard_Field(Outlook_Fields_To_Convert(iField).Outlook_Field_Name, oOutlookItem)
            End If

            ' A field that ACT! refuses is logged and the others are still copied.
            On Error Resume Next
            ContactFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(Outlook_Fields_To_Convert(iField).ACT_Field_ID)
            ' A missing or empty Outlook value is written as Nothing, which clears the ACT! field
            ' rather than leaving the old value.
            If is_it_nothing(objValue) OrElse Len(CStr(objValue)) = 0 Then
                ContactFieldDescriptor.SetValue(oContact, Nothing)
            Else
                ContactFieldDescriptor.SetValue(oContact, objValue)
            End If
            If Err.Number <> 0 Then
                If DB_Level.iDB_Contacts_Outlook_To_ACT Then PCRM_Status_Handling_Module("PCFOTA: Field " & Outlook_Fields_To_Convert(iField).ACT_Field_ID & " not set. Error: " & Err.Description)
                Err.Clear()
            End If
            On Error GoTo Process_Contact_Error
        Next

        ' The contact is saved once, after all fields are set. An error here goes to the main
        ' handler and is only logged, so the caller is not told that the save failed.
        oContact.Update()
        Exit Sub

Process_Contact_Error:
        PCRM_Status_Handling_Module("Error on Process Contact From Outlook To ACT!. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Adds the contact to the ACT! group whose ID the user's settings hold.
    ''' </summary>
    Public Sub Add_ACT_Contact_To_Group(ByRef oContact As Act.Framework.Contacts.Contact, ByVal strGroupID As String)
        ' GetGroupsByID and GetContactsByID take arrays of IDs, hence the one-element arrays.
        Dim aGroup(0) As Guid

        On Error GoTo Add_ACT_Contact_To_Group_Error
        If Len(strGroupID) = 0 Then Exit Sub

        ' A string that is not a valid GUID raises an error here, which the handler logs. An empty
        ' ID exits silently above.
        aGroup(0) = New Guid(strGroupID)
        Dim ACTGroups As Act.Framework.Groups.GroupList = ACTFM.Groups.GetGroupsByID(Nothing, aGroup)
        ' When no group has that ID, the contact is left without a group and nothing is logged.
        If ACTGroups.Count > 0 Then
            Dim aContact() As Guid = {oContact.ID}
            ACTGroups(0).AddContacts(ACTFM.Contacts.GetContactsByID(Nothing, aContact))
        End If
        Exit Sub

Add_ACT_Contact_To_Group_Error:
        PCRM_Status_Handling_Module("Error on Add ACT! Contact To Group: " & strGroupID & ". Error: " & Err.Description)
        Err.Clear()
    End Sub
#End Region

#Region "Folders and indexes"
    ''' <summary>
    ''' Mounts the user's Outlook contact, calendar and task folders and opens their index tables.
    ''' A folder that cannot be mounted turns that part of the sync off for this user.
    ''' </summary>
    Public Sub Mount_All_Folders_And_Indexes_For_User(ByVal iUserIndex As Integer)

        ' Each part starts disabled or is switched off on failure, and the flags changed here gate
        ' the later conversion and check steps for this user for the rest of the run.
        With User_Database_Settings(iUserIndex)
            .bolContactsValidFolder = False
            ' The three filter types that sync only calendars or to-dos skip the contacts folder,
            ' so bolContactsValidFolder stays False for them.
            If .iFilteringType <> ContactFilterType.ConvertOnlyCalendarAndTodos And .iFilteringType <> ContactFilterType.PrivateCalendarFolderSync And .iFilteringType <> ContactFilterType.Calendar_Mashup Then
                If Not Mount_Outlook_Contact_Folder(iUserIndex) Then
                    PCRM_Status_Handling_Module("Contacts Folder is not set or is missing. Skipping contacts sync for ACT! User: " & .strACTUsername & ".")
                ElseIf Not Open_Contact_Index(iUserIndex) Then
                    PCRM_Status_Handling_Module("Contacts index " & .strContacts_Index_Database & " could not be opened. Skipping contacts sync for ACT! User: " & .strACTUsername & ".")
                Else
                    .bolContactsValidFolder = True
                End If
            End If

            If .bolCalendarActivitiesEnabled Then
                ' The index database is opened before the folder is mounted. If either fails, the
                ' whole calendar part is disabled; the tasks block below follows the same order.
                If Not Open_Activity_Synchronization_Database(.strCalendar_Index_Database, "MAFI") Then
                    PCRM_Status_Handling_Module("Failed to open Calendar Synchronization Database for User: " & .strACTUsername & ". Skipping Calendar Conversion.")
                    .bolCalendarActivitiesEnabled = False
                ElseIf Not Mount_Outlook_Calendar_Folder(iUserIndex) Then
                    PCRM_Status_Handling_Module("Failed to mount calendar folder. Calendar conversion disabled for user " & .strACTUsername & ".")
                    .bolCalendarActivitiesEnabled = False
                End If
            End If

            If .bolTodosActivitiesEnabled Then
                If Not Open_Tasks_Synchronization_Database(.strTasks_Index_Database, "MAFI") Then
                    PCRM_Status_Handling_Module("Failed to open Tasks Synchronization Database for User: " & .strACTUsername & ". Skipping Tasks Conversion.")
                    .bolTodosActivitiesEnabled = False
                ElseIf Not Mount_Outlook_Task_Folder(iUserIndex) Then
                    PCRM_Status_Handling_Module("Failed to mount tasks folder. Todo/Tasks conversion disabled for user " & .strACTUsername & ".")
                    .bolTodosActivitiesEnabled = False
                End If
            End If
            ' The user is marked as mounted even when some or all parts were disabled above.
            .bolMounted_Folders = True
        End With

    End Sub

    ''' <summary>
    ''' Builds the FileAs layout from a string such as "[Last Name], [First Name]": each bracketed
    ''' ACT! field becomes an entry of FileAsBuildStructure. False when a name is not an ACT! field.
    ''' </summary>
    Public Function Construct_FileAS_Structure(ByVal strFileAsBuildString As String) As Boolean
        Dim Fields_Array() As Build_Structure = Nothing
        Dim iTotal As Integer
        Dim iCounter As Integer

        ' The globals FileAsBuildStructure and Total_Build_Items change only when parsing and
        ' every field check succeed. A failed build leaves the previous layout in place.
        If Len(strFileAsBuildString) = 0 Then Return False
        If Construct_Build_Structure(strFileAsBuildString, Fields_Array, iTotal) = False Then Return False

        For iCounter = 0 To iTotal - 1
            Try
                ' GetContactFieldDescriptor throwing is the only test used: any bracketed name it
                ' rejects disables FileAs and returns False.
                ACTFM.Contacts.GetContactFieldDescriptor(Fields_Array(iCounter).strACTVariable)
            Catch ex As Exception
                PCRM_Status_Handling_Module("FileAs field " & Fields_Array(iCounter).strACTVariable & " is not an ACT! field. FileAs disabled.")
                Return False
            End Try
        Next
        FileAsBuildStructure = Fields_Array
        Total_Build_Items = iTotal
        Return True
    End Function

    ''' <summary>
    ''' Parses a body text layout such as "&lt;Tel: [Phone]$(CR)$&gt;" into its fields: each
    ''' bracketed name with the whole &lt;...&gt; segment around it.
    ''' </summary>
    Public Function Construct_Build_Structure(ByVal strBuildString As String, ByRef Fields_Array() As Build_Structure, ByRef Total_Fields As Integer) As Boolean
        Dim intStartReplace As Integer
        Dim intCloseBracket As Integer
        Dim intSegmentStart As Integer
        Dim intSegmentEnd As Integer

        ' Fields_Array is always sized one slot larger than Total_Fields, and the valid entries
        ' are 0 to Total_Fields - 1. A string without "[" returns True with zero fields.
        Total_Fields = 0
        ReDim Fields_Array(0)
        intStartReplace = InStr(1, strBuildString, "[", CompareMethod.Binary)
        Do While intStartReplace > 0
            ' For "<Tel: [Phone]$(CR)$>" the "[" is at 7 and the "]" at 13. An opening bracket
            ' with no closing one logs a syntax error and stops.
            intCloseBracket = InStr(intStartReplace, strBuildString, "]", CompareMethod.Binary)
            If intCloseBracket = 0 Then
                PCRM_Status_Handling_Module("Syntax Error on creation of variable array: " & strBuildString)
                Return False
            End If
            ' The segment runs from the nearest "<" before the "[" to the first ">" after the "]",
            ' in the example 1 to 20, that is the whole string. Without angle brackets the segment
            ' is just the bracketed name.
            intSegmentStart = InStrRev(strBuildString, "<", intStartReplace)
            If intSegmentStart = 0 Then intSegmentStart = intStartReplace
            intSegmentEnd = InStr(intCloseBracket, strBuildString, ">")
            If intSegmentEnd = 0 Then intSegmentEnd = intCloseBracket

            Total_Fields += 1
            ReDim Preserve Fields_Array(Total_Fields)
            With Fields_Array(Total_Fields - 1)
                ' From the example: strACTVariableString "[Phone]", strACTVariable "Phone", and
                ' strACTFullVariableString the whole "<Tel: [Phone]$(CR)$>" that the body builder
                ' replaces.
                .strACTVariableString = Mid(strBuildString, intStartReplace, intCloseBracket - intStartReplace + 1)
                .strACTVariable = Replace(Replace(.strACTVariableString, "[", ""), "]", "")
                .strACTFullVariableString = Mid(strBuildString, intSegmentStart, intSegmentEnd - intSegmentStart + 1)
                .strACTOutlookInternalVariableName = .strACTVariable
            End With
            ' The next search starts at the closing bracket, so fields are found left to right and
            ' each once.
            intStartReplace = InStr(intCloseBracket, strBuildString, "[", CompareMethod.Binary)
        Loop
        Return True
    End Function
#End Region

#Region "ACT! contacts to Outlook"
    ''' <summary>
    ''' Collects the ACT! contacts edited since the Intelligent Updater date (all of them on a
    ''' forced update) into Group_Contacts, for GetContactsByID.
    ''' </summary>
    Public Sub Create_Contact_Last_Edit_Array(ByVal iUserIndex As Integer)
        Dim ContactList As ContactList
        Dim iCounter As Integer

        On Error GoTo Create_Contact_Last_Edit_Array_Error
        ' Group_Contacts is emptied here, so this replaces any IDs collected earlier in the run.
        Total_Group_Contacts = 0
        ReDim Group_Contacts(0)

        ' All ACT! contacts are read and filtered here by LastModified.
        ContactList = ACTFM.Contacts.GetContacts(Nothing)
        For iCounter = 0 To ContactList.Count - 1
            If Current_Database_Settings.bolIgnoreUpdateDates = False Then
                ' A contact edited exactly at the stored date is skipped. For example, with a
                ' stored date of 09:00, contacts edited at 09:00 are skipped and those at 09:01
                ' are kept. bolIgnoreUpdateDates takes every contact.
                If ContactList(iCounter).LastModified <= User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date Then Continue For
            End If
            Total_Group_Contacts += 1
            ReDim Preserve Group_Contacts(Total_Group_Contacts)
            Group_Contacts(Total_Group_Contacts - 1) = ContactList(iCounter).ID
        Next
        PCRM_Status_Handling_Module("Contacts edited since last sync: " & Total_Group_Contacts)
        Exit Sub

Create_Contact_Last_Edit_Array_Error:
        PCRM_Status_Handling_Module("Error on Create Contact Last Edit Array. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The same for a group: the group's contacts that were edited since the last sync and, with
    ''' bolActivityContacts, the contacts of the group's activities (the user's activities that have
    ''' a contact of the group), which Convert_ALL_Database_Contacts adds to Outlook when they are not
    ''' there yet.
    ''' </summary>
    Public Sub Create_Contact_Last_Edit_Date_Array_From_Group_Contactlist(ByRef GroupContactList As ContactList, ByVal iUserIndex As Integer, ByVal bolActivityContacts As Boolean)
        Dim iCounter As Integer

        On Error GoTo Create_From_Group_Error
        Total_Group_Contacts = 0
        ReDim Group_Contacts(0)
        ' With no group list the array is left empty and activity contacts are not added either.
        If GroupContactList Is Nothing Then Exit Sub

        For iCounter = 0 To GroupContactList.Count - 1
            If Current_Database_Settings.bolIgnoreUpdateDates = False Then
                If GroupContactList(iCounter).LastModified <= User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date Then Continue For
            End If
            ' Search_For_UniqueID_String_In_Group_Contacts stops the same ID from entering twice.
            If Search_For_UniqueID_String_In_Group_Contacts(GroupContactList(iCounter).ID.ToString) Then Continue For
            Total_Group_Contacts += 1
            ReDim Preserve Group_Contacts(Total_Group_Contacts)
            Group_Contacts(Total_Group_Contacts - 1) = GroupContactList(iCounter).ID
        Next
        ' Activity contacts are appended to the same array: bolResetArray is False and the array
        ' was just created, so the edited group contacts collected above are kept.
        If bolActivityContacts Then Create_ACT_Calendar_Conversion_Array(iUserIndex, True, True, False, False, Total_Group_Contacts, Group_Contacts, GroupContactList)
        Exit Sub

Create_From_Group_Error:
        PCRM_Status_Handling_Module("Error on Create Contact Last Edit Date Array From Group. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes every contact of ACT_Contact_List to the user's Outlook contact folder: a contact
    ''' without an index row is created, one edited in ACT! since its row was written is updated,
    ''' and an unchanged one is only marked with this run's sync counter.
    ''' </summary>
    Public Sub Convert_ALL_Database_Contacts(ByVal iUserIndex As Integer, ByVal bolPrivateContactsOnly As Boolean, ByVal SelectedContacts As Object)
        Dim iCounter As Integer
        Dim ACTContact As Contact
        Dim OutlookRecord As Outlook_ID_Record
        Dim OutlookContact As RDOContactItem
        Dim strLocation As String = "CADC-000"

        On Error GoTo Convert_ALL_Database_Contacts_Error

        ' ACT_Contact_List is a global the caller must fill first; with none there is nothing to
        ' convert and the sync counter is not advanced.
        If ACT_Contact_List Is Nothing Then Exit Sub
        If User_Database_Settings(iUserIndex).bolContactsValidFolder = False Or RDOContactFolder Is Nothing Then
            PCRM_Status_Handling_Module("Convert All Contacts: no contact folder for user " & User_Database_Settings(iUserIndex).strACTUsername & ".")
            Exit Sub
        End If

        ' The counter is raised once per run. Every contact handled below is stamped with the new
        ' value, either by Update_Contacts_Sync_Counter or by Update_Contacts_Sync_Data.
        User_Database_Settings(iUserIndex).Sync_Settings.iContactSyncCounter += 1
        User_Database_Settings(iUserIndex).Statistics.iNumberOfContacts = ACT_Contact_List.Count

        For iCounter = 0 To ACT_Contact_List.Count - 1
            strLocation = "CADC-001"
            ACTContact = ACT_Contact_List(iCounter)
            User_Database_Settings(iUserIndex).Statistics.iTotalContactsAnalyzed += 1
            ' The index row is looked up by the ACT! contact ID; the 0 is passed as is to
            ' Get_Outlook_Record.
            OutlookRecord = Get_Outlook_Record(ACTContact.ID.ToString, 0)
            OutlookContact = Nothing

            ' A contact counts as linked only when its row exists and holds an EntryID. Otherwise
            ' it goes to the add branch, even when a row exists without an EntryID.
            If OutlookRecord.New_Record = False And Len(OutlookRecord.EntryID) > 0 Then
                strLocation = "CADC-002"
                ' Unchanged since the row was written: only marked, so the deletion check keeps it.
                If Current_Database_Settings.bolIgnoreUpdateDates = False And ACTContact.LastModified <= OutlookRecord.ACT_Update_Date Then
                    Update_Contacts_Sync_Counter(ACTContact.ID.ToString, User_Database_Settings(iUserIndex).Sync_Settings.iContactSyncCounter, OutlookRecord.EntryID)
                    Continue For
                End If
                ' With ACT!-to-Outlook updates turned off, a changed linked contact is neither
                ' written nor stamped with this run's counter.
                If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsUpdateOutlookFromACT = False Then Continue For
                OutlookContact = Get_Outlook_Item(OutlookRecord.EntryID, User_Database_Settings(iUserIndex).strContactFolderStoreID)
                ' The Outlook contact is gone: Check_Which_Outlook_Contacts_Have_Been_Deleted handles it.
                If OutlookContact Is Nothing Then Continue For
                User_Database_Settings(iUserIndex).Statistics.iOutlookContactsUpdated += 1
            Else
                strLocation = "CADC-003"
                ' When the add fails, the user's stop flag is checked so a failing store ends the
                ' loop rather than failing again for every contact.
                OutlookContact = CType(Add_Outlook_Contact(iUserIndex, ACTContact), RDOContactItem)
                If OutlookContact Is Nothing Then
                    If Stop_Processing_This_User() Then Exit For
                    Continue For
                End If
                User_Database_Settings(iUserIndex).Statistics.iOutlookContactsAdded += 1
            End If

            strLocation = "CADC-004"
            ' -C: only the body text of the linked Outlook contacts is written.
            If bolUpdateOnlyContactBodyText = False Or OutlookRecord.New_Record Or Len(OutlookRecord.EntryID) = 0 Then Copy_ACT_Contact_To_Outlook_Contact(ACTContact, OutlookContact)
            If User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextEnabled Then OutlookContact.Body = Create_Contact_Body_Text(iUserIndex, ACTContact)
            ' BillingInformation stores the ACT! contact ID on the Outlook item, which marks it as
            ' coming from ACT! for the Outlook-added check.
            OutlookContact.BillingInformation = ACTContact.ID.ToString
            ' A failed save skips the index update, so the row keeps its old date and EntryID for
            ' this contact.
            If Save_Contact_Information(OutlookContact, User_Database_Settings(iUserIndex).strContactFolderStoreID) = False Then Continue For

            strLocation = "CADC-005"
            ' The index row is rewritten from the saved item, because EntryID and the Outlook
            ' modification and creation times are only final after the save.
            Update_Contacts_Sync_Data(ACTContact.LastModified, OutlookContact.EntryID, Get_Outlook_Date_Field("LastModificationTime", OutlookContact), ACTContact.ID.ToString, ACTContact.FullName, User_Database_Settings(iUserIndex).Sync_Settings.iContactSyncCounter, True, OutlookContact, ACTContact.Created, Get_Outlook_Date_Field("CreationTime", OutlookContact), Get_Changed_Check(OutlookContact))

            If Stop_Processing_This_User() Then Exit For
        Next
        Exit Sub

Convert_ALL_Database_Contacts_Error:
        PCRM_Status_Handling_Module("Error at " & strLocation & " on Convert All Database Contacts. Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Copies every mapped field (Field_Match) of the ACT! contact onto the Outlook contact.
    ''' </summary>
    Private Sub Copy_ACT_Contact_To_Outlook_Contact(ByRef ACTContact As Contact, ByRef OutlookContact As RDOContactItem)
        Dim iField As Integer
        Dim objValue As Object

        ' Uses the same field map as the Outlook-to-ACT! copy, in the other direction.
        For iField = 0 To iNumber_Outlook_Fields - 1
            If Len(Outlook_Fields_To_Convert(iField).ACT_Field_ID) = 0 Or Len(Outlook_Fields_To_Convert(iField).Outlook_Field_Name) = 0 Then Continue For
            Try
                objValue = ACTFM.Contacts.GetContactFieldDescriptor(Outlook_Fields_To_Convert(iField).ACT_Field_ID).GetValue(ACTContact)
                ' A missing ACT! value becomes "", so the Outlook field is cleared rather than
                ' left with its old value.
                If is_it_nothing(objValue) Then objValue = ""
                If Outlook_Fields_To_Convert(iField).User_Defined Then
                    ' Type 1 is Outlook's text property type, so user-defined fields are written
                    ' as text. They are written only when bolTransferUserProperties is set.
                    If bolTransferUserProperties Then OutlookContact.UserProperties.Add(Outlook_Fields_To_Convert(iField).Outlook_Field_Name, 1).Value = objValue
                Else
                    Set_Outlook_Field(Outlook_Fields_To_Convert(iField).Outlook_Field_Name, objValue, OutlookContact)
                End If
            Catch ex As Exception
                ' Any failure on one field, whether lookup, read or write, skips just that field
                ' without logging.
                Err.Clear()
            End Try
        Next
        ' When the map leaves FileAs empty, the ACT! full name is used so the contact still has a
        ' display name.
        If Len(Check_For_Null_String(OutlookContact.FileAs)) = 0 Then OutlookContact.FileAs = ACTContact.FullName
    End Sub
    ''' <summary>
    ''' The Outlook body for an ACT! contact: the user's fields layout (see Construct_Build_Structure)
    ''' with each field's value put in; a segment whose field is empty is left out, and "$(CR)$"
    ''' starts a new line.
    ''' </summary>
    Private Function Create_Contact_Body_Text(ByVal iUserIndex As Integer, ByRef ACTContact As Contact) As String
        Dim strBody As String = ""
        Dim iField As Integer
        Dim strValue As String

        With User_Database_Settings(iUserIndex).Body_Text_Settings
            ' With the fields list off or no parsed layout, the body stays "" and is then only
            ' truncated, so the Outlook body is cleared.
            If .bolContactBodyTextFieldsList And Not .Contact_Fields_Array Is Nothing Then
                strBody = Check_For_Null_String(.strContactUserFieldsConstruct)
                For iField = 0 To .Total_Fields_In_Contact_Array - 1
                    strValue = ""
                    Try
                        ' A field that cannot be read counts as empty, which drops its whole
                        ' segment below.
                        strValue = Check_For_Null_String_Using_ToString(ACTFM.Contacts.GetContactFieldDescriptor(.Contact_Fields_Array(iField).strACTVariable).GetValue(ACTContact))
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                    If Len(strValue) = 0 Then
                        ' An empty field removes its full "<...>" segment, label included, so no
                        ' dangling "Tel:" appears.
                        strBody = Replace(strBody, .Contact_Fields_Array(iField).strACTFullVariableString, "")
                    Else
                        ' The field value replaces the bracketed name, then the leading "<" is cut
                        ' and trailing ">" trimmed. For "<Tel: [Phone]$(CR)$>" and "555" this
                        ' gives "Tel: 555$(CR)$". Replace changes every copy of that segment in
                        ' the layout.
                        strBody = Replace(strBody, .Contact_Fields_Array(iField).strACTFullVariableString, Mid(Replace(.Contact_Fields_Array(iField).strACTFullVariableString, .Contact_Fields_Array(iField).strACTVariableString, strValue), 2).TrimEnd(">"c))
                    End If
                Next
                ' Line markers are expanded only after all fields are filled, so "$(CR)$" inside a
                ' segment survives until here.
                strBody = Replace(strBody, "$(CR)$", vbCrLf)
            End If
            ' A positive maximum cuts the finished body to that many characters; 0 or less means
            ' no limit.
            If .iContactBodyTextMax > 0 Then strBody = Left(strBody, .iContactBodyTextMax)
        End With
        Return strBody
    End Function
#End Region

#Region "ACT! activities to Outlook"
    ''' <summary>
    ''' Writes the ACT! activities edited since the last sync (Create_Activities_Last_Edit_Date_Array)
    ''' to the user's Outlook calendar, or to the task folder for the types the settings send there.
    ''' </summary>
    Public Sub Convert_ALL_Activities(ByVal iUserIndex As Integer, ByVal strACTUniqueID As String)
        Dim iCounter As Integer
        Dim ACTActivity As Activity

        On Error GoTo Convert_ALL_Activities_Error

        ' With both calendar and to-do conversion disabled or turned off during mounting, the
        ' statistics times are left unset.
        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False And User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then Exit Sub

        User_Database_Settings(iUserIndex).Statistics.dActivitiesConversionBegin = Now()
        ' Fills the globals Group_Activities and Total_Group_Activities that the loop below reads.
        Create_Activities_Last_Edit_Date_Array(iUserIndex)
        PCRM_Status_Handling_Module("Convert All Activities: " & Total_Group_Activities & " to check for user " & User_Database_Settings(iUserIndex).strACTUsername)

        For iCounter = 0 To Total_Group_Activities - 1
            ' Entries found from Outlook (position -1) go back to ACT! through the sync actions.
            If Group_Activities(iCounter).iActivityPositionInList < 0 Then Continue For
            ' A recurring series is written once, from its master activity.
            If Group_Activities(iCounter).bolIsRecur Then
                ' A recurring entry is resolved through its master activity, so the whole series
                ' is written as one Outlook item.
                ACTActivity = Get_Activity_Instance_By_MasterActivityID(Group_Activities(iCounter).ActivityID.ToString, iUserIndex, True, True)
            Else
                ACTActivity = Get_Activity_Instance_By_ActivityID(Group_Activities(iCounter).ActivityID.ToString, iUserIndex, True)
            End If
            If ACTActivity Is Nothing Then Continue For
            User_Database_Settings(iUserIndex).Statistics.iTotalActivitiesAnalyzed += 1
            ' A cleared activity is removed from Outlook when the cleared action is 0 (see the
            ' removal checks); it is not written there.
            If ACTActivity.IsCleared And Not Group_Activities(iCounter).bolIsRecur Then
                If Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, ACTActivity.TypeId) Then
                    If Current_Database_Settings.iTaskClearedAction = 0 Then Continue For
                ElseIf Current_Database_Settings.iCalendarClearedAction = 0 Then
                    Continue For
                End If
            End If

            ' The destination folder is chosen by activity type. When that folder's part is
            ' disabled, the activity is skipped without falling back to the other folder.
            If Check_If_This_Activity_Goes_To_Tasks_Folder(iUserIndex, ACTActivity.TypeId) Then
                If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled Then Convert_ACT_Activity_To_Outlook_Task(iUserIndex, ACTActivity, Group_Activities(iCounter).ActivityID.ToString)
            Else
                If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled Then Convert_ACT_Activity_To_Outlook_Appointment(iUserIndex, ACTActivity, Group_Activities(iCounter).ActivityID.ToString)
            End If
            If Stop_Processing_This_User() Then Exit For
        Next

        User_Database_Settings(iUserIndex).Statistics.dActivitiesConversionEnd = Now()
        Exit Sub

Convert_ALL_Activities_Error:
        PCRM_Status_Handling_Module("Error on Convert All Activities. Error: " & Err.Description)
        Err.Clear()
    End Sub

    Private Sub Convert_ACT_Activity_To_Outlook_Appointment(ByVal iUserIndex As Integer, ByRef ACTActivity As Activity, ByVal strActivityID As String)
        Dim OutlookRecord As Outlook_ID_Record
        Dim OutlookAppointment As RDOAppointmentItem = Nothing
        Dim bolNew As Boolean = False

        On Error GoTo Convert_Appointment_Error

        ' A non-empty EntryID in the activities index means the activity was written to Outlook
        ' before.
        OutlookRecord = Get_Activities_Record(strActivityID)
        If Len(OutlookRecord.EntryID) > 0 Then
            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateOutlookFromACT = False Then Exit Sub
            OutlookAppointment = Get_Outlook_Item(OutlookRecord.EntryID, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)
            ' When the linked Outlook item can no longer be opened, nothing is written; the
            ' deletion check handles it.
            If OutlookAppointment Is Nothing Then Exit Sub
            ' On update the times go through Get_Legal_Appointment_Start_Date and End_Date with
            ' both ACT! times, so both ends are adjusted together.
            OutlookAppointment.Start = Get_Legal_Appointment_Start_Date(ACTActivity.StartTime, ACTActivity.EndTime)
            OutlookAppointment.End = Get_Legal_Appointment_End_Date(ACTActivity.StartTime, ACTActivity.EndTime)
        Else
            OutlookAppointment = CType(Add_Outlook_Meeting(iUserIndex, ACTActivity), RDOAppointmentItem)
            If OutlookAppointment Is Nothing Then Exit Sub
            bolNew = True
        End If

        OutlookAppointment.Subject = Create_Subject_Line_From_ACT_Activity(ACTActivity, iUserIndex)
        ' Subject and body are rewritten on every update, so edits made to them in Outlook are
        ' overwritten.
        OutlookAppointment.Body = Create_Activity_Body_Text(iUserIndex, ACTActivity)
        OutlookAppointment.BillingInformation = strActivityID
        If Is_This_Activity_Recurring(ACTActivity) Then Set_Outlook_Recurrence_From_ACT(OutlookAppointment, ACTActivity)
        ' The series is saved before the exceptions are applied to it. A failed save leaves the
        ' statistics and the index row untouched.
        If Save_Appointment_Information(OutlookAppointment, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID) = False Then Exit Sub
        If Is_This_Activity_Recurring(ACTActivity) Then
            ' Occurrences deleted in ACT!, and cleared ones when the cleared action is 0, are
            ' removed from the Outlook series.
            For Each dOccurrence As Date In ACTActivity.DeletedDates.Concat(If(Current_Database_Settings.iCalendarClearedAction = 0, ACTActivity.ClearedDates, New List(Of Date)))
                Set_Recurring_Exception_From_ACT_To_RDO(iUserIndex, ACTActivity, OutlookAppointment, False, dOccurrence)
            Next
        End If

        If bolNew Then
            User_Database_Settings(iUserIndex).Statistics.iOutlookCalendarAdded += 1
        Else
            User_Database_Settings(iUserIndex).Statistics.iOutlookCalendarUpdated += 1
        End If
        ' The index row keeps the ACT! edit date and the Outlook times read after the save. The
        ' next run compares these against both sides to find changes.
        Update_Activities_Sync_Data(ACTActivity.EditDate, OutlookAppointment.EntryID, Get_Outlook_Date_Field("LastModificationTime", OutlookAppointment), User_Database_Settings(iUserIndex).strACTUniqueID, strActivityID, Check_For_Null_String(ACTActivity.Regarding), User_Database_Settings(iUserIndex).strACTUsername, User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter, 1, ACTActivity.CreateDate, Get_Outlook_Date_Field("CreationTime", OutlookAppointment), 0, 0, Is_This_Activity_Recurring(ACTActivity), Get_Changed_Check(OutlookAppointment), User_Database_Settings(iUserIndex).iIndexID)
        Exit Sub

Convert_Appointment_Error:
        PCRM_Status_Handling_Module("Error on Convert ACT! Activity To Outlook Appointment: " & strActivityID & ". Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The Outlook recurrence pattern of an ACT! series (RecurSpec): daily, weekly on the start
    ''' day, monthly or yearly on the start date, every Frequency periods, up to its end date.
    ''' </summary>
    Private Sub Set_Outlook_Recurrence_From_ACT(ByRef OutlookAppointment As RDOAppointmentItem, ByRef ACTActivity As Activity)
        Dim OutlookRecurrencePattern As RDORecurrencePattern = OutlookAppointment.GetRecurrencePattern()
        Dim RecurSpec As ActivityRecurSpec = ACTActivity.RecurSpec

        With OutlookRecurrencePattern
            ' The numbers are Outlook recurrence types: 0 daily, 1 weekly, 2 monthly, 5 yearly.
            ' Another ACT! period leaves the pattern's type as it was.
            Select Case RecurSpec.Period
                Case ActivityRecurPeriod.Daily
                    .RecurrenceType = 0
                Case ActivityRecurPeriod.Weekly
                    .RecurrenceType = 1
                    ' The mask has one bit per weekday starting at Sunday. A Wednesday start
                    ' (DayOfWeek 3) gives 1 << 3 = 8, so only the start's weekday repeats.
                    .DayOfWeekMask = 1 << ACTActivity.StartTime.DayOfWeek
                Case ActivityRecurPeriod.Monthly
                    .RecurrenceType = 2
                    .DayOfMonth = ACTActivity.StartTime.Day
                Case ActivityRecurPeriod.Yearly
                    .RecurrenceType = 5
                    .DayOfMonth = ACTActivity.StartTime.Day
                    .MonthOfYear = ACTActivity.StartTime.Month
            End Select
            ' A frequency of 0 or less becomes 1, so the series repeats every period rather than
            ' not at all.
            .Interval = Math.Max(RecurSpec.Frequency, 1)
            .PatternStartDate = Date_Remove_Time_From_Date(ACTActivity.StartTime)
            .StartTime = ACTActivity.StartTime
            .EndTime = ACTActivity.EndTime
            ' Date.MaxValue as the end date is taken as endless too. Only a real end date is
            ' written to PatternEndDate.
            .NoEndDate = RecurSpec.IsEndless Or RecurSpec.EndDate = Date.MaxValue
            If Not .NoEndDate Then .PatternEndDate = RecurSpec.EndDate
        End With
    End Sub

    Private Sub Convert_ACT_Activity_To_Outlook_Task(ByVal iUserIndex As Integer, ByRef ACTActivity As Activity, ByVal strActivityID As String)
        Dim OutlookRecord As Outlook_ID_Record
        Dim OutlookTask As RDOTaskItem = Nothing
        Dim bolNew As Boolean = False

        On Error GoTo Convert_Task_Error

        ' Unlike calendar rows, the task row is looked up with the user's ACT! unique ID as well.
        OutlookRecord = Get_Tasks_Record(strActivityID, User_Database_Settings(iUserIndex).strACTUniqueID)
        If Len(OutlookRecord.EntryID) > 0 Then
            If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksUpdateOutlookFromACT = False Then Exit Sub
            OutlookTask = Get_Outlook_Item(OutlookRecord.EntryID, User_Database_Settings(iUserIndex).strTasksFolderStoreID)
            ' An existing task is not moved in time here; only subject, body and billing are
            ' rewritten below.
            If OutlookTask Is Nothing Then Exit Sub
        Else
            OutlookTask = CType(Add_Outlook_Task(iUserIndex, ACTActivity), RDOTaskItem)
            If OutlookTask Is Nothing Then Exit Sub
            bolNew = True
        End If

        OutlookTask.Subject = Create_Subject_Line_From_ACT_Activity(ACTActivity, iUserIndex)
        OutlookTask.Body = Create_Activity_Body_Text(iUserIndex, ACTActivity)
        OutlookTask.BillingInformation = strActivityID
        ' As for appointments, a failed save leaves statistics and the index row unchanged.
        If Save_Task_Information(OutlookTask, User_Database_Settings(iUserIndex).strTasksFolderStoreID) = False Then Exit Sub

        If bolNew Then
            User_Database_Settings(iUserIndex).Statistics.iOutlookTasksAdded += 1
        Else
            User_Database_Settings(iUserIndex).Statistics.iOutlookTasksUpdated += 1
        End If
        Update_Tasks_Sync_Data(ACTActivity.EditDate, OutlookTask.EntryID, Get_Outlook_Date_Field("LastModificationTime", OutlookTask), User_Database_Settings(iUserIndex).strACTUniqueID, strActivityID, Check_For_Null_String(ACTActivity.Regarding), User_Database_Settings(iUserIndex).strACTUsername, User_Database_Settings(iUserIndex).Sync_Settings.iTasksSyncCounter, 1, OutlookTask, ACTActivity.CreateDate, Get_Outlook_Date_Field("CreationTime", OutlookTask), User_Database_Settings(iUserIndex).iIndexID)
        Exit Sub

Convert_Task_Error:
        PCRM_Status_Handling_Module("Error on Convert ACT! Activity To Outlook Task: " & strActivityID & ". Error: " & Err.Description)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Collects into ContactIDs the contacts of the ACT! activities that the user's calendar
    ''' (bolCalendar) and to-do (bolTasks) filters select; with GroupContactList, only of those
    ''' activities that have a contact of that list (a group's activities). bolOutlookLinks is not
    ''' used: the calendar-only sync that passes it adds the contacts linked to changed Outlook
    ''' calendar items itself, with Create_Outlook_Calendar_Modification_Array_For_User.
    ''' </summary>
    Public Sub Create_ACT_Calendar_Conversion_Array(ByVal iUserIndex As Integer, ByVal bolCalendar As Boolean, ByVal bolTasks As Boolean, ByVal bolOutlookLinks As Boolean, ByVal bolResetArray As Boolean, ByRef iTotalContacts As Integer, ByRef ContactIDs() As Guid, Optional ByRef GroupContactList As ContactList = Nothing)
        Dim ActivityList As ActivityList
        Dim iCounter As Integer
        Dim iContact As Integer

        On Error GoTo Create_ACT_Calendar_Conversion_Array_Error
        ' The array is kept and appended to unless a reset is asked for or it has never been
        ' created, which lets callers add activity contacts to contacts already collected.
        If bolResetArray Or ContactIDs Is Nothing Then
            iTotalContacts = 0
            ReDim ContactIDs(0)
        End If

        If bolCalendar And Not User_Database_Settings(iUserIndex).actCalendarFilter Is Nothing Then
            ' The calendar filter is read within the global d_ACT_BeginDate to d_ACT_EndDate
            ' range. A missing filter skips that part rather than reading everything.
            ActivityList = ACTFM.Activities.GetTaskListItems(Nothing, User_Database_Settings(iUserIndex).actCalendarFilter, d_ACT_BeginDate, d_ACT_EndDate, FirstInstanceRestriction.All, False)
            Add_Activity_Contacts_To_Array(ActivityList, iTotalContacts, ContactIDs, GroupContactList)
        End If
        If bolTasks And Not User_Database_Settings(iUserIndex).actTasksFilter Is Nothing Then
            ActivityList = ACTFM.Activities.GetTaskListItems(Nothing, User_Database_Settings(iUserIndex).actTasksFilter, d_ACT_BeginDate, d_ACT_EndDate, FirstInstanceRestriction.All, False)
            Add_Activity_Contacts_To_Array(ActivityList, iTotalContacts, ContactIDs, GroupContactList)
        End If
        Exit Sub

Create_ACT_Calendar_Conversion_Array_Error:
        PCRM_Status_Handling_Module("Error on Create ACT! Calendar Conversion Array. Error: " & Err.Description)
        Err.Clear()
    End Sub

    Private Sub Add_Activity_Contacts_To_Array(ByRef ActivityList As ActivityList, ByRef iTotalContacts As Integer, ByRef ContactIDs() As Guid, ByRef GroupContactList As ContactList)
        Dim iCounter As Integer
        Dim iContact As Integer
        Dim iSearch As Integer
        Dim bolInGroup As Boolean

        If ActivityList Is Nothing Then Exit Sub
        For iCounter = 0 To ActivityList.Count - 1
            ' With a group list, an activity counts only when at least one of its contacts is in
            ' that list. The check compares every activity contact against every group contact.
            If Not GroupContactList Is Nothing Then
                bolInGroup = False
                For iContact = 0 To ActivityList(iCounter).ActivityContacts.Count - 1
                    For iSearch = 0 To GroupContactList.Count - 1
                        If GroupContactList(iSearch).ID = ActivityList(iCounter).ActivityContacts(iContact).Key Then bolInGroup = True
                    Next
                Next
                If bolInGroup = False Then Continue For
            End If
            For iContact = 0 To ActivityList(iCounter).ActivityContacts.Count - 1
                Dim ContactID As Guid = ActivityList(iCounter).ActivityContacts(iContact).Key
                ' Linear duplicate search. When the ID is found at k, Exit For leaves iSearch = k,
                ' which is below the count, and it is skipped. When it is not found, the loop ends
                ' with iSearch equal to the count and the ID is appended.
                For iSearch = 0 To iTotalContacts - 1
                    If ContactIDs(iSearch) = ContactID Then Exit For
                Next
                If iSearch < iTotalContacts Then Continue For
                iTotalContacts += 1
                ' The array keeps one spare slot past the count, like the other ID arrays.
                ReDim Preserve ContactIDs(iTotalContacts)
                ContactIDs(iTotalContacts - 1) = ContactID
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds to Group_Contacts the ACT! contacts linked to Outlook calendar items changed since the
    ''' last sync.
    ''' </summary>
    Public Sub Create_Outlook_Calendar_Modification_Array_For_User(ByVal iUserIndex As Integer, ByVal SelectedItems As Object)
        ' Does nothing unless the calendar part survived mounting and the appointments folder is
        ' open; SelectedItems is not passed on.
        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then Exit Sub
        If RDOAppointmentsFolder Is Nothing Then Exit Sub
        Create_Outlook_Calendar_Modification_Array(iUserIndex, True, False)
    End Sub

    ''' <summary>
    ''' Group sync: adds to Group_Contacts the contacts of the group's activities, the user's
    ''' activities that have a contact of the group, whose contacts the group sync holds in
    ''' ACT_Contact_List when it calls this.
    ''' </summary>
    Public Sub Create_Calendar_Array_For_Group_And_Activities_Matching(ByVal iUserIndex As Integer, ByVal bolOnlyTasks As Boolean, ByVal bolResetArray As Boolean)
        ' Tasks are always included and calendar items unless bolOnlyTasks is set.
        ' ACT_Contact_List is the group filter, so the caller must fill it with the group's
        ' contacts first.
        Create_ACT_Calendar_Conversion_Array(iUserIndex, Not bolOnlyTasks, True, False, bolResetArray, Total_Group_Contacts, Group_Contacts, ACT_Contact_List)
    End Sub
#End Region

#Region "Checks for deleted and added items"
    ''' <summary>
    ''' Index rows whose Outlook contact no longer exists: the ACT! contact is queued for removal.
    ''' </summary>
    Public Sub Check_Which_Outlook_Contacts_Have_Been_Deleted(ByVal iUserIndex As Integer)
        ' With bolIgnoreUpdateDates set, no deletion check runs, for this and the other checks
        ' below.
        If Current_Database_Settings.bolIgnoreUpdateDates Or RDOContactFolder Is Nothing Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckOutlookDeletedBegin = Now()
        ' An empty string is passed as the extra parameter, so every queued row gets "" instead of
        ' the "R"/"I" marker.
        Queue_Rows_Gone_From_Outlook(User_Database_Settings(iUserIndex).strContacts_Index_Database, User_Database_Settings(iUserIndex).strContactFolderStoreID, ItemsToAddOrDelete.ACTContact_Delete, "Contact Deleted in Outlook", "")
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckOutlookDeletedEnd = Now()
    End Sub

    ''' <summary>
    ''' Index rows whose ACT! contact is no longer in the list: the Outlook contact is queued for
    ''' removal.
    ''' </summary>
    Public Sub Check_Which_ACT_Contacts_Have_Been_Deleted_From_Contactlist(ByVal iUserIndex As Integer, ByRef ContactList As ContactList)
        Dim Rows As List(Of String()) = Read_Index_Rows(User_Database_Settings(iUserIndex).strContacts_Index_Database)
        ' IDs are compared as strings without regard to case, so a GUID stored in a different case
        ' still matches.
        Dim ACTIDs As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim iCounter As Integer
        Dim Row() As String

        If Current_Database_Settings.bolIgnoreUpdateDates Then Exit Sub
        If ContactList Is Nothing Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckACTDeletedBegin = Now()
        For iCounter = 0 To ContactList.Count - 1
            ACTIDs(ContactList(iCounter).ID.ToString) = True
        Next
        For Each Row In Rows
            ' Every index row whose ACT! ID is not in the list is queued. Passing a partial list,
            ' such as only edited contacts, would queue contacts that still exist.
            If ACTIDs.ContainsKey(Row(0)) = False Then
                Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookContact_Delete, Row(0), "Contact Deleted in ACT!", Row(2), Row(1), "")
            End If
        Next
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckACTDeletedEnd = Now()
    End Sub

    ''' <summary>
    ''' Group sync: the contacts index rows that are neither in the group's contact list nor among
    ''' the contacts of its activities (Group_Contacts) are queued for removal from Outlook.
    ''' </summary>
    Public Sub Check_Which_ACT_Contacts_Have_Been_Deleted_From_Group_And_Contact_Activity_List(ByVal iUserIndex As Integer, ByRef ContactList As ContactList)
        Dim ACTIDs As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim iCounter As Integer

        If Current_Database_Settings.bolIgnoreUpdateDates Or ContactList Is Nothing Then Exit Sub
        For iCounter = 0 To ContactList.Count - 1
            ACTIDs(ContactList(iCounter).ID.ToString) = True
        Next
        ' Group_Contacts must already hold the group's activity contacts. Contacts linked only
        ' through the group's activities are kept, and the rest outside the group are queued.
        For iCounter = 0 To Total_Group_Contacts - 1
            ACTIDs(Group_Contacts(iCounter).ToString) = True
        Next
        For Each Row As String() In Read_Index_Rows(User_Database_Settings(iUserIndex).strContacts_Index_Database)
            If ACTIDs.ContainsKey(Row(0)) = False Then
                Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookContact_Delete, Row(0), "Contact Removed from Group", Row(2), Row(1), "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Group sync: calendar (or task) index rows whose ACT! activity is gone, or has no contact left
    ''' in the group, are queued for removal from Outlook.
    ''' </summary>
    Public Sub Check_Which_ACT_Calendar_Items_Have_Been_Removed_From_Group(ByVal iUserIndex As Integer, ByRef ACTGroup As Act.Framework.Groups.Group)
        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Or User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveOutlookWhenRemovedInACT = False Then Exit Sub
        Check_Activities_Removed_From_Group(iUserIndex, ACTGroup, User_Database_Settings(iUserIndex).strCalendar_Index_Database, ItemsToAddOrDelete.OutlookCalendar_Delete, "Meeting")
    End Sub

    Public Sub Check_Which_ACT_Task_Items_Have_Been_Removed_From_Group(ByVal iUserIndex As Integer, ByRef ACTGroup As Act.Framework.Groups.Group)
        If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Or User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveOutlookWhenRemovedInACT = False Then Exit Sub
        Check_Activities_Removed_From_Group(iUserIndex, ACTGroup, User_Database_Settings(iUserIndex).strTasks_Index_Database, ItemsToAddOrDelete.OutlookTask_Delete, "Todo")
    End Sub

    Private Sub Check_Activities_Removed_From_Group(ByVal iUserIndex As Integer, ByRef ACTGroup As Act.Framework.Groups.Group, ByVal strIndexTable As String, ByVal iAction As ItemsToAddOrDelete, ByVal strItemName As String)
        Dim GroupIDs As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim GroupList As ContactList
        Dim ACTActivity As Activity
        Dim iCounter As Integer
        Dim bolInGroup As Boolean

        If Current_Database_Settings.bolIgnoreUpdateDates Or ACTGroup Is Nothing Then Exit Sub
        GroupList = ACTGroup.GetContacts(Nothing)
        For iCounter = 0 To GroupList.Count - 1
            GroupIDs(GroupList(iCounter).ID.ToString) = True
        Next
        For Each Row As String() In Read_Index_Rows(strIndexTable)
            ' The activity is looked up by the ACT! ID from the row. A missing activity leaves
            ' bolInGroup False, so deleted activities are queued too.
            ACTActivity = Get_Activity_Instance_By_ActivityID(Row(0), iUserIndex, False)
            bolInGroup = False
            If Not ACTActivity Is Nothing Then
                For iCounter = 0 To ACTActivity.ActivityContacts.Count - 1
                    ' One contact in the group is enough to keep the activity.
                    If GroupIDs.ContainsKey(ACTActivity.ActivityContacts(iCounter).Key.ToString) Then bolInGroup = True
                Next
            End If
            If bolInGroup = False Then
                Add_Item_To_Be_Syncrhonized(iAction, Row(0), strItemName & " Removed from Group", Row(2), Row(1), "I")
            End If
        Next
    End Sub

    Public Sub Check_Which_Outlook_Calendar_Have_Been_Deleted(ByVal iUserIndex As Integer)
        If User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Or RDOAppointmentsFolder Is Nothing Then Exit Sub
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveACTWhenRemovedInOutlook = False Then Exit Sub
        If Current_Database_Settings.bolIgnoreUpdateDates Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckOutlookDeletedBegin = Now()
        ' Nothing is passed, so each row's own recurrence marker ("R" or "I") goes with the
        ' action.
        Queue_Rows_Gone_From_Outlook(User_Database_Settings(iUserIndex).strCalendar_Index_Database, User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID, ItemsToAddOrDelete.ACTMeeting_Delete, "Meeting Deleted in Outlook", Nothing)
        User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckOutlookDeletedEnd = Now()
    End Sub

    Public Sub Check_Which_Outlook_Tasks_Have_Been_Deleted(ByVal iUserIndex As Integer)
        If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Or RDOTaskFolder Is Nothing Then Exit Sub
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveACTWhenRemovedInOutlook = False Then Exit Sub
        If Current_Database_Settings.bolIgnoreUpdateDates Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksOutlookDeletedBegin = Now()
        ' Tasks always pass "I"; rows are treated as single items whatever the index says.
        Queue_Rows_Gone_From_Outlook(User_Database_Settings(iUserIndex).strTasks_Index_Database, User_Database_Settings(iUserIndex).strTasksFolderStoreID, ItemsToAddOrDelete.ACTTodo_Delete, "Task Deleted in Outlook", "I")
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksOutlookDeletedEnd = Now()
    End Sub

    ''' <summary>
    ''' Queues the action for each index row whose Outlook item no longer exists; with no
    ''' OtherParameters, "R" for a recurring series and "I" for a single item.
    ''' </summary>
    Private Sub Queue_Rows_Gone_From_Outlook(ByVal strIndexTable As String, ByVal strStoreID As String, ByVal iAction As ItemsToAddOrDelete, ByVal strReason As String, ByVal OtherParameters As Object)
        For Each Row As String() In Read_Index_Rows(strIndexTable)
            ' Rows without an EntryID were never written to Outlook and are skipped. Existence is
            ' tested by opening the item in the given store.
            If Len(Row(1)) > 0 AndAlso Does_Outlook_Item_Exist(Row(1), strStoreID) = False Then
                Add_Item_To_Be_Syncrhonized(iAction, Row(0), strReason, Row(2), Row(1), If(OtherParameters Is Nothing, Row(4), OtherParameters))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Task index rows whose ACT! to-do no longer exists: the Outlook task is queued for removal;
    ''' a cleared one is queued to be cleared.
    ''' </summary>
    Public Sub Check_Which_ACT_Task_Items_Have_Been_Removed(ByVal iUserIndex As Integer)
        Dim Row() As String
        Dim ACTActivity As Activity

        If User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Or RDOTaskFolder Is Nothing Then Exit Sub
        If User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveOutlookWhenRemovedInACT = False Then Exit Sub
        If Current_Database_Settings.bolIgnoreUpdateDates Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksACTDeletedBegin = Now()
        For Each Row In Read_Index_Rows(User_Database_Settings(iUserIndex).strTasks_Index_Database)
            ACTActivity = Get_Activity_Instance_By_ActivityID(Row(0), iUserIndex, False)
            ' A missing to-do queues a delete, while one that still exists but is cleared queues a
            ' clear instead. Open to-dos queue nothing.
            If ACTActivity Is Nothing Then
                Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookTask_Delete, Row(0), "Todo Deleted in ACT!", Row(2), Row(1), "")
            ElseIf ACTActivity.IsCleared Then
                Add_Item_To_Be_Syncrhonized(ItemsToAddOrDelete.OutlookTask_Clear, Row(0), "Todo Cleared in ACT!", Row(2), Row(1), "I")
            End If
        Next
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksACTDeletedEnd = Now()
    End Sub

    ''' <summary>
    ''' Outlook contacts without an index row are queued for creation in ACT!, and linked ones
    ''' changed in Outlook since their row was written are queued for update.
    ''' </summary>
    Public Sub Check_Which_Outlook_Contacts_Have_Been_Added(ByVal iUserIndex As Integer)
        ' The index is keyed by Outlook EntryID so each folder item can be matched to its row in
        ' one lookup.
        Dim Index As Dictionary(Of String, String()) = Index_By_EntryID(User_Database_Settings(iUserIndex).strContacts_Index_Database)
        Dim OutlookItem As Object

        If RDOContactFolder Is Nothing Or User_Database_Settings(iUserIndex).bolContactsValidFolder = False Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckOutlookAddedBegin = Now()
        ' Every item in the folder is checked on each run, not only recent ones.
        For Each OutlookItem In RDOContactFolder.Items
            Queue_Outlook_Item(iUserIndex, OutlookItem, Index, ItemsToAddOrDelete.ACTContact_ADD, ItemsToAddOrDelete.ACTContact_Update, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddNewOutlookToACT, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsUpdateACTFromOutlook, "Contact")
        Next
        User_Database_Settings(iUserIndex).Statistics.dSyncContactsCheckOutlookAddedEnd = Now()
    End Sub

    Public Sub Check_Which_Outlook_Tasks_Have_Been_Added(ByVal iUserIndex As Integer)
        Dim Index As Dictionary(Of String, String()) = Index_By_EntryID(User_Database_Settings(iUserIndex).strTasks_Index_Database)
        Dim OutlookItem As Object

        If RDOTaskFolder Is Nothing Or User_Database_Settings(iUserIndex).bolTodosActivitiesEnabled = False Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksOutlookAddedBegin = Now()
        For Each OutlookItem In RDOTaskFolder.Items
            ' Completed Outlook tasks are not brought to ACT! as new to-dos.
            If TypeOf OutlookItem Is RDOTaskItem AndAlso Index.ContainsKey(CStr(OutlookItem.EntryID)) = False AndAlso OutlookItem.Complete = True Then Continue For
            Queue_Outlook_Item(iUserIndex, OutlookItem, Index, ItemsToAddOrDelete.ACTTodo_ADD, ItemsToAddOrDelete.ACTTodo_Update, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddNewOutlookToACT, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksUpdateACTFromOutlook, "Task")
        Next
        User_Database_Settings(iUserIndex).Statistics.dSyncTasksOutlookAddedEnd = Now()
    End Sub

    Public Sub Check_Which_Outlook_Calendar_Have_Been_Added(ByVal iUserIndex As Integer)
        Dim Index As Dictionary(Of String, String()) = Index_By_EntryID(User_Database_Settings(iUserIndex).strCalendar_Index_Database)
        Dim OutlookItem As Object

        If RDOAppointmentsFolder Is Nothing Or User_Database_Settings(iUserIndex).bolCalendarActivitiesEnabled = False Then Exit Sub
        User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckOutlookAddedBegin = Now()
        For Each OutlookItem In RDOAppointmentsFolder.Items
            Queue_Outlook_Item(iUserIndex, OutlookItem, Index, ItemsToAddOrDelete.ACTMeeting_ADD, ItemsToAddOrDelete.ACTMeeting_Update, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddNewOutlookToACT, User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateACTFromOutlook, "Meeting")
        Next
        User_Database_Settings(iUserIndex).Statistics.dSyncCalendarCheckOutlookAddedEnd = Now()
    End Sub

    ''' <summary>
    ''' True when some enabled activity type of the user goes to the Outlook task folder.
    ''' </summary>
    Public Function Check_If_Any_Activity_Goes_To_Task_Folder(ByVal iUserIndex As Integer) As Boolean
        Dim iIndex As Integer

        If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled Is Nothing Then Return False
        ' The loop bound includes iTotalCalendarActivitiesTypeEnabled itself. The first enabled
        ' type sent to tasks returns True.
        For iIndex = 0 To User_Database_Settings(iUserIndex).iTotalCalendarActivitiesTypeEnabled
            If User_Database_Settings(iUserIndex).iCalendarActivitiesEnabled(iIndex).bolActivityInTasks Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Queues one Outlook item: an add when no index row holds its EntryID, an update when it
    ''' changed in Outlook after the row's Outlook update date.
    ''' </summary>
    Private Sub Queue_Outlook_Item(ByVal iUserIndex As Integer, ByRef OutlookItem As Object, ByRef Index As Dictionary(Of String, String()), ByVal iAddAction As ItemsToAddOrDelete, ByVal iUpdateAction As ItemsToAddOrDelete, ByVal bolAdd As Boolean, ByVal bolUpdate As Boolean, ByVal strItemName As String)
        Dim strEntryID As String = ""
        Dim Row() As String = Nothing

        Try
            strEntryID = CStr(OutlookItem.EntryID)
            ' An EntryID that no index row holds is treated as new on the Outlook side.
            If Index.TryGetValue(strEntryID, Row) = False Then
                ' An item that carries an ACT! ID came from ACT!; it is not created a second time.
                If bolAdd And Len(Retrieve_Safe_Billing_Information(OutlookItem)) = 0 Then
                    ' Contacts are named by FileAs and other items by Subject; late binding reads
                    ' whichever exists.
                    Add_Item_To_Be_Syncrhonized(iAddAction, "", strItemName & " Added in Outlook", Check_For_Null_String(If(TypeOf OutlookItem Is RDOContactItem, OutlookItem.FileAs, OutlookItem.Subject)), strEntryID, "")
                End If
            ElseIf bolUpdate And Current_Database_Settings.bolIgnoreUpdateDates = False Then
                ' A one-second margin absorbs rounding of stored dates. With a row date of
                ' 10:00:00, an item modified at 10:00:01 is not queued, while one at 10:00:02 is.
                ' A row without a valid date never queues an update.
                If IsDate(Row(3)) AndAlso Get_Outlook_Date_Field("LastModificationTime", OutlookItem) > DateAdd(DateInterval.Second, 1, CDate(Row(3))) Then
                    Add_Item_To_Be_Syncrhonized(iUpdateAction, Row(0), strItemName & " Changed in Outlook", Row(2), strEntryID, "")
                End If
            End If
        Catch ex As Exception
            ' An item that fails is logged and skipped, so one unreadable item does not stop the
            ' folder scan.
            PCRM_Status_Handling_Module("Error on checking Outlook " & strItemName & " " & strEntryID & ". Error: " & ex.Message)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads an index table: ACT_Item_ID, Outlook_EntryID, Name and Outlook_Update_Date of each row.
    ''' </summary>
    Private Function Read_Index_Rows(ByVal strIndexTable As String) As List(Of String())
        Dim Rows As New List(Of String())
        ' Each row is returned as five strings: ACT! ID, EntryID, name, Outlook update date, and
        ' "R" or "I" for recurrence.
        Dim rstIndex As New ADODB.Recordset

        On Error GoTo Read_Index_Rows_Error
        ' An empty table name or an open result other than 1 returns an empty list, so the callers
        ' see no rows and queue nothing.
        If Len(strIndexTable) = 0 Then Return Rows
        If Open_Records(strIndexTable, ADODB.CursorLocationEnum.adUseServer, "Read Index Rows", rstIndex) <> 1 Then Return Rows
        Do While rstIndex.EOF = False
            ' IDs and EntryIDs are trimmed so padded column values still match the keys built from
            ' ACT! and Outlook.
            Rows.Add(New String() {Trim(Check_For_DBNull_String_With_Value(rstIndex.Fields("ACT_Item_ID").Value)),
                                   Trim(Check_For_DBNull_String_With_Value(rstIndex.Fields("Outlook_EntryID").Value)),
                                   Check_For_DBNull_String_With_Value(rstIndex.Fields("Name").Value),
                                   Check_For_DBNull_String_With_Value(rstIndex.Fields("Outlook_Update_Date").Value),
                                   If(Is_Recurring_Index_Row(rstIndex), "R", "I")})
            rstIndex.MoveNext()
        Loop
        Close_Records(rstIndex)
        Return Rows

Read_Index_Rows_Error:
        PCRM_Status_Handling_Module("Error on Read Index Rows: " & strIndexTable & ". Error: " & Err.Description)
        Err.Clear()
        ' On an error the rows read so far are returned, so callers work with a partial list.
        Return Rows
    End Function

    ''' <summary>
    ''' True for a row of an activities or tasks index that holds a recurring series.
    ''' </summary>
    Private Function Is_Recurring_Index_Row(ByRef rstIndex As ADODB.Recordset) As Boolean
        ' The column is looked for by name, so a table without an IsRecurrence column, or a null
        ' value, gives False and the row is marked "I".
        For Each IndexField As ADODB.Field In rstIndex.Fields
            If IndexField.Name = "IsRecurrence" Then Return Not IsDBNull(IndexField.Value) AndAlso CBool(IndexField.Value)
        Next
        Return False
    End Function

    Private Function Index_By_EntryID(ByVal strIndexTable As String) As Dictionary(Of String, String())
        Dim Index As New Dictionary(Of String, String())
        For Each Row As String() In Read_Index_Rows(strIndexTable)
            ' Rows without an EntryID are left out. When two rows share one, the later row wins.
            ' Keys are compared with case.
            If Len(Row(1)) > 0 Then Index(Row(1)) = Row
        Next
        Return Index
    End Function

    Private Function Does_Outlook_Item_Exist(ByVal strEntryID As String, ByVal strStoreID As String) As Boolean
        ' Any failure to open the item counts as not existing.
        Return Not Get_Outlook_Item(strEntryID, strStoreID) Is Nothing
    End Function

    ''' <summary>
    ''' The Outlook item with this EntryID; Nothing when it no longer exists.
    ''' </summary>
    Private Function Get_Outlook_Item(ByVal strEntryID As String, ByVal strStoreID As String) As Object
        Try
            ' GetMessageFromID needs both the EntryID and the store ID. Any exception it raises is
            ' turned into Nothing.
            Return RDOSession.GetMessageFromID(strEntryID, strStoreID)
        Catch ex As Exception
            Err.Clear()
            Return Nothing
        End Try
    End Function
#End Region

#Region "Synchronization actions"
    ''' <summary>
    ''' Queues one synchronization action in Records_To_Be_Deleted. strReason and
    ''' strNameOrRegarding are what the preview window shows.
    ''' </summary>
    Public Sub Add_Item_To_Be_Syncrhonized(ByVal iItemType As ItemsToAddOrDelete, ByVal strACTID As String, ByVal strReason As String, ByVal strNameOrRegarding As String, ByVal strOutlookEntryID As String, ByVal OtherParameters As Object)
        Dim iCounter As Integer

        ' The same action on the same item is queued once.
        For iCounter = 0 To Total_Records_To_Be_Deleted - 1
            ' Duplicates are matched on type, ACT! ID and EntryID together. Outlook adds have an
            ' empty ACT! ID, so they are told apart by EntryID.
            If Records_To_Be_Deleted(iCounter).iACTType = iItemType And Records_To_Be_Deleted(iCounter).strACTID = strACTID And Records_To_Be_Deleted(iCounter).strOutlookEntryID = strOutlookEntryID Then Exit Sub
        Next
        Total_Records_To_Be_Deleted += 1
        ' The queue array keeps one spare slot past the count, and entries 0 to count - 1 are
        ' valid.
        ReDim Preserve Records_To_Be_Deleted(Total_Records_To_Be_Deleted)
        With Records_To_Be_Deleted(Total_Records_To_Be_Deleted - 1)
            .iACTType = iItemType
            .strACTID = strACTID
            ' The reason goes into ACTRegarding and the name into strContactName, which are the
            ' fields the preview list shows.
            .ACTRegarding = strReason
            .strContactName = strNameOrRegarding
            .strOutlookEntryID = strOutlookEntryID
            .OtherParameters = OtherParameters
        End With
    End Sub

    ''' <summary>
    ''' Applies the queued actions with Synchronize_Item, contact additions first. With -I the
    ''' actions are shown in frmPreviewSync, which applies them when the user clicks Synchronize.
    ''' Returns True when the actions were applied.
    ''' </summary>
    Public Function Process_Or_Display_Synchronization_Actions(ByVal iUserIndex As Integer) As Boolean
        Dim iCounter As Integer
        Dim iPass As Integer

        PCRM_Status_Handling_Module("Synchronization actions for user " & User_Database_Settings(iUserIndex).strACTUsername & ": " & Total_Records_To_Be_Deleted)
        ' An empty queue counts as applied, so the caller carries on as after a successful sync.
        If Total_Records_To_Be_Deleted = 0 Then Return True

        ' The removal checks close the index tables; the actions update them.
        With User_Database_Settings(iUserIndex)
            ' Only indexes whose recordset is Nothing are reopened, and only for the parts still
            ' enabled for this user.
            If .bolCalendarActivitiesEnabled And rstActivitiesSyncDB Is Nothing Then Open_Activity_Synchronization_Database(.strCalendar_Index_Database, "PODSA")
            If .bolTodosActivitiesEnabled And rstTasksSyncDB Is Nothing Then Open_Tasks_Synchronization_Database(.strTasks_Index_Database, "PODSA")
        End With

        If bolInteractive Then
            Dim frmPreview As New frmPreviewSync
            frmPreview.iUserIndex = iUserIndex
            For iCounter = 0 To Total_Records_To_Be_Deleted - 1
                With Records_To_Be_Deleted(iCounter)
                    ' Columns: action name, numeric action code, item name, reason, and two blank
                    ' columns. The Tag holds the queue position so the form can find the entry
                    ' again.
                    Dim ListItem As ListViewItem = frmPreview.ListItemsToBeDeleted.Items.Add([Enum].GetName(GetType(ItemsToAddOrDelete), .iACTType))
                    ListItem.SubItems.Add(CStr(CInt(.iACTType)))
                    ListItem.SubItems.Add(.strContactName)
                    ListItem.SubItems.Add(.ACTRegarding)
                    ListItem.SubItems.Add("")
                    ListItem.SubItems.Add("")
                    ListItem.Tag = iCounter
                End With
            Next
            ' The flag is reset before the dialog opens, so the result is False unless something
            ' sets it while the dialog is open.
            bolProcessedInteractiveSync = False
            frmPreview.ShowDialog()
            Return bolProcessedInteractiveSync
        End If

        ' Two passes over the queue: pass 0 applies only ACTContact_ADD entries and pass 1 applies
        ' all other actions. For example, a queue of [update, add, delete] runs in the order add,
        ' update, delete.
        For iPass = 0 To 1
            For iCounter = 0 To Total_Records_To_Be_Deleted - 1
                With Records_To_Be_Deleted(iCounter)
                    If (.iACTType = ItemsToAddOrDelete.ACTContact_ADD) = (iPass = 0) Then
                        ' OtherParameters is passed on as a string, so Nothing arrives as "".
                        Synchronize_Item(CInt(.iACTType), .strACTID, .strOutlookEntryID, iUserIndex, CStr(.OtherParameters))
                    End If
                End With
                ' The stop flag is checked after every entry of both passes; stopping returns
                ' False with the rest of the queue not applied.
                If Stop_Processing_This_User() Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes the user's counts and times of this run to the log.
    ''' </summary>
    Public Sub Display_User_Statistics(ByVal iUserIndex As Integer)
        With User_Database_Settings(iUserIndex).Statistics
            PCRM_Status_Handling_Module("Statistics for user " & User_Database_Settings(iUserIndex).strACTUsername & ":")
            PCRM_Status_Handling_Module("   Contacts checked: " & .iTotalContactsAnalyzed & ", Outlook added: " & .iOutlookContactsAdded & ", Outlook updated: " & .iOutlookContactsUpdated & ", Outlook removed: " & .iOutlookContactsRemoved)
            PCRM_Status_Handling_Module("   ACT! contacts added: " & .iACTContactsAdded & ", updated: " & .iACTContactsUpdated & ", removed: " & .iACTContactsRemoved)
            PCRM_Status_Handling_Module("   Activities checked: " & .iTotalActivitiesAnalyzed & ", Outlook calendar added: " & .iOutlookCalendarAdded & ", updated: " & .iOutlookCalendarUpdated & ", removed: " & .iOutlookCalendarRemoved)
            PCRM_Status_Handling_Module("   ACT! calendar added: " & .iACTCalendarAdded & ", updated: " & .iACTCalendarUpdated & ", removed: " & .iACTCalendarRemoved)
            PCRM_Status_Handling_Module("   Outlook tasks added: " & .iOutlookTasksAdded & ", updated: " & .iOutlookTasksUpdated & ", removed: " & .iOutlookTasksRemoved & ", ACT! to-dos added: " & .iACTTasksAdded & ", updated: " & .iACTTasksUpdated & ", removed: " & .iACTTasksRemoved)
            ' The run is timed from dContactConversionBegin to the moment this is logged.
            PCRM_Status_Handling_Module("   Sync began " & .dContactConversionBegin & ", ended " & Now())
        End With
    End Sub
#End Region

#Region "Intelligent Updater and helpers"
    ''' <summary>
    ''' Writes d_Conversion_Date into the contact field, the calendar field or both, in the
    ''' User_Sync_Settings row whose User_IndexID matches this user's iIndexID.
    ''' </summary>
    Public Sub Update_Conversion_Date_And_Counter_For_User(ByVal iUserIndex As Integer, ByVal d_Conversion_Date As Date, ByVal iCounter As Integer, ByVal iWhichDateToUpdate As GlobalVariables.Which_Intelligent_Updater_Field_To_Update)
        Dim rstUserIDs As New ADODB.Recordset
        Dim strLocation As String = "UCDACU: 0001"

        On Error GoTo L1

        Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseClient, "Update Conversion Date for User", rstUserIDs)

        strLocation = "UCDACU: 0002"
        With rstUserIDs
            ' The row is found by the user's numeric index ID. When none matches, EOF is True and
            ' nothing is written.
            .Find("User_IndexID = " & GlobalVariables.User_Database_Settings(iUserIndex).iIndexID)
            If .EOF = False Then
                strLocation = "UCDACU: 0003"
                ' The enum decides which Intelligent Updater field gets the date; All writes both
                ' to the same value.
                Select Case iWhichDateToUpdate
                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.Contacts
                        .Fields("Intelligent_Updater_Contact_Last_Update").Value = d_Conversion_Date
                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.Calendar
                        .Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_Conversion_Date
                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.All
                        .Fields("Intelligent_Updater_Contact_Last_Update").Value = d_Conversion_Date
                        .Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_Conversion_Date
                End Select
                strLocation = "UCDACU: 0010"
                ' Update writes the changed fields of the found row back to User_Sync_Settings.
                .Update()
            End If
        End With

        Close_Records(rstUserIDs)
L0:
        Exit Sub
L1:
        PCRM_Status_Handling_Module("Error: " & strLocation & " on Update Conversion Date for User. Error: " & Err.Description)
        ' An error is logged with the last location code reached, then the method leaves through
        ' L0.
        Resume L0
    End Sub

    ''' <summary>
    ''' The digits of a phone number: spaces, dots, brackets, dashes, colons, plus signs and
    ''' slashes are removed.
    ''' </summary>
    Public Function Clean_Up_Phone_Number(ByVal Phone_Number As String) As String
        Dim strNumber_To_Clean As String = Check_For_Null_String(Phone_Number)
        ' Only separators are removed and letters are kept. For example, "(555) 123-4567" becomes
        ' "5551234567", and "+1/555.123" becomes "1555123".
        For Each strCharacter As String In New String() {" ", ".", "(", ")", "-", ":", "+", "/", "\"}
            strNumber_To_Clean = Replace(strNumber_To_Clean, strCharacter, "")
        Next
        Clean_Up_Phone_Number = strNumber_To_Clean
    End Function

    ''' <summary>
    ''' The number of items in an Outlook folder; 0 (and the user stopped) when it cannot be read.
    ''' </summary>
    Public Function Get_Folder_Count(ByRef MyRDOFolder As RDOFolder, ByVal iUserIndex As Integer) As Integer
        Try
            ' Any failure reading the count is logged and sets the user's stop flag, so the loops
            ' that check Stop_Processing_This_User end this user's sync. The 0 returned is not a
            ' real count.
            Return MyRDOFolder.Items.Count
        Catch ex As Exception
            PCRM_Status_Handling_Module("Failed to retrieve item count from folder: " & MyRDOFolder.Name & " for user: " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ". Aborting synchronization.")
            Set_Stop_Processing_This_User(True)
            Return 0
        End Try
    End Function
#End Region

End Module
