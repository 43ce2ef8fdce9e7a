' Records e-mail messages, read through Redemption RDO mail items, in ACT as history records on
' the contacts whose addresses match, then tags the message's subject and categories to show it
' was integrated. A per-user matchup table holds messages that are still waiting.
' Integrate_Non_Matching_Emails walks that table, looks up contacts by address, hands each message
' to Integrate_This_Email_Into_ACT and writes the result back to the row;
' Update_Non_Matched_Emails_Record_To_Matched marks a single row by entry ID. Before a history is
' created, Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts looks for an equal
' existing one, and both sides compare send times after Round_Off_The_Date so they agree to the
' minute. All of these read per-user options from User_Database_Settings(iUserIndex) and use the
' shared ACTFM and RDOSession objects.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Histories
Imports Act.Framework.SupplementalFiles
Imports Act.Shared.Collections
Imports System.IO

Partial Module EmailIntegrationModule
    ''' <summary>
    ''' Reprocesses matchup-table rows whose iActionTaken is 4 and retries the contact lookup for
    ''' each address. Rows for which the integration reports Email_Not_Found or Integrated get that
    ''' value stored. Any other outcome, or a lookup that finds nothing, leaves the row at 4, so a
    ''' later pass tries it again.
    ''' </summary>
    Private Sub Integrate_Non_Matching_Emails(ByVal iUserIndex As Integer)
        'Integrates all the non match emails.
        Dim guidContactidentifierArray() As Guid
        Dim actsAction_Taken As Sync_SVC.GlobalVariables.Email_Action_Taken
        Dim iCount As Integer
        Dim sSQL As String
        Dim rstNonMatchedEmails As ADODB.Recordset

        ' Without a matchup table there is nothing to reprocess;
        ' Update_Non_Matched_Emails_Record_To_Matched also clears this flag when its table cannot
        ' be opened.
        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False Then Exit Sub

        ' Any error is logged and ends the whole pass, but the recordset is still closed.
        On Error GoTo Err_Trap

        rstNonMatchedEmails = New ADODB.Recordset

        sSQL = "SELECT * FROM " & User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase & " WHERE (iActionTaken = " & CStr(4) & ");"
        ' Optimistic locking lets the loop below update rows in place through this same recordset.
        Open_Records(sSQL, ADODB.LockTypeEnum.adLockOptimistic, "Integrate Non-Maching 1", rstNonMatchedEmails)

        If rstNonMatchedEmails.BOF = False Then rstNonMatchedEmails.MoveFirst()

        ' RecordCount is used only to report the total and to skip an empty table; the loop itself
        ' stops on EOF.
        If rstNonMatchedEmails.RecordCount > 0 Then
            PCRM_Status_Handling_Module("Reintegration: Number of email addresses to search: " & rstNonMatchedEmails.RecordCount)
            PCRM_Status_Handling_Module("Reintegrating Unmatched Emails: ")
        Else
            PCRM_Status_Handling_Module("Reintegration: There are no Emails to Re-Integrate.")
            GoTo Exit_Function
        End If

        iCount = 0

        While rstNonMatchedEmails.EOF = False

            ' The count is printed and both stop flags are checked when iCount is 0, 5, 10 and so
            ' on, so after a stop request up to five more records can still be processed.
            If iCount Mod 5 = 0 Then
                PCRM_Status_Handling_Module_NO_CRLF(CStr(iCount))
                If Stop_Processing_This_User() = True Or Stop_Processing_Users() = True Then
                    Exit While
                End If
            End If

            ' The array is reset to a single slot before each search, so a result left from the
            ' previous row cannot carry over.
            ReDim guidContactidentifierArray(0)
            Search_And_Retrieve_ACT_Contacts_By_Email_Address(
                iUserIndex, CStr(rstNonMatchedEmails.Fields("Email_Address").Value),
                guidContactidentifierArray
            )


            ' The row goes on to integration only when the search has left more than one slot
            ' (UBound above 0); with a single slot the row is skipped and stays unchanged.
            If UBound(guidContactidentifierArray) > 0 Then
                ' No mail item is passed, so the integration reopens the original message from the
                ' stored Entry_ID and Store_ID; InboxItem decides between inbox and sent handling.
                actsAction_Taken = Integrate_This_Email_Into_ACT(
                iUserIndex, CStr(rstNonMatchedEmails.Fields("Email_Address").Value),
                guidContactidentifierArray, CBool(rstNonMatchedEmails.Fields("InboxItem").Value),
                CStr(rstNonMatchedEmails.Fields("Entry_ID").Value),
                CStr(rstNonMatchedEmails.Fields("Store_ID").Value))

                ' Only these two outcomes are written back; Contacts_Not_In_Array, Unknown_Privacy
                ' or the zero-valued result keep the row as it is.
                Select Case actsAction_Taken

                    Case Sync_SVC.GlobalVariables.Email_Action_Taken.Email_Not_Found
                        rstNonMatchedEmails.Fields("iActionTaken").Value = Sync_SVC.GlobalVariables.Email_Action_Taken.Email_Not_Found
                        rstNonMatchedEmails.Update()

                    Case Sync_SVC.GlobalVariables.Email_Action_Taken.Integrated
                        rstNonMatchedEmails.Fields("iActionTaken").Value = Sync_SVC.GlobalVariables.Email_Action_Taken.Integrated
                        rstNonMatchedEmails.Update()

                End Select

            End If

            ' The cursor advances only after any Update, so each write goes to the row that was
            ' just processed.
            rstNonMatchedEmails.MoveNext()
            iCount = iCount + 1
        End While

