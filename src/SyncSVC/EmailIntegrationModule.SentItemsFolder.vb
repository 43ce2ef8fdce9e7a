Imports System.IO

Partial Module EmailIntegrationModule


    ''' <summary>
    ''' Processes the folder for the user at iUserIndex. RDOItemsFolder is passed ByRef but is only
    ''' read here. Results show up as histories in the contact database, as changes to the emails
    ''' themselves (subject, categories, deletion or move), as entries written through
    ''' Add_Email_Action_To_Log and as counters in User_Database_Settings(iUserIndex).Statistics.
    ''' </summary>
    Public Sub Integrate_Sent_Items_Folder(ByRef RDOItemsFolder As Redemption.RDOFolder,
                                           ByVal iUserIndex As Integer)

        ' Checked once before anything is counted, so a stop request made before the call leaves
        ' the statistics untouched. Inside the loop the same check runs only on every 50th index.
        If Stop_Processing_This_User() Then
            Exit Sub
        End If

        ' This adds the size of the whole folder, before the date filter.
        User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEmails += RDOItemsFolder.Items.Count

        Dim RDOEmailItem As Redemption.RDOMail

        Dim MessageClass As String
        Dim SentItemsEmailList As Redemption.RDOItems


        Dim FilteredOutlookItemList As Object
        Dim Processable_Item As Boolean

        Dim Need_To_Integrate_Sent_Item As Boolean

        Dim Number_Of_Sent_Emails As Integer

        Dim RDORecipientList As Redemption.RDORecipients

        Dim i As Integer

        Dim Sent_Items_Folder_Retrieve_Date As Date


        Dim SortFilterCriterion As String

        Dim MyACTRecipientList As ACT.Framework.Contacts.ContactList

        Dim MyLookup As Act.Framework.Lookups.ContactLookup
        Dim GeneralLookupEmailList As Guid()
        Dim iOuterCount As Integer
        Dim bolSetProcessableEmail As Boolean
        ' RealACTRecipientList collects the IDs of contacts approved for the current email, and
        ' iSizeOfACTRecipientList counts its filled slots, which sit at indexes 0 to count minus
        ' 1. Both are reset for every email.
        Dim iSizeOfACTRecipientList As Integer = 0
        Dim RealACTRecipientList As Guid()
        Dim iLookupCount As Integer
        Dim bolProcessRecipientLoopBool As Boolean

        ReDim RealACTRecipientList(0)

        Dim MatchedStatus As Boolean

        ' The cutoff is the user's integration start date moved by
        ' iEmailIntegrationSentItemsOffset hours. An offset of -2 admits items sent up to two
        ' hours before the start, and a positive offset moves the cutoff later.
        Sent_Items_Folder_Retrieve_Date = DateAdd(DateInterval.Hour, iEmailIntegrationSentItemsOffset, User_Database_Settings(iUserIndex).EmailIntegration.dEmailIntegrationStartDate)

        ' Builds the Restrict filter on SentOn. The format keeps only hours and minutes, so with a
        ' cutoff of 09:30:59 the filter reads 09:30 and an item sent at 09:30:45 still passes.
        SortFilterCriterion = "[SentOn] >= '" & Format(Sent_Items_Folder_Retrieve_Date, "yyyy-MM-dd HH:mm") & "'"

        ' Restrict returns a narrowed collection. The whole-folder count is still shown beside it
        ' in the status line, so the two numbers differ by the items sent before the cutoff.
        SentItemsEmailList = RDOItemsFolder.Items.Restrict(SortFilterCriterion)
        Number_Of_Sent_Emails = SentItemsEmailList.Count
        Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: Done Retrieving Items. Total Filtered Items: " & Number_Of_Sent_Emails & ", from Folder: " & RDOItemsFolder.Items.Count)

        ' The filtered count is the analyzed count, as for the Inbox.
        User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEMailsAnalyzed = User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEMailsAnalyzed + Number_Of_Sent_Emails

        ' From here, an error that no local Resume Next catches jumps to Error_Block. That ends
        ' the call, and the remaining lower-indexed items are not processed in this call.
        On Error GoTo Error_Block

        ' Walks the 1-based collection from the last index down to 1. An integrated item can be
        ' deleted or moved at the end of its pass, and going downward means the indexes still to
        ' be visited do not shift. With 3 items the order is 3, 2, 1; with none the body never
        ' runs.
        For i = Number_Of_Sent_Emails To 1 Step -1

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 000-1")
            End If

            Need_To_Integrate_Sent_Item = False


            ' Per-email state is cleared at the top of every pass, so contact IDs collected for
            ' the previous email cannot reach this email's history.
            ReDim GeneralLookupEmailList(0)
            iSizeOfACTRecipientList = 0

            ReDim RealACTRecipientList(0)
            iLookupCount = 0


            ' On every 50th index the code prints progress on the same status line, lets the UI
            ' process pending messages and rechecks the stop flag; with 120 items this happens at
            ' 100 and 50. Exit For leaves the loop, and the Sub then ends at
            ' Exit_Integrate_Sent_Items without touching the remaining items.
            If i Mod 50 = 0 Then
                Database_Access_Routines.PCRM_Status_Handling_Module_NO_CRLF(i & "...")
                Application.DoEvents()

                If Stop_Processing_This_User() Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Sync Aborted by User.")
                    Application.DoEvents()

                    Exit For

                End If

            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 000-21")
            End If

            ' Resume Next covers fetching the item. It stays in force through the two category
            ' filters below until the handler is restored, so a failure reading Categories there
            ' does not end the run.
            On Error Resume Next
            RDOEmailItem = SentItemsEmailList.Item(i)

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 000-22")
            End If

            ' An item that comes back as Nothing, or whose fetch raised an error, is skipped
            ' without a log entry.
            If IsNothing(RDOEmailItem) Then
                GoTo Next_Sent_Email
            End If

            If Err.Number <> 0 Then
                Err.Clear()
                On Error GoTo Error_Block

                GoTo Next_Sent_Email
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Retrieve: 000-3")
            End If


            ' When the user requires categories, an email with an empty Categories string is
            ' skipped silently, without a log entry.
            If User_Database_Settings(iUserIndex).EmailIntegration.bolDoNotIntegrateIfCategoriesEmpty Then
                If Len(RDOEmailItem.Categories) = 0 Then
                    GoTo Next_Sent_Email
                End If
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 000-23")
            End If

            ' The excluded value is matched as a case-sensitive substring of the whole Categories
            ' string. A value of "Per" would therefore also skip an email categorised "Personal".
            If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesExcludeFromIntegration Then
                If Len(RDOEmailItem.Categories) > 0 Then
                    Dim strExcludedCategories As String

                    strExcludedCategories = RDOEmailItem.Categories
                    strExcludedCategories = Database_Access_Routines.Check_For_Null_String(strExcludedCategories)

                    If strExcludedCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesExcludeFromIntegrationValue) <> -1 Then
                        GoTo Next_Sent_Email
                    End If
                End If
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Categories Check: 000-4")
            End If

            ' Normal error handling is restored before the remaining checks, so from here a
            ' failure ends the call unless a step sets its own Resume Next.
            On Error GoTo Error_Block


            Dim strUpperSubject As String
            ' The privacy string is matched anywhere in the subject, case-insensitively, because
            ' both sides are upper-cased. With "private" configured, "Re: PRIVATE lunch" is
            ' excluded. An empty privacy string turns the check off.
            If User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString.Length > 0 Then
                strUpperSubject = UCase(RDOEmailItem.Subject)

                If strUpperSubject.IndexOf(UCase(User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString)) <> -1 Then
                    ' The address and name are logged empty because the exclusion applies to the
                    ' whole email rather than to one recipient.
                    Add_Email_Action_To_Log(iUserIndex, "", Email_Action_Taken.Exclude_By_Private_Tag_On_Email_Subject, False, "", RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, RDOEmailItem.Subject, RDOEmailItem.EntryID, "")


                    ' Every exclusion below tags the email the same way when category tagging is
                    ' enabled. If the exclusion's category is not already in the string, it is put
                    ' first with a ", " separator, or set alone when the string was empty, so
                    ' "Client" becomes "Tag, Client". The Save runs under Resume Next, so a failed
                    ' save is ignored and the email is still skipped.
                    If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then
                        Dim strCategories As String

                        strCategories = RDOEmailItem.Categories
                        strCategories = Database_Access_Routines.Check_For_Null_String(strCategories)


                        If strCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory) = -1 Then
                            If Len(strCategories) > 0 Then
                                RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory & ", " & strCategories
                            Else
                                RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory
                            End If

                            On Error Resume Next
                            RDOEmailItem.Save()
                            Err.Clear()
                            On Error GoTo Error_Block
                        End If
                    End If
                    GoTo Next_Sent_Email
                End If

            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After no-Process Email: 000-26")
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 1a")
            End If

            ' Is_Sent_Items_Email_Excluded_By_General_Exclusion judges the whole email before any
            ' recipient is looked up. When it returns True, the email is logged and tagged with
            ' strExcludeGeneralExclusion, and the pass ends after this If without any contact
            ' lookup.
            If Is_Sent_Items_Email_Excluded_By_General_Exclusion(RDOEmailItem) Then

                Add_Email_Action_To_Log(iUserIndex, "", Email_Action_Taken.Excluded_By_General_Exclusion, False, "", RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, RDOEmailItem.Subject, RDOEmailItem.EntryID, "")

                If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then
                    Dim strCategories As String

                    strCategories = RDOEmailItem.Categories
                    strCategories = Database_Access_Routines.Check_For_Null_String(strCategories)


                    If strCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion) = -1 Then
                        If Len(strCategories) > 0 Then
                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion & ", " & strCategories
                        Else
                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion
                        End If

                        On Error Resume Next
                        RDOEmailItem.Save()
                        Err.Clear()
                        On Error GoTo Error_Block
                    End If
                End If

            Else

                ' Everything from here through the history creation runs only for emails the
                ' general exclusion let through.
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Exclusion Check: 000-27")
                End If
                Dim strEmailCategories As String

                ' Sensitivity 2 is tested again when the history is created. If the private-email
                ' setting is 2, such emails are logged, tagged with strExcludeUserPrivacyCategory
                ' and skipped here, before any lookup. Under any other setting they continue, and
                ' the setting is applied again when the history is written.
                If RDOEmailItem.Sensitivity = 2 Then
                    'Sensitivity
                    'E-mail -> Options(Properties) -> Sensitivity (Public, Private, Personal, etc.

                    If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails = 2 Then


                        Add_Email_Action_To_Log(iUserIndex, "", Email_Action_Taken.Exclude_By_Privacy_Setting_To_Not_Integrate, False, "", RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, RDOEmailItem.Subject, RDOEmailItem.EntryID, "")
                        If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

                            strEmailCategories = RDOEmailItem.Categories
                            strEmailCategories = Database_Access_Routines.Check_For_Null_String(strEmailCategories)


                            If strEmailCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory) = -1 Then
                                If Len(strEmailCategories) > 0 Then
                                    RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory & ", " & strEmailCategories
                                Else
                                    RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory
                                End If
                                On Error Resume Next
                                RDOEmailItem.Save()
                                Err.Clear()
                                On Error GoTo Error_Block
                            End If
                        End If

                        GoTo Next_Sent_Email

                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Privacy Integration Check: 000-28")
                End If


                ' The contact count is reset again just before recipients are read. ReDim Preserve
                ' at size 0 leaves the array with a single slot.
                iSizeOfACTRecipientList = 0
                ReDim Preserve RealACTRecipientList(iSizeOfACTRecipientList)


                On Error GoTo Error_Block

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 1c")
                End If

                RDORecipientList = RDOEmailItem.Recipients

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 1d: Recipients Count: " & RDORecipientList.Count)
                End If

                ' Each entry in Recipients is looked up on its own and gets its own log line. The
                ' line says Integrated if any lookup for that address returned contacts, and
                ' Match_Not_Found otherwise.
                For Each item1 As Redemption.RDORecipient In RDORecipientList

                    On Error Resume Next

                    Dim fContactFoundBool As Boolean
                    fContactFoundBool = False
                    Dim ParsedSMTPEntry As String

                    'Item1 is the Redemption RDO Recipient

                    'Get the SMTP address from each recipient
                    ParsedSMTPEntry = Get_SMTP_Address_From_Recipient(item1)

                    bolProcessRecipientLoopBool = False
                    Dim Parsed_Recipient_Name As String

                    ' The display name only feeds the log entry. Single quotes, double quotes (Chr
                    ' 34) and tabs (Chr 9) are removed, so a name written as 'Sales' is logged as
                    ' Sales.
                    Parsed_Recipient_Name = item1.Name

                    Parsed_Recipient_Name = Replace(Parsed_Recipient_Name, "'", "")
                    Parsed_Recipient_Name = Replace(Parsed_Recipient_Name, Chr(34), "")
                    Parsed_Recipient_Name = Replace(Parsed_Recipient_Name, Chr(9), "")

                    Dim l1 As Integer
                    ' Each email descriptor column from 1 to TotalEmailDescriptors is searched on
                    ' its own, so an address stored in several columns is found once per column.
                    ' Lookup_Email_General_Criteria is module-level state overwritten by every
                    ' lookup. The third argument to LookupContactsReplace is False when
                    ' iIntegreateUserOption is 1 and True for any other value.
                    For l1 = 1 To TotalEmailDescriptors
                        Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(ParsedSMTPEntry, l1)

                        On Error Resume Next
                        If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                            MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
                        Else
                            MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
                        End If

                        ' A failing lookup or GetContacts call only moves on to the next column:
                        ' the error is cleared and Error_Block restored first.
                        If Err.Number <> 0 Then
                            Err.Clear()
                            On Error GoTo Error_Block

                            Continue For
                        End If

                        On Error Resume Next
                        MyACTRecipientList = MyLookup.GetContacts(Nothing)
                        If Err.Number <> 0 Then
                            Err.Clear()
                            On Error GoTo Error_Block

                            Continue For
                        End If

                        On Error GoTo Error_Block

                        If IsNothing(MyACTRecipientList) Then
                            Continue For
                        End If

                        ' When a column finds nobody, the same address is tried once more with an
                        ' Equal comparison on LookupEmailCriteriaSecondaryContact. This fallback
                        ' repeats for every empty column and exists only on the recipient path,
                        ' not on the subject-line path.
                        If MyACTRecipientList.Count = 0 Then
                            Lookup_Email_General_Criteria = {
                                New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.AndOp, 0, 0, LookupEmailCriteriaSecondaryContact, Act.Framework.Lookups.OperatorEnum.Equal, ParsedSMTPEntry)
                                }

                            On Error Resume Next
                            If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                                MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
                            Else
                                MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
                            End If

                            If Err.Number <> 0 Then
                                Err.Clear()
                                On Error GoTo Error_Block

                                Continue For
                            End If

                            If IsNothing(MyLookup) Then
                                Continue For
                            End If

                            MyACTRecipientList = MyLookup.GetContacts(Nothing)
                            If Err.Number <> 0 Then
                                Err.Clear()
                                On Error GoTo Error_Block

                                Continue For
                            End If


                        End If

                        ' Still empty after the fallback means this column adds nothing for this
                        ' recipient.
                        If MyACTRecipientList.Count = 0 Then
                            Continue For
                        End If

                        ' The matched counter rises once per column that returned contacts. A
                        ' recipient found in two columns therefore adds 2, while its log line is
                        ' written only once.
                        User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEmailsMatched += 1


                        ' Set as soon as any contact comes back, independent of the exclusion
                        ' check below. A recipient whose contacts are all excluded is therefore
                        ' still logged as Integrated, even though no ID is collected for it.
                        bolProcessRecipientLoopBool = True
                        Dim x As Integer

                        ' Each returned contact that passes
                        ' Check_Email_Integration_Exclusions_For_This_Contact has its ID appended.
                        ' The count is raised first, the array grown, and the ID stored at count
                        ' minus 1, so the second approved contact lands at index 1. A contact
                        ' reached through two columns or two recipients is appended twice.
                        For x = 0 To MyACTRecipientList.Count - 1
                            Dim Contact1 As ACT.Framework.Contacts.Contact = Nothing

                            On Error Resume Next
                            Contact1 = MyACTRecipientList.Item(x)

                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: Contacts matching Sent Email Addresses:" & ParsedSMTPEntry & ", Count: " & MyACTRecipientList.Count)
                            End If

                            If Check_Email_Integration_Exclusions_For_This_Contact(Contact1, iUserIndex) Then
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Email For Contact Approved")
                                End If

                                iSizeOfACTRecipientList = iSizeOfACTRecipientList + 1
                                ReDim Preserve RealACTRecipientList(iSizeOfACTRecipientList)

                                RealACTRecipientList(iSizeOfACTRecipientList - 1) = MyACTRecipientList(x).ID
                            Else
                                ' A contact that fails its exclusion check tags the email with
                                ' strExcludeUserExclusionCategory, but the email is not skipped.
                                ' Other approved contacts still receive the history.
                                If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

                                    Dim strCategories1 As String

                                    strCategories1 = RDOEmailItem.Categories
                                    strCategories1 = Database_Access_Routines.Check_For_Null_String(strCategories1)


                                    If strCategories1.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserExclusionCategory) = -1 Then
                                        If Len(strCategories1) > 0 Then
                                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserExclusionCategory & ", " & strCategories1
                                        Else
                                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserExclusionCategory
                                        End If
                                        On Error Resume Next
                                        RDOEmailItem.Save()
                                        Err.Clear()
                                        On Error GoTo Error_Block
                                    End If
                                End If

                            End If

                        Next

                    Next

                    If bolProcessRecipientLoopBool Then
                        Add_Email_Action_To_Log(iUserIndex, ParsedSMTPEntry, Email_Action_Taken.Integrated, False, Parsed_Recipient_Name, RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, RDOEmailItem.Subject, RDOEmailItem.EntryID, "")
                    Else
                        Add_Email_Action_To_Log(iUserIndex, ParsedSMTPEntry, Email_Action_Taken.Match_Not_Found, False, Parsed_Recipient_Name, RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, RDOEmailItem.Subject, RDOEmailItem.EntryID, "")

                    End If
                Next

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Recipients Retrieval and Chack: 000-29")
                End If


                Dim ParsedSubjectString2 As String

                ' With iComboInboxMatchStrategy 1, addresses embedded in the subject are also
                ' looked up, and their contacts join the same ID list. If either delimiter is
                ' empty, a warning is logged and only the parse is skipped; recipient matches
                ' found above are kept.
                If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = 1 Then

                    ParsedSubjectString2 = ""

                    'Subject Line Matching (New as of X Version, allows Custom Subject Lines to contain EMail Addresses)
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin) = 0 Or Len(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchEnd) = 0 Then
                        Database_Access_Routines.PCRM_Status_Handling_Module("WARNING: Email Integration on Sent Items: Subject Line Email Address Delimiters are empty. Subject Line Parse not done.")
                        GoTo Move_On_After_Sent_Items_Subject_Line_Parse
                    End If

                    ParsedSubjectString2 = RDOEmailItem.Subject
                    Dim SubjectLineParsedEmailArray() As String = Nothing
                    Dim iSubjectLineArraySizeOfString As Integer

                    ' Parse_Subject_Line_For_Embedded_Codes fills SubjectLineParsedEmailArray and
                    ' returns its highest index. A return of -1 means nothing was found, and 2
                    ' means three entries at indexes 0 to 2.
                    iSubjectLineArraySizeOfString = String_Manipulation.Parse_Subject_Line_For_Embedded_Codes(iUserIndex, ParsedSubjectString2, SubjectLineParsedEmailArray)

                    Dim SubjectParsedEmailAddress As String


                    If iSubjectLineArraySizeOfString > -1 Then
                        Dim iParsedEmailIndex As Integer
                        For iParsedEmailIndex = 0 To iSubjectLineArraySizeOfString
                            SubjectParsedEmailAddress = SubjectLineParsedEmailArray(iParsedEmailIndex)
                            ' Empty entries are passed over. Non-empty ones are trimmed and
                            ' searched across every descriptor column like recipient addresses,
                            ' but with no secondary-contact fallback, no tagging of excluded
                            ' contacts and no per-address log line.
                            If SubjectParsedEmailAddress.Length > 0 Then
                                SubjectParsedEmailAddress = Trim(SubjectParsedEmailAddress)

                                Dim l1 As Integer
                                For l1 = 1 To TotalEmailDescriptors


                                    Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(SubjectParsedEmailAddress, l1)

                                    On Error Resume Next
                                    If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                                        MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
                                    Else
                                        MyLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
                                    End If

                                    If Err.Number <> 0 Then
                                        Err.Clear()
                                        On Error GoTo Error_Block

                                        Continue For
                                    End If

                                    On Error Resume Next
                                    MyACTRecipientList = MyLookup.GetContacts(Nothing)
                                    If Err.Number <> 0 Then
                                        Err.Clear()
                                        On Error GoTo Error_Block

                                        Continue For
                                    End If

                                    On Error GoTo Error_Block

                                    If IsNothing(MyACTRecipientList) Then
                                        Continue For
                                    End If

                                    If MyACTRecipientList.Count = 0 Then
                                        Continue For
                                    End If

                                    ' As on the recipient path, this counts once per column that
                                    ' returned contacts.
                                    User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEmailsMatched += 1

                                    bolProcessRecipientLoopBool = True
                                    Dim x As Integer

                                    For x = 0 To MyACTRecipientList.Count - 1
                                        Dim Contact1 As ACT.Framework.Contacts.Contact = Nothing

                                        On Error Resume Next


                                        Contact1 = MyACTRecipientList.Item(x)

                                        If Check_Email_Integration_Exclusions_For_This_Contact(Contact1, iUserIndex) Then
                                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Email For Contact Approved")
                                            End If

                                            Need_To_Integrate_Sent_Item = True
                                            iSizeOfACTRecipientList = iSizeOfACTRecipientList + 1
                                            ReDim Preserve RealACTRecipientList(iSizeOfACTRecipientList)

                                            RealACTRecipientList(iSizeOfACTRecipientList - 1) = MyACTRecipientList(x).ID
                                        End If

                                    Next


                                Next

                            End If


                        Next

                    End If

                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Parsing: 000-30")
                End If
