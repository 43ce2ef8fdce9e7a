' Gives the cleanup form its maintenance buttons. Each button works on every user checked in
' ListUsers and reads that user's settings from User_Database_Settings, using the list item's Tag
' as the key. Some buttons shift the stored Outlook_Update_Date of every row in a user's contacts,
' calendar or tasks index table. Others start an RDO session, delete every row of the calendar or
' tasks index table, clear billing information from the matching Outlook folder, and reset the
' user's conversion date. Every handler asks for confirmation first, replaces the form-level
' frmStatusFormDisplay once per user, and sends runtime errors to a logging handler that jumps to
' a single exit label.
Imports System.Runtime.InteropServices

Partial Public Class frmOutlookClean
    Inherits System.Windows.Forms.Form

#Region "Do Work"
    ''' <summary>
    ''' Moves each stored Outlook_Update_Date in the contacts index table forward by one hour, for
    ''' each checked user. For example, a row holding 10:00 ends up holding 11:00.
    ''' </summary>
    Private Sub btnContactsResetOutlookModTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContactsResetOutlookModTimes.Click
        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult

        ' Only Yes goes on; No, Cancel and closing the box all exit. The check for checked users
        ' comes after the answer, so an empty selection is reported only once the user has
        ' confirmed.
        response = MsgBox("Do you want to delete all the items in the Outlook Contacts Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        Dim rstContacts As ADODB.Recordset

        For Each UserItem In ListUsers.CheckedItems
            ' The handler at ERROR_HANDLER puts this marker into its log text. It stays "10002"
            ' for all the work done for this user.
            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            ' UserItem.Tag is the key into User_Database_Settings; every per-user setting in this
            ' file is read through it.
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Contacts."

            rstContacts = New ADODB.Recordset
            ' The table is opened with a server-side cursor and walked row by row. Each row's
            ' change is written with Update before MoveNext.
            Open_Records(User_Database_Settings(UserItem.Tag).strContacts_Index_Database, ADODB.CursorLocationEnum.adUseServer, "OC-Reset-Outlook-Mods", rstContacts)
            While Not rstContacts.EOF
                ' DateAdd works on the field's current value, so each run adds another hour on top
                ' of earlier runs rather than setting a fixed time.
                rstContacts("Outlook_Update_Date").Value = DateAdd(DateInterval.Hour, 1, rstContacts("Outlook_Update_Date").Value)
                rstContacts.Update()
                rstContacts.MoveNext()
            End While
            ' The recordset is closed once per user, before the next user's table is opened.
            Close_Records(rstContacts)
        Next UserItem

        ' These closing steps run only when the loop ends without an error. An error jumps to the
        ' handler and leaves the status form and labels as they were.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
        MsgBox("Outlook Contacts Outlook Modification Reset Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

' CLEANYA is the single exit. Resume CLEANYA clears the pending error and returns here, so the
' handler never re-enters the loop.
CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on Clean All Billing and Index. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' For each checked user, starts an RDO session and, if a calendar index table is set, deletes
    ''' all of that table's rows. It then clears billing information from the user's meetings/calls
    ''' folder and sets the user's calendar conversion date back to d_ACT_BeginDate with a counter
    ''' of 0.
    ''' </summary>
    Private Sub btnCalendarBillingAndIndexes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarBillingAndIndexes.Click

        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult
        response = MsgBox("Do you want to clear the billing and index information for all the items in the Outlook Calendar Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        Dim strSQL As String

        For Each UserItem In ListUsers.CheckedItems
            strLineNumber = "10001"
            ' A failed session for any user ends the whole handler at once. Users handled before
            ' it keep their changes, users after it are not touched, and the earlier status form
            ' stays open.
            If Start_RDO_Session(User_Database_Settings(UserItem.Tag).strProfileName, User_Database_Settings(UserItem.Tag).strProfilePassword, User_Database_Settings(UserItem.Tag).strExchangeUserName, User_Database_Settings(UserItem.Tag).strExchangeServerName, User_Database_Settings(UserItem.Tag).strExchangePassword, User_Database_Settings(UserItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If

            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Changing User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Changin Billing and Index on Calendar."
            ' An empty calendar index table name skips every change for this user; only the status
            ' texts are updated.
            If Len(User_Database_Settings(UserItem.Tag).strCalendar_Index_Database) > 0 Then
                ToolStripStatusLabel1.Text = "Billing and Index Calendar Cleaning."

                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing and Index Calendar Cleaning."
                ' The table name is concatenated straight into the SQL text, so the stored setting
                ' must be a usable table name.
                strSQL = "Delete * from " & User_Database_Settings(UserItem.Tag).strCalendar_Index_Database & ""
                ' rstActivitiesSyncDB is form-level and is replaced for every user. It is released
                ' only once, after the loop.
                rstActivitiesSyncDB = New ADODB.Recordset
                Act_On_Records(strSQL, "frmoutlookClean 4", rstActivitiesSyncDB)

                ' The Outlook folder is located by its entry ID together with its store ID. The
                ' status label text is passed along with them.
                Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(UserItem.Tag).strMeetingsCallsFolderEntryID, _
                                                             User_Database_Settings(UserItem.Tag).strMeetingsCallsFolderStoreID, _
                                                             ToolStripStatusLabel1.Text)
                ' This runs after both the index wipe and the folder cleanup, so the conversion
                ' date is reset only once both calls have returned.
                Update_Conversion_Date_And_Counter_For_User(UserItem.Tag, _
                                                                            d_ACT_BeginDate, 0, _
                                                                            Which_Intelligent_Updater_Field_To_Update.Calendar)
            End If
        Next UserItem
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing and Index Clean Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing and Index Clean Done"
        MsgBox("Outlook Calendar cleaning of Billing Field and Indexes Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ' The Nothing check covers the case where no user had a calendar index table, so no
        ' recordset was ever created.
        If rstActivitiesSyncDB IsNot Nothing Then Release_Com_Object(rstActivitiesSyncDB)
        rstActivitiesSyncDB = Nothing
CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on Clean Billing and Index for All Calendar Items. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' Moves each stored Outlook_Update_Date in the calendar index table forward by 48 hours, for
    ''' each checked user. For example, 09:00 on one day becomes 09:00 two days later.
    ''' </summary>
    Private Sub btnCalendarResetOutlookModTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarResetOutlookModTimes.Click
        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult

        response = MsgBox("Do you want to Reset the Outlook Modification times for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        Dim rstCal As ADODB.Recordset

        For Each UserItem In ListUsers.CheckedItems
            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()
            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Resetting User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Resetting The Outlook Mod Times."
            rstCal = New ADODB.Recordset
            ' The calendar table is opened without the length check the billing handler makes, so
            ' each checked user needs a calendar index table setting.
            Open_Records(User_Database_Settings(UserItem.Tag).strCalendar_Index_Database, ADODB.CursorLocationEnum.adUseServer, "OC-Reset-Outlook-Mods-1", rstCal)
            While Not rstCal.EOF
                ' Each run adds another 48 hours on top of the current value; it does not set a
                ' fixed date.
                rstCal("Outlook_Update_Date").Value = DateAdd(DateInterval.Hour, 48, rstCal("Outlook_Update_Date").Value)
                rstCal.Update()
                rstCal.MoveNext()
            End While
            ' Each user's recordset is closed inside the loop, so nothing form-level needs
            ' releasing after it.
            Close_Records(rstCal)
        Next UserItem

        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Reset Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Reset Done"
        MsgBox("Outlook Calendar Reset of Outlook Dates Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on Clean All Calendar Items. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' Does the same as the calendar billing handler, but for the tasks index table and the user's
    ''' tasks folder. It deletes every row of the tasks table, clears billing information from the
    ''' folder, and resets the conversion date and counter.
    ''' </summary>
    Private Sub btnTasksBillingAndIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTasksBillingAndIndex.Click
        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult

        response = MsgBox("Do you want to clear Tasks Billing and Index in the Outlook Tasks Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        Dim strSQL As String

        For Each UserItem In ListUsers.CheckedItems
            strLineNumber = "10001"
            ' As in the calendar handler, a failed session stops every remaining user and keeps
            ' the changes already made.
            If Start_RDO_Session(User_Database_Settings(UserItem.Tag).strProfileName, User_Database_Settings(UserItem.Tag).strProfilePassword, User_Database_Settings(UserItem.Tag).strExchangeUserName, User_Database_Settings(UserItem.Tag).strExchangeServerName, User_Database_Settings(UserItem.Tag).strExchangePassword, User_Database_Settings(UserItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If

            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing and Index Cleaning for User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Billing and Index Cleaning for Calendar."

            ' An empty tasks index table name skips every change for this user.
            If Len(User_Database_Settings(UserItem.Tag).strTasks_Index_Database) > 0 Then
                ToolStripStatusLabel1.Text = "Cleaning up Todo's Indexes."

                frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Tasks Index."
                strSQL = "Delete * from " & User_Database_Settings(UserItem.Tag).strTasks_Index_Database & ""

                ' rstTasksSyncDB is form-level, is replaced for each user, and is released once
                ' after the loop.
                rstTasksSyncDB = New ADODB.Recordset
                Act_On_Records(strSQL, "frmoutlookClean 5", rstTasksSyncDB)

                Clean_BillingInformation_From_Outlook_Folder(User_Database_Settings(UserItem.Tag).strTasksFolderEntryID, _
                                                             User_Database_Settings(UserItem.Tag).strTasksFolderStoreID, _
                                                             ToolStripStatusLabel1.Text)
                Update_Conversion_Date_And_Counter_For_User(UserItem.Tag, _
                                                                            d_ACT_BeginDate, 0, _
                                                                            Which_Intelligent_Updater_Field_To_Update.Calendar)
            End If
        Next UserItem
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Billing and Index Cleaning Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Billing and Index Cleaning Done"
        MsgBox("Outlook Tasks Billing and Index Cleaning Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ' The Nothing check covers runs where no user had a tasks index table.
        If rstTasksSyncDB IsNot Nothing Then Release_Com_Object(rstTasksSyncDB)
        rstTasksSyncDB = Nothing
CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on Clean All Tasks Items. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' Moves each stored Outlook_Update_Date in the tasks index table back by three hours, for each
    ''' checked user. For example, 14:00 becomes 11:00. Contacts go forward 1 hour and calendar
    ''' forward 48 hours.
    ''' </summary>
    Private Sub btnTasksResetOutlookModTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTasksResetOutlookModTimes.Click
        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult

        response = MsgBox("Do you want to Reset the Outlook Tasks Update Dates for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        Dim rstCal As ADODB.Recordset
        For Each UserItem In ListUsers.CheckedItems
            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Tasks Date Reset for User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Tasks Date Reset."
            rstCal = New ADODB.Recordset
            ' The tasks table is opened without a length check, so each checked user needs a tasks
            ' index table setting.
            Open_Records(User_Database_Settings(UserItem.Tag).strTasks_Index_Database, ADODB.CursorLocationEnum.adUseServer, "OC-Reset-Outlook-Mods-2", rstCal)
            While Not rstCal.EOF
                ' The negative interval makes DateAdd subtract: the value moves earlier by three
                ' hours on each run.
                rstCal("Outlook_Update_Date").Value = DateAdd(DateInterval.Hour, -3, rstCal("Outlook_Update_Date").Value)
                rstCal.Update()
                rstCal.MoveNext()
            End While
            Close_Records(rstCal)
        Next UserItem
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Reset Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Reset Done"
        MsgBox("Outlook Tasks Update Date Reset Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on Reset Outlook Tasks Reset Date. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' For each checked user, starts an RDO session with that user's profile and Exchange settings
    ''' and updates the status form and labels. It then shows the completion message and clears the
    ''' status displays.
    ''' </summary>
    Private Sub btnCompaniesJournalBillingAndIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ERROR_HANDLER
        Dim response As MsgBoxResult

        response = MsgBox("Do you want to delete all the items in the Outlook Companies and Journal Folder for the selected users?", MsgBoxStyle.YesNoCancel)
        If response = MsgBoxResult.Yes Then 'follow through all the procedures to determine appropriate action on each item in outlook folder.
            If ListUsers.CheckedItems.Count = 0 Then
                MsgBox("Please select a user.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Dim UserItem As ListViewItem
        Dim strLineNumber As String
        For Each UserItem In ListUsers.CheckedItems
            strLineNumber = "10001"
            ' A failed session ends the handler for all remaining users and leaves the previous
            ' status form open.
            If Start_RDO_Session(User_Database_Settings(UserItem.Tag).strProfileName, User_Database_Settings(UserItem.Tag).strProfilePassword, User_Database_Settings(UserItem.Tag).strExchangeUserName, User_Database_Settings(UserItem.Tag).strExchangeServerName, User_Database_Settings(UserItem.Tag).strExchangePassword, User_Database_Settings(UserItem.Tag).iOutlookOrExchange) = False Then
                MsgBox("Failed to start Mapi Interface. Error has been logged into the processing log. Exiting.")
                Exit Sub
            End If
            strLineNumber = "10002"
            'close all status forms
            If frmStatusFormDisplay IsNot Nothing Then
                frmStatusFormDisplay.Close()
            End If

            'start new status form
            frmStatusFormDisplay = New frmStatusForm
            frmStatusFormDisplay.Show()
            btnViewStatus.Show()

            frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning User: " & User_Database_Settings(UserItem.Tag).strACTUsername
            ToolStripStatusLabel1.Text = "Cleaning up Companies and Journal."
        Next UserItem
        ' With no checked users the handler has already exited, so frmStatusFormDisplay here is
        ' the form created for the last user.
        frmStatusFormDisplay.StatusBar1.Panels(0).Text = "Cleaning Done"
        frmStatusFormDisplay.StatusBar1.Panels(1).Text = "Cleaning Done"
        MsgBox("Outlook Companies and Journal Clearing of Billing and Index Done.")
        btnViewStatus.Visible = False
        frmStatusFormDisplay.Close()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""

CLEANYA:
        Exit Sub

ERROR_HANDLER:
        PCRM_Status_Handling_Module("Error at " & strLineNumber & " on clear Billing and Index Items. Error: " & Err.Description, True, 0)
        Resume CLEANYA
    End Sub
    ''' <summary>
    ''' Closes this cleanup form.
    ''' </summary>
    Private Sub CloseForm_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseForm.Click
        Close()
    End Sub
#End Region
End Class
