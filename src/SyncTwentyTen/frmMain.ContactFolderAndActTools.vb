' Handles events on the main settings form. One handler reads the default contact, calendar and
' task folders through a Redemption RDO session, fills the form with them and saves them for the
' current user; before contacts and calendar are saved, their EntryIDs are checked against other
' rows of the Users table. Menu commands here do Act! maintenance on framework data: clearing
' alarms, touching every contact, and refreshing the activity or contact-field tables. Each of
' these logs in to the Act! framework first, and the two refresh commands end the application
' afterwards. Most combo and checkbox handlers run only after the form has loaded (bolFirstTimeUp
' False). They store the result of Check_If_User_Can_Modify_Settings in a changed flag, so the
' flag is True only when something changed and the user may change it.
Option Strict Off
Option Explicit On

Imports Act.Framework
Imports Act.Framework.Contacts
Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO
Imports ADODB
Imports Microsoft.Win32.Registry
Imports Redemption
Imports Act.Shared.Collections
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports Microsoft.Office.Core

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the default contact, calendar and tasks folders in a fixed order: check permission
    ''' and license, save settings, start the RDO session, then for each folder look it up, check
    ''' it, copy it to the form and store it. A failure at any step leaves the folders already
    ''' stored in place.
    ''' </summary>
    Private Sub PictureBox12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox12.Click

        ' The permission check comes first, so a user who may not edit settings gets no further
        ' prompts.
        If Check_If_User_Can_Modify_Settings() = False Then
            Exit Sub
        End If

        ' For the Office 365 connection, Outlook must not be running when the session
        ' starts.
        If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Office_365_With_Outlook Then
            ' Only the Office 365 transport needs Outlook closed; the other transports skip this
            ' check.
            If Is_Outlook_Running() = True Then

                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
        End If

        Dim strContactInboxName As String = ""
        Dim strContactInboxEntryID As String = ""
        Dim bolReturnValue As Boolean = True
        Dim strError1 As String
        Dim strError2 As String
        Dim strError3 As String
        Dim strError As String

        ' Unexpected errors go to PROC_ERR, which shows strError (the last step tag set) with the
        ' error text and then resumes at PROC_EXIT. That label also shows the completion message.
        On Error GoTo PROC_ERR

        strError1 = ""
        strError2 = ""
        strError3 = ""

        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If


        ' Writes the current form settings out before the session starts; the values read below
        ' come from the form's text boxes.
        Update_All_User_Settings("TestSelectDefaultFolders")

        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"

        ' The session gets the profile, mailbox, server, both passwords and the transport index.
        ' On failure the message shown depends only on whether the combo text is exactly
        ' "Outlook".
        If Start_RDO_Session(txtOutlookProfile.Text, _
         txtUserProfilePassword.Text, txtExchangeMailbox.Text, _
         txtExchangeServerName.Text, txtExchangePassword.Text, _
         ComboOutlookOrExchange.SelectedIndex) = False Then
            If ComboOutlookOrExchange.Text = "Outlook" Then

                MsgBox("Failed to Start Outlook. Either Outlook is not installed or " & _
                       "your messaging libraries are not functioning. For more details " & _
                       "on this error, refer to the processing log.", MsgBoxStyle.OkOnly, "torvolio Sync")

            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of " & _
                      "the reasons below:" & vbCrLf & _
                      "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf & _
                      "    2- The Exchange Mailbox does not exist." & vbCrLf & _
                      "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf & _
                      "Please use the test mechanism to ensure that you can successfully access " & _
                      "the Exchange mailbox and then set all the correct permissions.", MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
            Exit Sub
        End If

        ' strError holds a short tag for the current step, which PROC_ERR adds to its message.
        strError = "CTINBX 002"
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("Selecting Contacts Default Folder. 002", True, 0)
        End If
        StatusBar1.Panels(0).Text = "Selecting Contacts Folder"

        ' Lets the status bar text repaint before the store lookup, which may take a while.
        System.Windows.Forms.Application.DoEvents()

        ' Errors are suppressed around the lookup, so a failed call leaves rdoContactsFolder as
        ' Nothing. That case is then handled by the Nothing check below instead of PROC_ERR.
        On Error Resume Next

        Err.Clear()

        Dim rdoContactsFolder As RDOFolder

        rdoContactsFolder = RDOSession.Stores.GetDefaultFolder(rdoDefaultFolders.olFolderContacts)

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        If rdoContactsFolder Is Nothing Then
            MsgBox("There is no Default Contacts folder defined.")
            Exit Sub
        End If

        ' The normal error handler is restored before the folder properties are read.
        On Error GoTo PROC_ERR

        ' Contact_Folder compares against the Contact_Folder_EntryID column.
        If Check_If_EntryID_Already_Used(rdoContactsFolder.EntryID, Outlook_Folder_Type.Contact_Folder) = True Then
            MsgBox("This Contact default folders is already being used by another user.")
            Exit Sub
        End If

        ' The folder name, EntryID, StoreID and owning store name go into the form, and those text
        ' box values are what the settings call below stores for txtA2OID.
        txtContactFolder.Text = rdoContactsFolder.Name
        txtContactsEntryID.Text = rdoContactsFolder.EntryID
        txtContactsStoreID.Text = rdoContactsFolder.StoreID
        txtContactStoreName.Text = rdoContactsFolder.Parent.Store.Name

        Dim rdoCalendarFolder As RDOFolder

        Call Set_Contact_Folder_Settings_For_User(txtContactFolder.Text, _
                    txtContactsEntryID.Text, txtContactsStoreID.Text, txtA2OID.Text, _
                  txtContactStoreName.Text)
        ' Same suppressed-error lookup as for contacts, this time for the default calendar.
        On Error Resume Next
        Err.Clear()
        rdoCalendarFolder = RDOSession.Stores.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar)

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        If rdoCalendarFolder Is Nothing Then
            MsgBox("There is no Default Calendar Items folder defined.")
            Exit Sub
        End If

        On Error GoTo PROC_ERR

        ' Calendar_Folder compares against the Calendar_Folder_EntryID column.
        If Check_If_EntryID_Already_Used(rdoCalendarFolder.EntryID, Outlook_Folder_Type.Calendar_Folder) = True Then
            MsgBox("This Calendar default folders is already being used by another user.")
            Exit Sub
        End If


        ' Calendar values are copied to the form and then stored the same way as the contact
        ' values.
        txtAppointments_Folder.Text = rdoCalendarFolder.Name
        txtAppointment_EntryID.Text = rdoCalendarFolder.EntryID
        txtAppointment_StoreID.Text = rdoCalendarFolder.StoreID
        txtCalendarStoreName.Text = rdoCalendarFolder.Parent.Store.Name

        Call Set_Calendar_Folder_Settings_For_User(txtAppointments_Folder.Text, _
                    txtAppointment_EntryID.Text, txtAppointment_StoreID.Text, txtA2OID.Text, _
                  txtCalendarStoreName.Text)

        Dim rdoTasksFolder As RDOFolder
        Dim strTasksFolderName As String
        Dim strTasksStoreID As String
        Dim strTasksEntryID As String

        ' The tasks folder uses the same lookup; the Nothing check alone decides whether to
        ' continue.
        On Error Resume Next
        Err.Clear()
        rdoTasksFolder = RDOSession.Stores.GetDefaultFolder(rdoDefaultFolders.olFolderTasks)

        If rdoTasksFolder Is Nothing Then
            MsgBox("There is no Default Tasks Items folder defined.")
            Exit Sub
        End If

        On Error GoTo PROC_ERR

        txtTask_Folder.Text = rdoTasksFolder.Name
        txtTask_Folder_EntryID.Text = rdoTasksFolder.EntryID
        txtTask_Folder_StoreID.Text = rdoTasksFolder.StoreID
        txtTasksStoreName.Text = rdoTasksFolder.Parent.Store.Name

        Call Set_Tasks_Folder_Settings_For_User(txtTask_Folder.Text, _
                    txtTask_Folder_EntryID.Text, txtTask_Folder_StoreID.Text, txtA2OID.Text, _
                  txtTasksStoreName.Text)

        ' Marks user settings as changed and saves them all, so the three folder assignments made
        ' above are written together.
        bolUserSettingsChanged = True
        Call Update_All_User_Settings("Set Default Folders")

        strError = "SCNT 34"


