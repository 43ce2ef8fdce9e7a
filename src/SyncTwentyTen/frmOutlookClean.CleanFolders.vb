' Provides the form's cleanup buttons. Each one asks for confirmation and then walks the checked
' entries in ListUsers, using each item's Tag to look up that user's settings in
' User_Database_Settings. For each user whose relevant folder is set up, it opens a MAPI session
' through Start_RDO_Session and shows a fresh status form. It then empties or clears the Outlook
' folder through a shared helper, deletes every row of the matching index table, and resets the
' user's conversion date and counter. The handlers share form-level state: the status form, the
' bolCancelConversion flag, and recordset fields that are released after the loop. Any runtime
' error jumps to a handler that logs the step marker held in strCurrentEntryID together with the
' error text.
Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

#Region "Cleaning RDO Items from Outlook/Exchange"
    ''' <summary>
    ''' Deletes Outlook contacts and empties the contact index table for every checked user whose
    ''' contact folder entry ID is set. For contacts, the folder is cleaned before its index table
    ''' is emptied.
    ''' </summary>
    Private Sub CleanAllItems_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles CleanAllItems.Click
        ' Any runtime error from here on jumps to the handler at the end. The handler logs the
        ' error and leaves the sub, so neither the summary message nor the recordset release is
        ' reached.
        On Error GoTo CleanAll_Err_Handler
        Dim Result As MsgBoxResult
        Dim liUsers As ListViewItem
        Dim strCurrentEntryID As String
        Dim bolStartedProcessing As Boolean = False
        ' YesNoCancel gives three outcomes, but the test below treats No and Cancel alike, and
        ' only Yes continues.
        Result = MsgBox("Do you want to delete all the items in the Outlook Contacts Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If
        ' The confirmation is asked first, so a user who declines is never asked to select a user.
        If Me.ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        For Each liUsers In Me.ListUsers.CheckedItems
            ' A user without a contact folder entry ID gets no session and no status window. The
            ' jump lands on the cancel check, so the loop still honours bolCancelConversion before
            ' moving to the next user.
            If Len(User_Database_Settings(liUsers.Tag).strContactFolderEntryID) = 0 Then GoTo ExitForLoopHere

            ' The marker tells the log where a failure happened. An error while opening the
            ' session is logged as "Error at 10001", and one raised during cleaning is logged as
            ' "Error at 10002".
            strCurrentEntryID = "10001"
            ToolStripStatusLabel1.Text = "Starting RDO Session."

            ' A failed session ends the whole run. Checked users after this one are not processed,
            ' and no completion message is shown.
            If Not Start_RDO_Session(User_Database_Settings(liUsers.Tag).strProfileName, User_Database_Settings(liUsers.Tag).strProfilePassword, User_Database_Settings(liUsers.Tag).strExchangeUserName, _
                                     User_Database_Settings(liUsers.Tag).strExchangeServerName, User_Database_Settings(liUsers.Tag).strExchangePassword, User_Database_Settings(liUsers.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strCurrentEntryID = "10002"
            ToolStripStatusLabel1.Text = "Logged in to RDO Session."
            ' This flag is set only once a session has opened, so the summary after the loop can
            ' tell whether any user was actually processed.
            bolStartedProcessing = True
            ' The previous status form is closed and a new one shown for each user, so one status
            ' window stays on screen with the current user's name in panel 0.
            If Not frmStatusFormDisplay Is Nothing Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm()

            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(liUsers.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Contacts."
            ' The index table name is concatenated straight into the SQL, so it must be non-empty.
            ' A user with a folder but no index table name still gets a session and a status
            ' window, but nothing is deleted.
            If Len(User_Database_Settings(liUsers.Tag).strContacts_Index_Database) > 0 Then
                ' The checkbox state is passed through to the shared folder helper, which uses it
                ' to decide what to remove.
                Clean_Items_From_Outlook_Folder(User_Database_Settings(liUsers.Tag).strContactFolderEntryID, User_Database_Settings(liUsers.Tag).strContactFolderStoreID, ToolStripStatusLabel1.Text, chkDeleteOnlySyncContacts.Checked)
                ToolStripStatusLabel1.Text = "Cleaning up Contact Indexes."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning up Contact Indexes."
                Dim strContactsSQL As String
                strContactsSQL = "Delete * from " & User_Database_Settings(liUsers.Tag).strContacts_Index_Database
                rstContactSyncDB = New ADODB.Recordset
                ' The second argument labels this call site. The recordset is a form-level field,
                ' which is why it is released after the loop instead of here.
                Call Act_On_Records(strContactsSQL, "frmoutlookCleanConfirmation 1003", rstContactSyncDB)
                ' Resets this user's contacts date to d_ACT_BeginDate and the counter to 0, in
                ' step with the index table that has just been emptied.
                Call Update_Conversion_Date_And_Counter_For_User(liUsers.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Contacts)

            End If
ExitForLoopHere:
            ' This point is reached both after a processed user and after a skipped one.
            ' bolCancelConversion is shared form state, so once it is True the loop stops before
            ' the next user.
            If bolCancelConversion = True Then
                Exit For
            End If
        Next
        ' If every checked user was skipped for lacking a folder entry ID, no session was opened.
        ' In that case the user is told to set up folders instead of being shown a completion
        ' message.
        If bolStartedProcessing = True Then
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
            MsgBox("Outlook Contacts Cleaning Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""
        Else
            MsgBox("No contacts were removed. Setup the folders first for the selected users.")
        End If
        ' Runs only when the loop ends normally, because the early exits and the error path leave
        ' the sub before reaching it.
        If Not rstContactSyncDB Is Nothing Then Release_Com_Object(rstContactSyncDB)
        rstContactSyncDB = Nothing
CleanAll_Exit:
        Exit Sub
CleanAll_Err_Handler:
        ' Logs the step marker and Err.Description through the shared status module, then resumes
        ' at the exit label.
        Call PCRM_Status_Handling_Module("Error at " & strCurrentEntryID & " on Clean All Contact Items. Error: " & Err.Description, True, 0)
        Resume CleanAll_Exit
    End Sub

    ''' <summary>
    ''' Follows the same flow as the contacts handler, but for the meetings and calls folder. The
    ''' order differs: here the calendar index table is emptied before the folder items are deleted.
    ''' </summary>
    Private Sub btnCalendarClean_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalendarClean.Click
        On Error GoTo btnCalendarClean_Err_Handler
        Dim Result As MsgBoxResult
        Dim liUsers As ListViewItem
        Dim Success As Boolean
        Dim strCurrentEntryID As String
        Dim strCalendarSQL As String
        Dim bolStartedProcessing As Boolean = False


        Result = MsgBox("Do you want to delete all the items in the Outlook Calendar Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If
        If Me.ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If


        For Each liUsers In Me.ListUsers.CheckedItems
            ' A user with no meetings and calls folder entry ID is skipped without opening a
            ' session.
            If Len(User_Database_Settings(liUsers.Tag).strMeetingsCallsFolderEntryID) = 0 Then GoTo ExitForLoopHere
            ToolStripStatusLabel1.Text = "Starting RDO Session"
            strCurrentEntryID = "10001"
            ' The session result is stored in Success rather than tested inline. A False result
            ' still aborts all remaining users.
            Success = Start_RDO_Session(User_Database_Settings(liUsers.Tag).strProfileName, User_Database_Settings(liUsers.Tag).strProfilePassword, User_Database_Settings(liUsers.Tag).strExchangeUserName, _
                                         User_Database_Settings(liUsers.Tag).strExchangeServerName, User_Database_Settings(liUsers.Tag).strExchangePassword, User_Database_Settings(liUsers.Tag).iOutlookOrExchange)
            If Not Success Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strCurrentEntryID = "10002"
            ToolStripStatusLabel1.Text = "RDO Session Started"
            bolStartedProcessing = True

            If Not frmStatusFormDisplay Is Nothing Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm()

            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(liUsers.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Calendar."
            ' As with contacts, an empty calendar index table name means nothing is deleted for
            ' this user, even though a session was opened.
            If Len(User_Database_Settings(liUsers.Tag).strCalendar_Index_Database) > 0 Then
                ToolStripStatusLabel1.Text = "Cleaning up Calendar Index."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Up Calendar Index."
                ' For example, an index table named CalIdx produces the statement "Delete * from
                ' CalIdx", which removes every row of that table.
                strCalendarSQL = "Delete * from " & User_Database_Settings(liUsers.Tag).strCalendar_Index_Database
                rstActivitiesSyncDB = New ADODB.Recordset
                Call Act_On_Records(strCalendarSQL, "frmoutlookClean 4", rstActivitiesSyncDB)
                ' chkOnlySynchedCalendar plays the same role for calendar items that the contacts
                ' checkbox plays for contacts.
                Call Clean_Items_From_Outlook_Folder(User_Database_Settings(liUsers.Tag).strMeetingsCallsFolderEntryID, User_Database_Settings(liUsers.Tag).strMeetingsCallsFolderStoreID, ToolStripStatusLabel1.Text, chkOnlySynchedCalendar.Checked)
                ' Passes the All field selector, where the contacts handler passes Contacts.
                Call Update_Conversion_Date_And_Counter_For_User(liUsers.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.All)
            End If

ExitForLoopHere:
            If bolCancelConversion = True Then
                Exit For
            End If
        Next
        If bolStartedProcessing = True Then
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
            MsgBox("Outlook Calendar Cleaning Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""
        Else
            ' Shown when no checked user had a calendar folder entry ID set.
            MsgBox("The calendar folders for the selected users are not setup. Please setup the folders on the main screen and then run the clean.")
        End If
        If Not rstActivitiesSyncDB Is Nothing Then Release_Com_Object(rstActivitiesSyncDB)
        rstActivitiesSyncDB = Nothing

btnCalendarClean_Exit:
        Exit Sub
btnCalendarClean_Err_Handler:

        Call PCRM_Status_Handling_Module("Error at " & strCurrentEntryID & " on Clean All Calendar Items. Error: " & Err.Description, True, 0)
        Resume btnCalendarClean_Exit
    End Sub

    ''' <summary>
    ''' Follows the same flow for the tasks folder: the tasks index table is emptied first, then the
    ''' folder items are removed, then the user's date and counter are reset.
    ''' </summary>
    Private Sub btnTasksClean_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTasksClean.Click
        On Error GoTo btnTasksClean_Err_Handler
        Dim Result As MsgBoxResult
        Dim liUsers As ListViewItem
        Dim Success As Boolean
        Dim strCurrentEntryID As String
        Dim strTaskSQL As String
        Dim bolStartedProcessing As Boolean = False
        Result = MsgBox("Do you want to delete all the items in the Outlook Tasks Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If
        If Me.ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If


        For Each liUsers In Me.ListUsers.CheckedItems
            ' A user without a tasks folder entry ID is skipped and never opens a session.
            If Len(User_Database_Settings(liUsers.Tag).strTasksFolderEntryID) = 0 Then GoTo ExitForLoopHere
            strCurrentEntryID = "10001"



            Success = Start_RDO_Session(User_Database_Settings(liUsers.Tag).strProfileName, User_Database_Settings(liUsers.Tag).strProfilePassword, User_Database_Settings(liUsers.Tag).strExchangeUserName, _
                                         User_Database_Settings(liUsers.Tag).strExchangeServerName, User_Database_Settings(liUsers.Tag).strExchangePassword, User_Database_Settings(liUsers.Tag).iOutlookOrExchange)

            If Not Success Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            ' This handler sets no status-bar text around the session start, but the marker still
            ' moves to 10002, so later errors are attributed to the cleaning stage.
            strCurrentEntryID = "10002"
            bolStartedProcessing = True

            If Not frmStatusFormDisplay Is Nothing Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm()

            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(liUsers.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Calendar."
            If Len(User_Database_Settings(liUsers.Tag).strTasks_Index_Database) > 0 Then
                ToolStripStatusLabel1.Text = "Cleaning up Todo's Indexes."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Tasks Index."
                ' The whole tasks index table for this user is emptied, whichever checkbox setting
                ' is used for the folder.
                strTaskSQL = "Delete * from " & User_Database_Settings(liUsers.Tag).strTasks_Index_Database
                rstTasksSyncDB = New ADODB.Recordset
                Call Act_On_Records(strTaskSQL, "frmoutlookClean 5", rstTasksSyncDB)

                ' chkOnlySynchedTasks is handed to the shared folder helper in the same way as the
                ' other handlers' checkboxes.
                Call Clean_Items_From_Outlook_Folder(User_Database_Settings(liUsers.Tag).strTasksFolderEntryID, User_Database_Settings(liUsers.Tag).strTasksFolderStoreID, ToolStripStatusLabel1.Text, chkOnlySynchedTasks.Checked)
                Call Update_Conversion_Date_And_Counter_For_User(liUsers.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.All)

            End If

' The cancel flag is checked after each user, whether that user was processed or skipped.
ExitForLoopHere:
            If bolCancelConversion = True Then
                Exit For
            End If
        Next
        If bolStartedProcessing = True Then
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
            MsgBox("Outlook Tasks Cleaning Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()
            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""
        Else
            ' Shown when no checked user had a tasks folder entry ID set.
            MsgBox("No Tasks were cleaned. Setup the tasks folder for the user you are trying to clean.")
        End If
        If Not rstTasksSyncDB Is Nothing Then Release_Com_Object(rstTasksSyncDB)
        rstTasksSyncDB = Nothing
btnTasksClean_Exit:
        Exit Sub
btnTasksClean_Err_Handler:

        Call PCRM_Status_Handling_Module("Error at " & strCurrentEntryID & " on Clean All Tasks Items. Error: " & Err.Description, True, 0)
        Resume btnTasksClean_Exit
    End Sub

    ''' <summary>
    ''' Uses the same confirmation and user-selection checks, then opens a session and shows the
    ''' status window for each checked user. There is no folder guard here, so every checked user
    ''' gets a session until one fails.
    ''' </summary>
    Private Sub btnCompaniesJournalClean_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo btnCompanies_Journal_Clean_Err_Handler
        Dim Result As MsgBoxResult
        Dim liUser As ListViewItem
        Dim strCurrentEntryID As String
        Result = MsgBox("Do you want to delete all the items in the Outlook Companies and Journal Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If
        If Me.ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If


        For Each liUser In Me.ListUsers.CheckedItems
            ' Each user starts at marker 10001, so a session failure is logged separately from
            ' later steps.
            strCurrentEntryID = "10001"
            If Not Start_RDO_Session(User_Database_Settings(liUser.Tag).strProfileName, User_Database_Settings(liUser.Tag).strProfilePassword, User_Database_Settings(liUser.Tag).strExchangeUserName, _
                                     User_Database_Settings(liUser.Tag).strExchangeServerName, User_Database_Settings(liUser.Tag).strExchangePassword, User_Database_Settings(liUser.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strCurrentEntryID = "10002"

            ' As elsewhere, the status form is replaced for each user so only the latest one is
            ' open.
            If Not frmStatusFormDisplay Is Nothing Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm()

            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(liUser.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Companies and Journal."


        Next


        ' Reached only when the loop completes without an error and without a failed session.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
        MsgBox("Outlook Companies and Journal Cleaning Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
btnCompanies_Journal_Clean_Exit:
        Exit Sub
btnCompanies_Journal_Clean_Err_Handler:

        Call PCRM_Status_Handling_Module("Error at " & strCurrentEntryID & " on Clean All Companies and Journal Items. Error: " & Err.Description, True, 0)
        Resume btnCompanies_Journal_Clean_Exit
    End Sub

    ''' <summary>
    ''' Clears billing information from the contact items instead of deleting them. It then empties
    ''' the contact index table and resets the user's contacts date and counter.
    ''' </summary>
    Private Sub btnContactsClearBillingAndIndexes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactsClearBillingAndIndexes.Click
        On Error GoTo btnContactsClearBillingAndIndexes_Err_Handler
        Dim Result As MsgBoxResult
        Dim liUsers As ListViewItem
        Dim strCurrentEntryID As String
        Dim strContactsSQL As String
        Result = MsgBox("Do you want to clear all billing and index for the items in the Outlook Contacts Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If Not Result = MsgBoxResult.Yes Then
            Exit Sub
        End If
        If Me.ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        ' This loop has no entry-ID skip and no cancel check, so each checked user is processed in
        ' turn until a session fails or an error occurs.
        For Each liUsers In Me.ListUsers.CheckedItems
            strCurrentEntryID = "10001"
            If Not Start_RDO_Session(User_Database_Settings(liUsers.Tag).strProfileName, User_Database_Settings(liUsers.Tag).strProfilePassword, User_Database_Settings(liUsers.Tag).strExchangeUserName, _
                                     User_Database_Settings(liUsers.Tag).strExchangeServerName, User_Database_Settings(liUsers.Tag).strExchangePassword, User_Database_Settings(liUsers.Tag).iOutlookOrExchange) Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strCurrentEntryID = "10002"

            If Not frmStatusFormDisplay Is Nothing Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm()

            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            ' Panel 0 names the user being processed so progress across several users can be
            ' followed.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Billing and Index for User: " & User_Database_Settings(liUsers.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning Billing and Index for Contacts."
            ' The billing clear and the index cleanup both depend on a non-empty contact index
            ' table name, not on the folder entry ID.
            If Len(User_Database_Settings(liUsers.Tag).strContacts_Index_Database) > 0 Then
                ' Clean_BillingInformation_From_Outlook_Folder takes the contact folder's entry
                ' and store IDs plus the status text, but no only-synced option.
                Call Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(liUsers.Tag).strContactFolderEntryID, User_Database_Settings(liUsers.Tag).strContactFolderStoreID, ToolStripStatusLabel1.Text)
                ToolStripStatusLabel1.Text = "Cleaning up Contact Indexes."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning up Contact Indexes."
                strContactsSQL = "Delete * from " & User_Database_Settings(liUsers.Tag).strContacts_Index_Database
                rstContactSyncDB = New ADODB.Recordset
                Call Act_On_Records(strContactsSQL, "frmoutlookCleanConfirmation 1003", rstContactSyncDB)
                ' The counter is zeroed on the settings entry before
                ' Update_Conversion_Date_And_Counter_For_User is also given 0, so both values
                ' agree.
                User_Database_Settings(liUsers.Tag).i_Intelliget_Sync_Counter = 0
                Call Update_Conversion_Date_And_Counter_For_User(liUsers.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Contacts)
            End If
        Next


        ' The done text is written to both panels before the status form is closed below.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Billing and Index Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Billing and Index Done"
        MsgBox("Outlook Contacts Billing and Index Cleaning Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ' Releases whichever recordset the last processed user left in the shared field, then
        ' clears the reference.
        If Not rstContactSyncDB Is Nothing Then Release_Com_Object(rstContactSyncDB)
        rstContactSyncDB = Nothing
btnContactsClearBillingAndIndexes_Exit:
        Exit Sub
btnContactsClearBillingAndIndexes_Err_Handler:

        ' Logs the marker and error text, then resumes at the exit label, skipping the summary and
        ' the recordset release.
        Call PCRM_Status_Handling_Module("Error at " & strCurrentEntryID & " on Clean All Billing and Index. Error: " & Err.Description, True, 0)
        Resume btnContactsClearBillingAndIndexes_Exit
    End Sub

#End Region

End Class