Exit_Function:
        ' The normal end, a stop request, an empty table and the error path all arrive here, so
        ' the recordset is closed on each of them.
        Close_Records(rstNonMatchedEmails)

        Exit Sub

Err_Trap:
        PCRM_Status_Handling_Module("Reintegration error: " & Err.Description)
        Resume Exit_Function

    End Sub

    ''' <summary>
    ''' Finds the row by the message's original entry ID; when several rows share the ID only the
    ''' first is changed, and when none does nothing is written.
    ''' </summary>
    Private Sub Update_Non_Matched_Emails_Record_To_Matched(
        ByVal iUserIndex As Integer, ByVal strEmailOriginalEntryID As String
    )

        'Marks the non matched email record as integrated.
        Dim sSQL As String
        Dim rstNonMatchedEmails As ADODB.Recordset

        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False Then Exit Sub

        On Error GoTo Trap_Error
        On Error GoTo Trap_Error

        rstNonMatchedEmails = New ADODB.Recordset

        ' Single quotes in the entry ID are doubled so the value stays inside the SQL string
        ' literal.
        sSQL = "SELECT * FROM " & User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase & " WHERE (Entry_ID = '" & Replace(strEmailOriginalEntryID, "'", "''") & "');"
        Open_Records(sSQL, ADODB.LockTypeEnum.adLockOptimistic, "Update_Non_Matched_Emails_Record_To_Matched 1", rstNonMatchedEmails)

        ' BOF is False only when the query returned a row, so an unknown entry ID updates nothing.
        If rstNonMatchedEmails.BOF = False Then
            rstNonMatchedEmails.Fields("iActionTaken").Value = Sync_SVC.GlobalVariables.Email_Action_Taken.Integrated
            rstNonMatchedEmails.Update()
        End If

Exit_Here:
        Close_Records(rstNonMatchedEmails)

        Exit Sub
