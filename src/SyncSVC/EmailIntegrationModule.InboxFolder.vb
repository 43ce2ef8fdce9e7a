' Integrates one user's mail folder into ACT. It takes each message sent after the user's start
' date, or a single test message, and applies exclusion rules. It then gathers the addresses to
' match: the sender and recipients, codes embedded in the subject, parsed body fields, or the
' addresses found in a bounce. It looks those addresses up against the contact email columns,
' writes match categories back to the message, and creates a history with the message attached or
' linked. For the body-parsing strategy it may also create the contact, notes, an activity and an
' opportunity. The work is driven by GlobalVariables.User_Database_Settings(iUserIndex), whose
' Parsing_Fields results are filled by Scan_Fields_To_Array_From_Text and read by later steps, so
' parsing must run before lookups, histories and opportunities. The message is deleted or moved
' only after its history and log entry exist, and the round-robin position is written to the
' database once, after the loop.
Imports Act.Framework
Imports Act.Shared
Imports ADODB
Imports Redemption
Imports System.IO

Partial Module EmailIntegrationModule

    ''' <summary>
    ''' Walks the folder's messages from the last one to the first and integrates each into ACT.
    ''' RDOInbox_Folder is only read here and is never reassigned, despite ByRef. A message either
    ''' jumps to Clean_RDO_and_Skip_Email after an exclusion or a failed match, or runs the full
    ''' history path. An error routed to Error_Integrate_Inbox_Folder ends the whole call, not just
    ''' the current message.
    ''' </summary>
    Private Sub Integrate_Inbox_Folder(ByRef RDOInbox_Folder As Redemption.RDOFolder, ByVal iUserIndex As Integer)
        Dim lngInnerLoop As Integer
        Dim RDO_Inbox_Email As Redemption.RDOMail
        ' Stays Nothing in parse-test mode, where no Restrict runs; every later use of it sits
        ' behind a bolParseTestEmail check, so test mode never touches it.
        Dim RDOInboxFilteredEmails As RDOItems = Nothing

        ' This statistic adds the full folder size before filtering. The analyzed count
        ' below uses the filtered count instead.
        GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmails += RDOInbox_Folder.Items.Count
        ' Numbered status messages like this one are written only when bolDebugUsernameEmail is
        ' set. They trace how far a message got through the steps and do not change what the code
        ' does.
        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 01")
        End If

        ' Start of the SentOn window: dEmailIntegrationStartDate moved forward by
        ' iEmailIntegrationInboxOffset hours. With a start time of 08:30 and an offset of 1, only
        ' messages sent after 09:30 that day pass the filter built below.
        Dim dEmailIntegrationStartDatePlusOneHour As Date = DateAndTime.DateAdd(DateInterval.Hour, iEmailIntegrationInboxOffset, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.dEmailIntegrationStartDate)

        If Not bolParseTestEmail Then
            ' Builds the Restrict filter at minute precision. The yyyy-MM-dd HH:mm format drops
            ' seconds, so a start of 09:30:45 filters on 09:30. HH is the 24-hour clock, so an
            ' afternoon start is not read as a morning one.
            Dim strRDOFilter As String = "[SentOn] > '" & Format(dEmailIntegrationStartDatePlusOneHour, "yyyy-MM-dd HH:mm") & "'"
            ' Restrict returns a separate filtered collection; the loop indexes into this
            ' collection, not into RDOInbox_Folder.Items, so messages outside the window are never
            ' visited.
            RDOInboxFilteredEmails = RDOInbox_Folder.Items.Restrict(strRDOFilter)
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 02")
        End If

        Dim strFromEMailAddress As String = ""
        Dim strUserFromAddress As String = ""
        Dim lngMatchedNumber As Integer = 0
        Dim lngTotalItems As Integer
        ' Counts messages visited in this call; it drives only the progress output and the stop
        ' check every tenth message.
        Dim lngEmailCounter As Integer = 0
        Dim oContactList As Contacts.ContactList = Nothing
        ' Set when any new contact in this call was assigned by round robin. It is not reset per
        ' message, so the advanced round-robin position is written to the database once, after the
        ' loop.
        Dim bolUsedRoundRobin As Boolean = False
        ' Records that the subject line supplied at least one lookup address; the combination
        ' strategy uses it to choose which match categories to write.
        Dim bolContactFoundByAdHocParse As Boolean = False
        Dim bolContactFound As Boolean = False
        Dim bolBouncedEmailFound As Boolean = False
        Dim bolSetForAdHoc As Boolean = False
        Dim bolUpdatedContact As Boolean = False
        Dim bolNewActivity As Boolean = False
        Dim bolNewOpportunity As Boolean = False
        Dim aszContactIDs() As Guid
        Dim lngPrimaryLoop As Integer

        ' In test mode exactly one pass of the loop runs, on the message named by
        ' strParseTestEmailEntryID.
        If Not bolParseTestEmail Then
            lngTotalItems = RDOInboxFilteredEmails.Count
        Else
            lngTotalItems = 1
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 03")
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Inbox Email Integration: Analyzing Folder " & RDOInbox_Folder.Name & "Total Items: " & RDOInbox_Folder.Items.Count & ", Only Selected: " & lngTotalItems & " Emails in the Inbox...")
        End If

        ' Counts the filtered messages as analyzed, unlike the unfiltered total added above; in
        ' test mode this adds 1.
        GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsAnalyzed = GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsAnalyzed + lngTotalItems

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 04")
        End If

        ' Walks the filtered collection from its last item down to item 1. If deleting or moving
        ' the current message near the end of the body shifts the positions after it, the messages
        ' still to be visited sit before it and keep their positions.
        For lngPrimaryLoop = lngTotalItems To 1 Step -1
            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Integrate Inbox Folder. 1")
            End If

            ' Per-message flags are cleared at the top of each pass so nothing carries over from
            ' the previous message.
            bolContactFoundByAdHocParse = False
            bolContactFound = False
            bolBouncedEmailFound = False
            bolSetForAdHoc = False
            bolUpdatedContact = False
            bolNewActivity = False
            bolNewOpportunity = False

            ' Counts from 1 upward even though the loop index counts down, so progress numbers
            ' read naturally.
            lngEmailCounter = lngEmailCounter + 1

            ReDim aszContactIDs(0)

            lngMatchedNumber = 0

            ' Every tenth message writes a progress count and lets the message pump run, so the
            ' status display and a stop request get processed. It then checks whether the user
            ' asked to stop. With 25 messages, progress shows at 10 and 20.
            If lngEmailCounter Mod 10 = 0 Then
                PCRM_Status_Handling_Module_NO_CRLF(lngEmailCounter & "...")
                Application.DoEvents()
                If Stop_Processing_This_User() = True Then
                    PCRM_Status_Handling_Module("Sync Aborted by User.")
                    Application.DoEvents()
                    ' Leaves at once. The previous message has already been released. The
                    ' round-robin save after the loop does not run, so any round-robin advance
                    ' made in this call is not stored.
                    Exit Sub
                End If
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Integrate Inbox Folder. 2")
            End If

            ' From here errors are trapped and execution continues with the next statement. The
            ' mode holds until the next On Error statement, which may be many steps later, so many
            ' calls below run with failures seen only through Err.Number.
            On Error Resume Next
            RDO_Inbox_Email = Nothing

            If Not bolParseTestEmail Then
                ' RDOItems positions start at 1, which matches the loop running from lngTotalItems
                ' down to 1.
                RDO_Inbox_Email = RDOInboxFilteredEmails.Item(lngPrimaryLoop)
            Else
                ' Test mode opens one message by entry ID from the user's configured inbox store
                ' instead of using the filtered list.
                RDO_Inbox_Email = RDOSession.GetMessageFromID(strParseTestEmailEntryID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID)
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Integrate Inbox Folder. 2a")
            End If

            If bolParseTestEmail Then
                If RDO_Inbox_Email Is Nothing Then
                    PCRM_Status_Handling_Module("Email Parse Test. Email Not retrieved. Value nothing.")
                Else
                    PCRM_Status_Handling_Module("Email Parse Test. Email Successfully Retrieved.")
                End If
            End If

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Integrate Inbox Folder. 2b")
            End If

            ' A failed retrieval skips the whole body for this message and goes straight to
            ' Clean_RDO_and_Skip_Email; in test mode the error text is reported first.
            If Err.Number <> 0 Then
                If bolParseTestEmail Then
                    PCRM_Status_Handling_Module("Failed to retrieve Email from Folder. Error: " & Err.Description)
                End If
                Err.Clear()
            Else
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 2c")
                End If

                'This has been made a separate IF due to a No Such Property error message
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolDoNotIntegrateIfCategoriesEmpty = True Then
                    ' With bolDoNotIntegrateIfCategoriesEmpty set, only messages that already
                    ' carry some category are integrated; an uncategorized one is skipped with no
                    ' log entry.
                    If Len(RDO_Inbox_Email.Categories) = 0 Then
                        If bolParseTestEmail Then
                            PCRM_Status_Handling_Module("Email Parse Test. Categories set to ignore if empty. Skipping parsing.")
                        End If
                        GoTo Clean_RDO_and_Skip_Email
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 2d")
                End If

                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesExcludeFromIntegration = True Then
                    ' Exclusion by category is only tested when the message has categories; an
                    ' empty string can never contain the configured value.
                    If Len(RDO_Inbox_Email.Categories) > 0 Then
                        Dim strREMOVED_Categories As String = RDO_Inbox_Email.Categories
                        strREMOVED_Categories = Check_For_Null_String(strREMOVED_Categories)
                        ' Case-sensitive substring test over the whole categories string, so a
                        ' configured value that is part of a longer category name also excludes
                        ' the message.
                        If strREMOVED_Categories.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesExcludeFromIntegrationValue) <> -1 Then
                            If bolParseTestEmail Then
                                PCRM_Status_Handling_Module("Email Parse Test. Email Excluded from Integration from Categories Value. Skipping parsing.")
                            End If
                            GoTo Clean_RDO_and_Skip_Email
                        End If
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 3")
                End If
                ' Captured before any category or subject change and used by
                ' Update_Non_Matched_Emails_Record_To_Matched on the matched and new-contact
                ' paths.
                Dim strEmailEntryID As String = RDO_Inbox_Email.EntryID

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 3a")
                End If
                ' A message hit by the general exclusion rules is logged as
                ' Excluded_By_General_Exclusion. When exception categories are on, it is also
                ' tagged so the user can see why it was left out.
                If Is_Inbox_Email_Excluded_By_General_Exclusion(RDO_Inbox_Email) = True Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 3c")
                    End If
                    ' The log entry records sender, times, subject and entry ID; the empty last
                    ' argument is passed the same way in every log call in this method.
                    Add_Email_Action_To_Log(iUserIndex, Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email), Email_Action_Taken.Excluded_By_General_Exclusion, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 3d")
                    End If
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then
                        Dim strUserCategories As String = RDO_Inbox_Email.Categories
                        strUserCategories = Check_For_Null_String(strUserCategories)
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 3e")
                        End If
                        ' Not applies to the whole comparison, so this branch runs only when the
                        ' exception category is absent. A message excluded again on a later run is
                        ' therefore not tagged twice.
                        If Not strUserCategories.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion) <> -1 Then
                            If Len(strUserCategories) > 0 Then
                                ' Prepends the category. With exception category X and existing
                                ' categories Red, the result is X, Red; with no categories it is
                                ' just X.
                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion & ", " & strUserCategories
                            Else
                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion
                            End If
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 3f")
                            End If
                            RDO_Inbox_Email.Save()
                        End If
                    End If
                    ' Released and set to Nothing before the jump, so the shared cleanup at
                    ' Clean_RDO_and_Skip_Email finds Nothing and does not release it a second
                    ' time. The same pattern recurs before later skips.
                    If RDO_Inbox_Email IsNot Nothing Then
                        Release_Com_Object(RDO_Inbox_Email)
                    End If
                    RDO_Inbox_Email = Nothing
                    If bolParseTestEmail Then
                        PCRM_Status_Handling_Module("Email Parse Test. Email Excluded by General Exclusion. Skipping parsing.")
                    End If
                    GoTo Clean_RDO_and_Skip_Email
                End If

                'Scan for the privacy tag, if found, then stop here
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 4")
                End If

                ' A privacy string of length zero turns the subject privacy check off entirely.
                If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString) > 0 Then
                    Dim strEmailSubjectLine As String = UCase(RDO_Inbox_Email.Subject)
                    ' Both sides are upper-cased, so the tag matches in any letter case anywhere
                    ' in the subject. With privacy string private, a subject of Re: PRIVATE notes
                    ' is excluded.
                    Dim iPrivateTagLocation As Integer = strEmailSubjectLine.IndexOf(UCase(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString))
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 5")
                    End If
                    If iPrivateTagLocation <> -1 Then

                        ' Logged as Exclude_By_Private_Tag_On_Email_Subject before any category
                        ' change, so the log entry exists even if tagging fails.
                        Add_Email_Action_To_Log(iUserIndex, Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email), Email_Action_Taken.Exclude_By_Private_Tag_On_Email_Subject, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 5a")
                        End If
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

                            Dim strUserCategories As String = RDO_Inbox_Email.Categories
                            strUserCategories = Check_For_Null_String(strUserCategories)
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 5b")
                            End If

                            ' Same test-then-prepend rule as the general exclusion, using
                            ' strExcludeUserKeywordCategory, so the tag is added at most once.
                            If Not strUserCategories.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory) <> -1 Then
                                If Len(strUserCategories) > 0 Then
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory & ", " & strUserCategories
                                Else
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory
                                End If
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 5c")
                                End If
                                RDO_Inbox_Email.Save()
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 5d")
                                End If
                            End If
                        End If
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 5e")
                        End If
                        If RDO_Inbox_Email IsNot Nothing Then
                            Release_Com_Object(RDO_Inbox_Email)
                        End If
                        RDO_Inbox_Email = Nothing
                        If bolParseTestEmail Then
                            PCRM_Status_Handling_Module("Email Parse Test. Email Excluded due to privacy setting. Skipping parsing.")
                        End If
                        GoTo Clean_RDO_and_Skip_Email
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 6")
                End If

                ' Messages with private sensitivity are dropped here only when
                ' iPrivacyOfPrivateEmails is 2. For other values they go on, and the same setting
                ' later chooses the Boolean passed to CreateHistory.
                If RDO_Inbox_Email.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olPrivate Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 6a")
                    End If
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails = 2 Then
                        ' Logged as Exclude_By_Privacy_Setting_To_Not_Integrate, then tagged with
                        ' strExcludeUserPrivacyCategory by the same test-then-prepend rule.
                        Add_Email_Action_To_Log(iUserIndex, Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email), Email_Action_Taken.Exclude_By_Privacy_Setting_To_Not_Integrate, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b")
                        End If
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

                            Dim strUserCategories As String = RDO_Inbox_Email.Categories
                            strUserCategories = Check_For_Null_String(strUserCategories)
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 6c")
                            End If
                            If Not strUserCategories.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory) <> -1 Then
                                If Len(strUserCategories) > 0 Then
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory & ", " & strUserCategories
                                Else
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory
                                End If
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 6d")
                                End If
                                RDO_Inbox_Email.Save()
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 6e")
                                End If
                            End If
                        End If
                        If RDO_Inbox_Email IsNot Nothing Then
                            Release_Com_Object(RDO_Inbox_Email)
                        End If
                        RDO_Inbox_Email = Nothing
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 6f")
                        End If
                        If bolParseTestEmail Then
                            PCRM_Status_Handling_Module("Email Parse Test. Email Excluded due to Privacy Setting 2. Skipping parsing.")
                        End If
                        GoTo Clean_RDO_and_Skip_Email
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 6g")
                End If

                ' Per-message list of addresses to look up. iEmailToIntegrationUBound holds how
                ' many entries are in use, not the array's upper bound: entries sit at indices 0
                ' to count minus 1, and the lookup loop below is bounded by that count.
                Dim aszEmailArray() As String = Nothing
                Dim iEmailToIntegrationUBound As Integer = 0
                ' Set when the message is treated as a bounce. It suppresses normal address
                ' gathering and later enables the bounce-field update on the matched contacts.
                Dim bolBouncedEmailComboParseStopped As Boolean = False

                ' The subject-line parsing strategy first checks that the message qualifies, then
                ' parses fields out of the body. Messages that fail the check are skipped with no
                ' log entry.
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing Then
                    'We need to determine how to get the to, from or subject line, as well as parsing
                    Dim strAdHocParseMatchString As String = ""
                    Dim strAdHocSourceStringFromEmail As String = ""

                    If bolParseTestEmail Then
                        PCRM_Status_Handling_Module("Email Parse Test. Scanning for Email Identifier. Skipping parsing.")
                    End If
                    ' Upper-cased and trimmed so the comparison is case-insensitive against a
                    ' source that is upper-cased as well.
                    strAdHocParseMatchString = Trim(UCase(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailParsingSubjectLine))

                    If bolParseTestEmail Then
                        PCRM_Status_Handling_Module("Parse Match String: '" & strAdHocParseMatchString & "'")
                    End If

                    ' Chooses which part of the message is compared: 0 the subject with the
                    ' integrated tag removed, 1 the sender's SMTP address, 2 the To line. Any
                    ' other value leaves the source empty.
                    Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iEmail_Parse_Identification_Field
                        Case 0
                            ' Removing the tag first means a message already tagged by an earlier
                            ' run still compares on its plain subject.
                            strAdHocSourceStringFromEmail = UCase(Remove_Email_Tag(iUserIndex, RDO_Inbox_Email.Subject))
                            strAdHocSourceStringFromEmail = Trim(strAdHocSourceStringFromEmail)
                        Case 1
                            ' Uses the resolved SMTP sender, not the display name.
                            strAdHocSourceStringFromEmail = UCase(Trim(Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email)))
                        Case 2
                            ' The To line is compared as one string, so with several recipients an
                            ' equal match only succeeds on the exact combined text.
                            strAdHocSourceStringFromEmail = UCase(Trim(RDO_Inbox_Email.To))
                    End Select

                    If bolParseTestEmail Then
                        PCRM_Status_Handling_Module("Resulting Email String from Email: '" & strAdHocSourceStringFromEmail & "'")
                    End If

                    ' 0 requires equality, 1 requires the match string somewhere in the source, 2
                    ' requires the source to start with it; any other value lets every message
                    ' through.
                    Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iEmailParseMatchingStrategy
                        Case 0
                            If bolParseTestEmail Then
                                PCRM_Status_Handling_Module("EQUAL Match Comparison: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "'")
                            End If
                            ' Equal match: with match string NEW LEAD, a subject of New Lead
                            ' passes and a subject of New Lead 42 is skipped.
                            If strAdHocSourceStringFromEmail <> strAdHocParseMatchString Then
                                If bolParseTestEmail Then
                                    PCRM_Status_Handling_Module("Strings are not equal.: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "', Going to the next email.")
                                End If
                                GoTo Clean_RDO_and_Skip_Email
                            End If
                        Case 1
                            If bolParseTestEmail Then
                                PCRM_Status_Handling_Module("IN Match Comparison: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "'")
                            End If
                            ' Contains match. An empty match string is found at position 0, so
                            ' every message passes when nothing is configured.
                            If Not strAdHocSourceStringFromEmail.IndexOf(strAdHocParseMatchString) <> -1 Then
                                If bolParseTestEmail Then
                                    PCRM_Status_Handling_Module("In Match Returned False.: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "', Going to the next email.")
                                End If
                                GoTo Clean_RDO_and_Skip_Email
                            End If
                        Case 2
                            If bolParseTestEmail Then
                                PCRM_Status_Handling_Module("START Match Comparison: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "'")
                            End If
                            ' Starts-with match on the first Length characters of the source. With
                            ' match string NEW LEAD, the subject New Lead: web form passes. A
                            ' source shorter than the match string never passes, and an empty
                            ' match string lets every message through.
                            If strAdHocParseMatchString <> Left(strAdHocSourceStringFromEmail, strAdHocParseMatchString.Length) Then
                                If bolParseTestEmail Then
                                    PCRM_Status_Handling_Module("START Match Returned False.: Match String: '" & strAdHocParseMatchString & "', Email String from Email: '" & strAdHocSourceStringFromEmail & "', Going to the next email.")
                                End If
                                GoTo Clean_RDO_and_Skip_Email
                            End If
                    End Select

                    ' Fills the strResult of each CONTACT field, then each OPPORTUNITY field, from
                    ' the body. Those results live in the user's settings and are read later for
                    ' lookup values, the name check, contact creation, notes and opportunity
                    ' fields, so this must run before all of them.
                    Scan_Fields_To_Array_From_Text(RDO_Inbox_Email.Body, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields, "CONTACT")
                    Scan_Fields_To_Array_From_Text(RDO_Inbox_Email.Body, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form, "OPPORTUNITY")
                End If

                'Now we need to scan for a Not Delivered Email if the User so desires
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b1")
                End If
                ' Bounce scanning runs for every strategy when enabled, after the parsing gate
                ' above, so a parsing-strategy message must first pass that gate.
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolBouncedDetectiveScanEnabled Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b2")
                    End If
                    ' Bounces are recognized from the subject alone; the body is only read once
                    ' the subject qualifies.
                    If Is_This_Email_A_Bounced_Email(RDO_Inbox_Email.Subject) = True Then
                        Dim strBouncedEmailBody As String
                        ' Falls back to HTMLBody when the plain body is Nothing, so addresses can
                        ' still be found in HTML-only bounce reports.
                        If RDO_Inbox_Email.Body Is Nothing Then
                            strBouncedEmailBody = RDO_Inbox_Email.HTMLBody
                        Else
                            strBouncedEmailBody = RDO_Inbox_Email.Body
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b3")
                        End If
                        ' Receives aszEmailArray and iEmailToIntegrationUBound; whatever it leaves
                        ' in them is what the lookup loop visits, since normal gathering is
                        ' bypassed for bounces.
                        Scan_Bounced_Emails_For_Addresses_In_Text(strBouncedEmailBody, aszEmailArray, iEmailToIntegrationUBound)
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b4")
                        End If
                        ' Logged as Bounced_Email_Found under the sender of the bounce report, and
                        ' counted in iNumberOfInboxBouncedEmails.
                        Add_Email_Action_To_Log(iUserIndex, Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email), Email_Action_Taken.Bounced_Email_Found, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                        bolBouncedEmailComboParseStopped = True
                        GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxBouncedEmails += 1

                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 7")
                End If
                'If we found a bounced email, don't process this stuff.
                If bolBouncedEmailComboParseStopped = False Then
                    'NOTE; If the User is using the Field Parse ONLY for this Inbox, then do NOT gather up Audit Tracking emails. The Field Parse bit handles itself.
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy <> ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing Then

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 7a")
                        End If

                        ' Outside the parsing strategy the sender is always the first address to
                        ' look up; errors while resolving it are passed over.
                        On Error Resume Next
                        strFromEMailAddress = Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email)
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 7b")
                        End If
                        ' No sender address means nothing to match: the message goes to cleanup
                        ' with no log entry.
                        If Len(strFromEMailAddress) = 0 Then
                            GoTo Clean_RDO_and_Skip_Email
                        End If

                        ' Resets the list to exactly the sender with a count of 1, discarding
                        ' anything from the previous message.
                        iEmailToIntegrationUBound = 1
                        ReDim aszEmailArray(0)
                        aszEmailArray(0) = strFromEMailAddress

                        ' Recipients are added only with bolInboxIntegrateRecipients set, and only
                        ' for pure audit tracking; the combination strategy looks up the sender
                        ' plus addresses from the subject.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrateRecipients = True Then
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 7c")
                            End If
                            If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Pure_Audit_Tracking_Email_Parsing Then
                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 7e")
                                End If
                                Dim EmailRDORecipients As Redemption.RDORecipients = RDO_Inbox_Email.Recipients

                                ' Each To, Cc or other recipient on the message is resolved to an
                                ' SMTP address and considered once.
                                For Each EmailRDORecipient As Redemption.RDORecipient In EmailRDORecipients
                                    Dim strSMTPEmailAddress As String = ""

                                    strSMTPEmailAddress = Get_SMTP_Address_From_Recipient(EmailRDORecipient)

                                    ' Recipients with no SMTP address are passed over.
                                    If Len(strSMTPEmailAddress) = 0 Then
                                    Else

                                        strSMTPEmailAddress = Trim(strSMTPEmailAddress)

                                        Dim bolDuplicate As Boolean = False
                                        ' Case-insensitive duplicate test against every entry so
                                        ' far. With sender ADDR1 and recipients addr1 and ADDR2,
                                        ' the list ends as ADDR1, ADDR2 with a count of 2.
                                        For lngInnerLoop = 0 To UBound(aszEmailArray)
                                            If UCase(aszEmailArray(lngInnerLoop)) = UCase(strSMTPEmailAddress) Then
                                                bolDuplicate = True
                                            End If
                                        Next lngInnerLoop

                                        If Not bolDuplicate Then
                                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 7f")
                                            End If
                                            ' Raises the count first, then sizes the array so its
                                            ' upper bound is count minus 1, keeping array length
                                            ' equal to the count.
                                            iEmailToIntegrationUBound += 1
                                            ReDim Preserve aszEmailArray(iEmailToIntegrationUBound - 1)
                                            aszEmailArray(iEmailToIntegrationUBound - 1) = strSMTPEmailAddress
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 7g")
                        End If

                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Audit_Tracking_and_Email_Subject_Combination Then
                            Dim strAuditTrackingTaggedEmail As String = RDO_Inbox_Email.Subject

                            ' Both subject delimiters must be set; otherwise a warning is written
                            ' and only the addresses gathered so far are looked up.
                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin) = 0 Or Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchEnd) = 0 Then
                                PCRM_Status_Handling_Module("WARNING: Email Integration 121: Subject Line Email Address Delimiters are empty. Subject Line Parse not done.")
                                GoTo Exit_Tagged_Parse
                            End If

                            Dim aszEmailAddresses() As String = Nothing
                            ' Returns the upper index of the addresses found in the subject, or -1
                            ' when none were found; a return of 1 means two entries to visit.
                            Dim iEmailAddressCount As Integer = Parse_Subject_Line_For_Embedded_Codes(iUserIndex, strAuditTrackingTaggedEmail, aszEmailAddresses)
                            If iEmailAddressCount > -1 Then
                                Dim strAuditTrackingTaggedEmailAddress As String
                                For lngInnerLoop = 0 To iEmailAddressCount
                                    ' Blank entries from the subject parse are passed over and do
                                    ' not set the subject flag.
                                    strAuditTrackingTaggedEmailAddress = aszEmailAddresses(lngInnerLoop)
                                    If strAuditTrackingTaggedEmailAddress.Length > 0 Then
                                        ' Marks that the subject supplied an address, which
                                        ' selects the combined match categories later.
                                        bolContactFoundByAdHocParse = True
                                        iEmailToIntegrationUBound += 1
                                        ' Here the array is sized with count as its upper bound,
                                        ' one slot more than needed, and the address goes at count
                                        ' minus 1. The spare slot stays Nothing until the next
                                        ' append fills it; only the count bounds the lookup loop.
                                        ReDim Preserve aszEmailArray(iEmailToIntegrationUBound)
                                        aszEmailArray(iEmailToIntegrationUBound - 1) = strAuditTrackingTaggedEmailAddress
                                    End If
                                Next lngInnerLoop
                            End If
                        End If
                    Else
                        'do Field Parse stuff here.
                        For lngInnerLoop = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
                            ' Parsing strategy: each field marked as a search field with a
                            ' non-empty parsed value becomes a lookup value, using the same
                            ' oversize-then-fill pattern as the subject addresses.
                            If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).bolIsSearchField = True Then
                                If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).strResult) > 0 Then
                                    bolContactFound = True
                                    iEmailToIntegrationUBound += 1
                                    ReDim Preserve aszEmailArray(iEmailToIntegrationUBound)
                                    aszEmailArray(iEmailToIntegrationUBound - 1) = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).strResult
                                End If
                            End If
                        Next
                    End If
                End If
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 8")
                End If

' Reached by falling through or when subject delimiters are missing; from here every strategy
' shares the same lookup.
Exit_Tagged_Parse:

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 9")
                End If

                Dim bolEstablishTargetContacts As Boolean = True
                ' IDs of every contact accepted for this message, across all addresses and email
                ' columns; Nothing means nothing matched yet. IDs are appended without a repeat
                ' check.
                Dim aszEmailContacts() As Guid = Nothing
                ' Comma-separated list of addresses that matched at least one accepted contact; it
                ' is written to the Integrated log entry near the end.
                Dim strEMailAddressFound As String = ""
                Dim oLookupContactList As Contacts.ContactList
                Dim oLookupACT As Act.Framework.Lookups.ContactLookup
                Dim lngContactsLoop As Integer
                Dim bolEmailAddressFound As Boolean
                Dim strContactOrAccountName As String
                Dim lngDescriptorLoop As Integer

                'We have an array of emails addresses to test them against
                For lngInnerLoop = 0 To iEmailToIntegrationUBound - 1
                    ' Per-address state is reset so bolEmailAddressFound reflects only this
                    ' address when it is logged at SKIP_EMAIL_ADDRESS.
                    oLookupContactList = Nothing
                    lngContactsLoop = 0
                    bolEmailAddressFound = False
                    strContactOrAccountName = ""
                    ' Nothing or blank entries, such as the spare slot left by the oversize
                    ' appends, go straight to SKIP_EMAIL_ADDRESS, where their zero length stops
                    ' any log entry.
                    If aszEmailArray(lngInnerLoop) Is Nothing Then
                        GoTo SKIP_EMAIL_ADDRESS
                    End If
                    If Len(Trim$(aszEmailArray(lngInnerLoop))) = 0 Then
                        GoTo SKIP_EMAIL_ADDRESS
                    End If
                    ' Becomes True when the create-if-not-found pre-lookup finds any contact for
                    ' this address; it then prevents a new contact being created for it.
                    Dim bolSDContactExists As Boolean = False
                    ' Each email column numbered 1 to TotalEmailDescriptors is searched in turn. A
                    ' contact found through several columns is accepted once per column.
                    For lngDescriptorLoop = 1 To GlobalVariables.TotalEmailDescriptors
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. Looking for contact by email address: " & aszEmailArray(lngInnerLoop))
                        End If
                        ' The criteria are kept in a shared global, which the secondary-contact
                        ' retry below overwrites for the same address.
                        GlobalVariables.Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(aszEmailArray(lngInnerLoop), lngDescriptorLoop)

                        On Error Resume Next
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 9a")
                        End If

                        ' Pre-lookup used only to set bolSDContactExists; its result list is
                        ' replaced by the main lookup that follows.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolEmailContactCreateIfNotFound Then

                            oLookupACT = ACTFM.Lookups.LookupContactsReplace(GlobalVariables.Lookup_Email_General_Criteria, True, True)
                            ' A failure here leaves oLookupContactList as it was, and the Count
                            ' test below then reads that value.
                            oLookupContactList = oLookupACT.GetContacts()
                            ' On failure the error is cleared and handling switches to
                            ' Error_Integrate_Inbox_Folder, so a later untrapped error ends the
                            ' whole call.
                            If Err.Number <> 0 Then
                                Err.Clear()
                                On Error GoTo Error_Integrate_Inbox_Folder
                            End If

                            ' Any hit in any email column is enough to stop contact creation for
                            ' this address.
                            If oLookupContactList.Count > 0 Then
                                bolSDContactExists = True
                            End If

                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 9b")
                        End If
                        ' iIntegreateUserOption 1 passes False as the third lookup argument; every
                        ' other value passes True.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                            oLookupACT = ACTFM.Lookups.LookupContactsReplace(GlobalVariables.Lookup_Email_General_Criteria, True, False)
                        Else
                            oLookupACT = ACTFM.Lookups.LookupContactsReplace(GlobalVariables.Lookup_Email_General_Criteria, True, True)
                        End If

                        ' A failed lookup moves on to the next email column rather than abandoning
                        ' the address.
                        If Err.Number <> 0 Then
                            Err.Clear()
                            On Error GoTo Error_Integrate_Inbox_Folder
                            Continue For
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 9c")
                        End If

                        On Error GoTo Error_Integrate_Inbox_Folder
                        ' Handling is now Error_Integrate_Inbox_Folder, so a failure inside
                        ' GetContacts jumps there and ends the call before the Err.Number test
                        ' that follows runs.
                        oLookupContactList = oLookupACT.GetContacts()
                        If Err.Number <> 0 Then
                            Err.Clear()
                            On Error GoTo Error_Integrate_Inbox_Folder
                            Continue For
                        End If
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 9d")
                        End If
                        ' Only for the first email column: with no hits, the same address is tried
                        ' once more against the secondary-contact email column, and those results
                        ' replace the empty list.
                        If lngDescriptorLoop = 1 Then
                            If oLookupContactList.Count = 0 Then
                                ' A single criterion with no logical operator: the
                                ' secondary-contact column must equal the address exactly.
                                GlobalVariables.Lookup_Email_General_Criteria = {New ACT.Framework.Lookups.Criteria(ACT.Framework.Lookups.LogicalOperator.None, 0, 0, GlobalVariables.LookupEmailCriteriaSecondaryContact, ACT.Framework.Lookups.OperatorEnum.Equal, aszEmailArray(lngInnerLoop))}

                                On Error Resume Next
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
                                    'OK, during this activity, we need to figure out if the Sales Director Email Address can be matched against anything, and the primary one was not.
                                    oLookupACT = ACTFM.Lookups.LookupContactsReplace(GlobalVariables.Lookup_Email_General_Criteria, True, False)
                                Else
                                    oLookupACT = ACTFM.Lookups.LookupContactsReplace(GlobalVariables.Lookup_Email_General_Criteria, True, True)
                                End If

                                If Err.Number <> 0 Then
                                    Err.Clear()
                                    On Error GoTo Error_Integrate_Inbox_Folder
                                    Continue For
                                End If
                                If oLookupACT Is Nothing Then
                                    Continue For
                                End If
                                ' The secondary results flow into the same acceptance loop below
                                ' as primary ones.
                                oLookupContactList = oLookupACT.GetContacts()
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                    On Error GoTo Error_Integrate_Inbox_Folder
                                    Continue For
                                End If
                            End If
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 9e")
                        End If
                        ' Nothing found under this column: move on to the next one.
                        If oLookupContactList.Count = 0 Then
                            Continue For
                        End If

                        On Error GoTo Error_Integrate_Inbox_Folder
                        If oLookupContactList.Count > 0 Then
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 9f")
                            End If

                            lngContactsLoop = 0
                            ' Each contact found is checked and, if accepted, its ID is appended
                            ' to aszEmailContacts.
                            Do While lngContactsLoop < oLookupContactList.Count

                                Dim newContact As Contacts.Contact = Nothing
                                On Error Resume Next
                                ' A contact that cannot be read is passed over; errors stay
                                ' trapped inside this loop.
                                newContact = oLookupContactList(lngContactsLoop)
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                    GoTo DoNotAppendThisContact
                                End If

                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder.")
                                End If
                                ' When include or exclude rules are active, a contact failing
                                ' Check_Email_Integration_Exclusions_For_This_Contact is not used.
                                ' The message is logged as Bypassed_Already_Integrated_By_Tag, and
                                ' the other contacts for the address are still checked.
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration = True Or GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIncludeIntegration = True Then
                                    If Check_Email_Integration_Exclusions_For_This_Contact(newContact, iUserIndex) = False Then
                                        ' One log entry is written per rejected contact, so
                                        ' several rejections give several entries for the same
                                        ' message.
                                        Add_Email_Action_To_Log(iUserIndex, Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email), Email_Action_Taken.Bypassed_Already_Integrated_By_Tag, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                                        GoTo DoNotAppendThisContact
                                    End If
                                End If

                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 9h")
                                End If

                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing Then
                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 9i")
                                    End If
                                    ' Optional name check for the parsing strategy; parsed names
                                    ' and the contact's names are compared in upper case.
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolParseOnlyMatchWhenNamesAndEmailAddressMatch = True Then
                                        Dim lngFieldLoop As Integer = 0
                                        Dim strFirstAdHocName As String = ""
                                        Dim strLastAdHocName As String = ""

                                        If Current_Database_Settings.bolDebugUsernameEmail Then
                                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 120004")
                                        End If

                                        ' Reads the parsed name fields. A FULLNAME field is split
                                        ' into first and last names and ends the scan, so it sets
                                        ' both names whatever separate FIRSTNAME or LASTNAME
                                        ' fields surround it.
                                        For lngFieldLoop = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
                                            Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngFieldLoop).strACTFieldID
                                                Case "TBL_CONTACT.LASTNAME"
                                                    strLastAdHocName = UCase(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngFieldLoop).strResult)
                                                Case "TBL_CONTACT.FIRSTNAME"
                                                    strFirstAdHocName = UCase(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngFieldLoop).strResult)
                                                Case "TBL_CONTACT.FULLNAME"
                                                    strFirstAdHocName = UCase(Get_Firstname(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngFieldLoop).strResult))
                                                    strLastAdHocName = UCase(Get_Lastname(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngFieldLoop).strResult))
                                                    Exit For
                                            End Select
                                        Next lngFieldLoop

                                        ' A contact is rejected only when both names differ.
                                        ' Parsed FIRST1 LAST1 against a contact named FIRST1 LAST2
                                        ' is accepted because the first names agree; against
                                        ' FIRST2 LAST2 it is rejected.
                                        If UCase(Check_For_Null_String(newContact.FirstName)) <> strFirstAdHocName And UCase(Check_For_Null_String(newContact.LastName)) <> strLastAdHocName Then
                                            GoTo DoNotAppendThisContact
                                        End If

                                    End If
                                End If

                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 120005")
                                End If

                                ' Grows aszEmailContacts by one and stores the ID at the new top
                                ' index.
                                If aszEmailContacts Is Nothing Then
                                    ReDim aszEmailContacts(0)
                                Else
                                    ReDim Preserve aszEmailContacts(UBound(aszEmailContacts) + 1)
                                End If

                                If Current_Database_Settings.bolDebugUsernameEmail Then
                                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 120006")
                                End If

                                ' The GUID stored here is what GetContactsByID later loads into
                                ' oContactList.
                                aszEmailContacts(UBound(aszEmailContacts)) = (newContact.ID)
                                bolEmailAddressFound = True
                                strContactOrAccountName = Contact_Or_Company(newContact)
                                ' Adds the address to strEMailAddressFound once. Wrapping both
                                ' sides in comma-space delimiters tests whole entries: with ADDR1,
                                ' ADDR2 listed, ADDR2 is not added again, but an address that is
                                ' only the tail of a listed one is still added.
                                If InStr(", " & strEMailAddressFound & ", ", ", " & aszEmailArray(lngInnerLoop) & ", ") = 0 Then strEMailAddressFound = If(strEMailAddressFound.Length = 0, aszEmailArray(lngInnerLoop), strEMailAddressFound & ", " & aszEmailArray(lngInnerLoop))
DoNotAppendThisContact:
                                lngContactsLoop = lngContactsLoop + 1
                                newContact = Nothing
                            Loop
                        End If
                    Next lngDescriptorLoop

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 10a")
                    End If
                    ' When the pre-lookup found a contact, creation is skipped for this address.
                    If bolSDContactExists Then
                        GoTo SKIP_EMAIL_ADDRESS
                    End If

                    ' Only pure audit tracking creates a contact for an unmatched address, and
                    ' only with bolEmailContactCreateIfNotFound set.
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Pure_Audit_Tracking_Email_Parsing Then 'OK, so let's go ahead and create a contact

                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolEmailContactCreateIfNotFound Then

                            Dim bolNewContactCreated As Boolean = False

                            ' The new contact's ID is used only when bolNewContactCreated comes
                            ' back True; otherwise the address counts as unmatched.
                            Dim objContactID_Guid As Guid = Create_New_Contact_From_Email(RDO_Inbox_Email, aszEmailArray(lngInnerLoop), iUserIndex, bolNewContactCreated)
                            ' bolEmailAddressFound is not set on creation, so the address is still
                            ' logged as Match_Not_Found below although its new contact receives
                            ' the history.
                            If bolNewContactCreated Then
                                If aszEmailContacts Is Nothing Then
                                    ReDim aszEmailContacts(0)
                                Else
                                    ReDim Preserve aszEmailContacts(UBound(aszEmailContacts) + 1)
                                End If
                                aszEmailContacts(UBound(aszEmailContacts)) = objContactID_Guid
                            Else
                                GoTo SKIP_EMAIL_ADDRESS
                            End If

                        End If

                    End If

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 11a")
                    End If

' Per-address outcome: unmatched non-empty addresses are logged as Match_Not_Found, and matched
' ones get an Integrated status through Update_Email_Status_DB.
SKIP_EMAIL_ADDRESS:
                    If Not bolEmailAddressFound Then
                        If Len(aszEmailArray(lngInnerLoop)) > 0 Then
                            ' Logged under the looked-up address rather than the sender, so each
                            ' recipient or subject address gets its own entry.
                            Add_Email_Action_To_Log(iUserIndex, aszEmailArray(lngInnerLoop), Email_Action_Taken.Match_Not_Found, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, RDO_Inbox_Email.EntryID, "")
                        End If
                    ElseIf Len(aszEmailArray(lngInnerLoop)) > 0 Then
                        ' Status is written per address and entry ID, before the history exists,
                        ' so an address is already marked Integrated even if history creation
                        ' fails later.
                        Update_Email_Status_DB(iUserIndex, RDO_Inbox_Email.EntryID, aszEmailArray(lngInnerLoop), Email_Action_Taken.Integrated, True, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, RDO_Inbox_Email.Subject, "")
                    End If
                Next lngInnerLoop

                If aszEmailContacts Is Nothing Then
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolParseSearchByFirstAndLast = True Then
                        ' When no address matched and bolParseSearchByFirstAndLast is on, a name
                        ' search over the parsed fields gets a chance to fill aszEmailContacts.
                        Search_Database_By_First_And_Last_Names(iUserIndex, aszEmailContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
                    End If
                End If

                'If we haven't found a contact
                On Error Resume Next
                ' lngMatchedNumber is the top index of aszEmailContacts, or -1 when nothing
                ' matched; 0 means one contact.
                If aszEmailContacts Is Nothing Then
                    lngMatchedNumber = -1
                Else
                    lngMatchedNumber = UBound(aszEmailContacts)
                End If
                If Err.Number <> 0 Then
                    Err.Clear()
                    On Error GoTo Error_Integrate_Inbox_Folder
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 11b")
                End If

                Dim bolNoContactFound As Boolean = False

                Dim objContactReturnFinal As Contacts.Contact = Nothing
                ' No contact: the parsing strategy creates one, and every other strategy marks the
                ' message unmatched and skips it.
                If lngMatchedNumber < 0 Then

                    'OK, in which case, if the strategy is an Inbox Audit Tracking Email (or Mixed) then we need to create a document and/or a NEW contact. (or just a doc for Audit Tracking (existing contact) )
                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing Then
                        ' bolNoContactFound True means the target is the newly created
                        ' objContactReturnFinal instead of oContactList; the history, note,
                        ' activity, opportunity and field-setting steps below all branch on it.
                        bolNoContactFound = True
                        bolSetForAdHoc = True

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 120010")
                        End If
                        ' Builds the new contact from the Parsing_Fields results filled earlier.
                        objContactReturnFinal = Add_Contact_To_ACT_Using_Fields_Parsed(iUserIndex)

                        Dim strNewCategoriesNewContact As String = ""

                        ' The string from Create_Categories_String replaces all existing
                        ' categories rather than being prepended; its last two arguments follow
                        ' the new-contact activity and opportunity settings.
                        strNewCategoriesNewContact = Create_Categories_String(iUserIndex, False, True, False, True, False, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleOpp)

                        On Error Resume Next
                        ' Category save errors are trapped and cleared so a read-only message
                        ' still gets its history.
                        RDO_Inbox_Email.Categories = strNewCategoriesNewContact
                        RDO_Inbox_Email.Save()

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 120011")
                        End If

                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 120013")
                        End If

                        ' Marks this entry ID as matched in the non-matched email records.
                        Update_Non_Matched_Emails_Record_To_Matched(iUserIndex, strEmailEntryID)

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 120014")
                        End If
                    Else

                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then

                            ' Adds the unmatched category once, by the same test-then-prepend rule
                            ' as the exclusions, so a later run can swap it for a match category.
                            Dim strUserCategories As String = RDO_Inbox_Email.Categories
                            strUserCategories = Check_For_Null_String(strUserCategories)

                            If strUserCategories.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) = -1 Then
                                If Len(strUserCategories) > 0 Then
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory & ", " & strUserCategories
                                Else
                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
                                End If
                                RDO_Inbox_Email.Save()
                            End If
                        End If

                        If RDO_Inbox_Email IsNot Nothing Then
                            Release_Com_Object(RDO_Inbox_Email)
                        End If
                        RDO_Inbox_Email = Nothing
                        GoTo Clean_RDO_and_Skip_Email
                    End If
                Else
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120020")
                    End If

                    ' Loads the matched contacts by ID into oContactList, which the history,
                    ' activity and field steps use; if loading fails, all ACT updates for this
                    ' message are skipped.
                    oContactList = ACTFM.Contacts.GetContactsByID(Nothing, aszEmailContacts)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        GoTo Do_Not_Do_ACT_Contact_Updates
                    End If
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120021")
                    End If

                    ' Category updates for a matched message depend on the strategy; most paths
                    ' save the message themselves.
                    Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy
                        Case ENUM_COMBO_INBOX_MATCH_STRATEGY.Pure_Audit_Tracking_Email_Parsing
                            ' With the email-match category on, an unmatched category left by an
                            ' earlier run is swapped for the match category; otherwise the match
                            ' category is prepended once.
                            If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch = True Then
                                'Add the EMAIL ADDRESS MATCH Category info
                                Dim strNewCategoriesExistingContacts As String = RDO_Inbox_Email.Categories
                                strNewCategoriesExistingContacts = Check_For_Null_String(strNewCategoriesExistingContacts)
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                                    If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                                        ' Replace works on the whole string. With unmatched
                                        ' category U and match category M, U, Red becomes M, Red.
                                        strNewCategoriesExistingContacts = Replace(strNewCategoriesExistingContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                        RDO_Inbox_Email.Categories = strNewCategoriesExistingContacts
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    Else
                                        ' U not present: M is prepended only if missing, so Red
                                        ' becomes M, Red and an existing M is left alone.
                                        If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                            If Len(strNewCategoriesExistingContacts) > 0 Then
                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                            Else
                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                            End If
                                            RDO_Inbox_Email.Save()
                                            If Err.Number <> 0 Then
                                                Err.Clear()
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Unmatched categories off: the match category is prepended
                                    ' once without looking for U.
                                    If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                        If Len(strNewCategoriesExistingContacts) > 0 Then
                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                        Else
                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                        End If
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    End If
                                End If
                            End If
                            ' Clears any earlier non-matched record for this entry ID, whether or
                            ' not categories changed.
                            Update_Non_Matched_Emails_Record_To_Matched(iUserIndex, strEmailEntryID)

                        ' Combination strategy: the categories written depend on whether the
                        ' subject supplied an address and which category options are on.
                        Case ENUM_COMBO_INBOX_MATCH_STRATEGY.Audit_Tracking_and_Email_Subject_Combination
                            'Add the EMAIL ADDRESS MATCH Category info
                            Dim strNewCategoriesExistingContacts As String = RDO_Inbox_Email.Categories
                            strNewCategoriesExistingContacts = Check_For_Null_String(strNewCategoriesExistingContacts)
                            If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = True Then

                                ' With subject-line match categories on and a subject address
                                ' found, both the email-match and subject-match categories are
                                ' written.
                                If bolContactFoundByAdHocParse Then
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch Then
                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                                            If strNewCategoriesExistingContacts.Length > 0 Then

                                                If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) > 0 AndAlso strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                                                    ' With unmatched U, email match M and subject match
                                                    ' S, U, Red becomes M, S, Red.
                                                    strNewCategoriesExistingContacts = Replace(strNewCategoriesExistingContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch)
                                                    RDO_Inbox_Email.Categories = strNewCategoriesExistingContacts
                                                Else
                                                    ' U not present: M and S are prepended together, but
                                                    ' only when M is absent, so an earlier run's tags
                                                    ' are not repeated.
                                                    If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                        If strNewCategoriesExistingContacts.Length > 0 Then
                                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch & ", " & strNewCategoriesExistingContacts
                                                        Else
                                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch
                                                        End If
                                                        RDO_Inbox_Email.Save()
                                                        If Err.Number <> 0 Then
                                                            Err.Clear()
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' No existing categories: both match categories are
                                                ' set, and the Save after this block stores them.
                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch
                                            End If
                                        End If
                                    Else
                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                                            If strNewCategoriesExistingContacts.Length > 0 Then
                                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                                                    If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                                                        strNewCategoriesExistingContacts = Replace(strNewCategoriesExistingContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                                        RDO_Inbox_Email.Categories = strNewCategoriesExistingContacts
                                                    Else
                                                        If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                            If strNewCategoriesExistingContacts.Length > 0 Then
                                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                                            Else
                                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                                            End If
                                                            RDO_Inbox_Email.Save()
                                                            If Err.Number <> 0 Then
                                                                Err.Clear()
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                        If strNewCategoriesExistingContacts.Length > 0 Then
                                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                                        Else
                                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                                        End If
                                                        RDO_Inbox_Email.Save()
                                                        If Err.Number <> 0 Then
                                                            Err.Clear()
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Subject gave no address: only the email-match category is
                                    ' applied, by swapping it for U or prepending it.
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                                        If strNewCategoriesExistingContacts.Length > 0 Then
                                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) > 0 AndAlso strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                                                strNewCategoriesExistingContacts = Replace(strNewCategoriesExistingContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                                RDO_Inbox_Email.Categories = strNewCategoriesExistingContacts
                                            Else
                                                If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                    If strNewCategoriesExistingContacts.Length > 0 Then
                                                        RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                                    Else
                                                        RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                                    End If
                                                    RDO_Inbox_Email.Save()
                                                    If Err.Number <> 0 Then
                                                        Err.Clear()
                                                    End If
                                                End If
                                            End If
                                        Else
                                            RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                        End If
                                    End If
                                End If
                                ' One Save covering the assignments made above that do not save on
                                ' their own.
                                RDO_Inbox_Email.Save()
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                End If

                            Else
                                ' Subject-line match categories off: the same swap-or-prepend of
                                ' the email-match category.
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                                    If strNewCategoriesExistingContacts.Length > 0 Then
                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                                            If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                                                strNewCategoriesExistingContacts = Replace(strNewCategoriesExistingContacts, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                                                RDO_Inbox_Email.Categories = strNewCategoriesExistingContacts
                                            Else
                                                If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                    If strNewCategoriesExistingContacts.Length > 0 Then
                                                        RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                                    Else
                                                        RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                                    End If
                                                    RDO_Inbox_Email.Save()
                                                    If Err.Number <> 0 Then
                                                        Err.Clear()
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If strNewCategoriesExistingContacts.IndexOf(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                                If strNewCategoriesExistingContacts.Length > 0 Then
                                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strNewCategoriesExistingContacts
                                                Else
                                                    RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                                End If
                                                RDO_Inbox_Email.Save()
                                                If Err.Number <> 0 Then
                                                    Err.Clear()
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Empty categories: the match category alone is set and
                                        ' saved.
                                        RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    End If
                                End If
                            End If
                            ' Clears the non-matched record for this entry ID for the combination
                            ' strategy as well.
                            Update_Non_Matched_Emails_Record_To_Matched(iUserIndex, strEmailEntryID)

                        Case ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 120022")
                            End If
                            ' What to do when the parsed contact already exists: 0 updates it from
                            ' the parsed fields, 1 only marks categories and skips the message, 2
                            ' leaves it unchanged and continues to the history.
                            Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iDuplicateOptions
                                Case 0
                                    bolUpdatedContact = True
                                    ' Receives oContactList, so the parsed values are applied to
                                    ' the contacts that matched this message.
                                    Update_Contact_To_ACT_Using_Fields_Parsed(iUserIndex, oContactList)

                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch = True Then
                                        Dim strNewCategories As String
                                        strNewCategories = ""
                                        ' Categories are replaced outright with the string built
                                        ' for the updated-contact case.
                                        strNewCategories = Create_Categories_String(iUserIndex, False, True, False, False, True, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, False)
                                        On Error Resume Next
                                        RDO_Inbox_Email.Categories = strNewCategories
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    End If

                                Case 1
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = True Then
                                        Dim strNewCategories As String
                                        strNewCategories = ""
                                        ' Categories are replaced outright with the string built
                                        ' for the subject-line-match case.
                                        strNewCategories = Create_Categories_String(iUserIndex, False, True, True, False, False, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, False)
                                        On Error Resume Next
                                        RDO_Inbox_Email.Categories = strNewCategories
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    End If
                                    ' The message is skipped with no history. The handler is
                                    ' pointed at the cleanup label first, so an error from here on
                                    ' also lands there.
                                    On Error GoTo Clean_RDO_and_Skip_Email
                                    GoTo Clean_RDO_and_Skip_Email
                                Case 2
                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120023")
                                    End If
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesFormParseMatch = True Then
                                        Dim strNewCategoriesFromForm As String
                                        strNewCategoriesFromForm = ""
                                        ' Categories are replaced outright with the form-parse
                                        ' string, and processing continues to the history.
                                        strNewCategoriesFromForm = Create_Categories_String(iUserIndex, False, True, False, False, False, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, False)
                                        On Error Resume Next
                                        RDO_Inbox_Email.Categories = strNewCategoriesFromForm
                                        RDO_Inbox_Email.Save()
                                        If Err.Number <> 0 Then
                                            Err.Clear()
                                        End If
                                    End If
                                    If Current_Database_Settings.bolDebugUsernameEmail Then
                                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120024")
                                    End If
                            End Select
                    End Select

                End If

                ' Existing-contact path only: confirm the list really holds contacts and build
                ' debug text.
                If bolNoContactFound = False Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120030")
                    End If

                    ' An empty list despite matched IDs is reported under the sender address and
                    ' handled as unmatched.
                    If oContactList.Count = 0 Then
                        'Uh oh, no contact found with the correct email address (?)
                        PCRM_Status_Handling_Module("No contact found with Matching Emails Addresses for: " & strFromEMailAddress)
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                            ' Compares the whole category string, then replaces all categories
                            ' with the unmatched one; U, Red becomes just U.
                            If RDO_Inbox_Email.Categories <> GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory Then
                                RDO_Inbox_Email.Categories = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
                                RDO_Inbox_Email.Save()
                            End If
                        End If
                        If RDO_Inbox_Email IsNot Nothing Then
                            Release_Com_Object(RDO_Inbox_Email)
                        End If
                        RDO_Inbox_Email = Nothing

                        ' Skips all ACT updates; the message is already released, so cleanup finds
                        ' Nothing.
                        GoTo Do_Not_Do_ACT_Contact_Updates
                    End If

                    Dim strFullName As String = ""
                    Dim strEmailAddresses As String = ""
                    Dim lngAddressLoop As Integer

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 120031")
                    End If

                    ' Joins the lookup addresses only for the debug line below. UBound here is the
                    ' array's own bound, so it can include an unfilled spare slot.
                    If UBound(aszEmailArray) > 0 Then
                        For lngAddressLoop = 0 To UBound(aszEmailArray)
                            If strEmailAddresses.Length = 0 Then
                                strEmailAddresses = aszEmailArray(lngAddressLoop)
                            Else
                                strEmailAddresses = strEmailAddresses & ", " & aszEmailArray(lngAddressLoop)
                            End If
                        Next
                    Else
                        strEmailAddresses = aszEmailArray(0)
                    End If

                    ' Contact names are joined with a bare comma, for the debug line only.
                    For lngAddressLoop = 0 To oContactList.Count - 1
                        If Len(strFullName) = 0 Then
                            strFullName = oContactList(lngAddressLoop).FullName
                        Else
                            strFullName = strFullName & "," & oContactList(lngAddressLoop).FullName
                        End If
                    Next

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Contacts matching email address:" & strEmailAddresses & ", " & strFullName)
                    End If

                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 12")
                End If

                ' Subject with tags removed, used as the history regarding text, the attachment
                ' description and the Integrated log entry.
                Dim strCleanedSubjectLine As String = RDO_Inbox_Email.Subject

                strCleanedSubjectLine = Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(strCleanedSubjectLine, iUserIndex)

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 13")
                End If

                Dim bolSubjectLineChanged As Boolean = False

                If bolNoContactFound = False Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 13a")
                    End If
                    ' For existing contacts, a matching history already present means the message
                    ' was integrated before; it is only tagged, if tagging is on, and then
                    ' skipped. New contacts skip this test.
                    If Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts(oContactList, RDO_Inbox_Email, iUserIndex, True) = True Then
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 13b")
                        End If
                        ' Tagging needs both the enable flag and a non-empty tag text.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then

                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                                    ' Adds the tag before the subject unless it is already there.
                                    ' With tag [CRM], Hello becomes [CRM] Hello, and a subject
                                    ' already starting with [CRM] is left alone; the test is
                                    ' case-sensitive.
                                    If Left(RDO_Inbox_Email.Subject, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
                                        RDO_Inbox_Email.Subject = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & RDO_Inbox_Email.Subject
                                        bolSubjectLineChanged = True
                                    End If
                                Else
                                    ' Same rule at the end of the subject: Hello becomes Hello
                                    ' [CRM] unless it already ends with the tag.
                                    If Right(RDO_Inbox_Email.Subject, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
                                        RDO_Inbox_Email.Subject = RDO_Inbox_Email.Subject & " " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                                        bolSubjectLineChanged = True
                                    End If
                                End If

                            End If
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 13c")
                        End If

                        ' Saves only when the subject changed, avoiding a needless write.
                        If bolSubjectLineChanged Then RDO_Inbox_Email.Save()

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 13d")
                        End If

                        ' Release errors are cleared, and the handler then points at the cleanup
                        ' label before the jump.
                        On Error Resume Next
                        If RDO_Inbox_Email IsNot Nothing Then
                            Release_Com_Object(RDO_Inbox_Email)
                        End If
                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If
                        On Error GoTo Clean_RDO_and_Skip_Email
                        RDO_Inbox_Email = Nothing
                        GoTo Clean_RDO_and_Skip_Email
                    End If
                End If

                ' From here the message counts as matched and a history is written; the matched
                ' statistic below is raised before any history is attempted, so a later failure
                ' still counts it.
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 14")
                End If
                '**************************************************************************************************************

                '******* Start of ACT! Activity and Opportunity Code Block

                GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsMatched += 1

                Dim strFilePathName As String
                Dim currentHistory As Act.Framework.Histories.History
                ' Strategy 0 saves to a temporary file in the working directory, and that file
                ' is deleted once the history exists. The time parts are not zero-padded, so
                ' 9:05:07 contributes "957" to the name. Other strategies get their path from
                ' create_email_pathname_for_torvolio_attach_strategy and keep the file.
                If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then
                    strFilePathName = Working_Directory & "InboxEmail" & DatePart(DateInterval.Year, Now()) & DatePart(DateInterval.Month, Now()) & DatePart(DateInterval.Day, Now()) & DatePart(DateInterval.Hour, Now()) & DatePart(DateInterval.Minute, Now()) & DatePart(DateInterval.Second, Now()) & ".msg"
                Else
                    ' For other strategies the path comes from
                    ' create_email_pathname_for_torvolio_attach_strategy, which is also what the
                    ' cloud mapping below rewrites.
                    strFilePathName = create_email_pathname_for_torvolio_attach_strategy(iUserIndex, RDO_Inbox_Email, False)
                End If

                Dim strEmailText As String = Nothing
                Dim strAttachmentsString As String = ""
                ' Body text goes into the history only with bolEmailExtractText; otherwise the
                ' details start empty and may still get the attachment list and header.
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExtractText = True Then
                    strEmailText = RDO_Inbox_Email.Body
                Else
                    strEmailText = ""
                End If

                ' Prepends a sorted list of attachment file names to the text, leaving out
                ' extensions listed as exceptions.
                If Current_Database_Settings.bolEmailAttachmentsAtBeginningOfText Then
                    Dim iCounter As Integer = 0
                    Dim aszAttachments() As String = Nothing
                    Dim strLocal As String

                    ' Attachments are 1-based here, counted from 1 to Count.
                    For iCounter = 1 To RDO_Inbox_Email.Attachments.Count
                        strLocal = RDO_Inbox_Email.Attachments.Item(iCounter).FileName

                        If Current_Database_Settings.bolEmailAttachmentsListException Then

                            ' Extension in upper case without the dot: report.pdf gives .PDF, then
                            ' PDF, which is compared exactly against each listed exception.
                            Dim strAttachmentExtension As String = UCase(Path.GetExtension(strLocal))
                            Dim strAddIsOK As Boolean = True
                            strAttachmentExtension = Trim(strAttachmentExtension)
                            strAttachmentExtension = Right(strAttachmentExtension, (Len(strAttachmentExtension) - 1))
                            For lngInnerLoop = 0 To UBound(Current_Database_Settings.strEmailAttachmentsExceptionFileExtension)
                                If strAttachmentExtension = Current_Database_Settings.strEmailAttachmentsExceptionFileExtension(lngInnerLoop) Then
                                    strAddIsOK = False
                                End If
                            Next
                            ' An excepted attachment jumps to Phooey, the loop's last line, so it
                            ' is simply not added to the list.
                            If strAddIsOK = False Then
                                GoTo Phooey
                            End If
                        End If

                        ' Names are appended with the same grow-by-one pattern used for
                        ' aszEmailContacts.
                        If aszAttachments Is Nothing Then
                            ReDim aszAttachments(0)
                        Else
                            ReDim Preserve aszAttachments(UBound(aszAttachments) + 1)
                        End If
                        aszAttachments(UBound(aszAttachments)) = strLocal
Phooey:
                    Next

                    If aszAttachments IsNot Nothing Then
                        ' Sorted with the default string ordering, so the listed order does not
                        ' follow the order on the message.
                        Array.Sort(aszAttachments)
                        For iCounter = 0 To UBound(aszAttachments)
                            If strAttachmentsString.Length = 0 Then
                                strAttachmentsString = aszAttachments(iCounter)
                            Else
                                strAttachmentsString = strAttachmentsString & vbCrLf & aszAttachments(iCounter)
                            End If
                        Next
                    End If

                    If strAttachmentsString.Length > 0 Then
                        ' The block sits above the body: a blank line, Attachments, a dash line,
                        ' one name per line, another dash line, then the existing text.
                        strEmailText = vbCrLf & "Attachments" & vbCrLf & "--------------------" & vbCrLf & strAttachmentsString & vbCrLf & "--------------------" & vbCrLf & strEmailText
                    End If

                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 13aa")
                End If
                ' Prepended after the attachment block, so with both on the text reads From, To,
                ' Sent Date, Received Date, the attachment block, then the body.
                If Current_Database_Settings.bolEmailBodyTextEmailDetailsHeader Then
                    Dim strHeaderFromAddress As String = ""
                    Dim strToEmailAddresses As String = ""
                    Dim strSentDate As String = ""
                    Dim strReceivedDate As String = ""

                    ' The header shows the resolved SMTP sender rather than the display name.
                    strHeaderFromAddress = Get_SMTP_Email_From_Address_From_Email(RDO_Inbox_Email)

                    For Each oHeaderRecipient As RDORecipient In RDO_Inbox_Email.Recipients
                        Dim strToEmailAddress As String = ""
                        strToEmailAddress = Get_SMTP_Address_From_Recipient(oHeaderRecipient)
                        If strToEmailAddresses.Length = 0 Then
                            strToEmailAddresses = strToEmailAddress
                        Else
                            strToEmailAddresses = strToEmailAddresses & ", " & strToEmailAddress
                        End If
                    Next

                    If IsDate(RDO_Inbox_Email.SentOn) Then
                        strSentDate = Format((RDO_Inbox_Email.SentOn), "F")
                    End If

                    If IsDate(RDO_Inbox_Email.ReceivedTime) Then
                        strReceivedDate = Format((RDO_Inbox_Email.ReceivedTime), "F")
                    End If

                    ' Every recipient is listed in the To line, including ones whose SMTP address
                    ' comes back empty, which leave an empty entry between commas.
                    strEmailText = vbCrLf & "From: " & strHeaderFromAddress & vbCrLf & "To: " & strToEmailAddresses & vbCrLf & "Sent Date: " & strSentDate & vbCrLf & "Received Date: " & strReceivedDate & vbCrLf & strEmailText
                End If
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 13bbb")
                End If
                Dim strSharedDriveFilePathName As String = ""
                Dim supFileLink As SupplementalFiles.Attachment
                ' With bolAttachEmailToContact the message is saved as a file and passed to the
                ' history through supFileLink; otherwise the history has no attachment.
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToContact Then
                    ' Writes the message file before either attachment call, since both read it
                    ' from strFilePathName.
                    RDO_Inbox_Email.SaveAs(strFilePathName, 3)

                    ' Strategy 0 copies the saved temporary file into ACT's supplemental files,
                    ' which is why that file can be deleted later. Other strategies create a
                    ' shortcut to the file, which must stay where it was saved.
                    If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then

                        Err.Clear()

                        On Error Resume Next

                        'Copy the attachment from ready doc folder to the person's contact record
                        supFileLink = ACTFM.SupplementalFileManager.CreateAttachment(SupplementalFiles.AttachmentMate.Contact, strFilePathName, "'" & strCleanedSubjectLine & "'", False)
                        ' A failure creating the attachment is reported and ends the whole call
                        ' through Error_Integrate_Inbox_Folder, so the remaining messages and the
                        ' round-robin save are not processed.
                        If Err.Number <> 0 Then
                            PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error on creating supplemental file 1: Err: " & Err.Description)
                            Err.Clear()
                            On Error GoTo Error_Integrate_Inbox_Folder
                            GoTo Error_Integrate_Inbox_Folder
                        End If
                        ' A Nothing result without an error is only reported; the history is still
                        ' created, with no attachment.
                        If supFileLink Is Nothing Then
                            PCRM_Status_Handling_Module("Error on Integrate Inbox Folder 1. SUPFILE IS NOTHING!")
                        End If
                        On Error GoTo Error_Integrate_Inbox_Folder
                    Else
                        If Current_Database_Settings.bolEmailIntegrationCloudEnabled Then
                            ' Maps the local path to the cloud path: the strategy path plus
                            ' backslash is replaced by the cloud root, backslashes become slashes
                            ' and spaces become %20. With strategy path P and root R, P\Sub
                            ' Dir\m.msg becomes R followed directly by Sub%20Dir/m.msg. The match
                            ' on P is case-sensitive.
                            strSharedDriveFilePathName = Replace(strFilePathName, Current_Database_Settings.strEmailIntegrationStrategyPath & "\", Current_Database_Settings.strEmailIntegrationCloudRootPath, 1, -1, CompareMethod.Binary)
                            strSharedDriveFilePathName = Replace(strSharedDriveFilePathName, "\", "/", 1, -1, CompareMethod.Binary)
                            strSharedDriveFilePathName = Replace(strSharedDriveFilePathName, " ", "%20", 1, -1, CompareMethod.Binary)

                            ' The cloud location line ends up first in the text, above any header
                            ' or attachment block.
                            strEmailText = "Email Cloud Storage Location: " & strSharedDriveFilePathName & vbCrLf & vbCrLf & strEmailText

                        End If

                        Err.Clear()
                        On Error Resume Next

                        supFileLink = ACTFM.SupplementalFileManager.CreateShortcutAttachment(SupplementalFiles.AttachmentMate.Contact, strFilePathName, "'" & strCleanedSubjectLine & "'", False)
                        If Err.Number <> 0 Then
                            PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error on creating supplemental file 2: Err: " & Err.Description)
                            Err.Clear()
                            On Error GoTo Error_Integrate_Inbox_Folder
                            GoTo Error_Integrate_Inbox_Folder
                        End If
                        On Error GoTo Error_Integrate_Inbox_Folder
                        ' As with the copied attachment, a Nothing shortcut is only reported and
                        ' the history goes ahead without it.
                        If supFileLink Is Nothing Then
                            PCRM_Status_Handling_Module("Error on Integrate Inbox Folder 2. SUPFILE IS NOTHING!")
                        End If
                    End If
                Else
                    supFileLink = Nothing
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 15")
                End If

                On Error GoTo Error_Integrate_Inbox_Folder
                'Hopefully the BACKWARDS compatibility on converting the date issue from Outlook 2000 does not cause asuming that any dates less than 2001 are screwed up????
                Dim dateSentOn As Date = Round_Off_The_Date(RDO_Inbox_Email.SentOn)

                ' dateSentOn, from Round_Off_The_Date, is used as both the start and the end of
                ' the history.
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 16")
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aaa")
                End If

                Dim AddressbookHistoryType As ACT.Framework.Histories.HistoryType = Nothing

                ' The history type is chosen from the message's current categories, so it reflects
                ' any categories written above.
                AddressbookHistoryType = Get_Email_History_Type_From_Email_Parameters(iUserIndex, RDO_Inbox_Email.Categories, True)

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa1")
                End If

                ' Existing contacts share one history over oContactList; the new-contact path
                ' attaches it to objContactReturnFinal.
                If bolNoContactFound = False Then
                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa2")
                    End If
                    If RDO_Inbox_Email.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olPrivate Then
                        'Assign a private status to this email
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa3")
                        End If
                        ' Private messages: iPrivacyOfPrivateEmails 0 passes True and 1 passes
                        ' False as the fourth CreateHistory argument; any other value skips the
                        ' message with no history and no Integrated log entry. Value 2 was already
                        ' excluded earlier.
                        Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails
                            Case 0
                                currentHistory = ACTFM.Histories.CreateHistory(oContactList, Nothing, AddressbookHistoryType, True, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                            Case 1
                                currentHistory = ACTFM.Histories.CreateHistory(oContactList, Nothing, AddressbookHistoryType, False, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                            Case Else
                                GoTo Clean_RDO_and_Skip_Email
                        End Select
                    Else
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa4")
                        End If
                        ' Non-private messages: iPrivacyOfPublicEmails 0 passes False and any
                        ' other value passes True.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa41")
                            End If
                            Err.Clear()
                            On Error Resume Next
                            ' Errors are trapped around this call so the failure can be reported
                            ' with context instead of ending the whole call.
                            currentHistory = ACTFM.Histories.CreateHistory(oContactList, Nothing, AddressbookHistoryType, False, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

                            If Err.Number <> 0 Then
                                Dim strWhatToDelete As String = ""
                                If oContactList Is Nothing Then
                                    strWhatToDelete = "MyACTContactList is nothing"
                                Else
                                    ' The report names the first contact by full name, or by
                                    ' company when there is no full name.
                                    If oContactList(0).FullName Is Nothing Then
                                        strWhatToDelete = "Company: " & oContactList(0).Company
                                    Else
                                        strWhatToDelete = "FullName: " & oContactList(0).FullName
                                    End If

                                End If
                                ' The message is then skipped, so it gets no Integrated log entry,
                                ' tag or move on this run.
                                PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error at adding to Act! History Item 1-aa-1: Err: " & Err.Description & ", Subject Line: " & strCleanedSubjectLine & vbCrLf & ", Sent on: " & dateSentOn.ToString & ", File Path: " & strFilePathName & ", " & strWhatToDelete)
                                Err.Clear()
                                On Error GoTo Error_Integrate_Inbox_Folder
                                GoTo Clean_RDO_and_Skip_Email
                            End If
                            On Error GoTo Error_Integrate_Inbox_Folder
                        Else
                            Err.Clear()
                            On Error Resume Next

                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa42")
                            End If
                            currentHistory = ACTFM.Histories.CreateHistory(oContactList, Nothing, AddressbookHistoryType, True, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

                            If Err.Number <> 0 Then
                                Dim strWhatToDelete As String = ""
                                If oContactList Is Nothing Then
                                    strWhatToDelete = "MyACTContactList is nothing"
                                Else
                                    If oContactList(0).FullName Is Nothing Then
                                        strWhatToDelete = "Company: " & oContactList(0).Company
                                    Else
                                        strWhatToDelete = "FullName: " & oContactList(0).FullName
                                    End If

                                End If
                                PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error at adding to Act! History Item 1-aa2: Err: " & Err.Description & ", Subject Line: " & strCleanedSubjectLine & vbCrLf & ", Sent on: " & dateSentOn.ToString & ", File Path: " & strFilePathName & ", " & strWhatToDelete)
                                Err.Clear()
                                On Error GoTo Error_Integrate_Inbox_Folder
                                GoTo Clean_RDO_and_Skip_Email
                            End If
                            On Error GoTo Error_Integrate_Inbox_Folder
                        End If
                    End If
                Else
                    ' The new-contact path uses the same privacy rules; a failure in these calls
                    ' goes to Error_Integrate_Inbox_Folder and ends the whole call.
                    If RDO_Inbox_Email.Sensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olPrivate Then
                        'Assign a private status to this email
                        Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails
                            Case 0
                                currentHistory = ACTFM.Histories.CreateHistory(objContactReturnFinal, Nothing, AddressbookHistoryType, True, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                            Case 1
                                currentHistory = ACTFM.Histories.CreateHistory(objContactReturnFinal, Nothing, AddressbookHistoryType, False, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                            Case Else
                                GoTo Clean_RDO_and_Skip_Email
                        End Select
                    Else
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa5")
                        End If
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then
                            currentHistory = ACTFM.Histories.CreateHistory(objContactReturnFinal, Nothing, AddressbookHistoryType, False, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                        Else
                            currentHistory = ACTFM.Histories.CreateHistory(objContactReturnFinal, Nothing, AddressbookHistoryType, True, dateSentOn, dateSentOn, strCleanedSubjectLine, strEmailText, supFileLink, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                        End If
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 17")
                End If

                ' Any error left over from the trapped paths is cleared before handling returns to
                ' Error_Integrate_Inbox_Folder.
                If Err.Number <> 0 Then
                    Err.Clear()
                End If
                On Error GoTo Error_Integrate_Inbox_Folder

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 17aaaa")
                End If
                ' Notes, activities and opportunities are created only for the parsing strategy.
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = ENUM_COMBO_INBOX_MATCH_STRATEGY.Email_Subject_Line_Email_Parsing Then

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 17bbb")
                    End If
                    For lngInnerLoop = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
                        ' Each parsed field flagged bolAdd_As_Note with a value becomes a general
                        ' note dated now, attached to oContactList.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).bolAdd_As_Note = True Then
                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).strResult) > 0 Then
                                ' The record manager ID is passed for both of the last two
                                ' arguments.
                                Dim newNote As Act.Framework.Notes.Note = ACTFM.Notes.CreateNote(New Act.Framework.Notes.NoteType(Act.Framework.Notes.SystemNoteType.General), GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(lngInnerLoop).strResult, DateAndTime.Now, False, oContactList, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                                newNote.Update()
                            End If
                        End If
                    Next

                    If Current_Database_Settings.bolDebugUsernameEmail Then
                        PCRM_Status_Handling_Module("Integrate Inbox Folder. 17cccc")
                    End If

                    ' For a newly created contact, the owner of the scheduled activity and
                    ' opportunity is chosen by iComboFormParseOwnershipStrategy.
                    If bolNoContactFound = True Then

                        Dim RecordManagerCalendarDelegateGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = Nothing
                        Dim RecordManagerUser As Act.Framework.Users.User = Nothing

                        Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy
                            Case 0
                                ' Case 0: the configured record manager owns both the activity and
                                ' the opportunity.
                                RecordManagerCalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                                RecordManagerUser = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.act_User_Record_Manager
                            Case 1
                                ' Case 1: the next round-robin user; setting bolUsedRoundRobin
                                ' makes the advanced position get stored after the loop.
                                Dim iRoundRobinEntry As Integer = Get_Next_Round_Robin_Entry(iUserIndex)
                                ' The stored user ID text is turned into a GUID for the calendar
                                ' delegate lookup.
                                Dim guidNextEntry As Guid = New Guid(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iRoundRobinEntry).strACTUserID)
                                RecordManagerCalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(guidNextEntry)
                                RecordManagerUser = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(iRoundRobinEntry).auAct_User
                                bolUsedRoundRobin = True

                            Case 2
                                ' Case 2: an owner-assignment entry, falling back to the record
                                ' manager when Get_Ownership_Array_Index returns -1.
                                Dim iOwnershipIndex As Integer = Get_Ownership_Array_Index(iUserIndex)
                                If iOwnershipIndex = -1 Then
                                    RecordManagerCalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
                                    RecordManagerUser = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.act_User_Record_Manager
                                Else
                                    Dim guidOwnershipEntry As Guid = New Guid(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iOwnershipIndex).strUser_Act_ID)
                                    RecordManagerCalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(guidOwnershipEntry)
                                    RecordManagerUser = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iOwnershipIndex).auAct_User
                                End If

                            Case 3
                                'Keep it as the record creator
                                Dim guidOwnershipEntry As Guid = New Guid(GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID)
                                ' Case 3: the organizer is the integrating user; RecordManagerUser
                                ' stays Nothing, and that Nothing is what the opportunity's
                                ' SetRecordManager receives.
                                RecordManagerCalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(guidOwnershipEntry)

                        End Select

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 17dddd")
                        End If

                        ' Schedules a follow-up activity on the new contact from the new-contact
                        ' activity settings.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity Then

                            'Schedule an activity here
                            'First, create the activity type
                            Dim strNewActivityType As String = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityType
                            ' The activity type is looked up by its configured name.
                            Dim oNewActivityType As ACT.Framework.Activities.ActivityType = ACTFM.Activities.GetActivityType(strNewActivityType)

                            Dim oNewActivity As ACT.Framework.Activities.ActivityTemplate = ACTFM.Activities.CreateActivity(oNewActivityType)

                            ' Regarding is cut to its first 250 characters.
                            oNewActivity.Regarding = Left(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityRegarding, 250)
                            oNewActivity.Details = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityDetails

                            Dim oNewActivityPriority As ACT.Framework.Activities.ActivityPriority = ACTFM.Activities.GetActivityPriority(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleActivityPriority)
                            oNewActivity.Priority = oNewActivityPriority
                            oNewActivity.IsAlarmed = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivityAlarm

                            Dim strStartDate As String = ""
                            Dim strFinishDate As String = ""
                            Dim dateStartDate As Date
                            Dim dateFinishDate As Date

                            'Determine the Start DATE and TIME
                            Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactActivityStartDateOption
                                ' Start options: 0 sent time, 1 now, 2 sent time plus offset
                                ' hours, 3 now plus offset hours, 4 a date read from the body by
                                ' label; any other value leaves the uninitialized Date value.
                                Case 0
                                    dateStartDate = RDO_Inbox_Email.SentOn
                                Case 1
                                    dateStartDate = Now()

                                Case 2
                                    dateStartDate = RDO_Inbox_Email.SentOn
                                    dateStartDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset, dateStartDate)

                                Case 3
                                    dateStartDate = Now()
                                    dateStartDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset, dateStartDate)

                                Case 4
                                    ' The offset setting holds the label text to look for in the
                                    ' body rather than a number of hours.
                                    dateStartDate = Get_Date_From_Label_Parse(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset, RDO_Inbox_Email.Body)

                            End Select

                            oNewActivity.StartTime = dateStartDate
                            ' End is start plus iFormNewContactActivityEndDateOffset hours. Sent
                            ' at 14:00 with option 2, a start offset of 24 and an end offset of 1,
                            ' the activity runs from 14:00 the next day to 15:00.
                            dateFinishDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactActivityEndDateOffset, dateStartDate)

                            oNewActivity.EndTime = dateFinishDate

                            ' Only the new contact is attached to this activity.
                            oNewActivity.ActivityContacts.Add(objContactReturnFinal)
                            oNewActivity.Organizer = RecordManagerCalendarDelegateGrantor

                            oNewActivity.Update()
                            bolNewActivity = True
                            bolSubjectLineChanged = True
                        End If

                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 17eeeee")
                        End If

                        ' Creates an opportunity for the new contact from the new-contact
                        ' opportunity settings.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleOpp Then

                            'Schedule an opportunity here
                            'First, find the right stage and so on
                            Dim PrimaryNewContactOpp As Act.Framework.Opportunities.Opportunity = Nothing

                            Dim NewContactProcessStage As Act.Framework.Opportunities.Stage = Nothing
                            Dim NewContactProcess As Act.Framework.Opportunities.Process = Nothing
                            Dim NewContactProduct As Act.Framework.Opportunities.Product = Nothing

                            ' An empty name or the literal <None> means no sales process or stage.
                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProcess) > 0 Then
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProcess <> "<None>" Then

                                    ' Finds the process by exact name, then its stage by exact
                                    ' name. Only the stage is ever applied to the opportunity.
                                    For lngInnerLoop = 0 To ACTFM.StageManager.Processes.Count - 1
                                        If ACTFM.StageManager.Processes(lngInnerLoop).Name = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProcess Then
                                            'Must have found a method
                                            NewContactProcess = ACTFM.StageManager.Processes(lngInnerLoop)

                                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppStage) > 0 Then

                                                For iStageLoop = 0 To ACTFM.StageManager.Processes(lngInnerLoop).Stages.Count - 1

                                                    If ACTFM.StageManager.Processes(lngInnerLoop).Stages(iStageLoop).Name = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppStage Then
                                                        NewContactProcessStage = ACTFM.StageManager.Processes(lngInnerLoop).Stages(iStageLoop)
                                                        Exit For
                                                    End If

                                                Next

                                                ' The process loop stops at its first name match
                                                ' only when a stage name is set; otherwise it keeps
                                                ' scanning.
                                                Exit For
                                            End If

                                        End If
                                    Next

                                End If
                            End If

                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 17fffff")
                            End If

                            ' The product is the first one whose name matches exactly; an empty
                            ' name or <None> means no product.
                            If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProduct) > 0 Then
                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProduct <> "<None>" Then

                                    Dim ProductSearchCollection As Opportunities.ProductList = ACTFM.Products.GetProducts()

                                    For lngInnerLoop = 0 To ProductSearchCollection.Count - 1
                                        If ProductSearchCollection(lngInnerLoop).Name = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProduct Then
                                            NewContactProduct = ProductSearchCollection(lngInnerLoop)
                                            Exit For
                                        End If
                                    Next

                                End If
                            End If
                            Dim oPrimaryForm_OpportunityProduct As Opportunities.OpportunityProduct = Nothing
                            ' The opportunity is built in memory and stored by Update further
                            ' down, after its fields and record manager are set.
                            PrimaryNewContactOpp = ACTFM.Opportunities.CreateOpportunity

                            PrimaryNewContactOpp.Name = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppName
                            ' New opportunities always start as Active.
                            PrimaryNewContactOpp.Status = Opportunities.OpportunityStatus.Active

                            'Determine the Start DATE and TIME
                            Dim oSD_NewOppStartDate As Date
                            ' Same start options as the activity, but the offset comes from a
                            ' string through Val: 12 gives 12 hours, 12h also gives 12, and an
                            ' empty string gives 0.
                            Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppStartDateOption
                                Case 0
                                    oSD_NewOppStartDate = RDO_Inbox_Email.SentOn
                                Case 1
                                    oSD_NewOppStartDate = Now()
                                Case 2
                                    oSD_NewOppStartDate = RDO_Inbox_Email.SentOn
                                    oSD_NewOppStartDate = DateAdd(DateInterval.Hour, Val(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppOffset), oSD_NewOppStartDate)
                                Case 3
                                    oSD_NewOppStartDate = Now()
                                    oSD_NewOppStartDate = DateAdd(DateInterval.Hour, Val(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppOffset), oSD_NewOppStartDate)

                                Case 4
                                    ' For option 4 the offset string is the label to find in the
                                    ' body.
                                    oSD_NewOppStartDate = Get_Date_From_Label_Parse(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppOffset, RDO_Inbox_Email.Body)
                            End Select
                            PrimaryNewContactOpp.OpenDate = oSD_NewOppStartDate

                            ' Estimated close is the open date plus
                            ' iFormNewContactScheduleOppEndDateOffset hours.
                            Dim oSD_NewOppCloseDate As Date = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppEndDateOffset, oSD_NewOppStartDate)
                            PrimaryNewContactOpp.EstimatedCloseDate = oSD_NewOppCloseDate

                            ' The stage is applied only when both the process and the stage names
                            ' were found.
                            If NewContactProcessStage IsNot Nothing Then
                                PrimaryNewContactOpp.Stage = NewContactProcessStage
                            End If
                            If NewContactProduct IsNot Nothing Then

                                ' The product line copies cost, item number, name and price from
                                ' the catalog product with zero discount and the configured
                                ' quantity; it is tied to the opportunity only after the
                                ' opportunity is saved.
                                oPrimaryForm_OpportunityProduct = ACTFM.Products.OpportunityProductManager.CreateEntity()
                                oPrimaryForm_OpportunityProduct.ProductID = NewContactProduct.ID
                                oPrimaryForm_OpportunityProduct.Cost = NewContactProduct.Cost
                                oPrimaryForm_OpportunityProduct.Discount = 0
                                oPrimaryForm_OpportunityProduct.ItemNumber = NewContactProduct.ItemNumber
                                oPrimaryForm_OpportunityProduct.Name = NewContactProduct.Name
                                oPrimaryForm_OpportunityProduct.Price = NewContactProduct.Price
                                oPrimaryForm_OpportunityProduct.Quantity = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppQuantity

                                oPrimaryForm_OpportunityProduct.Update()

                            End If
                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 17")
                            End If

                            PrimaryNewContactOpp.Reason = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppReason
                            PrimaryNewContactOpp.Probability = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppProbability

                            'Do ADD Contax Fields to this Opportunity
                            If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields IsNot Nothing Then
                                ' Errors inside the field copy are passed over. This mode also
                                ' stays in effect for the record manager, Update, product and note
                                ' steps that follow, up to the next On Error statement.
                                On Error Resume Next
                                For iOpportunityFieldsCounter = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields)
                                    ' A value of ~ means take the parsed opportunity field with
                                    ' the same field ID, or its strAct_Default when the parse came
                                    ' back empty; any other value is written as given.
                                    If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).strFields_Value = "~" Then
                                        'We have a match on a parsed field. Find the Contact Form Field through the Opportunity Field ID
                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form IsNot Nothing Then
                                            For iParseFields = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form)
                                                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iParseFields).strACTFieldID = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).strField_ID Then
                                                    If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iParseFields).strResult) = 0 Then
                                                        'We have to default to some data here!
                                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor IsNot Nothing Then
                                                            ' Uses the descriptor's column name, so the default
                                                            ' lands in the same column a parsed value would.
                                                            Set_ACT_Field_With_Parsed_Data(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iParseFields).strAct_Default, PrimaryNewContactOpp, iUserIndex, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor.ColumnName)
                                                            If Err.Number <> 0 Then
                                                                Err.Clear()
                                                            End If
                                                        End If
                                                    Else
                                                        'We have a Match Including Parsed data
                                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor IsNot Nothing Then
                                                            Set_ACT_Field_With_Parsed_Data(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields_Opportunity_From_Form(iParseFields).strResult, PrimaryNewContactOpp, iUserIndex, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor.ColumnName)
                                                            If Err.Number <> 0 Then
                                                                Err.Clear()
                                                            End If
                                                        End If
                                                    End If
                                                    ' Only the first parsed field with a matching ID is
                                                    ' used.
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor IsNot Nothing Then
                                            ' Fixed values are written as given, with no parsing
                                            ' involved.
                                            Set_ACT_Field_With_Parsed_Data(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).strFields_Value, PrimaryNewContactOpp, iUserIndex, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(iOpportunityFieldsCounter).Opp_Field_Descriptor.ColumnName)
                                            If Err.Number <> 0 Then
                                                Err.Clear()
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            ' Applies the owner chosen above; for ownership case 3 this is
                            ' Nothing.
                            PrimaryNewContactOpp.SetRecordManager(RecordManagerUser)

                            ' Saving the opportunity gives it the ID that the product update and
                            ' the contact link below need.
                            PrimaryNewContactOpp.Update()
                            If NewContactProduct IsNot Nothing Then

                                Dim aASD_OppProductsToChange(0) As Opportunities.OpportunityProduct
                                aASD_OppProductsToChange(0) = oPrimaryForm_OpportunityProduct
                                ' The product line is attached as a one-item array, with Nothing
                                ' for the second argument.
                                PrimaryNewContactOpp.UpdateProducts(aASD_OppProductsToChange, Nothing)
                            End If

                            Dim aszOpportunityIDs(0) As Guid
                            aszOpportunityIDs(0) = PrimaryNewContactOpp.ID
                            ' Links the saved opportunity to the new contact by its ID.
                            objContactReturnFinal.UpdateOpportunities(aszOpportunityIDs, Nothing)

                            If Current_Database_Settings.bolDebugUsernameEmail Then
                                PCRM_Status_Handling_Module("Integrate Inbox Folder. 17hhhh")
                            End If

                            ' The full email text, with any header and attachment list, is stored
                            ' as a general note on the opportunity.
                            Dim oNote As Act.Framework.Notes.Note = ACTFM.Notes.CreateNote(New Act.Framework.Notes.NoteType(Act.Framework.Notes.SystemNoteType.General), strEmailText, Now(), False, PrimaryNewContactOpp)
                            ' The note's manager is set to the record manager regardless of the
                            ' ownership strategy.
                            oNote.ManageUserID = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID
                            oNote.Update()

                            bolNewOpportunity = True
                            bolSubjectLineChanged = True
                        End If
                    Else
                        If Current_Database_Settings.bolDebugUsernameEmail Then
                            PCRM_Status_Handling_Module("Integrate Inbox Folder. 17iiiii")
                        End If
                        ' Existing contacts: an optional activity built from the update-contact
                        ' settings, attached to every contact in oContactList.
                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormContactUpdateActivity Then

                            'Schedule an activity here
                            'First, create the activity type
                            Dim strNewActivityType As String = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateActivityType
                            Dim oNewActivityType As ACT.Framework.Activities.ActivityType = ACTFM.Activities.GetActivityType(strNewActivityType)

                            Dim oNewActivity As ACT.Framework.Activities.ActivityTemplate = ACTFM.Activities.CreateActivity(oNewActivityType)

                            oNewActivity.Regarding = Left(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateActivityRegarding, 250)
                            oNewActivity.Details = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateScheduleActivityDetails

                            Dim oNewActivityPriority As ACT.Framework.Activities.ActivityPriority = ACTFM.Activities.GetActivityPriority(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormContactUpdateScheduleActivityPriority)
                            oNewActivity.Priority = oNewActivityPriority
                            oNewActivity.IsAlarmed = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolFormContactUpdateScheduleActivityAlarm

                            Dim strStartDate As String = ""
                            Dim strFinishDate As String = ""
                            Dim dateStartDate As Date
                            Dim dateFinishDate As Date

                            'Determine the Start DATE and TIME
                            Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormUpdateContactActivityStartDateOption
                                Case 0
                                    dateStartDate = RDO_Inbox_Email.SentOn
                                Case 1
                                    dateStartDate = Now()

                                Case 2
                                    dateStartDate = RDO_Inbox_Email.SentOn
                                    dateStartDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset, dateStartDate)

                                Case 3
                                    dateStartDate = Now()
                                    dateStartDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset, dateStartDate)

                                Case 4
                                    dateStartDate = Get_Date_From_Label_Parse(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset, RDO_Inbox_Email.Body)

                            End Select

                            oNewActivity.StartTime = dateStartDate
                            ' End is start plus iFormUpdateContactActivityEndDateOffset hours, the
                            ' same arithmetic as the new-contact activity.
                            dateFinishDate = DateAdd(DateInterval.Hour, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iFormUpdateContactActivityEndDateOffset, dateStartDate)

                            oNewActivity.EndTime = dateFinishDate

                            ' Every matched contact is added to the one activity, so a message
                            ' matching three contacts gives one shared activity.
                            For Each ACTContact In oContactList
                                oNewActivity.ActivityContacts.Add(ACTContact)
                            Next

                            ' The organizer is the record manager of the first contact in the
                            ' list.
                            Dim RecordManagerCalendarDelegateGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = ACTFM.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(oContactList(0).RecordManagerID)

                            oNewActivity.Organizer = RecordManagerCalendarDelegateGrantor

                            ' The activity is saved only after its contacts and organizer are set.
                            oNewActivity.Update()
                            bolNewActivity = True
                            bolSubjectLineChanged = True
                        End If

                    End If
                End If

                ' strEMailAddressFound is empty on the new-contact path, since no address matched,
                ' so that Integrated log entry carries no address.
                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 17kkkk")
                End If
                '/*******************************************
                'THIS is the critical Action Taken Status Update. This statement applies to every folder and added email.
                Add_Email_Action_To_Log(iUserIndex, strEMailAddressFound, Email_Action_Taken.Integrated, True, RDO_Inbox_Email.SenderName, RDO_Inbox_Email.ReceivedTime, RDO_Inbox_Email.SentOn, strCleanedSubjectLine, RDO_Inbox_Email.EntryID, "")

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 18")
                End If

                ' Strategy 0's temporary file has been copied into ACT by now and is removed; the
                ' Exists test covers the case where no file was saved. Other strategies keep the
                ' file their shortcut points to.
                If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then
                    If IO.File.Exists(strFilePathName) Then
                        IO.File.Delete(strFilePathName)
                    End If
                End If

                'Either delete or move this email here
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
                    ' Tags the subject as integrated. Remove_Email_Tag runs first, so a subject
                    ' already carrying the tag is not tagged twice.
                    If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then

                        If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                            ' With tag [CRM] placed before, [CRM] Hello becomes [CRM] Hello again
                            ' rather than [CRM] [CRM] Hello.
                            RDO_Inbox_Email.Subject = GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & Remove_Email_Tag(iUserIndex, RDO_Inbox_Email.Subject)
                        Else
                            RDO_Inbox_Email.Subject = Remove_Email_Tag(iUserIndex, RDO_Inbox_Email.Subject) & " " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                        End If
                        RDO_Inbox_Email.Save()
                    End If
                End If

                ' 0 leaves the message in place, 1 deletes it, 2 moves it to
                ' RDODestinationInboxFolder. This runs after the history and the log entry, so a
                ' removed message has always been recorded.
                Select Case GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.iInboxActionsAfterIntegration
                    Case 0
                        'Do Nothing really here
                    Case 1
                        RDO_Inbox_Email.Delete()
                    Case 2
                        ' The move target is a module-level folder, shared by every call of this
                        ' method.
                        RDO_Inbox_Email.Move(RDODestinationInboxFolder)
                End Select

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 21")
                End If

                '************************************************************************** Set the Email Database Field with a Status of Integrated
                If Len(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetID) > 0 Then
                    ' With a field ID configured, that contact field is set to
                    ' strEmailFieldToSetValue on every target contact and saved; an unknown field
                    ' ID is reported and the message skipped.
                    On Error Resume Next
                    Dim iContactFlag As ACT.Framework.Contacts.ContactFieldDescriptor = ACTFM.Contacts.GetFieldDescriptor(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetID)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        PCRM_Status_Handling_Module("Error on Integrate Inbox. Field to set in contact not found.")
                        GoTo Clean_RDO_and_Skip_Email
                    End If

                    If bolNoContactFound = False Then
                        For lngInnerLoop = 0 To oContactList.Count - 1
                            ' Each contact is saved straight after its field is set.
                            Set_ACT_Field_With_Parsed_Data(iContactFlag, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetValue, oContactList(lngInnerLoop), iUserIndex, iContactFlag.Name)
                            'Changed 20171003.1
                            oContactList(lngInnerLoop).Update()
                        Next
                    Else
                        ' The new-contact path sets the same field on objContactReturnFinal alone.
                        Set_ACT_Field_With_Parsed_Data(iContactFlag, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetValue, objContactReturnFinal, iUserIndex, iContactFlag.Name)
                        'Changed 20171003.1
                        objContactReturnFinal.Update()
                    End If
                End If
                '************************************************************************** Set the Email Database Field with a Status of Integrated

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 22")
                End If

                If bolNoContactFound = False Then
                    ' For a bounce with iBounceEmailFieldAction 1, the configured bounce field is
                    ' set on each matched contact; the new-contact path never does this.
                    If Current_Database_Settings.iBounceEmailFieldAction = 1 And bolBouncedEmailComboParseStopped = True Then
                        On Error Resume Next
                        Dim iContactFlag As ACT.Framework.Contacts.ContactFieldDescriptor = ACTFM.Contacts.GetFieldDescriptor(Current_Database_Settings.strBouncedFieldID)

                        If Err.Number <> 0 Then
                            Err.Clear()
                            PCRM_Status_Handling_Module("Error on Integrate Inbox. Field to set in contact for bounce email not found.")
                            GoTo Clean_RDO_and_Skip_Email
                        End If

                        For lngInnerLoop = 0 To oContactList.Count - 1
                            ' Writes the configured value directly through the descriptor and
                            ' saves each contact.
                            iContactFlag.SetValue(oContactList(lngInnerLoop), Current_Database_Settings.strBouncedFieldIDValue)
                            oContactList(lngInnerLoop).Update()
                        Next
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then
                    PCRM_Status_Handling_Module("Integrate Inbox Folder. 23")
                End If
' Target for jumps that skip all ACT updates, once a message is found unmatched or its contacts
' cannot be loaded.
Do_Not_Do_ACT_Contact_Updates:
            End If

' Every message ends here: any error is cleared and the message object is released and set to
' Nothing.
Clean_RDO_and_Skip_Email:

            If Err.Number <> 0 Then
                Err.Clear()
            End If
            ' Resume Next is left on, so the next message starts with errors trapped.
            On Error Resume Next
            If RDO_Inbox_Email IsNot Nothing Then
                Release_Com_Object(RDO_Inbox_Email)
            End If
            If Err.Number <> 0 Then
                Err.Clear()
            End If
            ' Setting Nothing here means the next pass never sees a stale message object.
            RDO_Inbox_Email = Nothing

            If Current_Database_Settings.bolDebugUsernameEmail Then
                PCRM_Status_Handling_Module("Integrate Inbox Folder. 24")
            End If

        Next lngPrimaryLoop

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate Inbox Folder. 24aaaaaa")
        End If

        ' Stores the round-robin position once, after all messages have been processed.
        If bolUsedRoundRobin Then
            'OK, the user decided to use round robin, so let's save it
            Dim strRoundRobinSQL As String = "Select * from RoundRobinUserList Where ((Form_User_Index) = " & GlobalVariables.User_Database_Settings(iUserIndex).iIndexID & ");"
            Dim rstRoundRobin As New Recordset
            ' Loads this user's rows from RoundRobinUserList by iIndexID.
            Open_Records(strRoundRobinSQL, ADODB.CursorLocationEnum.adUseServer, "Integrate Inbox Folder 34", rstRoundRobin)

            ' No rows means nothing to store, so the method returns at once.
            If rstRoundRobin.EOF Then
                Close_Records(rstRoundRobin)
                Exit Sub
            End If
            ' Clears bolLastProcessed on the first flagged row found, so the flag can move to the
            ' user picked last.
            Find_Record_In_Recordset(rstRoundRobin, "True", True, "bolLastProcessed", True)
            If Not rstRoundRobin.EOF Then
                ' Requery after each Update refreshes the recordset before the next search.
                rstRoundRobin.Fields("bolLastProcessed").Value = False
                rstRoundRobin.Update()
                rstRoundRobin.Requery()
            End If
            ' Flags the stored row whose ID matches the first in-memory round-robin user marked
            ' bolLastProcessed, then stops.
            For lngInnerLoop = 0 To UBound(GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users)
                'Update this rst to the correct user for round robin next entry saving
                If GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(lngInnerLoop).bolLastProcessed Then
                    strRoundRobinSQL = "[ID] = " & GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(lngInnerLoop).ID
                    Find_Record_In_Recordset(rstRoundRobin, GlobalVariables.User_Database_Settings(iUserIndex).EmailIntegration.Round_Robin_Users(lngInnerLoop).ID, True, "ID", True)
                    If Not rstRoundRobin.EOF Then
                        rstRoundRobin.Fields("bolLastProcessed").Value = True
                        rstRoundRobin.Update()
                        rstRoundRobin.Requery()
                        Exit For
                    End If
                End If
            Next lngInnerLoop
            ' The recordset is closed on this path and on the empty-result path above.
            Close_Records(rstRoundRobin)
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then
            PCRM_Status_Handling_Module("Integrate Inbox Folder. 25bbbbb")
        End If

' Common exit, reached after the round-robin save or from the error handler.
Exit_Integrate_Inbox_Folder:
        Exit Sub

' Every error routed here ends the call; no message after the failing one is processed and the
' round-robin save is not reached.
Error_Integrate_Inbox_Folder:
        Resume Exit_Integrate_Inbox_Folder

    End Sub

End Module