' Reached both on success and by Resume from PROC_ERR, so the status bar is cleared on either
' path.
PROC_EXIT:
        MsgBox("Done setting up all the default folders.")
        StatusBar1.Panels(0).Text = ""

        Exit Sub


PROC_ERR:
        strError = "Error on Settings Default Inbox/Sent Items at " & _
                    strError & ". Error: " & Err.Description
        MsgBox(strError)
        Resume PROC_EXIT

    End Sub
    ''' <summary>
    ''' Returns True when another user's row in Users already holds strEntryID in the column for the
    ''' given folder type. A row counts only if its value, trimmed, equals strEntryID and its
    ''' ACT_Item_ID differs from txtCurrentUserID.Text. For example, with row A (EntryID X, current
    ''' user) and row B (EntryID X, other user), A is passed over and the scan stops on B, giving
    ''' True. On an error the function returns its default, False.
    ''' </summary>
    Function Check_If_EntryID_Already_Used(ByVal strEntryID As String, _
                         ByVal iFolderType As Integer) As Boolean

        On Error GoTo PROC_ERR
        Dim rstUsers As New ADODB.Recordset
        Dim strFolderSearch As String

        strFolderSearch = ""

        ' Folder types other than calendar and tasks, including unknown values, are checked
        ' against the contact column.
        Select Case iFolderType
            Case Outlook_Folder_Type.Contact_Folder
                strFolderSearch = "Contact_Folder_EntryID"

            Case Outlook_Folder_Type.Calendar_Folder
                strFolderSearch = "Calendar_Folder_EntryID"

            Case Outlook_Folder_Type.Tasks_Folder
                strFolderSearch = "Todo_Folder_EntryID"

            Case Else
                strFolderSearch = "Contact_Folder_EntryID"

        End Select

        ' Loads the Users table into rstUsers with a client-side cursor; PROC_EXIT closes it.
        Open_Records("Users", CursorLocationEnum.adUseClient, _
                    "Check If EntryID Already Used", rstUsers)
        With rstUsers

            ' MoveFirst is called only when the recordset is not at BOF, so an empty table goes
            ' straight to the EOF test.
            If .BOF = False Then .MoveFirst()

            Do While .EOF = False

                ' Rows with no stored EntryID in that column can't conflict and are skipped.
                If IsDBNull(rstUsers.Fields(strFolderSearch).Value) = True Then

                    .MoveNext()

                Else

                    If Trim$(.Fields(strFolderSearch).Value) <> strEntryID And .EOF = False Then
                        .MoveNext()

                    ' A match on the current user's own row is not a conflict, so reselecting the
                    ' same folder is allowed.
                    ElseIf .Fields("ACT_Item_ID").Value = txtCurrentUserID.Text Then

                        .MoveNext()

                    Else
                        Exit Do
                    End If

                End If

            Loop

            ' The loop exits early only on a conflicting row, so not being at EOF means a conflict
            ' was found.
            If .EOF = False Then
                Check_If_EntryID_Already_Used = True
            Else
                Check_If_EntryID_Already_Used = False
            End If

        End With

PROC_EXIT:
        ' Runs on both the success and the error path, so the recordset is closed either way.
        Call Close_Records(rstUsers)

        StatusBar1.Panels(0).Text = ""

        Exit Function

PROC_ERR:
        MsgBox("Error on CHeck If EntryID Already Used. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume PROC_EXIT

    End Function

    Private Sub ComboIntegrateUserOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboIntegrateUserOption.SelectedIndexChanged
        'IF ACT AND MS OUTLOOK ARE MERGED, THEN USER CANNOT MAKE ANY CHANGES
        If bolFirstTimeUp = False Then
            ' Permission check and change flag are combined: the flag stays False if the user may
            ' not change settings.
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

    End Sub

    Private Sub ComboTasksNewPrivacy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboTasksNewPrivacy.SelectedIndexChanged

        'IF ACT AND MS OUTLOOK ARE MERGED, THEN USER CANNOT MAKE ANY CHANGES
        If bolFirstTimeUp = False Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ComboContactNewPrivacySetting_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboContactNewPrivacySetting.SelectedIndexChanged
        'IF ACT AND MS OUTLOOK ARE MERGED, THEN USER CANNOT MAKE ANY CHANGES
        If bolFirstTimeUp = False Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If

        ' Index 2 of the privacy combo shows the limited-access selector and its labels; any other
        ' index hides them.
        If ComboContactNewPrivacySetting.SelectedIndex = 2 Then
            txtSyncContactCreateLimitedAccess.Visible = True
            txtLimitedType.Visible = True
            btnSelectLimitedAccess.Visible = True
            lblLimitedName.Visible = True
            lblLimitedType.Visible = True
        Else
            txtSyncContactCreateLimitedAccess.Visible = False
            txtLimitedType.Visible = False
            btnSelectLimitedAccess.Visible = False
            lblLimitedName.Visible = False
            lblLimitedType.Visible = False
        End If

    End Sub

    Private Sub ComboCalendarNewPrivacy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboCalendarNewPrivacy.SelectedIndexChanged
        'IF ACT AND MS OUTLOOK ARE MERGED, THEN USER CANNOT MAKE ANY CHANGES
        If bolFirstTimeUp = False Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub TabPage3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TabPage3.Click

    End Sub

    ''' <summary>
    ''' Clears alarms on the selected user's Act! activities in the configured date range, then
    ''' updates each one. Per-item update failures are swallowed so the loop continues.
    ''' </summary>
    Private Sub MenuItem184_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem184.Click

        If Current_User Is Nothing Then
            MsgBox("You must first select a user to analyze.")
            Exit Sub
        End If

        Dim lngtaskidx As Integer
        Dim objTasks As Act.Framework.Activities.ActivityList
        Dim objSort1 As New Act.Framework.Activities.ActivityFieldDescriptor _
              (Act.Framework.Activities.ActivityField.StartDate)
        Dim objSort2 As New Act.Framework.Activities.ActivityFieldDescriptor _
              (Act.Framework.Activities.ActivityField.EndDate)

        Dim objSort As Act.Framework.Activities.ActivitySortCriteria
        Dim objSortx As Act.Framework.Activities.ActivitySortCriteria

        objSort = New Act.Framework.Activities.ActivitySortCriteria(objSort1, _
                             System.ComponentModel.ListSortDirection.Ascending)
        objSortx = New Act.Framework.Activities.ActivitySortCriteria(objSort2, _
                             System.ComponentModel.ListSortDirection.Ascending)

        Dim recLoginx As Login_Record
        Dim strActiveUserGuidx As String

        Dim strMainDatabaseNamex As String = frmMainInterface.txtDatabase.Text
        Dim strACTUsernamex As String = txtUsernameLogin.Text
        Dim strACTPasswordx As String = txtACTUserPassword.Text
        Dim strCurrentDatabasex As String = txtDatabase.Text
        Dim strACTID As String

        ' The Act! user ID is item 2 of the coded string in Current_User.Tag. The Guid constructor
        ' needs it in GUID form.
        strACTID = Get_Item_From_Coded_String(CStr((Current_User.Tag)), 2)

        Dim actGuid() As System.Guid = New System.Guid() {New System.Guid(strACTID)}
        Dim objGuid As Act.Framework.Activities.ActivityFieldDescriptor = _
              New Act.Framework.Activities.ActivityFieldDescriptor( _
                  Act.Framework.Activities.ActivityField.Id)
        Dim objContacts As Act.Framework.Activities.ActivityFieldDescriptor = _
             New Act.Framework.Activities.ActivityFieldDescriptor( _
                 Act.Framework.Activities.ActivityField.EndDate)

        Dim objGuidx As Act.Framework.Activities.ActivityFieldDescriptor = _
             New Act.Framework.Activities.ActivityFieldDescriptor( _
                 Act.Framework.Activities.ActivityField.Id)

        ' An "in" filter on the activity Id field holding the user GUID; GetTaskListItems uses it
        ' below.
        Dim filter() As Act.Framework.Activities.ActivityInFilterCriteria = _
            New Act.Framework.Activities.ActivityInFilterCriteria() _
            {New Act.Framework.Activities.ActivityInFilterCriteria(objGuid, actGuid)}



        ' Logs in to Act! as the selected user with the form's username and password; on failure
        ' nothing is changed.
        recLoginx = ACT_Login_With_Username_And_Password(strACTID, _
                  strACTUsernamex, strACTPasswordx, strCurrentDatabasex, False)

        If recLoginx.bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! database.")

            Exit Sub
        End If


        strActiveUserGuidx = recLoginx.strACTID

        Dim mDateD1 As Date
        Dim mDateD2 As Date

        Dim objDelegationGrantor As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = _
            ACTFM.CalendarDelegates.UserAsDelegationGrantor()

        ' The date window comes from the d_ACT_BeginDate and d_ACT_EndDate values.
        mDateD1 = d_ACT_BeginDate
        mDateD2 = d_ACT_EndDate

        Try

            ' Sorted by end date ascending (objSortx), restricted to the date window, with tasks
            ' and activities included.
            objTasks = ACTFM.Activities.GetTaskListItems(objSortx, filter, mDateD1, mDateD2, _
                Act.Framework.Activities.FirstInstanceRestriction.TasksAndActivities, False)

        Catch objException As Exception


            MsgBox("Error Opening Activities List for User: " & Err.Description, _
                 MsgBoxStyle.OkOnly, "torvolio Sync: Act! Activities")
            Err.Clear()
            Exit Sub
        End Try

        If objTasks Is Nothing Then
            MsgBox("There are no activities.", MsgBoxStyle.OkOnly, "torvolio DB Clean: Act! Activities")
            Exit Sub
        End If

        If objTasks.Count = 0 Then
            MsgBox("Activities Counts is Zero. There are no activities.", MsgBoxStyle.OkOnly, "torvolio Sync: Act! Activities")
            Exit Sub
        End If

        lngtaskidx = 0


        For lngtaskidx = 0 To objTasks.Count - 1

            ' Activities organized by anyone other than the logged-in user are left alone; the
            ' comparison uses the GUID's string form.
            If objTasks.Item(lngtaskidx).OrganizeUserId.ToString <> strActiveUserGuidx Then

            ElseIf objTasks.Item(lngtaskidx).IsAlarmed = True Then
                ' Recurring and single activities both get IsAlarmed False and Update. The only
                ' difference is that in the recurring branch the property set is also inside the
                ' Try.
                If Is_This_Activity_Recurring(objTasks.Item(lngtaskidx)) = False Then
                    objTasks.Item(lngtaskidx).IsAlarmed = False

                    Try
                        objTasks.Item(lngtaskidx).Update()
                    Catch objException As Exception
                        Err.Clear()
                    End Try
                Else
                    Try
                        objTasks.Item(lngtaskidx).IsAlarmed = False
                        objTasks.Item(lngtaskidx).Update()
                    Catch objException As Exception
                        Err.Clear()
                    End Try
                End If
            End If
        Next lngtaskidx

        MsgBox("All alarms cleared for user: " & strACTUsernamex)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboTabBeforeOrAfter.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub MenuItem109_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem109.Click

        ' Only Yes continues; No, Cancel or closing the box exits.
        Dim dbResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox("This will reset the modification time for all contacts. Do " & _
                                                                    "you want to continue?", MsgBoxStyle.YesNoCancel)

        If dbResult = MsgBoxResult.No Or dbResult = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Logs in with the admin username passed as both of the first two arguments, plus the
        ' admin password and database path.
        If actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtAdminUsername.Text, _
                  GlobalVariables.frmMainInterface.txtAdminUsername.Text, _
                  GlobalVariables.frmMainInterface.txtAdminPassword.Text, _
                  GlobalVariables.frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Exiting...")
        Else
            Dim objContacts As Act.Framework.Contacts.ContactList

            ' Fetches every contact, unsorted.
            objContacts = ACTFM.Contacts.GetContacts(DirectCast(Nothing, Act.Shared.Collections.SortCriteria()), False)

            Dim objContact As Act.Framework.Contacts.Contact
            Dim intContactsCount As Integer = objContacts.Count
            Dim intCounter As Integer

            For intCounter = 0 To intContactsCount - 1
                Try

                    objContact = objContacts(intCounter)
                    ' Adding a space, saving, trimming and saving again changes each record's
                    ' modification time while Company ends up trimmed. For example, "Acme" becomes
                    ' "Acme " and then "Acme"; any spaces that were already at the ends are
                    ' removed too.
                    objContact.Company = objContact.Company & " "
                    objContact.Update()
                    objContact.Company = Trim(objContact.Company)
                    objContact.Update()

                Catch objException As Exception
                    Err.Clear()
                End Try

            Next intCounter

            ' The count is the total fetched, including contacts whose updates failed silently.
            MsgBox("All " & CStr(objContacts.Count) & " Contacts Tickled....")

        End If


    End Sub

    Private Sub txtSettingsPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSettingsPassword.TextChanged

    End Sub

    Private Sub ComboACTTasksCategories_SelectedIndexChanged_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboACTTasksCategories.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            ' When changes are not allowed, the stored database settings are shown again, which
            ' undoes the combo selection on screen.
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
            If bolDatabaseSettingsChanged = False Then
                Call Display_General_Database_Settings()
            End If
        End If
    End Sub

    Private Sub MenuItem185_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem185.Click

        If bolValidLicense = False Then
            MsgBox("Your license has expired.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If Check_If_User_Can_Modify_Settings() = False Then
            Exit Sub
        End If

        ' Refreshes the activities table, then ends the process.
        PCRM_Status_Handling_Module("Refreshing Activities Table.", True, 0)

        Refresh_Activities()

        ' Clearing the flag means pending user-setting changes are not treated as unsaved once the
        ' refresh has run.
        bolUserSettingsChanged = False

        MsgBox("User Activities list has been refreshed. torvolio Sync must now exit.", _
                   MsgBoxStyle.OkOnly, "torvolio Sync")

        End

    End Sub

    ''' <summary>
    ''' Logs out, logs back in as the Act! admin (last argument True), and refreshes the activities
    ''' table on that open framework session. A failed login returns without refreshing.
    ''' </summary>
    Private Sub Refresh_Activities()

        Dim recMainLogin As Login_Record

        Logout_From_ACTFM()

        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("IDF 1000-a", True, 0)
        End If

        recMainLogin = ACT_Login_With_Username_And_Password(ACT_Admin_Username, _
                     ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)



        System.Windows.Forms.Application.DoEvents()

        If recMainLogin.bolLoginSuccess = False Then Exit Sub
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("IDF 1000-b1", True, 0)
        End If

        ' If the login reports changed credentials, the new username and password are copied to
        ' the form, the globals and the main database. bolDatabaseSettingsChanged is also set so
        ' the new values are saved.
        If recMainLogin.bolLoginPasswordChanged = True Then
            If DB_Level.iDB_Login_And_Database = True Then
                PCRM_Status_Handling_Module("IDF 1000-c", True, 0)
            End If

            frmMainInterface.txtAdminUsername.Text = recMainLogin.strUsername
            frmMainInterface.txtAdminPassword.Text = recMainLogin.strPassword
            ACT_Admin_Username = recMainLogin.strUsername
            ACT_Admin_Password = recMainLogin.strPassword
            Update_Main_Database_Username_And_Password(recMainLogin.strUsername, recMainLogin.strPassword)
            frmMainInterface.bolDatabaseSettingsChanged = True
        End If

        Refresh_Activities_On_An_Open_ACTFM()

    End Sub

    ''' <summary>
    ''' Same admin re-login sequence as Refresh_Activities, followed by a refresh of the contact
    ''' fields table. The form is then closed.
    ''' </summary>
    Private Sub MenuItem186_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem186.Click

        Dim recMainLogin As Login_Record

        Logout_From_ACTFM()

        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("IDF 1000-a", True, 0)
        End If


        recMainLogin = ACT_Login_With_Username_And_Password(ACT_Admin_Username, _
                        ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)

        System.Windows.Forms.Application.DoEvents()

        If recMainLogin.bolLoginSuccess = False Then Exit Sub
        If DB_Level.iDB_Login_And_Database = True Then
            PCRM_Status_Handling_Module("IDF 1000-b1", True, 0)
        End If

        If recMainLogin.bolLoginPasswordChanged = True Then
            If DB_Level.iDB_Login_And_Database = True Then
                PCRM_Status_Handling_Module("IDF 1000-c", True, 0)
            End If

            frmMainInterface.txtAdminUsername.Text = recMainLogin.strUsername
            frmMainInterface.txtAdminPassword.Text = recMainLogin.strPassword
            ACT_Admin_Username = recMainLogin.strUsername
            ACT_Admin_Password = recMainLogin.strPassword

            Update_Main_Database_Username_And_Password(recMainLogin.strUsername, recMainLogin.strPassword)
            frmMainInterface.bolDatabaseSettingsChanged = True
        End If

        Refresh_Contact_Fields_DB_On_An_Open_ACTFM()
        MsgBox("torvolio Sync must now exit.", MsgBoxStyle.OkOnly)


        Me.Close()

    End Sub

    Private Sub ComboUseACTLogin_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboUseACTLogin.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        ' Indexes above 1 need an email avatar, so its selector and label are shown only then.
        If ComboUseACTLogin.SelectedIndex > 1 Then
            txtEmailManagerName.Visible = True
            btnSelectAvatarForEmail.Visible = True
            lblAvatarEmail.Visible = True
        Else
            txtEmailManagerName.Visible = False
            btnSelectAvatarForEmail.Visible = False
            lblAvatarEmail.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the avatar dialog from ListUsers. Each copy keeps the text, font and, in a second
    ''' column, SubItems(0), which is the item's own text; the Tag is reduced to item 2 of the coded
    ''' string.
    ''' </summary>
    Private Sub btnSelectAvatarForEmail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelectAvatarForEmail.Click

        Dim frmAvatarEmailSelect As New frmSelectEmailAvatar
        Dim itmListItem1 As ListViewItem
        Dim itmListItem2 As ListViewItem

        For Each itmListItem1 In ListUsers.Items

            itmListItem2 = frmAvatarEmailSelect.ListAvatarUsers.Items.Add(itmListItem1.Text)
            itmListItem2.SubItems.Add(itmListItem1.SubItems(0))
            itmListItem2.Tag = Get_Item_From_Coded_String(itmListItem1.Tag, 2)
            itmListItem2.Font = itmListItem1.Font

        Next

        frmAvatarEmailSelect.ShowDialog()

    End Sub

    Private Sub txtAvatarEmailName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub TestLogin_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TestLogin.MouseClick

    End Sub

    Private Sub TestLogin_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TestLogin.MouseUp
        If eventArgs.Button = Windows.Forms.MouseButtons.Right Then

        End If

    End Sub

    ''' <summary>
    ''' Copies the admin credentials into the user login fields and marks user settings changed so
    ''' they are saved.
    ''' </summary>
    Private Sub MakeUsernamePasswordSameAsAdminToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MakeUsernamePasswordSameAsAdminToolStripMenuItem.Click
        txtUsernameLogin.Text = ACT_Admin_Username
        txtACTUserPassword.Text = ACT_Admin_Password
        bolUserSettingsChanged = True
    End Sub

    Private Sub MenuItem187_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem187.Click
        ' The heading set here and the user count from UserRegistry5 are read by
        ' Web_Email_Registration.
        Our_License_Manager.varSoftwareHeading = "Request 6-Month License Extension"
        Our_License_Manager.varNumUsers = Our_License_Manager.UserRegistry5
        Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub MenuItem188_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem188.Click
        Our_License_Manager.varSoftwareHeading = "Request 9-Month License Extension"
        Our_License_Manager.varNumUsers = Our_License_Manager.UserRegistry5
        Our_License_Manager.Web_Email_Registration()
    End Sub

    Private Sub MenuItem189_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem189.Click

        ' Differs from MenuItem190 only in the text arguments and -6 versus -9.
        Call Activate_The_License("3" + "9" + "2" + "4", "", "LICENSE_EXTENSION_SECRET_6", _
                                  "", 181, -6, _
                                  "Extend License for 6 months", "")

    End Sub

    Private Sub MenuItem190_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem190.Click


        Call Activate_The_License("3" + "9" + "2" + "4", "", "LICENSE_EXTENSION_SECRET_9", _
                                  "", 181, -9, _
                                  "Extend License for 9 months", "")

    End Sub

    Private Sub MenuItem4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem4.Click
        ' Builds the email match list index table, passing an empty name.
        Create_Index_Tablename("", IndexTableType.iEmailMatchList)
    End Sub

    Private Sub ComboEmailReportsToHistory_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bolFirstTimeUp = False Then
            ' Unlike the handlers around it, this one marks the change without checking
            ' permission.
            bolUserSettingsChanged = True
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged_2(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub btnEmailReportAvatarSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim frmReportAvatar As New frmSelectEmailReportAvatar

        frmReportAvatar.ShowDialog()

    End Sub

    Private Sub chkEmailReportUnmatched_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

    End Sub

    Private Sub chkEmailReportBounced_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkEmailReportMatched_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

    End Sub

    Private Sub MenuItem192_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem192.Click

    End Sub

End Class