Trap_Error:  'There was an error opening the database, so reset the option.
        ' With the flag cleared, this method and Integrate_Non_Matching_Emails return at once for
        ' this user from then on.
        User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False
        Resume Exit_Here
    End Sub

    ''' <summary>
    ''' Creates an ACT history for one message on the given contacts, or, if an equal history
    ''' already exists, only tags and categorises the message. The result is Integrated,
    ''' Email_Not_Found, Contacts_Not_In_Array or Unknown_Privacy; the early exits for an empty
    ''' address, a null contact list or an empty one leave the enum's zero value. The caller may
    ''' pass an already open mail item; otherwise the item is opened from strEntryID and strStoreID.
    ''' </summary>
    Private Function Integrate_This_Email_Into_ACT(ByVal iUserIndex As Integer, ByVal strEmailAddress As String,
                                            ByRef guid_Contacts() As Guid, ByVal bolInbox As Boolean,
                                            ByVal strEntryID As String, ByVal strStoreID As String,
                                            Optional ByRef RDOMailItem As Redemption.RDOMail = Nothing
                                            ) As GlobalVariables.Email_Action_Taken
        ' iContactsUpperBound is -1 for a Nothing array so the check below rejects it, while any non-empty array
        ' passes.
        Dim iContactsUpperBound As Integer = 0
        If guid_Contacts Is Nothing Then
            iContactsUpperBound = -1
        Else
            iContactsUpperBound = UBound(guid_Contacts)
        End If

        ' An empty address skips all work and falls through to the end with the zero-valued
        ' result.
        If Len(strEmailAddress) = 0 Then
        ElseIf iContactsUpperBound >= 0 Then
            Dim ACTContactList As ContactList
            Dim strEmailSubject As String
            Dim hisType As Object
            Dim strEmailContent As String
            Dim ACTAttachment As Act.Framework.SupplementalFiles.Attachment
            Dim dEmailSendDateAndTime As Date
            Dim ACTHistoryItem As Act.Framework.Histories.History
            Dim bolMailOpenedHere As Boolean = False

            Try
                ' Any exception while resolving the IDs is reported as Contacts_Not_In_Array;
                ' Err.Clear also resets the legacy error object.
                ACTContactList = ACTFM.Contacts.GetContactsByID(Nothing, guid_Contacts)
            Catch ex As Exception
                Err.Clear()
                Integrate_This_Email_Into_ACT = Sync_SVC.GlobalVariables.Email_Action_Taken.Contacts_Not_In_Array
                Exit Function
            End Try

            If ACTContactList Is Nothing Then
                Exit Function
            End If

            If ACTContactList.Count = 0 Then Exit Function

            ' bolMailOpenedHere records whether this call owns the item, so that the integration
            ' path releases only items it opened itself; a failed open is reported as
            ' Email_Not_Found.
            If RDOMailItem Is Nothing Then
                Try
                    RDOMailItem = RDOSession.GetMessageFromID(strEntryID, strStoreID)
                    bolMailOpenedHere = True
                Catch ex As Exception
                    Err.Clear()
                    Integrate_This_Email_Into_ACT = Sync_SVC.GlobalVariables.Email_Action_Taken.Email_Not_Found
                    Exit Function
                End Try
            End If

            'This will be the subject line of the email as
            'displayed in Microsoft Office Outlook.
            strEmailSubject = RDOMailItem.Subject

            ' The cleaned subject becomes the history's Regarding, and the duplicate check cleans
            ' the subject the same way before comparing.
            strEmailSubject = Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(strEmailSubject, iUserIndex)

            If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 13")

            ' The history type depends on the message's categories and on whether it came from the
            ' inbox; the duplicate check derives its type ID from the same inputs.
            hisType = Get_Email_History_Type_From_Email_Parameters(iUserIndex, RDOMailItem.Categories, bolInbox)

            Dim bolEmailModified As Boolean = False

            'Make sure that it is not already in ACT, 
            'before integrating it.
            If Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts(ACTContactList,
                                                                            RDOMailItem,
                                                                            iUserIndex,
                                                                            bolInbox) Then

                ' Duplicate path: no history is created and the message is only marked. The tag is
                ' added only if the subject does not already start with it (iTagBeforeOrAfter 0)
                ' or end with it (any other value), so repeated passes do not stack tags; for tag
                ' [X] and subject Hello, mode 0 gives "[X] Hello". The item is saved whenever a
                ' tag is configured, whether or not the subject changed.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
                        If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                            If Left(RDOMailItem.Subject, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
                                bolEmailModified = True
                                RDOMailItem.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & RDOMailItem.Subject
                            End If
                        Else
                            If Right(RDOMailItem.Subject, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
                                bolEmailModified = True
                                RDOMailItem.Subject = RDOMailItem.Subject & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                            End If
                        End If
                        RDOMailItem.Save()
                    End If
                End If

                ' A case-sensitive substring test drives this. With the unmatched category enabled
                ' and present, it is replaced in place by the match category; otherwise the match
                ' category is put in front of the existing list, unless it is already there. With
                ' match category Linked and unmatched category Pending, "Pending, Work" becomes
                ' "Linked, Work", "Work" becomes "Linked, Work" and an empty list becomes
                ' "Linked".
                If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                    Dim strTempCategory As String = RDOMailItem.Categories
                    strTempCategory = Check_For_Null_String(strTempCategory)
                    If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
                        If strTempCategory.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
                            strTempCategory = Replace(strTempCategory, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
                            RDOMailItem.Categories = strTempCategory
                            bolEmailModified = True
                            If Err.Number <> 0 Then
                                Err.Clear()
                            End If
                        Else
                            If strTempCategory.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                                If Len(strTempCategory) > 0 Then
                                    RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strTempCategory
                                Else
                                    RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                                End If
                                bolEmailModified = True
                                If Err.Number <> 0 Then
                                    Err.Clear()
                                End If
                            End If
                        End If
                    Else
                        If strTempCategory.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                            If Len(strTempCategory) > 0 Then
                                RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strTempCategory
                            Else
                                RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                            End If
                            bolEmailModified = True
                            If Err.Number <> 0 Then
                                Err.Clear()
                            End If
                        End If
                    End If
                End If

                ' One Save covers every category change made above.
                If bolEmailModified Then
                    RDOMailItem.Save()
                End If

                ' RDOMailItem is ByRef, so releasing and clearing it here also leaves the caller's
                ' variable set to Nothing. The other path does this only for an item it opened.
                Release_Com_Object(RDOMailItem)
                RDOMailItem = Nothing

                Integrate_This_Email_Into_ACT = Sync_SVC.GlobalVariables.Email_Action_Taken.Integrated
            Else
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 14")

                ' Only this path, where a new history is written, increments the matched count.
                User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsMatched += 1

                'The temporary directory where the message will
                'reside.
                Dim strEmailFilePath As String = Nothing

                ' The temporary file name is the InboxEmail or SendEmail prefix followed by the
                ' current year, month, day, hour, minute and second, concatenated without padding,
                ' inside Working_Directory.
                If bolInbox Then
                    strEmailFilePath = Working_Directory & "InboxEmail" & Date.Now.Year &
                    Date.Now.Month & Date.Now.Day & Date.Now.Hour & Date.Now.Minute & Date.Now.Second & ".msg"
                Else
                    strEmailFilePath = Working_Directory & "SendEmail" & Date.Now.Year &
                    Date.Now.Month & Date.Now.Day & Date.Now.Hour & Date.Now.Minute & Date.Now.Second & ".msg"
                End If

                strEmailContent = Nothing

                ' Body text is stored in the history only when text extraction is on; otherwise
                ' the history gets an empty string.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExtractText Then
                    strEmailContent = RDOMailItem.Body
                Else
                    strEmailContent = ""
                End If

                ' The message is saved as an .msg file and that file is attached to the history;
                ' the quoted subject is passed along with the file path.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToContact Then
                    RDOMailItem.SaveAs(strEmailFilePath, Redemption.rdoSaveAsType.olMSG)
                    ACTAttachment = ACTFM.SupplementalFileManager.CreateAttachment(
                        CType(2, AttachmentMate),
                        strEmailFilePath,
                        "'" & strEmailSubject & "'",
                        False)
                Else
                    ACTAttachment = Nothing
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 15")

                ' The duplicate check rounds SentOn the same way, so the start time stored here is
                ' the value a later check compares against.
                dEmailSendDateAndTime = Round_Off_The_Date(RDOMailItem.SentOn)

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 16")
                ' For private messages, iPrivacyOfPrivateEmails 0 passes True and 1 passes False
                ' as CreateHistory's fourth argument; any other value returns Unknown_Privacy
                ' before a history is made.
                If RDOMailItem.Sensitivity = 2 Then  'Email was marked as private.
                    Select Case User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails
                        Case 0
                            ACTHistoryItem = ACTFM.Histories.CreateHistory(
                                ACTContactList,
                                Nothing,
                                hisType,
                                True,
                                dEmailSendDateAndTime,
                                dEmailSendDateAndTime,
                                strEmailSubject,
                                strEmailContent,
                                ACTAttachment,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID
                            )
                        Case 1
                            ACTHistoryItem = ACTFM.Histories.CreateHistory(
                                ACTContactList,
                                Nothing,
                                hisType,
                                False,
                                dEmailSendDateAndTime,
                                dEmailSendDateAndTime,
                                strEmailSubject,
                                strEmailContent,
                                ACTAttachment,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID
                            )
                        Case Else
                            Integrate_This_Email_Into_ACT = Sync_SVC.GlobalVariables.Email_Action_Taken.Unknown_Privacy
                            Exit Function
                    End Select
                Else
                    ' Public messages pass False for setting 0 and True for any other value, so
                    ' this branch has no Unknown_Privacy outcome.
                    If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then
                        ACTHistoryItem = ACTFM.Histories.CreateHistory(
                                ACTContactList,
                                Nothing,
                                hisType,
                                False,
                                dEmailSendDateAndTime,
                                dEmailSendDateAndTime,
                                strEmailSubject,
                                strEmailContent,
                                ACTAttachment,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID
                            )
                    Else
                        ACTHistoryItem = ACTFM.Histories.CreateHistory(
                                ACTContactList,
                                Nothing,
                                hisType,
                                True,
                                dEmailSendDateAndTime,
                                dEmailSendDateAndTime,
                                strEmailSubject,
                                strEmailContent,
                                ACTAttachment,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
                                User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID
                            )
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 17")
                ' Update writes the new history, whose start and end times are both the rounded
                ' send time, to the database.
                ACTHistoryItem.Update()

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 18")

                'Delete the temporary file so it will not hold up space.
                If Current_Database_Settings.iEmailIntegrationStrategy = 0 Then
                    ' The file is deleted only under strategy 0; with any other strategy the .msg
                    ' file stays in Working_Directory.
                    If File.Exists(strEmailFilePath) Then File.Delete(strEmailFilePath)
                End If

                ' Unlike the duplicate path, the tag is added without checking whether the subject
                ' already carries it, and the item is saved at once.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
                        If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                            RDOMailItem.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & RDOMailItem.Subject
                        Else
                            RDOMailItem.Subject = RDOMailItem.Subject & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
                        End If
                        RDOMailItem.Save()
                    End If
                End If

                ' Here the unmatched category is replaced only when it is non-empty and present in
                ' the list; otherwise the match category is put first as in the duplicate path.
                ' Each change is saved at once.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
                    Dim strTempCategory As String = RDOMailItem.Categories
                    strTempCategory = Check_For_Null_String(strTempCategory)
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) > 0 AndAlso strTempCategory.IndexOf(
                        User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
                    ) <> -1 Then
                        strTempCategory = Replace(strTempCategory,
                        User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory,
                        User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                    )
                        RDOMailItem.Categories = strTempCategory
                        RDOMailItem.Save()

                        If Err.Number <> 0 Then
                            Err.Clear()
                        End If
                    Else
                        If strTempCategory.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
                            If Len(strTempCategory) > 0 Then
                                RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strTempCategory
                            Else
                                RDOMailItem.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
                            End If
                            RDOMailItem.Save()
                            If Err.Number <> 0 Then
                                Err.Clear()
                            End If
                        End If
                    End If
                End If

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 19")

                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_This_Email_Into_ACT. 20")

                ' A mail item passed in by the caller is not released here and stays set for
                ' the caller; one opened here is released.
                If bolMailOpenedHere Then
                    Release_Com_Object(RDOMailItem)
                    RDOMailItem = Nothing
                End If
                Integrate_This_Email_Into_ACT = Sync_SVC.GlobalVariables.Email_Action_Taken.Integrated
            End If
        End If

Exit_Function:
    End Function

    ''' <summary>
    ''' Returns True as soon as any contact has a history of the configured inbox or sent type whose
    ''' upper-cased Regarding equals the cleaned, upper-cased subject, whose start time equals the
    ''' rounded send time and whose type ID matches the message's own. Each contact's histories are
    ''' read newest first, limited by the filter built below. Errors outside the guarded spots are
    ''' logged with strErrorLocator and the result is False.
    ''' </summary>
    Private Function Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts(
        ByRef MyACTContactList As Act.Framework.Contacts.ContactList, ByRef RDOMyEmailItem As Redemption.RDOMail, ByVal iUserIndex As Integer,
        ByVal bolIsInboxEmail As Boolean) As Boolean

        Dim ACTHistoryList As HistoryList = Nothing

        On Error GoTo Err_ETAFTC

        Dim ACTContact As Act.Framework.Contacts.Contact
        Dim strTempEmailSubject As String
        Dim strComparisonSubject As String
        Dim enSendEmailHistoryType As Integer
        Dim dHistoryDateOffsetBy12Hours As Date
        Dim strTempActHistoryRegarding As String
        Dim strErrorLocator As String

        ' The filter boundary is one day before the configured integration start date, and both
        ' branches below build the same filter from it.
        dHistoryDateOffsetBy12Hours = DateAdd(DateInterval.Day, -1, User_Database_Settings(iUserIndex).EmailIntegration.dEmailIntegrationStartDate)

        'This will be the subject line of the email
        strTempEmailSubject = RDOMyEmailItem.Subject
        strTempEmailSubject = Check_For_Null_String(strTempEmailSubject)

        strErrorLocator = "0001"
        ' The type ID compared with each candidate comes from the message's categories and
        ' direction, the same inputs Integrate_This_Email_Into_ACT uses to pick the new history's
        ' type.
        enSendEmailHistoryType = Get_Email_History_Type_ID_From_Email_Parameters(iUserIndex, RDOMyEmailItem.Categories, bolIsInboxEmail)

        strErrorLocator = "0002"
        strTempEmailSubject = Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(strTempEmailSubject, iUserIndex)
        ' Upper-casing makes the subject comparison case-insensitive; each history's Regarding is
        ' upper-cased the same way.
        strComparisonSubject = UCase(strTempEmailSubject)

        strErrorLocator = "0003"
        Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts = False

        Dim i As Integer

        Dim ACTHistoryFieldDescriptor As HistoryFieldDescriptor = Nothing
        strErrorLocator = "0004"
        ' The STARTTIME descriptor drives the descending sort, so each contact's histories arrive
        ' newest first.
        ACTHistoryFieldDescriptor = CType(ACTFM.Histories.GetFieldDescriptor("STARTTIME"), Act.Framework.Histories.HistoryFieldDescriptor)
        strErrorLocator = "0005"
        'Sort by start time      
        Dim ACTHistSortCriteria() As Act.Framework.Histories.HistorySortCriteria =
            {New Act.Framework.Histories.HistorySortCriteria(ACTHistoryFieldDescriptor, ComponentModel.ListSortDirection.Descending)}
        strErrorLocator = "0006"
        Dim ACTFilterCriteria() As Act.Framework.IFilterCriteria = Nothing

        If bolIsInboxEmail Then
            strErrorLocator = "0005a"
            ACTFilterCriteria = {New ModificationFilterCriteria("STARTTIME",
                                                                dHistoryDateOffsetBy12Hours)}
        Else
            strErrorLocator = "0005b"
            ACTFilterCriteria = {New ModificationFilterCriteria("STARTTIME",
                                                                dHistoryDateOffsetBy12Hours)}
        End If

        'Exit as soon as a duplicate is detected.
        For i = 0 To MyACTContactList.Count - 1
            ' Resume Next guards only the item lookup: a contact that cannot be read clears the
            ' error and is skipped, and the handler goes back to Err_ETAFTC before any histories
            ' are queried.
            On Error Resume Next

            'Get a single contact ID from this list.
            strErrorLocator = "0007"
            ACTContact = MyACTContactList.Item(i)
            strErrorLocator = "0008"

            If Err.Number <> 0 Then
                Err.Clear()
            Else
                On Error GoTo Err_ETAFTC

                strErrorLocator = "0009"
                ' Only this contact's histories that pass the start-time filter are fetched.
                ACTHistoryList = ACTFM.Histories.GetHistories(ACTHistSortCriteria, ACTContact, ACTFilterCriteria)

                Dim iCurHis As Integer

                strErrorLocator = "0009a"
                For iCurHis = 0 To ACTHistoryList.Count - 1

                    ' Histories whose type is not the configured inbox type (or sent-items type
                    ' for outgoing mail) are skipped before their subject is read.
                    If bolIsInboxEmail Then
                        If ACTHistoryList.Item(iCurHis).HistoryTypeID <> User_Database_Settings(iUserIndex).EmailIntegration.actInboxHistoryType.HistoryTypeId Then
                            GoTo Skip
                        End If
                    Else
                        If ACTHistoryList.Item(iCurHis).HistoryTypeID <> User_Database_Settings(iUserIndex).EmailIntegration.actSentItemsHistoryType.HistoryTypeId Then
                            GoTo Skip
                        End If
                    End If

                    ' From here Resume Next stays in force for the rest of this contact's
                    ' histories, so a failure reading Regarding only skips that comparison; the
                    ' next contact switches back to Err_ETAFTC.
                    On Error Resume Next
                    strTempActHistoryRegarding = ACTHistoryList.Item(iCurHis).Regarding
                    strTempActHistoryRegarding = Check_For_Null_String(strTempActHistoryRegarding)
                    strTempActHistoryRegarding = UCase(strTempActHistoryRegarding)
                    ' Any %20 sequence in the stored Regarding is turned back into a space before
                    ' comparing.
                    strTempActHistoryRegarding = Replace(strTempActHistoryRegarding, "%20", " ")

                    If Err.Number <> 0 Then
                        'There was an error getting the subject line
                        'of the email in the ACT database.

                        Err.Clear()
                    Else


                        strErrorLocator = "0010"
                        If strTempActHistoryRegarding <> strComparisonSubject Then
                            GoTo Skip
                        Else
                            ' CompareFullDate checks the history's start time against the rounded
                            ' send time, the value a history created by this module would carry.
                            If CompareFullDate(ACTHistoryList.Item(iCurHis).StartTime,
                                                Round_Off_The_Date(RDOMyEmailItem.SentOn)) Then
                                strErrorLocator = "0011"
                                ' A history that matches on subject and time but carries another
                                ' type ID is not a match, and the search goes on.
                                If ACTHistoryList.Item(iCurHis).HistoryTypeID = enSendEmailHistoryType Then
                                    strErrorLocator = "0012"
                                    Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts = True
                                    Exit Function
                                Else
                                    strErrorLocator = "0013"
                                    Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts = False
                                End If
                            End If
                        End If
                    End If
