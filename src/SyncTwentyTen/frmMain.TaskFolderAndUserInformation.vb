' Two routines back the main settings form: one lets the user choose an Outlook or Exchange tasks
' folder through a Redemption RDO session, and the other loads one user's row from the Users table
' into the form's controls. They share the form's text boxes: the folder picker reads the profile,
' Exchange credentials and stored task and calendar folder IDs that the loader fills in. They also
' share flags: the loader keeps bolFirstTimeUp True while it fills controls, and the picker saves
' pending edits only when that flag is False. The picker must start an RDO session before any
' folder call, and once the session is open each exit path runs Close_RDO_Session.
Imports Redemption

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler for choosing the tasks folder. It checks permission, pending edits, Outlook
    ''' state, the license and the database path, then opens a session and shows the RDO folder
    ''' picker with a sensible preselection. It stores the chosen folder's name, entry ID and store
    ''' ID for the user in txtA2OID and closes the session.
    ''' </summary>
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click

        Dim strTaskName As String
        Dim strTaskFolderID As String
        Dim strTaskStoreID As String
        Dim objRdoFolder As RDOFolder = Nothing

        If Not Check_If_User_Can_Modify_Settings() Then
            Exit Sub
        End If

        ' Writes pending edits first, tagged "SelectTasks". It skips this while the loader is
        ' still filling the form (bolFirstTimeUp True), so values being loaded are not written
        ' back as user changes.
        If (bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True) And bolFirstTimeUp = False Then
            Update_All_User_Settings("SelectTasks")
        End If

        ' Any index above 0 is a non-Outlook connection, and for that mode Outlook must not be
        ' running while a folder is picked.
        If ComboOutlookOrExchange.SelectedIndex > 0 Then
            If Is_Outlook_Running() Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", , "torvolio Sync")
                Exit Sub
            End If
        End If

        ' From here, untrapped errors jump to DisplayError, which shows the message and resumes at
        ' ExitSelectTasks for cleanup.
        On Error GoTo DisplayError
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", , "torvolio Sync")
            Exit Sub
        End If

        'Make sure that the user database is defined and that it exists.
        If Not My.Computer.FileSystem.FileExists(txtDatabase.Text) Then
            MsgBox("You must first select a valid Act! Database.", , "torvolio Sync")
            Exit Sub
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"
        ' The session start is tried twice with the same form values. Only a second failure is
        ' reported, with a message that depends on the combo's text.
        If Not Start_RDO_Session(Me.txtOutlookProfile.Text, Me.txtUserProfilePassword.Text, Me.txtExchangeMailbox.Text, Me.txtExchangeServerName.Text, Me.txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
            If Not Start_RDO_Session(Me.txtOutlookProfile.Text, Me.txtUserProfilePassword.Text, Me.txtExchangeMailbox.Text, Me.txtExchangeServerName.Text, Me.txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
                If ComboOutlookOrExchange.Text = "Outlook" Then
                    MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries " & "are not functioning. For more details on this error, refer to the processing log.", , "torvolio Sync")
                Else
                    MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf & "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf & "    2- The Exchange Mailbox does not exist." & vbCrLf & "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf & "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.", , "torvolio Sync")
                End If
                Exit Sub
            End If
        End If
        ' Parents the picker dialog to this form so it opens modal over it.
        RDOSession.ParentWindow = Me.Handle

        StatusBar1.Panels(0).Text = "Select Task folder."
        ' The red label marks that a selection is in progress; every later exit resets it to
        ' Color.Empty. DoEvents repaints it before the modal picker blocks.
        Me.lblTodosFolder.BackColor = Color.Red
        System.Windows.Forms.Application.DoEvents()

        'Try to get the ACTUAL folder Object:
        On Error Resume Next
        ' Picks the folder the picker should start on. It uses the stored task entry ID and store
        ' ID when both are set. Failing that, if a calendar folder name is stored, it uses the
        ' default tasks folder of the calendar's store. Otherwise it uses the session's default
        ' tasks folder. Any failure leaves objRdoFolder Nothing, so the picker opens with no
        ' preselection.
        If txtTask_Folder_EntryID.Text.Length > 0 And txtTask_Folder_StoreID.Text.Length > 0 Then
            On Error Resume Next
            objRdoFolder = RDOSession.GetFolderFromID(txtTask_Folder_EntryID.Text, txtTask_Folder_StoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                objRdoFolder = Nothing
            End If
        ElseIf txtAppointments_Folder.Text.Length > 0 Then 'we dont have stored the tasks folder but we have the appointments folder. Get the default folder from that store
            On Error Resume Next
            ' Under Resume Next, a failed GetStoreFromID leaves objRDOStore Nothing. The following
            ' GetDefaultFolder call then raises, and that error is cleared below.
            Dim objRDOStore As RDOStore = RDOSession.GetStoreFromID(txtAppointment_StoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                objRdoFolder = Nothing
            End If
            objRdoFolder = objRDOStore.GetDefaultFolder(rdoDefaultFolders.olFolderTasks)
            If Err.Number <> 0 Then
                Err.Clear()
                objRdoFolder = Nothing
            End If
        Else
            On Error Resume Next
            objRdoFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderTasks)
            If Err.Number <> 0 Then
                Err.Clear()
                objRdoFolder = Nothing
            End If
        End If

        ' Restores normal error trapping before the picker, which is the step the user actually
        ' sees.
        On Error GoTo DisplayError
        If objRdoFolder Is Nothing Then
            ' PickFolder returns Nothing when the user cancels, which the check below handles.
            objRdoFolder = RDOSession.PickFolder(, "Select Destination Tasks Folder", Me)
        Else
            objRdoFolder = RDOSession.PickFolder(objRdoFolder, "Select Destination Tasks Folder", Me)
        End If

        ' Brings frmMainInterface back to the front after the modal dialog closes.
        frmMainInterface.Activate() 'make sure it has the focus

        ' A cancel closes the session and clears the label without changing any stored setting.
        If objRdoFolder Is Nothing Then
            Call Close_RDO_Session()
            Me.lblTodosFolder.BackColor = Color.Empty
            Exit Sub
        End If


        'Notfiy the user if what they selected is not a valid tasks folder
        If objRdoFolder.DefaultMessageClass.IndexOf("IPM.Task") < 0 Then
            MsgBox("The defaul Item Type for the folder you selected is not Tasks and may " & "generate Sync Errors.", 0 + 0, "torvolio Sync")
        End If

        ' Name and IDs are copied into strings before the session is closed, so nothing later
        ' depends on the RDO objects.
        strTaskName = objRdoFolder.Name
        strTaskFolderID = objRdoFolder.EntryID
        strTaskStoreID = objRdoFolder.StoreID

        'Now that we got what we need, close Outlook. Set the Tasks Folder ID into the database.
        Set_Tasks_Folder_Settings_For_User(strTaskName, strTaskFolderID, strTaskStoreID, txtA2OID.Text, objRdoFolder.Parent.Store.Name)
        ' In Outlook mode the profile box takes the profile name the session reports, so a later
        ' save stores that name. Marking settings changed makes the save happen.
        If ComboOutlookOrExchange.SelectedIndex = 0 Then 'only update if we are not using exchange profile
            If txtOutlookProfile.Text <> RDOSession.ProfileName Then
                txtOutlookProfile.Text = RDOSession.ProfileName
            End If
            bolUserSettingsChanged = True
        End If

' Common cleanup, reached both by normal flow and from the error handler.
ExitSelectTasks:
        Me.lblTodosFolder.BackColor = Color.Empty
        Call Close_RDO_Session()


        Exit Sub
DisplayError:
        MsgBox("Failed retrieving Tasks folder. Error: " & Err.Description)
        ' Resume clears the error state and continues at ExitSelectTasks, so the label is reset
        ' and the session is closed even after a failure.
        Resume ExitSelectTasks
    End Sub


    ''' <summary>
    ''' Loads the Users row whose ID equals strID into the form. It then fills sync, body text,
    ''' email processing and activity selection settings through four further routines for the same
    ''' ID. bolFirstTimeUp and bolAccessingDatabaseSettings stay True for the whole load and are
    ''' cleared at DisplayUserInfoExitSub on every path.
    ''' </summary>
    Public Sub Display_User_Information_By_ID(ByVal strID As String, ByRef strUserName As String, ByVal strACTID As String)
        'This routine will read the information about a particular user
        'that is related to ID.
        Dim rstUsers As New ADODB.Recordset
        Dim strSQLText As String
        Dim i As Integer
        Dim bolRetry As Boolean = False

        On Error GoTo DisplayError
        bolFirstTimeUp = True

        bolAccessingDatabaseSettings = True
' Retry point, reached again only when the strUserMyRecordID column has to be added. i counts the
' passes.
DisplayUserInRecords:

        i += 1
        ' Closes any recordset left from an earlier pass before the table is reopened.
        Call Close_Records(rstUsers)
        rstUsers = New ADODB.Recordset
        Call Open_Records("Users", ADODB.CursorLocationEnum.adUseClient, "Display User Information 1", rstUsers)

        ' With an empty ID nothing is loaded, and the dependent Display_ routines are skipped as
        ' well.
        If Len(strID) = 0 Then
            Call Close_Records(rstUsers)
            GoTo DisplayUserInfoExitSub
        ElseIf rstUsers.BOF = False Then
            rstUsers.MoveFirst()
        End If
        ' Find searches forward from the current row, which is why MoveFirst comes first. The ID
        ' is concatenated without quotes, so it is matched as a number. If no row matches, EOF is
        ' True, the controls keep their previous values, and the dependent routines still run.
        rstUsers.Find("ID = " & strID)

        ' Optional progress checkpoints, reported only when DB_Level.iDB_Login_And_Database is
        ' set.
        If DB_Level.iDB_Login_And_Database Then
            Call PCRM_Status_Handling_Module("DISBD 1000", True, 0)
        End If

        If rstUsers.EOF = False Then
            Me.txtCurrentUserID.Text = Check_For_DBNull_String_No_Value(rstUsers.Fields("ACT_Item_ID"))
            Me.txtA2OID.Text = rstUsers.Fields("ID").Value
            Me.txtContactFolder.Text = Check_For_Null(rstUsers.Fields("Contact_Folder_Name"))
            Me.txtContactsEntryID.Text = Check_For_Null(rstUsers.Fields("Contact_Folder_EntryID"))
            Me.txtContactsStoreID.Text = Check_For_Null(rstUsers.Fields("Contact_Folder_StoreID"))
            Me.txtContactStoreName.Text = Check_For_Null(rstUsers.Fields("Contact_Folder_Store_Name"))
            Me.txtContactsDatabaseName.Text = Check_For_Null(rstUsers.Fields("User_Contacts_Database"))
            Me.chkEnableDefaulAutodiscover.Checked = rstUsers.Fields("Enable_Office365_Auto_Discover").Value
            ' Resume Next catches a failed read of strUserMyRecordID. On the first pass (i = 1)
            ' the handler adds the column with ALTER TABLE and restarts the whole read. On the
            ' second pass (i = 2) a failure goes to DisplayError instead of looping again.
            On Error Resume Next
            Me.txtContactMyRecordID.Text = Check_For_Null(rstUsers.Fields("strUserMyRecordID"))

            If Err.Number <> 0 Then 'missing field. Add it. 
                If i > 1 Then GoTo DisplayError
                Err.Clear()
                Call Close_Records(rstUsers)
                rstUsers = New ADODB.Recordset
                strSQLText = "ALTER TABLE Users ADD strUserMyRecordID char(36);"
                Call Act_On_Records(strSQLText, "Display User Info By ID 222.", rstUsers)
                GoTo DisplayUserInRecords
            End If
            On Error GoTo DisplayError
            ' The shared label is shown and enabled only when the contacts database is flagged as
            ' shared, and hidden otherwise.
            If rstUsers.Fields("User_Contacts_Database_Shared").Value = True Then 'notify user
                Me.txtContactFolderSharedInfo.Text = "Shared Folder"
                Me.txtContactFolderSharedInfo.Visible = True
                Me.txtContactFolderSharedInfo.Enabled = True
            Else
                Me.txtContactFolderSharedInfo.Visible = False
                Me.txtContactFolderSharedInfo.Enabled = False
            End If

            System.Windows.Forms.Application.DoEvents()
            Me.txtUsernameLogin.Text = Check_For_Null(rstUsers.Fields("UsernameLogin"))
            ' Stored passwords are encrypted. Only non-empty values are passed to DecryptData, and
            ' an empty value gives an empty box.
            If Len(Check_For_Null(rstUsers.Fields("Password"))) > 0 Then
                Me.txtACTUserPassword.Text = MyEncryptor.DecryptData(Check_For_Null(rstUsers.Fields("Password")))
            Else
                Me.txtACTUserPassword.Text = ""
            End If

            If DB_Level.iDB_Login_And_Database Then
                Call PCRM_Status_Handling_Module("DISBD 1001", True, 0)
            End If

            'Outlook Information:
            Me.ComboOutlookOrExchange.SelectedIndex = Check_For_DBNull_Number(rstUsers.Fields("Outlook_OR_Exchange"))

            Me.txtExchangeServerName.Text = Check_For_DBNull_String_With_Value(rstUsers.Fields("Exchange_Server_Name").Value)
            Me.txtExchangeMailbox.Text = Check_For_DBNull_String_With_Value(rstUsers.Fields("Exchange_Server_MailboxName").Value)
            Me.txtExchangePassword.Text = Check_For_DBNull_String_With_Value(rstUsers.Fields("Exchange_Server_Password").Value)

            Me.txtOutlookProfile.Text = Check_For_Null(rstUsers.Fields("Outlook_Profile_Name"))
            If Len(Check_For_Null(rstUsers.Fields("Outlook_Profile_Password"))) > 0 Then
                Me.txtUserProfilePassword.Text = MyEncryptor.DecryptData(Check_For_Null(rstUsers.Fields("Outlook_Profile_Password")))
            Else
                Me.txtUserProfilePassword.Text = ""
            End If

            Me.txtOutlookOwnerName.Text = Check_For_Null(rstUsers.Fields("Outlook_Owner_Name"))
            ' A blank owner name is shown as "Default".
            If Me.txtOutlookOwnerName.Text.Length = 0 Then
                Me.txtOutlookOwnerName.Text = "Default"
            End If

            'Tasks/Todo/Calendar Folder Information:
            Me.txtAppointments_Folder.Text = Check_For_Null(rstUsers.Fields("Calendar_Folder_Name"))
            Me.txtAppointment_EntryID.Text = Check_For_Null(rstUsers.Fields("Calendar_Folder_EntryID"))
            Me.txtAppointment_StoreID.Text = Check_For_Null(rstUsers.Fields("Calendar_Folder_StoreID"))
            Me.txtCalendarStoreName.Text = Check_For_Null(rstUsers.Fields("Calendar_Folder_Store_Name"))
            Me.txtCalendarDatabaseName.Text = Check_For_Null(rstUsers.Fields("User_Activities_Database"))

            Me.txtTask_Folder.Text = Check_For_Null(rstUsers.Fields("Todo_Folder_Name"))
            Me.txtTask_Folder_EntryID.Text = Check_For_Null(rstUsers.Fields("Todo_Folder_EntryID"))
            Me.txtTask_Folder_StoreID.Text = Check_For_Null(rstUsers.Fields("Todo_Folder_StoreID"))
            Me.txtTasksStoreName.Text = Check_For_Null(rstUsers.Fields("Tasks_Folder_Store_Name"))
            Me.txtQueueOrder.Text = Check_For_DBNull_Number(rstUsers.Fields("iQueueOrder"))
            Me.txtQueueFrequency.Text = Check_For_DBNull_Number(rstUsers.Fields("iFreqProcess"))

            ' Boolean fields are assigned straight from .Value, so a Null in one of these columns
            ' raises an error and ends the load through DisplayError.
            Me.chkConvertAlarms.Checked = rstUsers.Fields("Convert_Alarms").Value
            ' A missing column or an out-of-range stored index falls back to the first alarm
            ' filter entry instead of aborting the load.
            On Error Resume Next
            Me.ComboAlarmFilter.SelectedIndex = Check_For_DBNull_Number(rstUsers.Fields("iActivitiesAlarmFilter"))
            If Err.Number <> 0 Then
                Err.Clear()
                Me.ComboAlarmFilter.SelectedIndex = 0
            End If
            On Error GoTo DisplayError

            If DB_Level.iDB_Login_And_Database Then
                Call PCRM_Status_Handling_Module("DISBD 1003", True, 0)
            End If


            Me.chkConvertClearedActivities.Checked = rstUsers.Fields("Convert_Cleared_Activities").Value
            Me.chkEnablePrivateActivities.Checked = rstUsers.Fields("Include_Private_Activities").Value
            Me.chkModifyCalendar.Checked = rstUsers.Fields("Modify_Calendar_Subject").Value
            Me.chkModifyTasks.Checked = rstUsers.Fields("Modify_Tasks_Subject").Value
            Me.chkAddNameToEvent.Checked = rstUsers.Fields("Add_Name_To_Subject_Line").Value
            Me.chkAddPhoneNumberToActivity.Checked = rstUsers.Fields("Add_Phone_Number_To_Activity").Value
            Me.chkAddCompanyName.Checked = rstUsers.Fields("Add_Company_Name_To_Subject_Line").Value
            Me.chkAddOwner.Checked = rstUsers.Fields("Add_Owner").Value
            Me.chkAddDateToSubject.Checked = rstUsers.Fields("Add_Date_To_Subject_Line").Value
            Me.chkIncludePrivate.Checked = rstUsers.Fields("Convert_Private_Contacts").Value
            Me.chkMatchACTRecordManagerField.Checked = rstUsers.Fields("Match_Record_Manager_Field").Value

            Me.chkActivityModEmailNotification.Checked = rstUsers.Fields("bolAppointmentEmailNotification").Value

            Me.chkTimezoneOffsetEnable.Checked = rstUsers.Fields("TimeOffsetEnabled").Value
            Me.txtTimezoneOffsetAct.Text = Check_For_DBNull_Number(rstUsers.Fields("iTimezoneOffset"))

            'Grouping Information:
            Me.ComboConversionType.SelectedIndex = -1  'force combo to be reloaded (even if its the same value...)
            Me.ComboConversionType.SelectedIndex = rstUsers.Fields("Conversion_Type").Value 'This will trigger an event to load all the groups to the combo list
            Me.txtGroupSelected.Text = Check_For_Null(rstUsers.Fields("Conversion_Group_Name"))
            Me.txtGroupID.Text = Check_For_Null(rstUsers.Fields("Conversion_Group_ID"))
            Me.chkGroupSyncAllActivities.Checked = rstUsers.Fields("Conversion_Group_All_Calendar_Items").Value
            Me.chkGroupPrimaryGroupNameEnable.Checked = rstUsers.Fields("Conversion_Group_Only_Group_To_Categories").Value
            Me.chkGroupAddActivityRelatedContacts.Checked = rstUsers.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value
            If DB_Level.iDB_Login_And_Database Then
                Call PCRM_Status_Handling_Module("DISBD 1004", True, 0)
            End If

            Me.chkConvertSubgroups.Checked = rstUsers.Fields("Conversion_Group_Subgroups").Value

            Me.chkExcludeMyrecordModifications.Checked = rstUsers.Fields("Exclude_MyRecord_Activity_Modifications").Value

            Me.chkTagCalls.Checked = rstUsers.Fields("Tag_Calls").Value
            Me.txtCallsTag.Text = Check_For_Null(rstUsers.Fields("Tag_Calls_Text"))
            Me.chkTagMeetings.Checked = rstUsers.Fields("Tag_Meetings").Value
            Me.txtMeetingTag.Text = Check_For_Null(rstUsers.Fields("Tag_Meetings_Text"))
            Me.chkTagTodos.Checked = rstUsers.Fields("Tag_Todos").Value
            Me.txtTodoTag.Text = Check_For_Null(rstUsers.Fields("Tag_Todos_Text"))
            Me.chkTagOpportunites.Checked = rstUsers.Fields("Tag_Opportunities").Value
            Me.txtTagOpportunities.Text = Check_For_Null(rstUsers.Fields("Tag_Opportunities_Text"))

            'Filtering.
            Me.ComboDateFilter.SelectedIndex = Check_For_DBNull_Number(rstUsers.Fields("ActivitiesDateFilterOption"))
            Me.txtDateFilterMonths.Text = Check_For_DBNull_String_With_Value(rstUsers.Fields("ActivitiesDateFilterMonthsBefore").Value)
            ' A stored value that is not a date shows the current date instead.
            If IsDate(rstUsers.Fields("ActivitiesDateFilter").Value) = True Then
                Me.DActivitiesFilterDate.Value = rstUsers.Fields("ActivitiesDateFilter").Value
            Else
                Me.DActivitiesFilterDate.Value = Now
            End If

            Me.chkAbreviateTags.Checked = rstUsers.Fields("Abbreviate_Tags").Value

            Me.txtUserNotes.Text = Check_For_Null(rstUsers.Fields("User_Notes"))
            Me.txtUserContactForm.Text = Check_For_DBNull_String_No_Value(rstUsers.Fields("Contact_Form"))
            Me.txtUserCalendarForm.Text = Check_For_DBNull_String_No_Value(rstUsers.Fields("Calendar_Form"))
            Me.txtUserTasksForm.Text = Check_For_DBNull_String_No_Value(rstUsers.Fields("Tasks_Form"))
            Me.chkDuplicateCheckingDisabled.Checked = rstUsers.Fields("bolDuplicateMatchingDisabled").Value
            Me.ComboUserFileAsChoice.SelectedIndex = rstUsers.Fields("FileAsUserOption").Value
            Me.txtFileSaveAsBuild.Text = Check_For_Null(rstUsers.Fields("FileAsBuildOption"))
        End If
        ' Repositions on the current row before the recordset is closed.
        If rstUsers.EOF = False Then rstUsers.Move(0)
        Call Close_Records(rstUsers)

        'Fill sync settings and message body text based on current user
        Call Display_User_Sync_Settings(strID)
        Call Display_User_Body_Text_Settings(strID)
        If DB_Level.iDB_Login_And_Database Then
            Call PCRM_Status_Handling_Module("DISBD 1005", True, 0)
        End If

        Call Display_Email_Processing_Option(strID)
        Call Display_Activity_Selection_Options(strID)

DisplayUserInfoExitSub:
        bolFirstTimeUp = False
        bolAccessingDatabaseSettings = False
        Exit Sub

' Any error shows the message, closes the recordset and leaves through the common exit, so the
' loading flags are always cleared.
DisplayError:
        MsgBox("Error on Display User Information by ID. Error: " & Err.Description)
        Call Close_Records(rstUsers)
        GoTo DisplayUserInfoExitSub

    End Sub

End Class
