' Handles the main form's per-user option controls, its user list, and its help, web and login
' menu commands. The option checkboxes and text boxes all follow one pattern. Once the first load
' is over (bolFirstTimeUp false), an edit sets bolUserSettingsChanged from
' Check_If_User_Can_Modify_Settings, and most of them then pull an intelligent update date back to
' d_ACT_BeginDate. Checking a user in ListUsers writes that user's Enabled flag to the Users
' table, while selecting a user first saves pending changes and then makes that item Current_User.
' Check_For_NEW_ACT_Users and Remove_Non_Existent_Users keep the Users table in step with the
' users ACTFM reports.
Imports Sync_Twenty_Ten.Common_GLobals

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    '*************************************************************************

    Private bolUserIsBeingUpdated As Boolean

    '*************************************************************************


    Private Sub chkAddNameToEvent_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddNameToEvent.CheckedChanged
        ' During the first load, option controls are being filled in by code, so the change is not
        ' treated as a user edit and the permission check is skipped.
        If Not bolFirstTimeUp Then
            ' The flag takes the permission result, so a refused edit leaves
            ' bolUserSettingsChanged False rather than just unchanged.
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        ' This test runs even during the first load, using whatever value bolUserSettingsChanged
        ' already holds. When set, the calendar update date goes back to d_ACT_BeginDate.
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkAddPhoneNumberToActivity_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddPhoneNumberToActivity.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkTagCalls_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTagCalls.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        ' The tag text box follows the checkbox on every change, including during the first load,
        ' so its enabled state always matches the loaded setting.
        If chkTagCalls.Checked = True Then
            txtCallsTag.Enabled = True
        Else
            txtCallsTag.Enabled = False
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkTagMeetings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTagMeetings.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If chkTagMeetings.Checked = True Then
            txtMeetingTag.Enabled = True
        Else
            txtMeetingTag.Enabled = False
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkTagTodos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTagTodos.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If chkTagTodos.Checked = True Then
            txtTodoTag.Enabled = True
        Else
            txtTodoTag.Enabled = False
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub txtCallsTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCallsTag.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub txtMeetingTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMeetingTag.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub txtTodoTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTodoTag.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Unlike the activity options, this setting and txtGroupID only mark the settings as changed
    ''' and leave both intelligent update dates alone.
    ''' </summary>
    Private Sub chkConvertSubgroups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertSubgroups.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub


    Private Sub chkIncludePrivate_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludePrivate.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
            ' Only a change to checked is tested. When the contact-folder share box is enabled,
            ' private contacts are refused and the box is cleared again, which raises this event a
            ' second time with Checked False.
            If chkIncludePrivate.Checked Then
                If txtContactFolderSharedInfo.Enabled Then
                    MsgBox("This is a shared contact folder. You can not sync private contacts.", , "torvolio Sync")
                    chkIncludePrivate.Checked = False
                Else
                End If
            Else
            End If

        End If
    End Sub


    Private Sub txtGroupID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGroupID.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub


    ''' <summary>
    ''' While the form is loading, checks set by code are ignored entirely. Afterwards each check or
    ''' uncheck is weighed against iMaxNumberOfUsers before anything is stored.
    ''' </summary>
    Private Sub ListUsers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListUsers.ItemChecked
        If Not bolFirstTimeUp Then
            Dim strRow As String
            Dim strList As String

            ' CheckedItems already includes the item just checked. With a limit of 3, checking a
            ' fourth user gives a count of 4 > 3, so the check is reverted.
            If ListUsers.CheckedItems.Count > iMaxNumberOfUsers Then
                MsgBox("You have exceeded the number of licensed users.", , "torvolio Sync")
                e.Item.Checked = False
            Else
                ' With a single-user licence nothing is written to the database. An uncheck is
                ' turned back into a check, so the one licensed user stays selected, and either
                ' way the settings are marked changed.
                If iMaxNumberOfUsers = 1 Then
                    If e.Item.Checked Then
                        bolUserSettingsChanged = True
                    ElseIf e.Item.Checked = False Then
                        e.Item.Checked = True
                        bolUserSettingsChanged = True
                    End If
                Else
                    ' The list is disabled and bolUserIsBeingUpdated raised so the user cannot
                    ' change other checks while this row's database write is in progress.
                    ListUsers.Enabled = False
                    bolUserIsBeingUpdated = True

                    ' Field 1 of the item's coded Tag holds the Users table ID. An empty field
                    ' means there is no row to update, and the else branch only selects the item.
                    strList = Get_Item_From_Coded_String(CStr(e.Item.Tag), 1)

                    If Len(strList) Then
                        ' Val turns the ID text into a number, so a Tag field of "12" gives
                        ' "Select ID, Enabled From Users Where ((ID) = 12)", and non-numeric text
                        ' becomes 0.
                        strRow = "Select ID, Enabled From Users Where ((ID) = " & Val(strList) & ")"

                        Dim Records As New ADODB.Recordset

                        Open_Records(strRow, ADODB.CursorLocationEnum.adUseServer, "UserItemChecked", Records)

                        'make sure in run time that there is a value in the recordset
                        If Not Records.EOF Then
                            ' The checkbox state is stored directly as the row's Enabled value, so
                            ' unchecking a user disables that user in the table.
                            Records.Fields("Enabled").Value = e.Item.Checked

                            If Not Records.EOF Then
                                Records.Move(0)
                            End If
                            Records.Update()
                            ' Requery reloads the recordset after Update, before Close_Records
                            ' releases it.
                            Records.Requery()
                        End If

                        Close_Records(Records)
                        Records = Nothing
                        ListUsers.Enabled = True
                        bolUserIsBeingUpdated = False
                    Else
                        ' With no ID in the Tag, the item is only selected and the list
                        ' re-enabled; bolUserIsBeingUpdated is not cleared on this path.
                        e.Item.Selected = True
                        ListUsers.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires for deselection too, so the count test skips the moment when nothing is selected.
    ''' </summary>
    Private Sub ListUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListUsers.SelectedIndexChanged
        If ListUsers.SelectedItems.Count > 0 Then
            ' Pending option, sync or body-text changes are saved while Current_User still refers
            ' to the previously selected item, so they are written before the selection moves on.
            If ((bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True) And bolFirstTimeUp = False) Then
                Update_All_User_Settings("ListUsers1")
            End If

            ' When a user was already current, that row's highlight is cleared before the new row
            ' is highlighted. DoEvents lets the list repaint between the two colour changes.
            If Not Current_User Is Nothing Then
                Current_User.BackColor = System.Drawing.Color.White
                Current_User.ForeColor = Color.Black
                Current_User = ListUsers.SelectedItems.Item(0)
                ListUsers.Refresh()
                Application.DoEvents()
                Current_User.BackColor = Color.Blue
                Current_User.ForeColor = Color.White
                Application.DoEvents()
                txtUsernameLogin.Focus()
            Else
                ' On the very first selection there is no previous row to clear, and the chosen
                ' user's Tag ID is stored in registry slot 10. Later selections do not update that
                ' slot.
                Current_User = ListUsers.SelectedItems.Item(0)
                Current_User.BackColor = Color.Blue
                Current_User.ForeColor = Color.White
                Set_Registry_Data(10, Get_Item_From_Coded_String(CStr(Current_User.Tag), 1))
            End If

            ' The form is repopulated from the newly selected user as the last step, after the
            ' save above has used the old selection.
            Display_Selected_User(True)
        End If
    End Sub


    Private Sub chkAddCompanyName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddCompanyName.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkModifyCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifyCalendar.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkModifyTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifyTasks.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    ''' <summary>
    ''' Responds to edits of the admin username box by rechecking whether the database settings can
    ''' be saved.
    ''' </summary>
    Private Sub txtACTUsername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAdminUsername.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtOutlookProfileName_TextChanged_1( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub



    Private Sub txtOutlookProfilePassword_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Adds a Users table row for each ACTFM user not yet present, with default options, and
    ''' refreshes name, MyRecord ID and active status for users already there.
    ''' </summary>
    Private Sub Check_For_NEW_ACT_Users()
        Dim iTotal_Number_Of_Users As Integer
        Dim iCounter As Integer
        Dim objACTUserID As Object
        Dim strCheckpoint As String

        Dim Records As New ADODB.Recordset


        On Error GoTo Check_For_NEW_ACT_Users_Error

        If Records Is Nothing Then
            Records = New ADODB.Recordset
        End If

        ' Opens the whole Users table with a server-side cursor; Seek below needs the table opened
        ' this way together with an index.
        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Check_For_NEW_ACT_Users", Records)

        If Records.BOF = False And Records.RecordCount > 0 Then
            Records.MoveFirst()
        End If

        ' Seek works against this index, so lookups below are by the ACT_Item_ID column, matched
        ' against the user ID as text.
        Records.Index = "ACT_Item_ID"

        On Error GoTo Check_For_NEW_ACT_Users_Error
        ' strCheckpoint records how far the method got, for the error message. It only changes after the
        ' loop completes.
        strCheckpoint = "chkusers10002"
        ' If ACTFM is not logged on, the loop is skipped and only the column header is refreshed.
        If ACTFM.IsLoggedOn Then
            With ACTFM.Users.Users
                iTotal_Number_Of_Users = .Count

                ' With no users reported, the method jumps straight to cleanup, so strCheckpoint
                ' keeps its earlier value.
                If iTotal_Number_Of_Users = 0 Then
                    GoTo Exit_Check_For_NEW_ACT_Users
                End If

                For iCounter = 0 To iTotal_Number_Of_Users - 1

                    objACTUserID = .Item(iCounter).ID.ToString

                    ' Seek leaves the cursor at EOF when no row has this ACT_Item_ID, which is how
                    ' a new user is detected.
                    Records.Seek(objACTUserID)
                    If Records.EOF Then
                        With Records
                            ' New rows get a fixed set of defaults: every contact converted, the
                            ' Outlook transport, name, company and phone added to activities, and
                            ' calls and meetings tagged but to-dos not.
                            .AddNew()
                            .Fields("UserName").Value = ACTFM.Users.Users(iCounter).DisplayName
                            .Fields("UserNameLogin").Value = ACTFM.Users.Users(iCounter).UserLogOn.ToString
                            .Fields("Contact_Updater_Enabled").Value = True
                            .Fields("ACT_Item_ID").Value = objACTUserID
                            .Fields("strUserMyRecordID").Value = ACTFM.Users.Users(iCounter).MyRecord.ToString
                            .Fields("Conversion_Type").Value = ContactFilterType.ConvertAllContacts
                            .Fields("Outlook_OR_Exchange").Value = Transport_Options.Outlook
                            .Fields("Add_Name_To_Subject_Line").Value = True
                            .Fields("Include_Private_Activities").Value = True
                            .Fields("Add_Phone_Number_To_Activity").Value = True
                            .Fields("Add_Date_To_Subject_Line").Value = False
                            .Fields("Add_Company_Name_To_Subject_Line").Value = True
                            .Fields("Add_Owner").Value = False
                            .Fields("Convert_Private_Contacts").Value = True
                            .Fields("Calls_Where_To_Go").Value = 0
                            .Fields("Convert_Todos").Value = True
                            .Fields("Convert_Calls").Value = True
                            .Fields("Convert_Meetings").Value = True
                            .Fields("Convert_Alarms").Value = False
                            .Fields("Convert_Cleared_Activities").Value = False
                            .Fields("Modify_Calendar_Subject").Value = False
                            .Fields("Modify_Tasks_Subject").Value = False
                            .Fields("Exclude_MyRecord_Activity_Modifications").Value = True
                            .Fields("Tag_Calls").Value = True
                            .Fields("Tag_Calls_Text").Value = "Call: "
                            .Fields("Tag_Meetings").Value = True
                            .Fields("Tag_Meetings_Text").Value = "Mtng: "
                            .Fields("Tag_Todos").Value = False
                            .Fields("Tag_Todos_Text").Value = "Todo: "
                            .Fields("Tag_Opportunities").Value = False
                            .Fields("Tag_Opportunities_Text").Value = "Opport: "
                            .Fields("ActivitiesDateFilterOption").Value = ActivitiesFilterSetting.DoNot_Use_Date_Filter
                            .Fields("ActivitiesDateFilter").Value = Now
                            ' The date filter starts switched off, but it is seeded with the
                            ' current time and a six-month look-back for when the user enables it.
                            .Fields("ActivitiesDateFilterMonthsBefore").Value = 6
                            .Fields("FileAsUserOption").Value = FileAsOption.LastName_FirstName
                            .Fields("Contact_Form").Value = "Default"
                            .Fields("Calendar_Form").Value = "Default"
                            .Fields("Tasks_Form").Value = "Default"
                            ' These form fields are assigned twice, and the IPM values written
                            ' here are the ones stored by Update.
                            .Fields("Contact_Form").Value = "IPM.Contact"
                            .Fields("Calendar_Form").Value = "IPM.Appointment"
                            .Fields("Tasks_Form").Value = "IPM.Task"
                            .Update()
                            .Requery()
                        End With
                    Else
                        ' Existing rows are refreshed from ACTFM on every run, so renamed users
                        ' and changed MyRecord links are picked up.
                        Records.Fields("strUserMyRecordID").Value = ACTFM.Users.Users(iCounter).MyRecord.ToString

                        ' Only the Active and Inactive statuses change IsActive; any other status
                        ' leaves the stored value as it was.
                        If ACTFM.Users.Users(iCounter).Status = Act.Framework.Users.Status.Active Then
                            If Records.Fields("IsActive").Value <> True Then
                                Records.Fields("IsActive").Value = True
                            End If
                        ElseIf ACTFM.Users.Users(iCounter).Status = Act.Framework.Users.Status.Inactive Then
                            Records.Fields("IsActive").Value = False
                        End If

                        Records.Fields("UserName").Value = ACTFM.Users.Users(iCounter).DisplayName

                        Records.Update()
                        Records.Move(0)
                    End If
                Next
            End With
        End If
        strCheckpoint = "chkusers10013"
Exit_Check_For_NEW_ACT_Users:

        Close_Records(Records)
        ' The header count comes from the items currently in the list, not from the table, so rows
        ' added above appear only after the list is reloaded.
        frmMainInterface.ListUsers.Columns(0).Text = "Act! Users (" & frmMainInterface.ListUsers.Items.Count & ")"
        Exit Sub
Check_For_NEW_ACT_Users_Error:
        ' The message names the last checkpoint reached, and Resume sends control to the cleanup
        ' label so the recordset is still closed after a failure.
        MsgBox("Error at: " & strCheckpoint & " on Add ACT Users To User Database. Error: " & Err.Description, , "torvolio Sync")
        Resume Exit_Check_For_NEW_ACT_Users
    End Sub


    ''' <summary>
    ''' Deletes each Users table row whose ACT_Item_ID matches none of the users ACTFM currently
    ''' reports.
    ''' </summary>
    Private Sub Remove_Non_Existent_Users()
        Dim iTotal_Number_Of_Users As Integer
        Dim iCounter As Integer
        Dim objACTUserID As Object
        Dim strCheckpoint As String

        Dim Records As New ADODB.Recordset

        On Error GoTo Remove_Non_Existent_Users_Error

        If Records Is Nothing Then
            Records = New ADODB.Recordset
        End If

        Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Remove Non-Existent Users", Records)

        ' The table is walked from its last row back towards BOF, so each Delete is followed by a
        ' MovePrevious from the deleted position.
        If Records.EOF = False And Records.RecordCount > 0 Then
            Records.MoveLast()
        End If

        Do While Not Records.BOF
            iTotal_Number_Of_Users = ACTFM.Users.Users.Count

            ' If ACTFM reports no users, the method exits before any delete, so an empty user list
            ' never empties the Users table.
            If iTotal_Number_Of_Users = 0 Then
                GoTo Exit_Remove_Non_Existent_Users
            End If

            ' Each row is compared against every ACTFM user ID as text; the first match jumps past
            ' the Delete and keeps the row.
            For iCounter = 0 To iTotal_Number_Of_Users - 1

                objACTUserID = ACTFM.Users.Users(iCounter).ID.ToString

                If (objACTUserID = Records.Fields("ACT_Item_ID").Value) Then
                    GoTo Next_Record
                End If
            Next

            Records.Delete()
Next_Record:

            Records.MovePrevious()
        Loop
        strCheckpoint = "chkusers10013"
Exit_Remove_Non_Existent_Users:

        Close_Records(Records)
        Exit Sub
Remove_Non_Existent_Users_Error:
        MsgBox("Error at: " & strCheckpoint & " on Remove Non-Existent Users . Error: " & Err.Description, , "torvolio Sync")
        Resume Exit_Remove_Non_Existent_Users
    End Sub

    ''' <summary>
    ''' Unlike the activity options, this one resets the contact update date rather than the
    ''' calendar one.
    ''' </summary>
    Private Sub chkMatchACTRecordManagerField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMatchACTRecordManagerField.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub chkExcludeMyrecordModifications_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeMyrecordModifications.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
    End Sub

    Private Sub mnuHelpTopics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpTopics.Click
        ' Home_Directory is joined to the file name directly, so it must already end with a path
        ' separator.
        Help.ShowHelp(Me, Home_Directory & "torvolio-sync-help.chm")
    End Sub


    ''' <summary>
    ''' Builds a problem-report web address carrying the serial number, product, file version,
    ''' licence size, a control code, the current time and the value in registry slot 116, then
    ''' opens it.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim strTemp As String
        Dim strAppVer As String
        Dim strBranch As String
        Dim strLicensedUsers As String
        Dim strActVersion As String
        Dim strActKey As String

        strAppVer = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        strBranch = "lk1"

        ' A licence count of 1000 is reported as an evaluation instead of as a user count.
        If iMaxNumberOfUsers = 1000 Then
            strLicensedUsers = "Evaluation"
        Else
            strLicensedUsers = CStr(iMaxNumberOfUsers)
        End If

        strActVersion = Get_Application_Registry_Data(116)

        strActKey = Our_License_Manager.varSerialNumber
        strActKey = strActKey
        ' The serial is cut into groups of 5, 4, 4 and 4 characters, so "ABCDE1234FGHI5678"
        ' becomes "ABCDE-1234-FGHI-5678".
        strActKey = Mid(strActKey, 1, 5) & "-" & Mid(strActKey, 6, 4) & "-" & Mid(strActKey, 10, 4) & "-" & Mid(strActKey, 14, 4)

        strTemp = "http://www.vendor.example/ProblemReport.htm" _
                    & "?serialnumber=" & strActKey _
                    & "&product=" & Software_Heading _
                    & "&productversion=" & strAppVer _
                    & "&productusers=" & strLicensedUsers _
                    & "&control=X" & strBranch & "J" _
                    & "&control3d=" & Now() _
                    & "&actver=" & strActVersion

        ' Every space is removed from the finished address, including the spaces inside the Now()
        ' text and Software_Heading.
        strTemp = Replace(strTemp, " ", "")
        Display_HTML_Page(strTemp, True)
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Display_HTML_Page(Reseller_Pages.strReseller_Product_Page, True)
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Display_HTML_Page(Reseller_Pages.strReseller_Product_Page, True)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Display_HTML_Page("http://vendor.example/product-updates.htm", True)
    End Sub

    ''' <summary>
    ''' Logs out of ACTFM and back in with the stored admin credentials, then re-reads the user
    ''' list. If the login fails, nothing further happens and no message is shown.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim ACT_Login_Record_Data As Login_Record

        Logout_From_ACTFM()

        ' The status-module calls here and below run only when DB_Level.iDB_Login_And_Database is
        ' nonzero.
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-a", True, 0)
        ACT_Login_Record_Data = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)
        Application.DoEvents()

        If ACT_Login_Record_Data.bolLoginSuccess = True Then
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-b1", True, 0)
            ' If the password was changed during login, the new credentials are copied to the
            ' form, the globals and the main database, and the database settings are marked as
            ' changed.
            If ACT_Login_Record_Data.bolLoginPasswordChanged Then
                If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("IDF 1000-c", True, 0)
                frmMainInterface.txtAdminUsername.Text = ACT_Login_Record_Data.strUsername
                frmMainInterface.txtAdminPassword.Text = ACT_Login_Record_Data.strPassword
                ACT_Admin_Username = ACT_Login_Record_Data.strUsername
                ACT_Admin_Password = ACT_Login_Record_Data.strPassword
                Update_Main_Database_Username_And_Password(ACT_Login_Record_Data.strUsername, ACT_Login_Record_Data.strPassword)
                frmMainInterface.bolDatabaseSettingsChanged = True
            End If

            ' The licence and permission checks run after the login has already happened, so a
            ' refusal here still leaves the admin session open.
            If bolValidLicense = False Then
                MsgBox("Your license has expired.", , "torvolio Sync")
                Exit Sub
            End If

            If Check_If_User_Can_Modify_Settings() = False Then
                Exit Sub
            End If

            Check_For_NEW_ACT_Users()

            MsgBox("User list has been refreshed. You must now restart torvolio Sync.", , "torvolio Sync")

            ' The flag is cleared because the refresh itself is not a user option edit and should
            ' not trigger a save when the selection changes.
            bolUserSettingsChanged = False

        End If

    End Sub

    ''' <summary>
    ''' Replaces the stored admin login. It runs the licence and permission checks, asks for
    ''' confirmation, and then prompts for a fresh ACT login.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeAdminLogin.Click
        Dim result As Integer
        Dim ACT_Login_Record_Data As Login_Record

        On Error GoTo Reopen_Database_Error_Error

        If bolValidLicense = False Then
            MsgBox("Your license has expired.", , "torvolio Sync")
            Exit Sub
        End If

        If Check_If_User_Can_Modify_Settings() = False Then
            Exit Sub
        End If

        result = MsgBox("This action will reset the User Administration Name and Password. Do you want to continue?", MsgBoxStyle.YesNoCancel, "torvolio Sync")
        ' MsgBox returns 2 for Cancel and 7 for No, so only a Yes answer goes on to the login
        ' prompt.
        If result = 2 Or result = 7 Then
            Exit Sub
        End If

        ' The two text arguments are the placeholder prompts shown in the login dialog, not real
        ' credentials.
        ACT_Login_Record_Data = ACT_Login_With_Username_And_Password("Admin", "Enter Username Here", "Enter Password Here", txtDatabase.Text, True)

        If ACT_Login_Record_Data.bolLoginSuccess = False Then
            MsgBox("Failed to re-login under a different username. Username and/or password failed.", , "torvolio Sync")
            Exit Sub
        Else
            MsgBox("Succeeded to re-open", , "torvolio Sync")
            txtAdminUsername.Text = ACT_Login_Record_Data.strUsername
            txtAdminPassword.Text = ACT_Login_Record_Data.strPassword

            ' The new credentials are put into the admin boxes first, so the settings save that
            ' follows stores them.
            Update_ALL_Database_Settings()
        End If

Reopen_Database_Error:

        Exit Sub

Reopen_Database_Error_Error:

        ' Any runtime error in this method is reported and then resumed at the plain Exit Sub
        ' label.
        MsgBox("Error on Open Database. Error: " & Err.Description, , "torvolio Sync")
        Resume Reopen_Database_Error
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Display_HTML_Page("http://www.vendor.example/Help/help.pdf", True)
    End Sub

    Private Sub chkAdd_Notes_Owner_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

End Class