' Reached either after the subject parse or straight from the delimiter check when a delimiter is
' empty.
Move_On_After_Sent_Items_Subject_Line_Parse:


                If Current_Database_Settings.bolDebugUsernameEmail Then
                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 4")
                End If

                '<<<Q-9>>>
                'Now if we had no matching accounts whatsoever, we should indicate this, and tag this e-mail as 
                'pink since we will leave the email WORKING STATUS if we don't match the email, so that it stays in the
                'filtering mix. That way, should we ever find the account, we will be able to link it.
                If iSizeOfACTRecipientList = 0 Then


                    ' The unmatched category is added once, following the same prepend rule, and
                    ' the email stays where it is with no further action.
                    If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                        Dim ExistingCategoriesString As String

                        ExistingCategoriesString = RDOEmailItem.Categories
                        ExistingCategoriesString = Database_Access_Routines.Check_For_Null_String(ExistingCategoriesString)

                        If ExistingCategoriesString.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) = -1 Then
                            If Len(ExistingCategoriesString) > 0 Then
                                RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory & ", " & ExistingCategoriesString
                            Else
                                RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
                            End If

                            On Error Resume Next
                            RDOEmailItem.Save()
                            Err.Clear()
                            On Error GoTo Error_Block

                        End If

                    End If
                Else

                    ' Loads the approved contacts by ID in one call. Every history written below
                    ' goes to this list.
                    MyACTRecipientList = ACTFM.Contacts.GetContactsByID(Nothing, RealACTRecipientList)
                    On Error GoTo Error_Block
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items:5")
                    End If


                    Dim guidEmailType As Guid
                    Dim String2 As String
                    Dim s2 As String
                    Dim bolCategoryUpdated5 As Boolean
                    Dim MyExclusionCategoryString As String


                    ' When Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts returns
                    ' True for these contacts and this email, no history is created. The email
                    ' only receives the subject tag and the match category, and
                    ' bolCategoryUpdated5 records any change so that one Save covers them all.
                    If Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts(MyACTRecipientList, RDOEmailItem, iUserIndex, False) Then
                        bolCategoryUpdated5 = False

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: Duplicate Email. Tagging it.")
                        End If

                        If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
                            If Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
                                ' The subject first passes through Remove_Email_Tag, then the tag
                                ' is placed before or after it. With tag "[Done]" and subject
                                ' "Hello", iTagBeforeOrAfter 0 gives "[Done] Hello" and any other
                                ' value gives "Hello [Done]". An empty tag leaves the subject
                                ' unchanged.
                                If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                                    RDOEmailItem.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & Remove_Email_Tag(iUserIndex, RDOEmailItem.Subject)
                                    bolCategoryUpdated5 = True
                                Else
                                    RDOEmailItem.Subject = Remove_Email_Tag(iUserIndex, RDOEmailItem.Subject) & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                                    bolCategoryUpdated5 = True
                                End If
                            End If
                        End If

                        If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                            Dim StringEmailMatch As String

                            StringEmailMatch = RDOEmailItem.Categories
                            StringEmailMatch = Database_Access_Routines.Check_For_Null_String(StringEmailMatch)

                            ' If unmatched tagging is enabled and the unmatched category is
                            ' present, Replace swaps it for the match category in place, so
                            ' "Unmatched, Client" becomes "Matched, Client". Replace changes every
                            ' occurrence of that substring. Otherwise the match category is
                            ' prepended unless it is already there.
                            If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then


                                If StringEmailMatch.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then

                                    StringEmailMatch = Replace(StringEmailMatch, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                    RDOEmailItem.Categories = StringEmailMatch

                                    bolCategoryUpdated5 = True


                                    If Err.Number <> 0 Then
                                        Err.Clear()
                                    End If

                                    On Error GoTo Error_Block


                                Else
                                    If StringEmailMatch.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                        If Len(StringEmailMatch) > 0 Then
                                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & StringEmailMatch
                                        Else
                                            RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                        End If
                                        bolCategoryUpdated5 = True


                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If

                                        On Error GoTo Error_Block
                                    End If
                                End If
                            Else
                                If StringEmailMatch.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                    If Len(StringEmailMatch) > 0 Then
                                        RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & StringEmailMatch
                                    Else
                                        RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                    End If
                                    bolCategoryUpdated5 = True


                                    If Err.Number <> 0 Then
                                        Err.Clear()
                                    End If

                                    On Error GoTo Error_Block
                                End If

                            End If
                        End If

                        ' A single Save covers every change made in this branch, and a failed save
                        ' is ignored.
                        If bolCategoryUpdated5 Then
                            On Error Resume Next
                            RDOEmailItem.Save()
                            Err.Clear()
                            On Error GoTo Error_Block
                        End If


                        ' The duplicate branch releases the COM item here and clears the variable.
                        ' Nothing later in this pass reads it, and the next pass fetches a fresh
                        ' item.
                        Release_Com_Object(RDOEmailItem)

                        'Release the Redemption object RDOEmailItem here…
                        RDOEmailItem = Nothing

                    Else

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Duplicate Check for contact: 6")
                        End If

                        Dim AttachmentProperties As ACT.Framework.SupplementalFiles.Attachment
                        Dim GeneratedHistoryItem As ACT.Framework.Histories.History = Nothing
                        Dim String3 As String
                        Dim EmailText As String = Nothing
                        Dim HistoryDescription As String
                        Dim EmailAddressString As String


                        ' The cleaned subject from Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line
                        ' serves three purposes. It becomes the history subject, the attachment
                        ' description and the subject written to the log.
                        HistoryDescription = Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(RDOEmailItem.Subject, iUserIndex)

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 7")
                        End If

                        ' Body text is taken only when extraction is enabled. Otherwise the
                        ' history text starts empty and holds only what the optional blocks below
                        ' prepend.
                        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExtractText Then
                            EmailText = RDOEmailItem.Body
                        Else
                            EmailText = ""
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Body Retrieval: 000-31")
                        End If

                        ' The attachment block is built first, and the detail header and cloud
                        ' line are each prepended after it. The finished text therefore reads:
                        ' cloud location, header, attachment list, body.
                        If Current_Database_Settings.bolEmailAttachmentsAtBeginningOfText Then
                            Dim Number_Of_Attachments As Integer
                            Dim EmailAttachmentListArray() As String
                            Dim EmailAttachmentsLookupArrayPosition As Integer

                            Dim AttachmentString As String
                            Dim ConcatenatedAttachmentsString As String

                            Number_Of_Attachments = 0
                            EmailAttachmentListArray = Nothing
                            Dim File_Name As String
                            Dim Total_Attachments As Integer

                            Total_Attachments = RDOEmailItem.Attachments.Count
                            For Number_Of_Attachments = 1 To Total_Attachments

                                ' Attachments are indexed from 1. When the exception list is on,
                                ' the extension is upper-cased and its dot dropped before
                                ' comparison, so "Logo.png" is tested as "PNG", and list entries
                                ' only match in that form. A file without an extension is tested
                                ' as an empty string.
                                File_Name = RDOEmailItem.Attachments.Item(Number_Of_Attachments).FileName

                                If Current_Database_Settings.bolEmailAttachmentsListException Then

                                    String2 = Path.GetExtension(File_Name)
                                    String2 = UCase(String2)
                                    String2 = Trim(String2)

                                    If Len(String2) > 0 Then
                                        String2 = Right(String2, Len(String2) - 1)
                                    End If

                                    Dim SearchExtensionIndex As Integer

                                    Dim l1 As Integer
                                    For l1 = 0 To UBound(Current_Database_Settings.strEmailAttachmentsExceptionFileExtension)
                                        If String2 = Current_Database_Settings.strEmailAttachmentsExceptionFileExtension(l1) Then
                                            GoTo Search_On_For_Next_Attachment
                                        End If
                                    Next

                                End If

                                ' The name array starts as Nothing and grows by one per kept
                                ' attachment. It stays Nothing when there are no attachments or
                                ' all are excepted, and then no block is added.
                                If IsNothing(EmailAttachmentListArray) Then
                                    ReDim EmailAttachmentListArray(0)
                                Else
                                    ReDim Preserve EmailAttachmentListArray(UBound(EmailAttachmentListArray) + 1)
                                End If

                                EmailAttachmentListArray(UBound(EmailAttachmentListArray)) = File_Name


Search_On_For_Next_Attachment:

                            Next

                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Attachment List Generation: 000-32")
                            End If

                            ConcatenatedAttachmentsString = ""

                            If EmailAttachmentListArray Is Nothing Then
                                'Nothing to do, nothing to attach.
                            Else

                                ' Names are sorted before being joined with CRLF, so b.txt and
                                ' a.pdf are listed as a.pdf then b.txt, between two dashed lines
                                ' under an "Attachments" heading.
                                Array.Sort(EmailAttachmentListArray)


                                For EmailAttachmentsLookupArrayPosition = 0 To UBound(EmailAttachmentListArray)
                                    If ConcatenatedAttachmentsString.Length = 0 Then
                                        ConcatenatedAttachmentsString = EmailAttachmentListArray(EmailAttachmentsLookupArrayPosition)
                                    Else
                                        ConcatenatedAttachmentsString = ConcatenatedAttachmentsString & vbCrLf & EmailAttachmentListArray(EmailAttachmentsLookupArrayPosition)
                                    End If
                                Next

                            End If

                            If ConcatenatedAttachmentsString.Length > 0 Then
                                EmailText = vbCrLf & "Attachments" & vbCrLf & "--------------------" & vbCrLf & ConcatenatedAttachmentsString & vbCrLf & "--------------------" & vbCrLf & EmailText
                            End If

                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Attachment Lists: 000-33")
                        End If

                        ' In the detail header, From is the sender's SMTP address from
                        ' Get_SMTP_Email_From_Address_From_Email. To is every recipient's SMTP
                        ' address joined with ", ". Both dates use the "F" full date-and-time
                        ' pattern and stay empty when the value is not a date.
                        If Current_Database_Settings.bolEmailBodyTextEmailDetailsHeader Then
                            Dim EmailSentDate As String
                            Dim EmailReceivedDate As String


                            'Email Detail Headers in Act! Notes
                            Dim FromString As String
                            Dim ToString As String
                            Dim SendDateString As String
                            Dim ReceiveDateString As String


                            FromString = ""
                            ToString = ""
                            SendDateString = ""
                            ReceiveDateString = ""


                            'From and To should be SMTP addresses


                            FromString = Get_SMTP_Email_From_Address_From_Email(RDOEmailItem)

                            Dim Recipient_String As String
                            For Each RDOAddress As Redemption.RDORecipient In RDOEmailItem.Recipients

                                Recipient_String = ""
                                Recipient_String = Get_SMTP_Address_From_Recipient(RDOAddress)

                                If ToString.Length = 0 Then
                                    ToString = Recipient_String
                                Else
                                    ToString = ToString & ", " & Recipient_String
                                End If

                            Next

                            If IsDate(RDOEmailItem.SentOn) Then
                                SendDateString = Format(RDOEmailItem.SentOn, "F")
                            End If

                            If IsDate(RDOEmailItem.ReceivedTime) Then
                                ReceiveDateString = Format(RDOEmailItem.ReceivedTime, "F")
                            End If


                            ' The header lines go in front of the attachment block and body built
                            ' so far.
                            EmailText = vbCrLf & "From: " & FromString & vbCrLf & "To: " & ToString & vbCrLf & "Sent Date: " & _
                                        SendDateString & vbCrLf & "Received Date: " & ReceiveDateString & _
                                        vbCrLf & EmailText


                        End If


                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Email Text Detail Header: 000-34")
                        End If

                        ' Strategy 0 builds a name in the working directory from the parts of Now
                        ' without zero padding. Month 1 day 12 and month 11 day 2 both give 112,
                        ' and the name is unique only to the second. The other strategy gets its
                        ' path from create_email_pathname_for_torvolio_attach_strategy.
                        If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then

                            '<<E-73>>
                            'Non-torvolio Attach Version generates a filename with the following criteria:
                            'Creator prefix will be the word "SentItemsEmail". This is for the following reasons:
                            'It becomes easier and more performant to detemine where the file came from when 
                            'troubleshooting.

                            ' Extension in this case is .msg. WE don't want to molest the original format, for recovery reasons* only

                            ' E-mail Integration does not use the email_attachments path so we should be exempt from this rule.

                            EmailAddressString = Working_Directory & "SentItemsEmail" & DatePart(DateInterval.Year, Now()) & DatePart(DateInterval.Month, Now()) & DatePart(DateInterval.Day, Now()) & DatePart(DateInterval.Hour, Now()) & DatePart(DateInterval.Minute, Now()) & DatePart(DateInterval.Second, Now()) & ".msg"

                        Else

                            'Here, torvolio creates the filename for us

                            EmailAddressString = create_email_pathname_for_torvolio_attach_strategy(iUserIndex, RDOEmailItem, True)
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 8, Email Filename: " & EmailAddressString)
                        End If

                        ' When attaching is enabled, the email is written as a .msg file to the
                        ' path chosen above. Strategy 0 passes that working-directory file to
                        ' CreateAttachment. The other strategy passes the path to
                        ' CreateShortcutAttachment. With attaching off, the history has no
                        ' attachment, although the path was still computed.
                        If User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToContact Then

                            RDOEmailItem.SaveAs(EmailAddressString, Redemption.rdoSaveAsType.olMSG)

                            If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then

                                ' Both attachment calls get the history subject wrapped in single
                                ' quotes as their description.
                                AttachmentProperties = ACTFM.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Email,
                                                                                              EmailAddressString, "'" & HistoryDescription & "'", False)
                            Else


                                If Current_Database_Settings.bolEmailIntegrationCloudEnabled Then

                                    Dim ParsedCloudAttachmentString As String

                                    ParsedCloudAttachmentString = ""

                                    ' For the cloud line, the strategy path plus its trailing
                                    ' backslash is replaced by the cloud root, backslashes become
                                    ' slashes and spaces become %20. With strategy path P and root
                                    ' R, "P\Sent Mail\a b.msg" becomes R followed by
                                    ' "Sent%20Mail/a%20b.msg". This happens only on the shortcut
                                    ' strategy with attaching enabled.
                                    ParsedCloudAttachmentString = Replace(EmailAddressString, Current_Database_Settings.strEmailIntegrationStrategyPath & "\", Current_Database_Settings.strEmailIntegrationCloudRootPath)
                                    ParsedCloudAttachmentString = Replace(ParsedCloudAttachmentString, "\", "/")
                                    ParsedCloudAttachmentString = Replace(ParsedCloudAttachmentString, " ", "%20")

                                    EmailText = "Email Cloud Storage Location: " & ParsedCloudAttachmentString & vbCrLf & vbCrLf & EmailText

                                End If

                                'Unlike the non-torvolio code. We reference the network file, not the local temp file.
                                AttachmentProperties = ACTFM.SupplementalFileManager.CreateShortcutAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Email,
                                                                                                  EmailAddressString, "'" & HistoryDescription & "'", False)

                            End If
                        Else
                            AttachmentProperties = Nothing
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 9")
                        End If


                        On Error GoTo Error_Block

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: Attaching Email to Contacts:" & MyACTRecipientList.Count)
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Company Search and Attach: 000-35")
                        End If

                        Dim Roundoff_Sent_On_Time As Date
                        Dim GeneratedEmailType As ACT.Framework.Histories.HistoryType

                        ' The sent time is passed through Round_Off_The_Date, and that one value
                        ' is used for both the start and end time arguments of CreateHistory.
                        Roundoff_Sent_On_Time = Round_Off_The_Date(RDOEmailItem.SentOn)

                        GeneratedEmailType = Nothing
                        ' The history type comes from the email's current categories. These may
                        ' already include the contact-exclusion tag added earlier in this same
                        ' pass.
                        GeneratedEmailType = Get_Email_History_Type_From_Email_Parameters(iUserIndex, RDOEmailItem.Categories, False)

                        ' For private emails, the user's private setting picks the call.
                        ' Public_History passes True as the fourth CreateHistory argument,
                        ' Private_No_AttachDetails_History passes False, and
                        ' Do_NOT_Integrate_History skips the email. These calls have no local
                        ' error trap, so a failure here ends the whole call through Error_Block.
                        If RDOEmailItem.Sensitivity = 2 Then
                            ' Email is Private in Untilted - Message (HTML) -> Options -> Sensitivity = Private
                            Select Case User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails
                                Case Folder_Email_Privacy_Settings.Public_History
                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 9-A1" & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString)
                                    End If

                                    GeneratedHistoryItem = ACTFM.Histories.CreateHistory(MyACTRecipientList, Nothing, GeneratedEmailType, True, Roundoff_Sent_On_Time, Roundoff_Sent_On_Time, HistoryDescription, EmailText,
                                                                                 AttachmentProperties, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)


                                Case Folder_Email_Privacy_Settings.Private_No_AttachDetails_History

                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 9-A2" & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString)
                                    End If

                                    GeneratedHistoryItem = ACTFM.Histories.CreateHistory(MyACTRecipientList, Nothing, GeneratedEmailType, False, Roundoff_Sent_On_Time, Roundoff_Sent_On_Time, HistoryDescription, EmailText,
                                                                                         AttachmentProperties, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

                                Case Folder_Email_Privacy_Settings.Do_NOT_Integrate_History
                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 9-A3" & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString)
                                    End If
                                    GoTo Next_Sent_Email
                            End Select

                        Else

                            ' For other emails, iPrivacyOfPublicEmails 0 passes False as the
                            ' fourth CreateHistory argument and any other value passes True. Each
                            ' call runs under Resume Next, so a failure is handled locally below
                            ' rather than ending the run.
                            If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then


                                Err.Clear()

                                On Error Resume Next
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 10-A1" & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString)
                                End If
                                GeneratedHistoryItem = ACTFM.Histories.CreateHistory(MyACTRecipientList, Nothing, GeneratedEmailType, False, Roundoff_Sent_On_Time, Roundoff_Sent_On_Time, HistoryDescription, EmailText,
                                                                         AttachmentProperties, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

                                ' On failure, the error is logged with the subject, time and file
                                ' path. The email is then skipped untagged, so it is considered
                                ' again on the next run.
                                If Err.Number <> 0 Then
                                    Dim ParsedContactNameString2 As String

                                    ParsedContactNameString2 = ""

                                    If MyACTRecipientList Is Nothing Then
                                        ParsedContactNameString2 = "MyACTRecipientList is nothing"
                                    Else
                                        ' Only the first contact is named in the log. Its company
                                        ' is used instead when FullName is Nothing.
                                        If MyACTRecipientList(0).FullName Is Nothing Then
                                            ParsedContactNameString2 = "Company: " & MyACTRecipientList(0).Company
                                        Else
                                            ParsedContactNameString2 = "FullName: " & MyACTRecipientList(0).FullName
                                        End If
                                    End If

                                    Database_Access_Routines.PCRM_Status_Handling_Module("Error on Integrate Sent Items Folder. Error at adding to Act! History Item 1-aa0: Err: " & Err.Description &
                                            ", Subject Line: " & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString & ", " & ParsedContactNameString2)

                                    ' Only strategy 0 files are deleted, since they sit in the
                                    ' working directory; a shortcut-strategy file stays on disk.
                                    If Current_Database_Settings.iEmailIntegrationStrategy = 0 AndAlso File.Exists(EmailAddressString) Then
                                        File.Delete(EmailAddressString)
                                    End If

                                    Err.Clear()
                                    On Error GoTo Error_Block

                                    GoTo Next_Sent_Email

                                End If

                                On Error GoTo Error_Block

                            Else

                                Err.Clear()
                                On Error Resume Next

                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 11-A1" & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString)
                                End If
                                GeneratedHistoryItem = ACTFM.Histories.CreateHistory(MyACTRecipientList, Nothing, GeneratedEmailType, True, Roundoff_Sent_On_Time, Roundoff_Sent_On_Time, HistoryDescription, EmailText,
                                                                         AttachmentProperties, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

                                If Err.Number <> 0 Then
                                    Dim ParsedContactNameString2 As String

                                    ParsedContactNameString2 = ""

                                    If MyACTRecipientList Is Nothing Then
                                        ParsedContactNameString2 = "MyACTRecipientList is nothing"
                                    Else
                                        If MyACTRecipientList(0).FullName Is Nothing Then
                                            ParsedContactNameString2 = "Company: " & MyACTRecipientList(0).Company
                                        Else
                                            ParsedContactNameString2 = "FullName: " & MyACTRecipientList(0).FullName
                                        End If

                                    End If

                                    Database_Access_Routines.PCRM_Status_Handling_Module("Error on Integrate Sent Items Folder. Error at adding to Act! History Item 2: Err: " & Err.Description &
                                            ", Subject Line: " & HistoryDescription & vbCrLf & ", Sent on: " & Roundoff_Sent_On_Time.ToString & ", File Path: " & EmailAddressString & ", " & ParsedContactNameString2)
                                    If Current_Database_Settings.iEmailIntegrationStrategy = 0 AndAlso File.Exists(EmailAddressString) Then
                                        File.Delete(EmailAddressString)
                                    End If
                                    Err.Clear()

                                    On Error GoTo Error_Block
                                    GoTo Next_Sent_Email
                                End If
                                On Error GoTo Error_Block
                            End If


                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Attaching to Act!: 000-36")
                        End If

                        ' Update saves the history created above. It is reached only after a
                        ' CreateHistory call that did not jump to the skip label.
                        GeneratedHistoryItem.Update()


                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Act! Update: 000-37")
                        End If

                        ' Only here is the email as a whole logged as Integrated, using the
                        ' cleaned subject rather than the raw one.
                        Add_Email_Action_To_Log(iUserIndex, "", Email_Action_Taken.Integrated, False, "", RDOEmailItem.ReceivedTime, RDOEmailItem.SentOn, HistoryDescription, RDOEmailItem.EntryID, "")

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 12")
                        End If

                        'Here we remove the file if it exists
                        If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then
                            If File.Exists(EmailAddressString) Then
                                File.Delete(EmailAddressString)
                            End If
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: 13")
                        End If

                        ' Same tag rule as in the duplicate branch, but the change is saved
                        ' immediately, and a failed save is ignored.
                        If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
                            If User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length > 0 Then
                                If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then

                                    RDOEmailItem.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & Remove_Email_Tag(iUserIndex, RDOEmailItem.Subject)
                                Else
                                    RDOEmailItem.Subject = Remove_Email_Tag(iUserIndex, RDOEmailItem.Subject) & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                                End If

                                On Error Resume Next
                                RDOEmailItem.Save()
                                Err.Clear()
                                On Error GoTo Error_Block

                            End If

                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Subject Line update: 000-38")
                        End If

                        ' Same unmatched-to-match swap as in the duplicate branch, except that
                        ' here the unmatched category is replaced whenever present, whatever
                        ' bolUnmatchedCategoriesEnabled is set to. Each change is saved at once.
                        If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                            Dim ExistingEmailUnknownCategories As String

                            ExistingEmailUnknownCategories = RDOEmailItem.Categories
                            ExistingEmailUnknownCategories = Database_Access_Routines.Check_For_Null_String(ExistingEmailUnknownCategories)

                            If ExistingEmailUnknownCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then

                                ExistingEmailUnknownCategories = Replace(ExistingEmailUnknownCategories, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                RDOEmailItem.Categories = ExistingEmailUnknownCategories

                                On Error Resume Next
                                RDOEmailItem.Save()
                                Err.Clear()
                                On Error GoTo Error_Block

                            Else
                                If ExistingEmailUnknownCategories.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                    If Len(ExistingEmailUnknownCategories) > 0 Then
                                        RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & ExistingEmailUnknownCategories
                                    Else
                                        RDOEmailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                    End If

                                    On Error Resume Next
                                    RDOEmailItem.Save()
                                    Err.Clear()
                                    On Error GoTo Error_Block

                                End If
                            End If

                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: After Categories Update: 000-39")
                        End If


                        'Put code here to deal with mail item after the email is integrated
                        Select Case User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsActionsAfterIntegration
                            Case Email_Location_After_Integration.No_Action

                            Case Email_Location_After_Integration.Delete_Email
                                RDOEmailItem.Delete()


                            Case Email_Location_After_Integration.Move_Email_To_New_Folder
                                Dim i1 As Integer

                                RDOEmailItem.Move(RDODestinationSentItemsFolder)

                        End Select


                    End If
                End If


            End If

' Every skipped and every finished email arrives here, and only a debug marker is written before
' the loop goes to the next lower index.
Next_Sent_Email:
            If Current_Database_Settings.bolDebugUsernameEmail Then
                Database_Access_Routines.PCRM_Status_Handling_Module("Integrate Sent Items: Next Email: 000-40")
            End If

        Next

Exit_Integrate_Sent_Items:
        Exit Sub

' Any error not handled locally lands here. Resume clears it and exits at the label above, so the
' caller sees no error and nothing is logged for it.
Error_Block:
        Resume Exit_Integrate_Sent_Items

    End Sub

End Module
