Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ListViewItem
Imports System.Xml.XPath

Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' For each checked user, opens a MAPI session with that user's profile and Exchange settings,
    ''' shows a fresh status window, and, when a tasks index database is set, strips billing
    ''' information from the Tasks folder found by its entry and store IDs. The session always
    ''' starts before the folder is touched, and any error ends the run for every later user.
    ''' </summary>
    Private Sub btnResetTasksTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetTasksTags.Click
        ' Armed before the prompt, so an error raised here, or in a called routine that passes it
        ' back up, lands at ErrorHandler.
        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to clear Tasks Billing in the Outlook Tasks Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        ' Both No and Cancel abort before anything is touched.
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        ' The selection is checked after the confirmation, so an empty list still asks first.
        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        ' Declared once outside the loop and reset to 10001 at the top of each pass, so an error
        ' inside the loop logs the stage reached by the user who failed.
        Dim sTestPoint As String
        ' oItem.Tag is the key into User_Database_Settings, and every setting for this user is
        ' read through it.
        For Each oItem In ListUsers.CheckedItems
            ' sTestPoint shows how far the current user got. 10001 means before the MAPI session
            ' opened, 10002 means after, so the error log tells a session failure apart from a
            ' cleaning failure.
            sTestPoint = "10001"
            ' A failed MAPI session ends the whole run. Users already handled keep their changes,
            ' and the remaining checked users are not processed.
            If Start_RDO_Session(User_Database_Settings(oItem.Tag).strProfileName, User_Database_Settings(oItem.Tag).strProfilePassword, User_Database_Settings(oItem.Tag).strExchangeUserName, User_Database_Settings(oItem.Tag).strExchangeServerName, User_Database_Settings(oItem.Tag).strExchangePassword, User_Database_Settings(oItem.Tag).iOutlookOrExchange) = False Then
                ' Exit Sub bypasses the wrap-up after the loop. If earlier users were already
                ' processed, the last status window and btnViewStatus stay on screen.
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            sTestPoint = "10002"

            ' Each user gets a fresh status window. The previous one is closed first, so only one
            ' stays open.
            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            ' Show is modeless, so the loop carries on while the window is displayed. With several
            ' checked users, the windows replace one another in turn.
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            ' Panel 0 carries the user being processed and panel 1 the current step. The lines
            ' after the loop overwrite both with the done text.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing Cleaning for User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Billing Cleaning for Calendar."
            ' Only users with a tasks index database configured are cleaned. Others still get a
            ' status window but nothing else happens for them.
            If Len(User_Database_Settings(oItem.Tag).strTasks_Index_Database) > 0 Then

                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Tasks Billing."
                ToolStripStatusLabel1.Text = "Cleaning up Todo's Tags."

                ' Only the folder entry and store IDs and the label text set just above are
                ' passed. The tasks index database name serves only as the gate in the If above.
                Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(oItem.Tag).strTasksFolderEntryID, User_Database_Settings(oItem.Tag).strTasksFolderStoreID, ToolStripStatusLabel1.Text)
            End If

        Next

        ' The empty-selection check guarantees at least one pass through the loop, so
        ' frmStatusFormDisplay is set here and refers to the last user's window.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing Cleaning Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing Cleaning Done"

        ' MsgBox is modal, so the done text stays in the status window until the user clicks OK.
        ' The window is closed only after that.
        MsgBox("Outlook Tasks Billing Cleaning Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""


' Reached both by normal completion, which falls through, and by Resume from ErrorHandler.
ExitProc:
        Exit Sub

ErrorHandler:
        ' Any runtime error abandons the remaining users. Only the message is logged, along with
        ' the last test point reached.
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on Clean All Tasks Items. Error: " & Err.Description, True)
        ' Leaving through Resume resets the Err object before the Sub returns. Nothing on this
        ' path hides btnViewStatus or clears the status labels.
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Follows the same per-user session and status-window flow as btnResetTasksTags_Click, applied
    ''' to the Contacts folder. After cleaning, the user's contact conversion date is set back to
    ''' d_ACT_BeginDate with a counter of 0, both in memory and through
    ''' Update_Conversion_Date_And_Counter_For_User.
    ''' </summary>
    Private Sub btnResetTagsContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetTagsContacts.Click
        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to clear all billing for the items in the Outlook Contacts Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        Dim sTestPoint As String
        For Each oItem In ListUsers.CheckedItems
            sTestPoint = "10001"
            ' Start_RDO_Session takes the six connection settings in a fixed order: profile name
            ' and password, then Exchange user, server and password, then the iOutlookOrExchange
            ' selector.
            If Start_RDO_Session(User_Database_Settings(oItem.Tag).strProfileName, User_Database_Settings(oItem.Tag).strProfilePassword, User_Database_Settings(oItem.Tag).strExchangeUserName, User_Database_Settings(oItem.Tag).strExchangeServerName, User_Database_Settings(oItem.Tag).strExchangePassword, User_Database_Settings(oItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            sTestPoint = "10002"

            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Billing for User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Cleaning Billing for Contacts."

            ' Users without a contacts index database are skipped. Their tags and conversion date
            ' stay as they are.
            If Len(User_Database_Settings(oItem.Tag).strContacts_Index_Database) > 0 Then

                ToolStripStatusLabel1.Text = "Cleaning up Contact Tags."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning up Contact Tags."
                ' Cleaning comes before the date reset. If it raises an error, control jumps to
                ' ErrorHandler and this user's filter and stored date stay as they were.
                Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(oItem.Tag).strContactFolderEntryID, _
                        User_Database_Settings(oItem.Tag).strContactFolderStoreID, ToolStripStatusLabel1.Text)


                ' The in-memory activity filter and the value passed to
                ' Update_Conversion_Date_And_Counter_For_User are both set to d_ACT_BeginDate with
                ' a counter of 0. This keeps the two in step for the rest of the session.
                User_Database_Settings(oItem.Tag).dActivityDateFilter = d_ACT_BeginDate
                ' If this call raises an error, the in-memory dActivityDateFilter set on the line
                ' above has already changed, even though the stored value may not have.
                Update_Conversion_Date_And_Counter_For_User(oItem.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Contacts)

            End If

        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Billing Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Billing Done"
        MsgBox("Outlook Contacts Billing Cleaning Done.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

ExitProc:
        Exit Sub

ErrorHandler:
        ' The test point shows whether the failure came while starting the session (10001) or
        ' during cleaning or the date reset (10002).
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on Clean All Billing and Index. Error: " & Err.Description, True)
        Resume ExitProc
    End Sub

    Private Sub btnResetBackgroundFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetBackgroundFlag.Click

    End Sub

    ''' <summary>
    ''' Unlike the billing handlers, this has no index-database check. Every checked user's Contacts
    ''' folder is processed.
    ''' </summary>
    Private Sub btnRemoveContactGeneratedText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveContactGeneratedText.Click
        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all the Contact Generated Text the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        Dim sTestPoint As String
        For Each oItem In ListUsers.CheckedItems
            sTestPoint = "10001"
            ' Each user gets a separate session with their own profile and Exchange settings
            ' before their Contacts folder is reached by its IDs.
            If Start_RDO_Session(User_Database_Settings(oItem.Tag).strProfileName, User_Database_Settings(oItem.Tag).strProfilePassword, User_Database_Settings(oItem.Tag).strExchangeUserName, User_Database_Settings(oItem.Tag).strExchangeServerName, User_Database_Settings(oItem.Tag).strExchangePassword, User_Database_Settings(oItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            sTestPoint = "10002"

            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Removing Contact Generated Text."
            ToolStripStatusLabel1.Text = "Removing Contact Generated Text."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Contact Generated Text."
            ' Only the Contacts folder entry and store IDs and the label text are passed. No
            ' conversion date or counter is reset afterwards, so the index tables are left as they
            ' are.
            Remove_Generated_Text(User_Database_Settings(oItem.Tag).strContactFolderEntryID, _
                      User_Database_Settings(oItem.Tag).strContactFolderStoreID, ToolStripStatusLabel1.Text)

        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Contact Generated Text Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Contact Generated Text Done"
        MsgBox("Removing Contact Generated Text Done.")


        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""


ExitProc:
        Exit Sub

ErrorHandler:
        ' A failure inside Remove_Generated_Text is logged with test point 10002, since the
        ' session had already started.
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on clear Removing Contact Generated Text. Error: " & Err.Description, True)
        Resume ExitProc
    End Sub


    ''' <summary>
    ''' Calendar text is removed from the MeetingsCalls folder, identified by its entry and store
    ''' IDs.
    ''' </summary>
    Private Sub btnRemoveCalendarGeneratedText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveCalendarGeneratedText.Click

        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all the Calendar Generated Text the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        Dim sTestPoint As String
        For Each oItem In ListUsers.CheckedItems
            sTestPoint = "10001"
            ' Worked case: with three users checked and the second user's session failing, the
            ' first user's calendar text is already removed, the message appears, and the third
            ' user is not processed.
            If Start_RDO_Session(User_Database_Settings(oItem.Tag).strProfileName, User_Database_Settings(oItem.Tag).strProfilePassword, User_Database_Settings(oItem.Tag).strExchangeUserName, User_Database_Settings(oItem.Tag).strExchangeServerName, User_Database_Settings(oItem.Tag).strExchangePassword, User_Database_Settings(oItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            sTestPoint = "10002"

            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Removing Calendar Generated Text."
            ToolStripStatusLabel1.Text = "Removing Calendar Generated Text."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Calendar Generated Text."
            ' These are the same MeetingsCalls folder IDs that btnTickleCalFolder_Click passes to
            ' Tickle_Outlook_Folder.
            Remove_Generated_Text(User_Database_Settings(oItem.Tag).strMeetingsCallsFolderEntryID, _
                      User_Database_Settings(oItem.Tag).strMeetingsCallsFolderStoreID, ToolStripStatusLabel1.Text)

        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Calendar Generated Text Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Calendar Generated Text Done"
        MsgBox("Removing Calendar Generated Text Done.")


        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""


ExitProc:
        Exit Sub

ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on clear Removing Calendar Generated Text. Error: " & Err.Description, True)
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Runs over every checked user's Tasks folder with no index-database check.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to remove all the Tasks Generated Text the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        Dim sTestPoint As String
        For Each oItem In ListUsers.CheckedItems
            sTestPoint = "10001"
            If Start_RDO_Session(User_Database_Settings(oItem.Tag).strProfileName, User_Database_Settings(oItem.Tag).strProfilePassword, User_Database_Settings(oItem.Tag).strExchangeUserName, User_Database_Settings(oItem.Tag).strExchangeServerName, User_Database_Settings(oItem.Tag).strExchangePassword, User_Database_Settings(oItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            sTestPoint = "10002"

            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Removing Tasks Generated Text."
            ToolStripStatusLabel1.Text = "Removing Tasks Generated Text."
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Tasks Generated Text."
            ' Uses the same Tasks folder IDs that btnResetTasksTags_Click cleans billing from.
            Remove_Generated_Text(User_Database_Settings(oItem.Tag).strTasksFolderEntryID, _
                      User_Database_Settings(oItem.Tag).strTasksFolderStoreID, ToolStripStatusLabel1.Text)

        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Removing Tasks Generated Text Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Removing Tasks Generated Text Done"
        MsgBox("Removing Tasks Generated Text Done.")

        btnViewStatus.Visible = False
        ' Closes only the last user's window. Each earlier window was closed at the start of the
        ' pass that followed it.
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""


ExitProc:
        Exit Sub

ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on clear Removing Tasks Generated Text. Error: " & Err.Description, True)
        Resume ExitProc
    End Sub

    ''' <summary>
    ''' Bound to two buttons, so both run the same reset.
    ''' </summary>
    Private Sub btnResetTasksIndexes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetTasksIndexes.Click, btnResettasksindex.Click

        ' Empties each checked user's tasks index table through Act_On_Records, then resets the
        ' stored conversion date to d_ACT_BeginDate with a counter of 0. Outlook folders are not
        ' touched.
        On Error GoTo ErrorHandler
        Dim iAnswer As MsgBoxResult
        iAnswer = MsgBox("Do you want to clear Tasks Index for the selected users?", MsgBoxStyle.YesNoCancel)
        If iAnswer <> MsgBoxResult.Yes Then Exit Sub

        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Please select a user.")
            Exit Sub
        End If

        Dim oItem As ListViewItem
        ' This handler opens no MAPI session and never assigns sTestPoint, so its error text
        ' carries no test point.
        Dim sTestPoint As String
        Dim strSQL As String
        ' Each pass closes the previous status window first, so after two checked users only the
        ' second user's window is open when the loop ends.
        For Each oItem In ListUsers.CheckedItems

            If Not (frmStatusFormDisplay Is Nothing) Then frmStatusFormDisplay.Close()
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Resetting Index for User: " & User_Database_Settings(oItem.Tag).strACTUsername

            ToolStripStatusLabel1.Text = "Resetting Index for Tasks."

            ' Users with no tasks index database are left untouched apart from the status window.
            If Len(User_Database_Settings(oItem.Tag).strTasks_Index_Database) > 0 Then

                ToolStripStatusLabel1.Text = "Cleaning up Todo's Indexes."
                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Tasks Index."
                ' Removes every row of the user's tasks index table, with no filter.
                strSQL = "Delete * from " & User_Database_Settings(oItem.Tag).strTasks_Index_Database

                ' A new Recordset is assigned to the form-level rstTasksSyncDB on each pass. Only
                ' the one left after the last pass reaches Release_Com_Object below.
                rstTasksSyncDB = New ADODB.Recordset
                ' The label passed here tags this call site for Act_On_Records.
                Act_On_Records(strSQL, "frmoutlookClean 5", rstTasksSyncDB)

                ' Runs only if the delete returned without raising, so the date and counter move
                ' to d_ACT_BeginDate and 0 only for a table that was emptied.
                Update_Conversion_Date_And_Counter_For_User(oItem.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Calendar)

            End If

        Next

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Index Reset"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Index Reset"
        MsgBox("Outlook Tasks Index Reset.")

        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ' ReleaseComObject drops the wrapper's reference to the ADO recordset now rather than at
        ' garbage collection. Setting the field to Nothing afterwards stops a later call from
        ' using the released wrapper.
        If rstTasksSyncDB IsNot Nothing Then Release_Com_Object(rstTasksSyncDB)
        rstTasksSyncDB = Nothing
' Normal completion falls through to here after the release. The error path arrives through Resume
' and skips both the release and the wrap-up.
ExitProc:
        Exit Sub

ErrorHandler:
        PCRM_Status_Handling_Module("Error at " & sTestPoint & " on Clean All Tasks Items. Error: " & Err.Description, True)
        Resume ExitProc
    End Sub

End Class
