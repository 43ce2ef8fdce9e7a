' Gives the cleanup form five button handlers that each act on every user checked in ListUsers,
' and each handler finds that user's settings in User_Database_Settings through the list item's
' Tag. Each handler asks for Yes/No/Cancel confirmation, stops if no users are checked, then for
' each user closes and recreates frmStatusFormDisplay and writes progress to it and to the form's
' ToolStripStatusLabels. Two handlers empty a user's calendar or contacts index table through
' Act_On_Records and then call Update_Conversion_Date_And_Counter_For_User. Two others overwrite
' the Outlook_EntryID column of every index row with a numbered placeholder, and the last opens an
' RDO session and calls Tickle_Outlook_Folder on the user's meetings and calls folder.
Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

    Private Sub btnResetCalIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetCalIndex.Click
        ' Any runtime error jumps to Err_Execute, which logs it and resumes at Exit_Execute, so a
        ' failure on one user also stops work on every checked user after it.
        On Error GoTo Err_Execute

        Dim strCriteria As String
        Dim strActID As String

        ' Only Yes goes on; No and Cancel both fall through to Exit_Execute with nothing changed.
        Dim result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBox("Do you want to reset Index Calendar for the selected users?", MsgBoxStyle.YesNoCancel)

        If result = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            ' The empty-selection check runs after the confirmation, so the user is asked first
            ' and told to select a user afterwards.
            If ListUsers.CheckedItems.Count = 0 Then
                Microsoft.VisualBasic.MsgBox("Please select a user.")
                Exit Sub

            End If
            For Each SingleItem As ListViewItem In ListUsers.CheckedItems
                ' The status form is closed and rebuilt for each user, so at most one status
                ' window from this loop is open and it shows the current user.
                If Not frmStatusFormDisplay Is Nothing Then
                    frmStatusFormDisplay.Close()
                End If

                frmStatusFormDisplay = New frmStatusForm
                frmStatusFormDisplay.Show()

                btnViewStatus.Show()
                ' SingleItem.Tag is the key into User_Database_Settings, so every checked item
                ' must carry a Tag that matches an entry there.
                frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Changing User: " & User_Database_Settings(SingleItem.Tag).strACTUsername
                ToolStripStatusLabel1.Text = "Changing Index on Calendar."

                ' Users with an empty calendar index table name are skipped, and their conversion
                ' date and counter are left as they were.
                If Len(User_Database_Settings(SingleItem.Tag).strCalendar_Index_Database) > 0 Then

                    ToolStripStatusLabel1.Text = "Index Calendar Cleaning."
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Index Calendar Cleaning."

                    ' Builds a statement that removes every row of the user's calendar index
                    ' table, using the table name exactly as stored in the settings.
                    strCriteria = "Delete * from " & User_Database_Settings(SingleItem.Tag).strCalendar_Index_Database
                    ' The shared rstActivitiesSyncDB field holds the recordset, and it is released
                    ' once after the loop.
                    rstActivitiesSyncDB = New ADODB.Recordset
                    Act_On_Records(strCriteria, "frmoutlookClean 4", rstActivitiesSyncDB)

                    ' Runs after the rows are deleted and passes d_ACT_BeginDate, a counter of 0
                    ' and the Calendar field selector for this user.
                    Update_Conversion_Date_And_Counter_For_User(SingleItem.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Calendar)

                End If

            Next

            ' These closing messages go to the status form left open for the last user, and they
            ' are reached only if the loop ran without error.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Index Clean Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Index Clean Done"
            Microsoft.VisualBasic.MsgBox("Indexes Cleaning Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()


            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""

            ' The COM recordset is released explicitly before the field is set to Nothing.
            If Not rstActivitiesSyncDB Is Nothing Then
                Release_Com_Object(rstActivitiesSyncDB)
            End If

            rstActivitiesSyncDB = Nothing

        End If

Exit_Execute:
        Exit Sub

Err_Execute:
        ' Err.Description carries the text of the error that caused the jump; Resume Exit_Execute
        ' clears the error state and leaves the handler.
        PCRM_Status_Handling_Module("Error at " & strActID & " on Clean Billing and Index for All Calendar Items. Error: " & Err.Description, True, 0)
        Resume Exit_Execute

    End Sub

    ''' <summary>
    ''' Follows the same steps as the calendar reset, but on the contacts index table, through the
    ''' shared rstContactSyncDB and with the Contacts field selector.
    ''' </summary>
    Private Sub btnResetContactIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetContactIndex.Click
        On Error GoTo Err_Execute

        Dim strCriteria As String
        Dim strActID As String

        Dim result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBox("Do you want to clear all the Contact Indexes for the selected users?", MsgBoxStyle.YesNoCancel)

        If result = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            If ListUsers.CheckedItems.Count = 0 Then
                Microsoft.VisualBasic.MsgBox("Please select a user.")
                Exit Sub

            End If
            For Each SingleItem As ListViewItem In ListUsers.CheckedItems
                If Not frmStatusFormDisplay Is Nothing Then
                    frmStatusFormDisplay.Close()
                End If

                frmStatusFormDisplay = New frmStatusForm
                frmStatusFormDisplay.Show()

                btnViewStatus.Show()
                frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Index for User: " & User_Database_Settings(SingleItem.Tag).strACTUsername
                ToolStripStatusLabel1.Text = "Cleaning Index for Contacts."

                ' A blank contacts index table name skips the delete and the counter update for
                ' that user.
                If Len(User_Database_Settings(SingleItem.Tag).strContacts_Index_Database) > 0 Then

                    ToolStripStatusLabel1.Text = "Cleaning up Contact Indexes."
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning up Contact Indexes."

                    strCriteria = "Delete * from " & User_Database_Settings(SingleItem.Tag).strContacts_Index_Database
                    rstContactSyncDB = New ADODB.Recordset
                    Act_On_Records(strCriteria, "frmoutlookCleanConfirmation 1003", rstContactSyncDB)

                    ' Runs only after the delete statement, with the Contacts selector, so only
                    ' this user's contacts figures are changed.
                    Update_Conversion_Date_And_Counter_For_User(SingleItem.Tag, d_ACT_BeginDate, 0, Which_Intelligent_Updater_Field_To_Update.Contacts)
                End If

            Next

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Index Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Index Done"
            Microsoft.VisualBasic.MsgBox("Index Cleaning Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()


            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""

            If Not rstContactSyncDB Is Nothing Then
                Release_Com_Object(rstContactSyncDB)
            End If

            rstContactSyncDB = Nothing

        End If

Exit_Execute:
        Exit Sub

Err_Execute:
        PCRM_Status_Handling_Module("Error at " & strActID & " on Clean Contact Index. Error: " & Err.Description, True, 0)
        Resume Exit_Execute

    End Sub

    ''' <summary>
    ''' Rewrites every Outlook_EntryID in each checked user's contacts index table to "nanana"
    ''' followed by a counter; for three rows the values become nanana0, nanana1 and nanana2.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim rstContacts As ADODB.Recordset

        Dim strActID As String
        ' The recordset is created before the error trap is set, so Close_Records in Err_Execute
        ' always receives an object.
        rstContacts = New ADODB.Recordset

        On Error GoTo Err_Execute
        Dim result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBox("Do you want to Randomize all the Contact EntryID for the selected users?", MsgBoxStyle.YesNoCancel)

        If result = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            If ListUsers.CheckedItems.Count = 0 Then
                Microsoft.VisualBasic.MsgBox("Please select a user.")
                Exit Sub

            End If
            For Each SingleItem As ListViewItem In ListUsers.CheckedItems
                ' now randomize data entry iff.
                If Not frmStatusFormDisplay Is Nothing Then
                    frmStatusFormDisplay.Close()
                End If

                frmStatusFormDisplay = New frmStatusForm
                frmStatusFormDisplay.Show()

                btnViewStatus.Show()
                frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Randomizing EntryID for User: " & User_Database_Settings(SingleItem.Tag).strACTUsername
                ToolStripStatusLabel1.Text = "Randomizing EntryID for Contacts Index."

                ' The counter restarts at zero for each user, so the values are distinct within
                ' one table but repeat from one user's table to the next.
                Dim iIndexCounter As Integer = 0

                If Len(User_Database_Settings(SingleItem.Tag).strContacts_Index_Database) > 0 Then

                    ToolStripStatusLabel1.Text = "Randomizing EntryIDs."
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Randomizing EntryIDs."


                    Dim iReturnCode As Integer
                    ' Opens the whole index table with pessimistic locking; only a return code of
                    ' 1 counts as success.
                    iReturnCode = Open_Records(User_Database_Settings(SingleItem.Tag).strContacts_Index_Database, ADODB.LockTypeEnum.adLockPessimistic, "Randomizing EntryIDs", rstContacts)
                    If iReturnCode <> 1 Then
                        MsgBox("Failed to open contacts index for" & User_Database_Settings(SingleItem.Tag).strACTUsername)
                        ' A failed open shows a message and moves on to the next checked user
                        ' instead of ending the handler.
                        Continue For
                    End If

                    ' The BOF test keeps MoveFirst off an empty table; the EOF test then ends the
                    ' loop at once, so an empty table gets no updates.
                    If Not rstContacts.BOF Then rstContacts.MoveFirst()
                    Do Until rstContacts.EOF
                        rstContacts.Fields("Outlook_EntryID").Value = "nanana" & CStr(iIndexCounter)
                        ' Each row is written with Update before MoveNext, so rows already changed
                        ' stay changed if a later row fails.
                        rstContacts.Update()
                        iIndexCounter = iIndexCounter + 1
                        rstContacts.MoveNext()
                    Loop
                End If
            Next
            ' Close_Records is called once, after all users, on the single recordset object that
            ' every user's table was opened into.
            Close_Records(rstContacts)
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Randomizing EntryIDs. Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Randomizing EntryIDs. Done"
            Microsoft.VisualBasic.MsgBox("Randomizing EntryIDs. Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()


            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""

            If Not rstContacts Is Nothing Then
                Release_Com_Object(rstContacts)
            End If

            rstContacts = Nothing
        End If

Exit_Execute:
        Exit Sub

Err_Execute:
        PCRM_Status_Handling_Module("Error at " & strActID & " on Clean Contact Index. Error: " & Err.Description, True, 0)
        Close_Records(rstContacts)
        Resume Exit_Execute

    End Sub

    ''' <summary>
    ''' Does the same renumbering as the contacts handler, but on each user's calendar index table;
    ''' the variable keeps the name rstContacts.
    ''' </summary>
    Private Sub btnRandomizeCalEntryiDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRandomizeCalEntryiDS.Click
        Dim rstContacts As ADODB.Recordset

        Dim strActID As String
        rstContacts = New ADODB.Recordset

        On Error GoTo Err_Execute
        Dim result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBox("Do you want to Randomize all the Calendar EntryID for the selected users?", MsgBoxStyle.YesNoCancel)

        If result = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            If ListUsers.CheckedItems.Count = 0 Then
                Microsoft.VisualBasic.MsgBox("Please select a user.")
                Exit Sub

            End If
            For Each SingleItem As ListViewItem In ListUsers.CheckedItems
                ' now randomize data entry iff.
                If Not frmStatusFormDisplay Is Nothing Then
                    frmStatusFormDisplay.Close()
                End If

                frmStatusFormDisplay = New frmStatusForm
                frmStatusFormDisplay.Show()

                btnViewStatus.Show()
                frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Randomizing EntryID for User: " & User_Database_Settings(SingleItem.Tag).strACTUsername
                ToolStripStatusLabel1.Text = "Randomizing EntryID for Calendar Index."

                Dim iIndexCounter As Integer = 0

                ' Users with no calendar index table name keep their placeholders untouched, and
                ' their counter is unused.
                If Len(User_Database_Settings(SingleItem.Tag).strCalendar_Index_Database) > 0 Then

                    ToolStripStatusLabel1.Text = "Randomizing EntryIDs."
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Randomizing EntryIDs."


                    Dim iReturnCode As Integer
                    ' Opens the calendar index table into the same recordset object on each pass,
                    ' with pessimistic locking.
                    iReturnCode = Open_Records(User_Database_Settings(SingleItem.Tag).strCalendar_Index_Database, ADODB.LockTypeEnum.adLockPessimistic, "Randomizing EntryIDs", rstContacts)
                    If iReturnCode <> 1 Then
                        MsgBox("Failed to open contacts index for" & User_Database_Settings(SingleItem.Tag).strACTUsername)
                        Continue For
                    End If

                    ' An empty calendar index table leaves the loop at once, with no rows written.
                    If Not rstContacts.BOF Then rstContacts.MoveFirst()
                    Do Until rstContacts.EOF
                        rstContacts.Fields("Outlook_EntryID").Value = "nanana" & CStr(iIndexCounter)
                        rstContacts.Update()
                        iIndexCounter = iIndexCounter + 1
                        rstContacts.MoveNext()
                    Loop

                End If

            Next

            Close_Records(rstContacts)
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Randomizing EntryIDs. Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Randomizing EntryIDs. Done"
            Microsoft.VisualBasic.MsgBox("Randomizing EntryIDs. Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()

            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""

            If Not rstContacts Is Nothing Then
                Release_Com_Object(rstContacts)
            End If

            rstContacts = Nothing
        End If

Exit_Execute:
        Exit Sub

Err_Execute:
        PCRM_Status_Handling_Module("Error at " & strActID & " on Clean Calendar Index. Error: " & Err.Description, True, 0)
        ' The recordset is closed on the error path as well, before leaving through Exit_Execute.
        Close_Records(rstContacts)
        Resume Exit_Execute

    End Sub

    ''' <summary>
    ''' For each checked user, starts an RDO session with the profile and Exchange details from that
    ''' user's settings, then calls Tickle_Outlook_Folder on the meetings and calls folder.
    ''' </summary>
    Private Sub btnTickleCalFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTickleCalFolder.Click

        On Error GoTo Err_Execute

        Dim strActID As String

        Dim result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBox("Do you want to tickle the Outlook Calendar Folder for the selected users?", MsgBoxStyle.YesNoCancel)

        If result = Microsoft.VisualBasic.MsgBoxResult.Yes Then

            If ListUsers.CheckedItems.Count = 0 Then
                Microsoft.VisualBasic.MsgBox("Please select a user.")
                Exit Sub

            End If
            For Each SingleItem As ListViewItem In ListUsers.CheckedItems
                ' strActID records the stage, "10001" while the session starts and "10002"
                ' afterwards, so the logged error shows which stage failed.
                strActID = "10001"
                If Start_RDO_Session(User_Database_Settings(SingleItem.Tag).strProfileName, User_Database_Settings(SingleItem.Tag).strProfilePassword, _
                    User_Database_Settings(SingleItem.Tag).strExchangeUserName, User_Database_Settings(SingleItem.Tag).strExchangeServerName, _
                    User_Database_Settings(SingleItem.Tag).strExchangePassword, User_Database_Settings(SingleItem.Tag).iOutlookOrExchange) = False Then

                    ' A failed session start ends the whole handler, so later users are skipped
                    ' and the status labels keep their last text.
                    MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                    Exit Sub

                End If

                strActID = "10002"

                If Not frmStatusFormDisplay Is Nothing Then
                    frmStatusFormDisplay.Close()
                End If

                frmStatusFormDisplay = New frmStatusForm
                frmStatusFormDisplay.Show()

                btnViewStatus.Show()
                frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Changing User: " & User_Database_Settings(SingleItem.Tag).strACTUsername
                ToolStripStatusLabel1.Text = "Tickling Calendar Items."

                ' The folder call is gated on the calendar index table name, although it uses the
                ' meetings and calls folder EntryID and StoreID rather than that table.
                If Len(User_Database_Settings(SingleItem.Tag).strCalendar_Index_Database) > 0 Then

                    ToolStripStatusLabel1.Text = "Tickling Outlook Items."
                    frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Tickling Outlook Items."

                    ' The status label's current text is passed in as the third argument.
                    Tickle_Outlook_Folder(User_Database_Settings(SingleItem.Tag).strMeetingsCallsFolderEntryID, User_Database_Settings(SingleItem.Tag).strMeetingsCallsFolderStoreID, ToolStripStatusLabel1.Text)

                End If

            Next

            ' Reached only when every checked user's session started, so the done messages mean
            ' the loop finished.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Tickling Done"
            frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Tickling Done"
            Microsoft.VisualBasic.MsgBox("Tickling Done.")
            btnViewStatus.Visible = False
            frmStatusFormDisplay.Close()

            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel2.Text = ""

        End If

Exit_Execute:
        Exit Sub

Err_Execute:
        ' The message includes strActID, so the log shows whether the failure came during the
        ' session start or the folder work.
        PCRM_Status_Handling_Module("Error at " & strActID & " on Tickling Outlook Calendar. Error: " & Err.Description, True, 0)
        Resume Exit_Execute

    End Sub

End Class
