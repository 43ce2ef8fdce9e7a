' Handles the main form's settings controls for email categories, matching, form parsing,
' scheduled activities and opportunity fields, plus several menu commands. Most handlers run one
' check: once bolFirstTimeUp is False, any edit sets bolUserSettingsChanged to the result of
' Check_If_User_Can_Modify_Settings, so the form counts as changed only when that check returns
' True. Menu toggles and numeric prompts skip that flag and write straight to numbered registry
' slots through Set_Registry_Data. MenuItem224 logs in again with the admin credentials and calls
' Refresh_Activities_And_History_Types, which rebuilds the local ActivitiesHistoryType and
' HistoryType tables. The two default-activity combos read those tables to fill their history-type
' combos. Current_Email_Parsing_Field is set when a row is selected in ListOpportunityFields and
' is read by the context-menu handlers that act on that row.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports ADODB
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.EventArgs
Imports System.Windows.Forms

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Change events raised while bolFirstTimeUp is True leave bolUserSettingsChanged alone, so
    ''' values set by code while that flag is on are not counted as user edits. Afterwards, each
    ''' edit replaces the flag with the permission check's result rather than simply setting it
    ''' True.
    ''' </summary>
    Private Sub chkEmailCategoriesExcludeFromIntegration_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailCategoriesExcludeFromIntegration.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboSubjectMatchStrategy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSubjectMatchStrategy.SelectedIndexChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkMatchByFirstAndLastNames_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatchByFirstAndLastNames.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub mnuProcessingLogMaxDays_Click(sender As Object, e As EventArgs) Handles mnuProcessingLogMaxDays.Click
        ' InputBox returns an empty string on Cancel, and IsNumeric rejects that, so Cancel and
        ' non-numeric text both leave the setting unchanged with no message.
        Dim strMaxLogDays As String = InputBox("Enter the Maximum number of days to keep the processing log (7 is minimum): ", "Enter Maximum number of days to keep processing log (7 is minimum).")
        If IsNumeric(strMaxLogDays) Then
            ' Val yields a Double, and assigning it to an Integer rounds to even: "7.5" becomes 8
            ' and is accepted, while "6.5" becomes 6 and is rejected by the minimum check below.
            Dim iMaxLogDays As Integer = Val(strMaxLogDays)
            If iMaxLogDays < 7 Then
                MsgBox("You must keep at least 7 days of processing logs.")
                Return
            End If
            ' The value is written to registry slot 510 at once, so it does not wait for a
            ' settings save. The menu caption is then updated so it shows the stored number, for
            ' example "Max Log Days: 10".
            Set_Registry_Data(510, iMaxLogDays)
            mnuProcessingLogMaxDays.Text = "Max Log Days: " & iMaxLogDays
        End If
    End Sub

    Private Sub MenuItem37_Click_1(sender As Object, e As EventArgs) Handles MenuItem37.Click
        ' The If/Else flips the check mark on each click, and the new state is saved to slot 511
        ' right away.
        If MenuItem37.Checked = True Then
            MenuItem37.Checked = False
        Else
            MenuItem37.Checked = True
        End If
        Set_Registry_Data(511, MenuItem37.Checked)
    End Sub

    Private Sub chkCategoriesAddByFormParse_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkCategoriesAddByFormParse.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoriesAddByFormParse_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoriesAddByFormParse.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoryFormParseNewContact_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoryFormParseNewContact.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoryFormParseContactUpdate_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoryFormParseContactUpdate.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoryFormParseDoNothing_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoryFormParseDoNothing.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoriesFormParseScheduledActivity_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoriesFormParseScheduledActivity.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtCategoriesFormParseScheduledOpportunity_TextChanged_1(sender As Object, e As EventArgs) Handles txtCategoriesFormParseScheduledOpportunity.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub MenuItem39_Click_1(sender As Object, e As EventArgs) Handles MenuItem39.Click
        ' Same toggle as MenuItem37, but the state is persisted in slot 512.
        If MenuItem39.Checked = True Then
            MenuItem39.Checked = False
        Else
            MenuItem39.Checked = True
        End If
        Set_Registry_Data(512, MenuItem39.Checked)
    End Sub

    Private Sub MenuItem43_Click_1(sender As Object, e As EventArgs) Handles MenuItem43.Click
        If MenuItem43.Checked = True Then
            MenuItem43.Checked = False
        Else
            MenuItem43.Checked = True
        End If

        ' Unlike the other toggles, the write is skipped while bolFirstTimeUp is True. A click at
        ' that time flips the check mark but does not store it.
        If Not bolFirstTimeUp Then Set_Registry_Data(513, MenuItem43.Checked)
    End Sub

    Private Sub chkOnlyMatchIfNamesAndEmailAddressMatch_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnlyMatchIfNamesAndEmailAddressMatch.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub MenuItem221_Click(sender As Object, e As EventArgs) Handles MenuItem221.Click
        ' Toggles the check mark and saves the new state to slot 520 immediately.
        If MenuItem221.Checked = True Then
            MenuItem221.Checked = False
        Else
            MenuItem221.Checked = True
        End If
        Set_Registry_Data(520, MenuItem221.Checked)
    End Sub

    Private Sub MenuItem222_Click(sender As Object, e As EventArgs) Handles MenuItem222.Click
        ' The prompt is pre-filled with "5". Cancel or non-numeric text exits silently, while a
        ' numeric value of 3 or less shows a message and is not saved.
        Dim strLoginTImeout As String = InputBox("Enter the number of minutes before Act! Login Timesout (Larger than 3 minutes): ", "Enter Act! Timeout Value", "5")

        If IsNumeric(strLoginTImeout) Then
            Dim iACTTimeout As Integer = Val(strLoginTImeout)
            ' The comparison is strict, so 3 is rejected and 4 is the smallest accepted value.
            ' Accepted values go to slot 521 and into the menu caption.
            If iACTTimeout > 3 Then
                Set_Registry_Data(521, iACTTimeout)
                MenuItem222.Text = "Act! Login Timeout Value: " & iACTTimeout & " Minutes"
            Else
                MsgBox("You must enter a value larger than 3 minutes.")
            End If
        End If
    End Sub

    '***************************************************************************************
    ' Menu Item to Open up a Database with a different Admin Username and Password.  This
    ' is needed if the Administrator Username and Password has changed in ACT!
    '***************************************************************************************
    Private Sub MenuItem224_Click(sender As Object, e As EventArgs) Handles MenuItem224.Click

        ' Ends the current session before logging in again with the stored admin name and password
        ' against the database named in txtDatabase.
        Logout_From_ACTFM()
        ' Status messages tagged 1000-a, b1 and c are sent only when
        ' DB_Level.iDB_Login_And_Database is set, which lets this path be traced step by step.
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Refresh History and Activities Type 1000-a", True, 0)
        Dim LoginRecord As Login_Record = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)
        ' Lets the form process pending window messages after the login call before any result is
        ' acted on.
        Application.DoEvents()
        ' A failed login exits here, leaving the stored credentials and the type tables unchanged.
        If LoginRecord.bolLoginSuccess = False Then Return
        If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Refresh History and Activities Type 1000-b1", True, 0)

        ' When the login reports a changed admin password, the new name and password from
        ' LoginRecord are copied to the interface text boxes and to the in-memory admin fields.
        ' They are also saved to the main database, and the interface is flagged as having changed
        ' database settings.
        If LoginRecord.bolLoginPasswordChanged Then ' If Administrator password has been changed
            If DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Refresh History and Activities Type 1000-c", True, 0)

            frmMainInterface.txtAdminUsername.Text = LoginRecord.strUsername
            frmMainInterface.txtAdminPassword.Text = LoginRecord.strPassword

            ACT_Admin_Username = LoginRecord.strUsername
            ACT_Admin_Password = LoginRecord.strPassword
            Update_Main_Database_Username_And_Password(LoginRecord.strUsername, LoginRecord.strPassword)

            frmMainInterface.bolDatabaseSettingsChanged = True
        End If

        ' The license check comes after any credential update above, so new credentials are kept
        ' even when an expired license stops the refresh.
        If bolValidLicense = False Then  ' License Test
            MsgBox("Your license has expired.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Return
        End If

        ' The refresh runs only when the user may modify settings. Otherwise the method ends after
        ' logging in.
        If Check_If_User_Can_Modify_Settings() = False Then Return
        Refresh_Activities_And_History_Types()
        MsgBox("Activities and history types have been refreshed. You must now restart torvolio Sync.", MsgBoxStyle.OkOnly, "torvolio Sync")
        ' Cleared after the refresh because the user is told to restart, so no settings edit is
        ' left pending from the permission checks run along the way.
        bolUserSettingsChanged = False
    End Sub

    '*************************************************************************************************************
    ' A Routine which retrieves ACT! Activity and History types from ACT! Database and places them into
    ' torvolio Sync files.  It is possible that the User has deleted or added records to Activity or History Types
    ' within ACT! Databases.  This information needs to be saved and updated within torvolio Sync automatically.
    '*************************************************************************************************************
    Private Sub Refresh_Activities_And_History_Types()

        ' Both local tables are emptied before they are filled, so after a successful refresh they
        ' hold exactly the current types, with no stale or duplicate rows. If ACTFM is Nothing,
        ' the method returns after this point with the tables empty.
        Delete_All_Records_In_Recordset("ActivitiesHistoryType")
        Delete_All_Records_In_Recordset("HistoryType")

        Dim ActivityType() As Act.Framework.Activities.ActivityType = Nothing
        Dim HistoryTypes() As Act.Framework.Histories.HistoryType = Nothing

        ' Opened client-side with the table name as the source, so AddNew and Update append rows
        ' to ActivitiesHistoryType.
        Dim Activities As New ADODB.Recordset
        Open_Records("ActivitiesHistoryType", ADODB.CursorLocationEnum.adUseClient, "Refresh Activities", Activities)
        If ACTFM Is Nothing Then Return
        ActivityType = ACTFM.Activities.GetActivityTypes()
        ' Adds one row per activity type, holding its id and name. With three types, i runs 0 to 2
        ' and three rows are added, while a zero-length array has UBound -1 and adds none.
        For i = 0 To UBound(ActivityType)
            Activities.AddNew()
            Activities.Fields("Activity_Type").Value = ActivityType(i).ActivityTypeId
            Activities.Fields("Activity_Type_Name").Value = ActivityType(i).Name
            Activities.Update()
        Next
        Close_Records(Activities)

        ' History rows also store the id and name of their parent activity type. The
        ' default-activity combo handlers filter on Activity_Type_Name, or on Activity_Type = -1
        ' for "Other".
        Dim History As New ADODB.Recordset
        Open_Records("HistoryType", ADODB.CursorLocationEnum.adUseClient, "Refresh History", History)
        If ACTFM Is Nothing Then Return
        HistoryTypes = ACTFM.Histories.GetHistoryTypes()
        ' Each history type becomes one row holding its id and name, plus the id and name of its
        ' parent activity type, and Update commits each row before the next AddNew.
        For i = 0 To UBound(HistoryTypes)
            History.AddNew()
            History.Fields("History_Type").Value = HistoryTypes(i).HistoryTypeId
            History.Fields("History_Type_Name").Value = HistoryTypes(i).Name
            History.Fields("Activity_Type").Value = HistoryTypes(i).ActivityTypeID
            History.Fields("Activity_Type_Name").Value = HistoryTypes(i).ActivityTypeName
            History.Update()
        Next
        Close_Records(History)
    End Sub

    Private Sub ComboDefaultInboxActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDefaultInboxActivity.SelectedIndexChanged
        ' The dirty-flag check runs before the history list is rebuilt here. The SelectedIndex
        ' change made at the end then runs the same check again through the ComboInboxHistoryType
        ' handler.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        Dim History_Types As New ADODB.Recordset

        ' "Other" is matched by the Activity_Type value -1 instead of by name. Any other text is
        ' matched by activity type name, with each apostrophe doubled so a name such as O'Neil
        ' Call becomes the SQL literal 'O''Neil Call'.
        If ComboDefaultInboxActivity.Text = "Other" Then
            Open_Records("Select History_Type_Name FROM HistoryType Where ((Activity_Type) = -1);", ADODB.CursorLocationEnum.adUseClient, "Display Email Types Drop Down: History Types 1", History_Types)
        Else
            Open_Records("Select History_Type_Name FROM HistoryType Where ((Activity_Type_Name) = '" & Replace(ComboDefaultInboxActivity.Text, "'", "''") & "')", ADODB.CursorLocationEnum.adUseClient, "Display Email Types Drop Down: History Types 2", History_Types)
        End If
        ' An empty result has BOF and EOF both True, and MoveFirst raises an error then, so the
        ' move is skipped and the loop below adds nothing.
        If Not History_Types.BOF Then History_Types.MoveFirst()
        ' Clearing first ensures the list holds only history types for the activity now selected,
        ' not those left from an earlier choice.
        ComboInboxHistoryType.Items.Clear()
        Do While Not History_Types.EOF
            ComboInboxHistoryType.Items.Add(History_Types.Fields("History_Type_Name").Value)
            History_Types.MoveNext()
        Loop
        Close_Records(History_Types)
        ' Sorting is turned on after filling, so index 0 chosen below is the alphabetically first
        ' name, not the first row the query returned.
        ComboInboxHistoryType.Sorted = True
        ' Index 0 is selected only when a history type matches, because index 0 on an empty list
        ' is out of range. Setting the index also raises SelectedIndexChanged on this combo.
        If ComboInboxHistoryType.Items.Count > 0 Then ComboInboxHistoryType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills the sent-items history combo the same way the inbox handler fills its own, including
    ''' "Other" mapping to Activity_Type -1 and apostrophes doubled in the name.
    ''' </summary>
    Private Sub ComboDefaultSentItemsActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDefaultSentItemsActivity.SelectedIndexChanged
        Dim History_Types As New ADODB.Recordset

        If ComboDefaultSentItemsActivity.Text = "Other" Then
            Open_Records("Select History_Type_Name FROM HistoryType Where ((Activity_Type) = -1);", ADODB.CursorLocationEnum.adUseClient, "Display Email Types Drop Down: History Types 3", History_Types)
        Else
            Open_Records("Select History_Type_Name FROM HistoryType Where ((Activity_Type_Name) = '" & Replace(ComboDefaultSentItemsActivity.Text, "'", "''") & "')", ADODB.CursorLocationEnum.adUseClient, "Display Email Types Drop Down: History Types 3", History_Types)
        End If
        If Not History_Types.BOF Then History_Types.MoveFirst()
        ComboSentItemsHistoryType.Items.Clear()
        Do While Not History_Types.EOF
            ComboSentItemsHistoryType.Items.Add(History_Types.Fields("History_Type_Name").Value)
            History_Types.MoveNext()
        Loop
        Close_Records(History_Types)
        ComboSentItemsHistoryType.Sorted = True
        ' Index 0 is selected only when a history type matches here too, since index 0 on an
        ' empty list is out of range.
        If ComboSentItemsHistoryType.Items.Count > 0 Then ComboSentItemsHistoryType.SelectedIndex = 0

        ' Here the dirty-flag check runs last, after the dependent list is rebuilt and its first
        ' entry is selected.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboInboxHistoryType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInboxHistoryType.SelectedIndexChanged
        ' Also fires when the inbox activity handler selects index 0 after refilling this list, so
        ' that change goes through the same permission check.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboSentItemsHistoryType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSentItemsHistoryType.SelectedIndexChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkScanEmailCategoryFieldForHistory_CheckedChanged(sender As Object, e As EventArgs) Handles chkScanEmailCategoryFieldForHistory.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkDoNotIntegrateIfCategoriesIsEmpty_CheckedChanged(sender As Object, e As EventArgs) Handles chkDoNotIntegrateIfCategoriesIsEmpty.CheckedChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    '******************************************************************
    ' Open up a form which will change the MS Access version in order
    ' to avoid import date corruption.
    '******************************************************************
    Private Sub MenuItem225_Click(sender As Object, e As EventArgs) Handles MenuItem225.Click
        Dim frmSetInternationalDate As New frmChangeAccessVersion()
        frmSetInternationalDate.ShowDialog()
    End Sub

    Private Sub frameOutlookProfile_Enter(sender As Object, e As EventArgs) Handles frameOutlookProfile.Enter

    End Sub

    Private Sub chkEnableIntegrationEndDate_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox51_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        ' Current_Email_Parsing_Field is Nothing until a row has been selected in
        ' ListOpportunityFields, so the marker can only be written after a selection.
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
        Else
            ' Writes the marker into SubItems index 4, the fifth column of the selected row, which
            ' therefore needs at least five subitems.
            Current_Email_Parsing_Field.SubItems.Item(4).Text = "[DNIT]"
            If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ListOpportunityFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListOpportunityFields.SelectedIndexChanged
        ' Only a non-empty selection updates the shared field. When the selection is cleared, the
        ' context menus keep acting on the row selected last.
        If ListOpportunityFields.SelectedItems.Count > 0 Then
            Current_Email_Parsing_Field = ListOpportunityFields.SelectedItems.Item(0)
        End If
    End Sub

    '***********************************************************************************************
    ' New Contact / Lead during matching process.
    '***********************************************************************************************
    Private Sub txtParseDetails_NewContact_TextChanged(sender As Object, e As EventArgs) Handles txtParseDetails_NewContact.TextChanged
        ' Same permission-gated dirty flag for the new-contact parse details text.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboParsePriority_NewContact_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboParsePriority_NewContact.SelectedIndexChanged
        ' A new-contact priority choice marks settings changed only when the permission check
        ' allows it.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub CheckBox6_CheckedChanged_6(sender As Object, e As EventArgs)
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    '***********************************************************************************************

    '***********************************************************************************************
    ' Contact Update during Matching Process
    '***********************************************************************************************
    Private Sub txtParseDetails_UpdateContact_TextChanged(sender As Object, e As EventArgs) Handles txtParseDetails_UpdateContact.TextChanged
        ' Same permission-gated dirty flag for the contact-update parse details text.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboParsePriority_UpdateContact_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboParsePriority_UpdateContact.SelectedIndexChanged
        ' A contact-update priority choice is handled like the new-contact priority.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkParseActivityUpdate_Alarm_CheckedChanged(sender As Object, e As EventArgs) Handles chkParseActivityUpdate_Alarm.CheckedChanged
        ' Toggling the update alarm box follows the same permission-gated dirty flag.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    '***********************************************************************************************

    '*************************************************************************************************************
    ' New Integration Routines
    '*************************************************************************************************************
    '*************************************************************************************************************
    ' New Contact / Lead
    '*************************************************************************************************************
    Private Sub ComboOpportunityField1_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField1_New.SelectedIndexChanged
        ' When the field combo is emptied, its paired value box is cleared so no value is left
        ' without a field. That clear raises the value box's TextChanged, which runs the
        ' permission check again.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField1_New.Text.Length = 0 Then txtOpportunityField1_New_Value.Text = ""
    End Sub

    ''' <summary>
    ''' The Handles clause binds this handler to txtOpportunityField1_New_Value, whatever the
    ''' handler's own name says. Each numbered value box below is bound the same way.
    ''' </summary>
    Private Sub TextBox35_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField1_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField2_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField2_New.SelectedIndexChanged
        ' Field 2 repeats the pairing: emptying the combo clears txtOpportunityField2_New_Value.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField2_New.Text.Length = 0 Then txtOpportunityField2_New_Value.Text = ""
    End Sub

    Private Sub TextBox34_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField2_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField3_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField3_New.SelectedIndexChanged
        ' Field 3 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField3_New.Text.Length = 0 Then txtOpportunityField3_New_Value.Text = ""
    End Sub

    Private Sub TextBox33_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField3_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField4_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField4_New.SelectedIndexChanged
        ' Field 4 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField4_New.Text.Length = 0 Then txtOpportunityField4_New_Value.Text = ""
    End Sub

    Private Sub TextBox32_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField4_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField5_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField5_New.SelectedIndexChanged
        ' Field 5 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField5_New.Text.Length = 0 Then txtOpportunityField5_New_Value.Text = ""
    End Sub

    Private Sub TextBox31_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField5_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField6_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField6_New.SelectedIndexChanged
        ' Field 6 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField6_New.Text.Length = 0 Then txtOpportunityField6_New_Value.Text = ""
    End Sub

    Private Sub TextBox49_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField6_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField7_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField7_New.SelectedIndexChanged
        ' Field 7 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField7_New.Text.Length = 0 Then txtOpportunityField7_New_Value.Text = ""
    End Sub

    Private Sub TextBox48_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField7_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField8_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField8_New.SelectedIndexChanged
        ' Field 8 pairing: an empty combo clears its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField8_New.Text.Length = 0 Then txtOpportunityField8_New_Value.Text = ""
    End Sub

    Private Sub TextBox47_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField8_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboOpportunityField9_New_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOpportunityField9_New.SelectedIndexChanged
        ' Field 9 pairing, the last of the nine numbered opportunity fields: an empty combo clears
        ' its value box.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboOpportunityField9_New.Text.Length = 0 Then txtOpportunityField9_New_Value.Text = ""
    End Sub

    Private Sub TextBox46_TextChanged(sender As Object, e As EventArgs) Handles txtOpportunityField9_New_Value.TextChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub TextBox45_TextChanged(sender As Object, e As EventArgs)
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    '***********************************************************************************************
    ' This menu popup will display the Act! Actual field name tag within ACT!.
    '***********************************************************************************************
    Private Sub ViewActColumnNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewActColumnNameToolStripMenuItem.Click
        ' Uses the same shared row as the marker command above. Without a selection it prompts
        ' instead of reading a Nothing reference.
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
        Else
            ' Shows the row's display text with its Tag. Joining with & turns a Nothing Tag into
            ' an empty string, so the message still appears.
            MsgBox("Act! Field: " & Current_Email_Parsing_Field.Text & ", Tag: " & Current_Email_Parsing_Field.Tag)
        End If
    End Sub


    Private Sub ComboEmailFieldMatch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboParseEmailFieldMatch.SelectedIndexChanged
        ' Changing the email field used for matching follows the same permission-gated dirty flag.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub grpParseScheduleActivityStaticNewContact_Enter(sender As Object, e As EventArgs) Handles grpParseScheduleActivityStaticNewContact.Enter

    End Sub

    '***********************************************************************************************
    ' The following create a start date to a scheduled activity.
    '***********************************************************************************************
    Private Sub Label176_Click(sender As Object, e As EventArgs) Handles lblFormActivityNewOffset.Click

    End Sub

    '***********************************************************************************************
    ' Form Parse Start Date of Scheduled Activity for New Contact
    '***********************************************************************************************
    Private Sub ComboFormParseActivityStartDateNewOptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboFormParseActivityStartDateNewOptions.SelectedIndexChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' Indexes 0 and 1 hide the offset box. Indexes 2 and 3 show it labelled "Offset" and blank
        ' any non-numeric text, so switching from 4 with "abc" clears it, while "3" stays. Index 4
        ' shows it labelled "Label" and keeps any text, and any other index, including -1 for no
        ' selection, hides it.
        Select Case ComboFormParseActivityStartDateNewOptions.SelectedIndex
            Case 0
                lblFormActivityNewOffset.Visible = False
                txtParseActivityNewOffset.Visible = False
            Case 1
                lblFormActivityNewOffset.Visible = False
                txtParseActivityNewOffset.Visible = False
            Case 2
                lblFormActivityNewOffset.Visible = True
                lblFormActivityNewOffset.Text = "Offset"
                txtParseActivityNewOffset.Visible = True
                ' Blanking the text raises txtParseActivityNewOffset_TextChanged, which repeats
                ' the permission check.
                If Not IsNumeric(txtParseActivityNewOffset.Text) Then txtParseActivityNewOffset.Text = ""
            Case 3
                lblFormActivityNewOffset.Visible = True
                lblFormActivityNewOffset.Text = "Offset"
                txtParseActivityNewOffset.Visible = True
                If Not IsNumeric(txtParseActivityNewOffset.Text) Then txtParseActivityNewOffset.Text = ""
            Case 4
                lblFormActivityNewOffset.Visible = True
                lblFormActivityNewOffset.Text = "Label"
                txtParseActivityNewOffset.Visible = True
            Case Else
                lblFormActivityNewOffset.Visible = False
                txtParseActivityNewOffset.Visible = False
        End Select
    End Sub

    Private Sub txtParseActivityNewOffset_TextChanged(sender As Object, e As EventArgs) Handles txtParseActivityNewOffset.TextChanged
        ' Edits to the offset, or to the label text when option 4 is chosen, mark settings
        ' changed.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtParseActivityNewEndDateHoursAdd_TextChanged(sender As Object, e As EventArgs) Handles txtParseActivityNewEndDateHoursAdd.TextChanged
        ' Hours added to form the end date follow the same permission-gated dirty flag.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub


    '***********************************************************************************************
    ' Form Parse Start Date of Scheduled Activity for Contact Update
    '***********************************************************************************************
    Private Sub ComboBox1_SelectedIndexChanged_3(sender As Object, e As EventArgs) Handles ComboFormParseActivityStartDateUpdateOptions.SelectedIndexChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' Uses the same index rules as the new-contact start date options, applied to the
        ' contact-update offset label and text box.
        Select Case ComboFormParseActivityStartDateUpdateOptions.SelectedIndex
            Case 0
                lblFormActivityUpdateOffset.Visible = False
                txtParseActivityUpdateOffset.Visible = False
            Case 1
                lblFormActivityUpdateOffset.Visible = False
                txtParseActivityUpdateOffset.Visible = False
            Case 2
                lblFormActivityUpdateOffset.Visible = True
                lblFormActivityUpdateOffset.Text = "Offset"
                txtParseActivityUpdateOffset.Visible = True
                If Not IsNumeric(txtParseActivityUpdateOffset.Text) Then txtParseActivityUpdateOffset.Text = ""
            Case 3
                lblFormActivityUpdateOffset.Visible = True
                lblFormActivityUpdateOffset.Text = "Offset"
                txtParseActivityUpdateOffset.Visible = True
                If Not IsNumeric(txtParseActivityUpdateOffset.Text) Then txtParseActivityUpdateOffset.Text = ""
            Case 4
                lblFormActivityUpdateOffset.Visible = True
                lblFormActivityUpdateOffset.Text = "Label"
                txtParseActivityUpdateOffset.Visible = True
            Case Else
                lblFormActivityUpdateOffset.Visible = False
                txtParseActivityUpdateOffset.Visible = False
        End Select
    End Sub

    Private Sub TextBox28_TextChanged(sender As Object, e As EventArgs) Handles txtParseActivityUpdateOffset.TextChanged
        ' Bound to txtParseActivityUpdateOffset, so blanking non-numeric text in the handler above
        ' also reaches this check.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub TextBox29_TextChanged(sender As Object, e As EventArgs) Handles txtParseActivityUpdateEndDateHoursAdd.TextChanged
        ' Bound to txtParseActivityUpdateEndDateHoursAdd for the contact-update end date.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboformOpportunityStartOption.SelectedIndexChanged
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' Applies the same start-date index rules to the opportunity start option: 0 and 1 hide, 2
        ' and 3 show "Offset" with numeric-only text, 4 shows "Label", and anything else hides.
        Select Case ComboformOpportunityStartOption.SelectedIndex
            Case 0
                lblParseEmailOppNewOffset.Visible = False
                txtformOpportunityStartDateOffset.Visible = False
            Case 1
                lblParseEmailOppNewOffset.Visible = False
                txtformOpportunityStartDateOffset.Visible = False
            Case 2
                lblParseEmailOppNewOffset.Visible = True
                lblParseEmailOppNewOffset.Text = "Offset"
                txtformOpportunityStartDateOffset.Visible = True
                If Not IsNumeric(txtformOpportunityStartDateOffset.Text) Then txtformOpportunityStartDateOffset.Text = ""
            Case 3
                lblParseEmailOppNewOffset.Visible = True
                lblParseEmailOppNewOffset.Text = "Offset"
                txtformOpportunityStartDateOffset.Visible = True
                If Not IsNumeric(txtformOpportunityStartDateOffset.Text) Then txtformOpportunityStartDateOffset.Text = ""
            Case 4
                lblParseEmailOppNewOffset.Visible = True
                lblParseEmailOppNewOffset.Text = "Label"
                txtformOpportunityStartDateOffset.Visible = True
            Case Else
                lblParseEmailOppNewOffset.Visible = False
                txtformOpportunityStartDateOffset.Visible = False
        End Select
    End Sub

    Private Sub Label174_Click(sender As Object, e As EventArgs) Handles Label174.Click

    End Sub

    Private Sub txtformOpportunityEndDateOffset_TextChanged(sender As Object, e As EventArgs) Handles txtformOpportunityEndDateOffset.TextChanged
        ' Edits to the opportunity end date offset mark settings changed under the same permission
        ' check.
        If Not bolFirstTimeUp Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub


End Class