Skip:
                Next iCurHis
            End If
        Next i

Exit_Etafts:
        Exit Function
Err_ETAFTC:
        ' The locator shows which step failed. The function then returns False, because a True
        ' result exits before any later step can fail.
        PCRM_Status_Handling_Module("Error on ETAFTC at location: " & strErrorLocator &
                                    ", Error: " & Err.Description)
        Resume Exit_Etafts
    End Function

    ''' <summary>
    ''' Rounds to the nearest whole minute: seconds above 30 round up and 30 or below round down,
    ''' and any fraction of a second is left unchanged. For 10:15:45 it adds 15 seconds to give
    ''' 10:16:00; for 10:15:30 it subtracts 30 to give 10:15:00.
    ''' </summary>
    Public Function Round_Off_The_Date(ByVal dDateToRoundoff As Date) As Date


        If DatePart(DateInterval.Second, dDateToRoundoff) > 30 Then
            dDateToRoundoff = DateAdd(DateInterval.Second, 60 - DatePart(DateInterval.Second, dDateToRoundoff), dDateToRoundoff)
        Else
            dDateToRoundoff = DateAdd(DateInterval.Second, -1 * DatePart(DateInterval.Second, dDateToRoundoff), dDateToRoundoff)
        End If

        Round_Off_The_Date = dDateToRoundoff
    End Function

    ''' <summary>
    ''' Returns the HistoryTypeId of the type chosen by
    ''' Get_Email_History_Type_From_Email_Parameters. Any error, including that call returning
    ''' Nothing, is swallowed and the result is 0.
    ''' </summary>
    Public Function Get_Email_History_Type_ID_From_Email_Parameters(ByVal iUserIndex As Integer, strCategories As String, ByVal bolIsInboxEmail As Boolean) As Integer
        'Given the Email parameters return the correct history type.


        On Error GoTo Error_In_Get_Email_History_ID

        Dim myACTHistoryType As Act.Framework.Histories.HistoryType = Nothing

        myACTHistoryType = Get_Email_History_Type_From_Email_Parameters(iUserIndex, strCategories, bolIsInboxEmail)

        Get_Email_History_Type_ID_From_Email_Parameters = myACTHistoryType.HistoryTypeId

Exit_Function:
        Exit Function
Error_In_Get_Email_History_ID:
        Resume Exit_Function
    End Function

End Module
