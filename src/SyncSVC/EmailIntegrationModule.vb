' Pulls a user's Outlook mail into the ACT! database through Redemption folders and an ADODB
' matchup table. Integrate_Emails is the entry point: it opens the matchup recordset, validates
' the user's settings, resolves the record creator and manager and the exclusion and inclusion
' contact fields, then runs the inbox and sent-items passes. It then checks unmatched emails and
' prunes the matchup table by age. The recordset and the sent-items folder are module-level state
' shared by these passes and are released at the end of every run, including runs cut short by an
' error.
Imports Redemption
Imports ADODB
Imports Act.Framework
Imports Act.Framework.ContextObjects
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Opportunities
Imports Act.Framework.Accounts
Imports Act.Framework.Activities
Imports Act.Framework.History
Imports Act.Framework.Database

Partial Module EmailIntegrationModule


    ''' <summary>
    ''' Matchup table recordset, reopened at the start of each run and closed before the unmatched
    ''' check, at cleanup, and again at ProcExit, so no run leaves it open.
    ''' </summary>
    Private rstEmailMatchupDB As Recordset
    ''' <summary>
    ''' Module-level sent-items folder handed to the sent-items pass and set to Nothing once that
    ''' pass has finished.
    ''' </summary>
    Private RDOSentItemsFolder As RDOFolder = Nothing
    Private RDODestinationInboxFolder As RDOFolder = Nothing
    Private RDODestinationSentItemsFolder As RDOFolder = Nothing


    ''' <summary>
    ''' Runs one full integration for the user at iUserIndex. strError records the last stage
    ''' reached, so a failure report names where it stopped. Every exit except the disabled check
    ''' goes through ProcExit.
    ''' </summary>
    Public Sub Integrate_Emails(iUserIndex As Integer)
        Dim strError As String
        Dim strSettingsError As String
        Dim i As Integer
        Dim RDOInboxFolder As RDOFolder = Nothing

        On Error GoTo ErrorHandler

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 01")

        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled Then Exit Sub     'just in case

        strError = "Integrate Emails 1"

        If Len(User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase) = 0 Then User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 02")

        ' Closes any recordset left from a previous run before a new one is created, so the module
        ' field never points at a stale connection.
        Call Close_Records(rstEmailMatchupDB)

        rstEmailMatchupDB = New Recordset

        ' The matchup flag is set purely from the open result, where a return of 1 means usable.
        ' Cleanup_Email_Matching_Database later depends on this flag.
        If Open_Records(User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase, ADODB.CursorLocationEnum.adUseServer, "Integrate Emails-1", rstEmailMatchupDB) = 1 Then
            User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = True
        Else
            User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase = False
        End If

        strError = "Integrate Emails 2"

        'test if integration will be allowed
        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 03")

        ' Any non-empty message returned here cancels the run for this user before any inbox or
        ' sent item is touched.
        strSettingsError = Check_Email_Integration_For_User(iUserIndex, RDOInboxFolder)


        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 03a")

        If Len(strSettingsError) > 0 Then
            Call PCRM_Status_Handling_Module("Error on Email Integration Settings. Error: " & strSettingsError & vbCrLf & _
                "Email integration Cancelled for user: " & User_Database_Settings(iUserIndex).strACTUsername)
            GoTo ProcExit
        End If

        strError = "Integrate Emails 3"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 04")

        User_Database_Settings(iUserIndex).EmailIntegration.strRecordCreatorID = User_Database_Settings(iUserIndex).strACTUniqueID

        ' When no manager is configured, the current user's own contact record (GetMyRecord)
        ' becomes the manager.
        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strManagerID) = 0 Then
            Dim oMyRecord As Act.Framework.Contacts.Contact = Nothing
            If oMyRecord Is Nothing Then oMyRecord = ACTFM.Contacts.GetMyRecord

            User_Database_Settings(iUserIndex).EmailIntegration.strManagerID = oMyRecord.ID.ToString
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 05")

        'gets the record creator data
        User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID = New Guid(User_Database_Settings(iUserIndex).EmailIntegration.strRecordCreatorID)
        ' Both IDs must be valid GUID strings. A malformed value throws, lands in ErrorHandler and
        ' ends the run at ProcExit.
        User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID = New Guid(User_Database_Settings(iUserIndex).EmailIntegration.strManagerID)

        strError = "Integrate Emails 4"

        ' Finds the ACT! user whose ID equals the manager GUID. If none matches,
        ' act_User_Record_Manager keeps whatever value it already had.
        For i = 0 To ACTFM.Users.Users.Count - 1
            If ACTFM.Users.Users.Item(i).ID = User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID Then
                User_Database_Settings(iUserIndex).EmailIntegration.act_User_Record_Manager = ACTFM.Users.Users.Item(i)
                Exit For
            End If
        Next i

        strError = "Integrate Emails 5"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 06")

        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration Then
            ' While the filter field is read, errors resume at the next line instead of jumping to
            ' ErrorHandler; the handler is restored at the end of this block.
            On Error Resume Next

            User_Database_Settings(iUserIndex).EmailIntegration.fd_ACT_Exclusion_Field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldID)

            ' A failed field lookup aborts the whole run, so neither the inbox pass nor the
            ' sent-items pass runs.
            If Err.Number <> 0 Then
                Err.Clear()
                Call PCRM_Status_Handling_Module("Error on Email Exclusion on Inbox Items Integration. Contact Field non-existent. Email Integration Aborted.")
                GoTo ProcExit
            Else
                ' The configured text is converted only for Boolean fields. For other field types,
                ' bolEmailActExcludeFieldValue is left unchanged.
                If User_Database_Settings(iUserIndex).EmailIntegration.fd_ACT_Exclusion_Field_Descriptor.ACTFieldType = FieldDataType.Boolean Then
                    User_Database_Settings(iUserIndex).EmailIntegration.bolEmailActExcludeFieldValue = CBool(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldValue)
                    ' CBool accepts text such as "False" or a number. Text like "maybe" raises a
                    ' cast error, which Resume Next turns into a fallback of True.
                    If Err.Number <> 0 Then
                        Err.Clear()
                        User_Database_Settings(iUserIndex).EmailIntegration.bolEmailActExcludeFieldValue = True
                    End If
                End If
            End If
            On Error GoTo ErrorHandler
        End If

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 07")

        strError = "Integrate Emails 6"

        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIncludeIntegration Then
            On Error Resume Next

            ' Mirrors the exclusion block: a missing inclusion field aborts the run, and
            ' unconvertible Boolean text falls back to True.
            User_Database_Settings(iUserIndex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActIncludeFieldID)

            If Err.Number <> 0 Then
                Err.Clear()
                Call PCRM_Status_Handling_Module("Error on Email Inclusion on Inbox Items Integration. Contact Field non-existent. Email Integration Aborted.")
                GoTo ProcExit
            Else
                If User_Database_Settings(iUserIndex).EmailIntegration.fd_ACT_Inclusion_Field_Descriptor.ACTFieldType = FieldDataType.Boolean Then
                    User_Database_Settings(iUserIndex).EmailIntegration.bolEmailActIncludeFieldValue = CBool(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActIncludeFieldValue)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        User_Database_Settings(iUserIndex).EmailIntegration.bolEmailActIncludeFieldValue = True
                    End If
                End If
            End If
            On Error GoTo ErrorHandler
        End If

        strError = "Integrate Emails 7"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 08")

        ' Counters are zeroed only for passes that are enabled, so disabled passes keep their
        ' figures from earlier runs.
        If User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled Then
            Call PCRM_Status_Handling_Module("Inbox Email Integration Enabled. Processing...")

            'Set the integration counters to zero
            User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsAnalyzed = 0
            User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmails = 0
            User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsMatched = 0
            User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxBouncedEmails = 0

            Call Integrate_Inbox(iUserIndex, RDOInboxFolder)

            Call PCRM_Status_Handling_Module("Inbox Email Integration Done. Processing...")
        End If

        strError = "Integrate Emails 8"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 09")

        If User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled Then
            Call PCRM_Status_Handling_Module("Sent Items Integration Enabled. Processing...")

            'Set the integration counters to zero
            User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEMailsAnalyzed = 0
            User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEmails = 0
            User_Database_Settings(iUserIndex).Statistics.iNumberOfSentEmailsMatched = 0

            ' Receives the module-level folder rather than a local one, so that field must be set
            ' before this point for the pass to have a folder.
            Call Integrate_Sent_Items_Folder_Collection(iUserIndex, RDOSentItemsFolder)

            Call PCRM_Status_Handling_Module("Sent Items Integration Done. Processing...")
        End If

        strError = "Integrate Emails 9"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 10")

        RDOInboxFolder = Nothing
        RDOSentItemsFolder = Nothing

        ' The matchup recordset is closed before the unmatched check, so that step and cleanup do
        ' not share this connection.
        Call Close_Records(rstEmailMatchupDB)

        If IsNumeric(Get_Application_Registry_Data(104)) Then     'there is a limit between emails checked
            Dim iMaxAge As Integer = CInt(Get_Application_Registry_Data(104))

            ' Only a positive value runs the unmatched check. Zero, a negative number or
            ' non-numeric text skips it.
            If iMaxAge > 0 Then     'if zero, then skip the so called correction since it will just work out wrong...we would lose connections..
                Call PCRM_Status_Handling_Module("Checking Unmatched Emails....")

                Call Integrate_Non_Matching_Emails(iUserIndex)

                Call PCRM_Status_Handling_Module("Unmatched Emails Check Done.")

                strError = "Integrate Emails 10"
            Else
                Call PCRM_Status_Handling_Module("Unmatched Emails Checking Skipped ....")
            End If
        End If

        strError = "Integrate Emails 10"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 11")

        strError = "Integrate Emails 11"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 12")

        Call Close_Records(rstEmailMatchupDB)
        strError = "Integrate Emails 12"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 13")
        ' Runs whatever the age value is. With 0 or non-numeric text, cleanup empties the whole
        ' matchup table even though the unmatched check was skipped.
        Call Cleanup_Email_Matching_Database(iUserIndex)
        strError = "Integrate Emails 13"

        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 14")

ProcExit:
        ' Reached on success, on cancellation and after ErrorHandler, so the recordset is closed
        ' on every path past the enabled check.
        Call Close_Records(rstEmailMatchupDB)
        If Current_Database_Settings.bolDebugUsernameEmail Then Call PCRM_Status_Handling_Module("Integrate Emails. 15")

        Exit Sub

ErrorHandler:
        ' Resume ProcExit clears the error and routes to the shared exit, so one failure ends only
        ' this user's run.
        Call PCRM_Status_Handling_Module("Error at: " & strError & "on Integrate Email. Err: " & CStr(Err.Description))
        Resume ProcExit

    End Sub

    ''' <summary>
    ''' Deletes matchup rows by age, reading the same registry value as Integrate_Emails as a number
    ''' of weeks. It does nothing when the matchup database was not opened successfully.
    ''' </summary>
    Private Sub Cleanup_Email_Matching_Database(iUserIndex As Integer)
        Dim iDaysBack As Integer
        Dim iWeeksBack As Integer
        Dim dteOlderThan As Date
        Dim strSQL As String
        Dim strDate As String
        Dim rstModify As Recordset


        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolEmailMatchupDatabase Then Exit Sub

        If IsNumeric(Get_Application_Registry_Data(104)) Then     'there is a limit between emails checked
            iWeeksBack = CInt(Get_Application_Registry_Data(104))
        Else
            iWeeksBack = 0
        End If

        ' For example, a value of 4 gives 28 days, so rows whose Date_Record_Created is earlier
        ' than 28 days before now are deleted. A negative value moves the cutoff into the future.
        iDaysBack = iWeeksBack * 7
        dteOlderThan = DateAdd(DateInterval.Day, -iDaysBack, Now)
        strDate = Format(dteOlderThan, "yyyy-MM-dd HH:mm")

        ' Zero means no age limit, so every row is removed rather than none.
        If iWeeksBack = 0 Then
            strSQL = "DELETE * From " & User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase
        Else
            strSQL = "DELETE * From " & User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase & " WHERE ((Date_Record_Created) < #" & strDate & "#)"
        End If


        rstModify = New Recordset

        ' Uses its own recordset for the delete and closes it straight afterward, independent of
        ' rstEmailMatchupDB.
        Call Act_On_Records(strSQL, "Cleanup Matching Database", rstModify)

        Call Close_Records(rstModify)

    End Sub
End Module
