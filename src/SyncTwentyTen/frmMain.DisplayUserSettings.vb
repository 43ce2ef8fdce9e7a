' Fills the form's lookup combo lists from database tables and loads one user's sync and body-text
' settings into the form's controls, creating a row of defaults the first time a user has none.
' Each loader opens an ADODB recordset through Open_Records, copies fields into controls and hands
' the recordset to Close_Records on both the normal and the error path. Both settings loaders
' follow one sequence: query by user id, insert defaults if the query is empty, requery and
' re-find the row, then read every field back into the form. The two TextChanged handlers set
' bolQueryChanged only once bolFirstTimeUp is False. Option Strict Off lets raw field values be
' assigned straight to Checked and Text through implicit conversion.
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills six combo lists from four tables. Every list is cleared before any query runs, so
    ''' calling this again replaces the entries instead of appending duplicates.
    ''' </summary>
    Private Sub Populate_Form_Parse_Actions_Combo_Lists()

        ' One variable serves all four tables in turn: each table's loop ends with Close_Records,
        ' and a new Recordset is created before the next Open_Records.
        Dim RS As ADODB.Recordset

        ComboformUpdateActivityType.Items.Clear()
        ComboformNewContactActivity.Items.Clear()
        ComboFormOpportunityProcess.Items.Clear()
        ComboFormOpportunityProduct.Items.Clear()
        ComboFormOpportunityReason.Items.Clear()
        ComboFormOpportunityStage.Items.Clear()
        ' From here, any failure shows a message and jumps to the exit. Lists filled before the
        ' failure keep their items, and the later lists stay empty.
        On Error GoTo Form_Parse_Actions_Combo_Lists_Err
        RS = New ADODB.Recordset

        ' A bare table name is passed where the settings loaders pass a SQL statement, with a
        ' client-side cursor and a short label as the third argument.
        Open_Records("Opportunity_Reasons", ADODB.CursorLocationEnum.adUseClient, "Pop1 Lists", RS)
        Do Until RS.EOF = True

            ' Every name goes through Check_For_DBNull_String_With_Value rather than being added
            ' raw from the field.
            ComboFormOpportunityReason.Items.Add(Check_For_DBNull_String_With_Value(RS.Fields("Reasons_Name").Value))

            RS.MoveNext()
        Loop
        Call Close_Records(RS)

        ' "<None>" is added after the table rows and Sorted is then switched on, so it takes its
        ' place in alphabetical order among the names rather than staying at the end.
        ComboFormOpportunityReason.Items.Add("<None>")
        ComboFormOpportunityReason.Sorted = True

        RS = New ADODB.Recordset

        Open_Records("Opportunity_Products", ADODB.CursorLocationEnum.adUseClient, "Pop2 Lists", RS)
        Do Until RS.EOF = True

            ComboFormOpportunityProduct.Items.Add(Check_For_DBNull_String_With_Value(RS.Fields("Product_Name").Value))

            RS.MoveNext()
        Loop
        Call Close_Records(RS)

        ComboFormOpportunityProduct.Items.Add("<None>")
        ComboFormOpportunityProduct.Sorted = True

        RS = New ADODB.Recordset

        Open_Records("Opportunity_Process", ADODB.CursorLocationEnum.adUseClient, "Pop3 Lists", RS)
        Do Until RS.EOF = True

            ComboFormOpportunityProcess.Items.Add(Check_For_DBNull_String_With_Value(RS.Fields("Process_Name").Value))

            RS.MoveNext()
        Loop
        Call Close_Records(RS)

        ComboFormOpportunityProcess.Items.Add("<None>")
        ComboFormOpportunityProcess.Sorted = True

        RS = New ADODB.Recordset

        ' One pass fills two lists from the same Activity_Name column. Unlike the three lists
        ' above, they get no "<None>" entry and no sorting, so they keep the order the recordset
        ' returns.
        Open_Records("Activities", ADODB.CursorLocationEnum.adUseClient, "Pop4 Lists", RS)
        Do Until RS.EOF = True

            ComboformUpdateActivityType.Items.Add(Check_For_DBNull_String_With_Value(RS.Fields("Activity_Name").Value))

            ComboformNewContactActivity.Items.Add(Check_For_DBNull_String_With_Value(RS.Fields("Activity_Name").Value))

            RS.MoveNext()
        Loop
        Call Close_Records(RS)

Form_Parse_Actions_Combo_Lists_Exit:
        Exit Sub

Form_Parse_Actions_Combo_Lists_Err:
        MsgBox("Error on populate combo lists. Error: " & Err.Description)
        ' Releases whichever recordset was open when the failure happened before leaving.
        Call Close_Records(RS)

        Resume Form_Parse_Actions_Combo_Lists_Exit

    End Sub

    ''' <summary>
    ''' Shows the sync options stored for iUserID. The id is an Integer concatenated into the WHERE
    ''' clause, so it can only add digits and a minus sign to the SQL.
    ''' </summary>
    Private Sub Display_User_Sync_Settings(ByVal iUserID As Integer)

        Dim RS As New ADODB.Recordset
        Dim strSQL As String
        On Error GoTo Display_User_Sync_Settings_Err

        strSQL = "Select * From User_Sync_Settings Where " & _
                    "(User_IndexID = " & iUserID & ")"
        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "Display User Sync Settings", RS)

        ' EOF right after opening means this user has no settings row yet, so a row of defaults is
        ' written before anything is displayed.
        If RS.EOF = True Then
            With RS

                .AddNew()
                .Fields("User_IndexID").Value = iUserID
                ' These dominant-database values are later used directly as SelectedIndex, so 0
                ' selects the first entry of each combo.
                .Fields("SyncDominantDatabase").Value = 0
                .Fields("SyncDominantContactsDatabase").Value = 0
                .Fields("SyncCalendarDominantDatabase").Value = 0
                .Fields("SyncTasksDominantDatabase").Value = 0

                .Fields("SyncContacts").Value = True
                .Fields("SyncAddNewOutlookContactsToAct").Value = True
                .Fields("SynUpdateACTContactsFromOutlook").Value = True
                .Fields("SyncContactsUpdateOutlookFromACT").Value = True
                .Fields("SyncRemoveActContactWhenRemovedInOutlook").Value = False
                .Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value = True
                .Fields("SyncAddNewACTContactToOutlook").Value = True
                .Fields("SyncContactsMerge").Value = False
                ' SyncNewContactSetFieldValue and SyncActivitiesIndependentAction are stored as 0,
                ' while their companion name, field and ID columns start as empty strings.
                .Fields("SyncNewContactSetFieldValue").Value = 0

                .Fields("SyncNewContactSetFieldValue_Field").Value = ""
                .Fields("SyncNewContactSetFieldValue_Value").Value = ""

                .Fields("SyncNewContactSetGroup").Value = False
                .Fields("SyncNewContactSetGroup_Name").Value = ""
                .Fields("SyncNewContactSetGroup_ID").Value = ""

                .Fields("SyncCalendar").Value = True
                .Fields("SyncAddNewOutlookActivitiesToACT").Value = True
                .Fields("SynUpdateACTActivitiesFromOutlook").Value = True
                .Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value = True
                .Fields("SyncCalendarUpdateOutlookFromACT").Value = True
                .Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value = True
                .Fields("SyncAddNewACTActivityToOutlook").Value = True
                .Fields("bolSyncDoNotAddCalendarWithNoRecipients").Value = False
                .Fields("SyncActivitiesIndependentAction").Value = 0

                .Fields("SyncActivitiesIndependentContact_Name").Value = ""
                .Fields("SyncActivitiesIndependentContact_ID").Value = ""

                .Fields("SyncTasks").Value = True
                .Fields("SyncTasksUpdateACTFromOutlook").Value = True
                .Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value = True
                .Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value = True
                .Fields("SyncTasksAddFromOutlook").Value = True
                .Fields("SyncTasksAddNewACTTaskToOutlook").Value = True
                .Fields("SyncTasksUpdateOutlookFromACT").Value = True
                .Fields("ContactsSyncCounter").Value = 0
                .Fields("CalendarSyncCounter").Value = 0
                .Fields("TasksSyncCounter").Value = 0

                ' Both last-update stamps start at d_ACT_BeginDate, the same value the readers
                ' below fall back to when a stamp is null.
                .Fields("Intelligent_Updater_Contact_Last_Update").Value = d_ACT_BeginDate
                .Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_ACT_BeginDate


                ' Update stores the new row and Requery re-runs the query, so columns not assigned
                ' above, such as SyncAddNewActivityContactIfNotFound and the privacy settings read
                ' later, come back as the database holds them. MoveFirst is guarded by BOF because
                ' calling it on an empty result raises an error; Find then positions the cursor on
                ' this user's row.
                .Update()
                .Requery()
                If .BOF = False Then
                    .MoveFirst()
                End If
                .Find("[User_IndexID] = " & iUserID)

            End With
        End If


        With RS

            ' A null stamp falls back to d_ACT_BeginDate so the date control always receives a
            ' date.
            If IsDBNull(.Fields("Intelligent_Updater_Contact_Last_Update").Value) = False Then
                d_Intelligent_Contact_Update_Date.Value = .Fields("Intelligent_Updater_Contact_Last_Update").Value
            Else
                d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
            End If

            If IsDBNull(.Fields("Intelligent_Updater_Calendar_Last_Update").Value) = False Then
                d_Intelligent_Calendar_Update_Date.Value = .Fields("Intelligent_Updater_Calendar_Last_Update").Value
            Else
                d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
            End If

            ' Check_For_DBNull_Number receives the Field object, not its Value, and its result
            ' becomes the combo index, so a stored 2 selects the third entry. The stored number
            ' must lie within the combo's item range.
            ComboContactDominantDB.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncDominantContactsDatabase"))
            ' Boolean columns are assigned without a null helper; Option Strict Off converts each
            ' field value to the Checked property.
            chkAddNewOutlookToACT.Checked = .Fields("SyncAddNewOutlookContactsToAct").Value
            ChkUpdateACTContactsFromOutlook.Checked = .Fields("SynUpdateACTContactsFromOutlook").Value
            chkContactsUpdateACTToOutlook.Checked = .Fields("SyncContactsUpdateOutlookFromACT").Value
            chkRemoveACTWhenDelInOutlook.Checked = .Fields("SyncRemoveActContactWhenRemovedInOutlook").Value
            chkRemoveOutlookWhenDelInACT.Checked = .Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value
            chkContactsAddNewACTToOutlook.Checked = .Fields("SyncAddNewACTContactToOutlook").Value

            ComboCalendarDominantDB.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncCalendarDominantDatabase"))
            chkActivitiesOutlookAddToACT.Checked = .Fields("SyncAddNewOutlookActivitiesToACT").Value
            chkCalendarCreateContactIfNotFound.Checked = .Fields("SyncAddNewActivityContactIfNotFound").Value
            chkActivitiesRemoveInACTWhenDelInOutlook.Checked = .Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value
            chkActivitiesOutlookRemoveWhenDelInACT.Checked = .Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value
            chkUpdateACTActivitiesFromOutlook.Checked = .Fields("SynUpdateACTActivitiesFromOutlook").Value
            chkCalendarUpdateOutlookFromACT.Checked = .Fields("SyncCalendarUpdateOutlookFromACT").Value
            chkActivitiesAddNewACTToOutlook.Checked = .Fields("SyncAddNewACTActivityToOutlook").Value
            chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Checked = .Fields("bolSyncDoNotAddCalendarWithNoRecipients").Value

            ComboTasksDominantDB.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncTasksDominantDatabase"))
            chkSyncTasksAddNewOutlooktoACT.Checked = .Fields("SyncTasksAddFromOutlook").Value
            chkTasksCreateNewContactIfUnmatched.Checked = .Fields("SyncAddNewTaskContactIfNotFound").Value
            chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked = .Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value
            chkSyncTasksRemoveOutlookWhenRemInACT.Checked = .Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value
            chkSyncTasksUpdateFromOutlook.Checked = .Fields("SyncTasksUpdateACTFromOutlook").Value
            chkTasksUpdateOutlookFromACT.Checked = .Fields("SyncTasksUpdateOutlookFromACT").Value
            chkSyncTasksAddNewACTToOutlook.Checked = .Fields("SyncTasksAddNewACTTaskToOutlook").Value

            ' The three privacy columns are not set in the default row, so a new user gets
            ' whatever values the requeried row holds.
            ComboContactNewPrivacySetting.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncContactAddNewPrivacySettings"))
            ComboCalendarNewPrivacy.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncCalendarAddNewPrivacySettings"))
            ComboTasksNewPrivacy.SelectedIndex = Check_For_DBNull_Number(.Fields("SyncTasksAddNewPrivacySettings"))

            txtSyncContactCreateLimitedAccess.Text = Check_For_DBNull_String_No_Value(.Fields("ContactCreationLimitedName"))
            ' A stored type of 0 shows "User"; every other number shows "Team".
            If Check_For_DBNull_Number(.Fields("ContactCreationLimitedType")) = 0 Then
                txtLimitedType.Text = "User"
            Else
                txtLimitedType.Text = "Team"
            End If
            txtSyncLimitedAccessID.Text = Check_For_DBNull_String_No_Value(.Fields("ContactCreationLimitedID"))

        End With
' Reached both after normal completion and through Resume from the handler, so the recordset is
' closed on either path.
Condition_Data_Exit:

        Call Close_Records(RS)
        Exit Sub

Display_User_Sync_Settings_Err:
        MsgBox("Error on display user sync options. Error: " & Err.Description)

        Resume Condition_Data_Exit
    End Sub
    ''' <summary>
    ''' Shows the body-text options stored for iUserID, inserting a default row first when none
    ''' exists, in the same sequence as Display_User_Sync_Settings.
    ''' </summary>
    Private Sub Display_User_Body_Text_Settings(ByVal iUserID As Integer)

        Dim RS As New ADODB.Recordset
        Dim strSQL As String
        On Error GoTo Display_User_Body_Text_Settings_Err

        strSQL = "Select * From User_Body_Text_Settings Where " & _
                    "(User_IndexID = " & iUserID & ")"
        Call Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "Display User Body Text", RS)

        If RS.EOF = True Then
            With RS

                .AddNew()

                .Fields("User_IndexID").Value = iUserID

                .Fields("bolNotesHistoryToBodyText").Value = True
                .Fields("bolNotesHistoryAddOwnerName").Value = True


                .Fields("bolContactBodyTextEnable").Value = True
                .Fields("bolContactBodyTextSecondary").Value = True
                .Fields("bolContactBodyTextSecondary").Value = True
                .Fields("bolContactBodyTextSales").Value = True
                .Fields("bolContactBodyTextNotes").Value = True
                .Fields("bolContactBodyTextHistory").Value = True
                .Fields("bolContactBodyTextFieldsList").Value = False
                .Fields("bolContactBodyTextAddOwner").Value = False
                .Fields("bolContactBodyTextDataFilter").Value = True

                ' Both date filters default to six months before the moment the row is created,
                ' including the time of day.
                .Fields("dContactBodyTextDateFilter").Value = DateAdd(DateInterval.Month, -6, Now)
                ' Both stored maximums default to 2; the fallback of 32 below applies only to rows
                ' whose maximum is null.
                .Fields("iContactBodyTextMax").Value = 2

                .Fields("bolActivitiesBodyTextEnable").Value = True
                .Fields("bolActivitiesBodyTextEnableContactDetails").Value = True
                .Fields("bolActivitiesBodyTextSecondary").Value = False
                .Fields("bolActivitiesBodyTextSales").Value = False
                .Fields("bolActivitiesBodyTextNotes").Value = False
                .Fields("bolActivitiesBodyTextHistory").Value = False
                .Fields("bolActivitiesBodyTextFieldsList").Value = False
                .Fields("bolActivitiesBodyTextDateFilter").Value = True

                .Fields("dActivitiesBodyTextDateFilter").Value = DateAdd(DateInterval.Month, -6, Now)
                .Fields("iActivitiesBodyTextMax").Value = 2

                .Fields("bolDisbleContactDetails").Value = False
                .Fields("bolDisbleSecondaryContactDetails").Value = True
                .Fields("bolDisbleSalesOppDetails").Value = True
                .Fields("bolDisbleNotesHistoryDetails").Value = True
                .Fields("bolDisbleCustomFieldsDetails").Value = True

                .Update()
                .Requery()
                If .BOF = False Then
                    .MoveFirst()
                End If
                .Find("[User_IndexID] = " & iUserID)

            End With
        End If


        With RS

            ' chkContactBodyTextDateFilter, dContactNotesHistoryDateFilter and
            ' txtContactBodyTextMaxSize are each assigned here and assigned again further down, so
            ' the values shown are the ones from the later fields.
            chkContactBodyTextDateFilter.Checked = .Fields("NotesDateFilter").Value
            If IsDate(.Fields("NotesDateFilterDate").Value) = True Then
                dContactNotesHistoryDateFilter.Value = .Fields("NotesDateFilterDate").Value
            Else
                ' IsDate is False for DBNull and for non-date values, and either case shows a date
                ' 90 days before now.
                dContactNotesHistoryDateFilter.Value = DateAdd(DateInterval.Day, -90, Now)
            End If
            txtContactBodyTextMaxSize.Text = Check_For_DBNull_Number(.Fields("iMaxSizeOfBodyText"))

            ' chkContactBodyTextAddOwner is also assigned again below, so
            ' bolContactBodyTextAddOwner decides what it shows.
            chkContactBodyTextAddOwner.Checked = .Fields("bolNotesHistoryAddOwnerName").Value

            chkContactBodyTextEnabled.Checked = .Fields("bolContactBodyTextEnable").Value
            chkContactBodyTextSecondary.Checked = .Fields("bolContactBodyTextSecondary").Value
            chkContactBodyTextSales.Checked = .Fields("bolContactBodyTextSales").Value
            chkContactBodyTextNotes.Checked = .Fields("bolContactBodyTextNotes").Value
            chkContactBodyTextHistory.Checked = .Fields("bolContactBodyTextHistory").Value
            chkContactBodyTextFieldsList.Checked = .Fields("bolContactBodyTextFieldsList").Value
            chkContactBodyTextAddOwner.Checked = .Fields("bolContactBodyTextAddOwner").Value
            chkContactBodyTextDateFilter.Checked = .Fields("bolContactBodyTextDataFilter").Value
            If IsDate(.Fields("dContactBodyTextDateFilter").Value) = True Then
                dContactNotesHistoryDateFilter.Value = .Fields("dContactBodyTextDateFilter").Value
            Else
                ' Here a missing or non-date value shows the current moment instead of 90 days
                ' back.
                dContactNotesHistoryDateFilter.Value = Now
            End If
            If IsDBNull(.Fields("iContactBodyTextMax").Value) = True Then
                ' The number 32 becomes the text "32" through implicit conversion.
                txtContactBodyTextMaxSize.Text = 32
            Else
                txtContactBodyTextMaxSize.Text = .Fields("iContactBodyTextMax").Value
            End If

            chkActivitiesBodyTextEnable.Checked = .Fields("bolActivitiesBodyTextEnable").Value
            chkActivitiesBodyTextContactDetails.Checked = .Fields("bolActivitiesBodyTextEnableContactDetails").Value
            chkActivitiesBodyTextSecondary.Checked = .Fields("bolActivitiesBodyTextSecondary").Value
            chkActivitiesBodyTextSales.Checked = .Fields("bolActivitiesBodyTextSales").Value
            chkActivitiesBodyTextNotes.Checked = .Fields("bolActivitiesBodyTextNotes").Value
            chkActivitiesBodyTextHistory.Checked = .Fields("bolActivitiesBodyTextHistory").Value
            chkActivitiesBodyTextFieldsList.Checked = .Fields("bolActivitiesBodyTextFieldsList").Value
            chkActivitiesBodyTextDateFilter.Checked = .Fields("bolActivitiesBodyTextDateFilter").Value
            If IsDate(.Fields("dActivitiesBodyTextDateFilter").Value) = True Then
                dActivitiesBodyTextDateFilter.Value = .Fields("dActivitiesBodyTextDateFilter").Value
            Else
                dActivitiesBodyTextDateFilter.Value = Now
            End If
            If IsDBNull(.Fields("iActivitiesBodyTextMax").Value) = True Then
                txtActivitiesBodyTextMax.Text = 32
            Else
                txtActivitiesBodyTextMax.Text = .Fields("iActivitiesBodyTextMax").Value
            End If

            ' Check_For_DBNull_String_No_Value is given the Field objects and supplies the text
            ' for both custom-fields boxes.
            txtContactsCustomFieldsText.Text = Check_For_DBNull_String_No_Value(.Fields("txtContactsCustomFieldsText"))
            txtActivitiesCustomFieldsText.Text = Check_For_DBNull_String_No_Value(.Fields("txtActivitiesCustomFieldsText"))

            chkDisableContactDetails.Checked = .Fields("bolDisbleContactDetails").Value
            chkDisableCustomFieldsList.Checked = .Fields("bolDisbleCustomFieldsDetails").Value
            chkDisableNotesHistoryList.Checked = .Fields("bolDisbleNotesHistoryDetails").Value
            chkDisableSalesOppList.Checked = .Fields("bolDisbleSalesOppDetails").Value
            chkDisableSecondaryContactsList.Checked = .Fields("bolDisbleSecondaryContactDetails").Value

            ' This column is not assigned in the default row, so a new user sees the value stored
            ' by the database.
            chkContactBodyTextIncludePrivateHistories.Checked = .Fields("bolBodyTextContactIncludePrivateHistories").Value

        End With
Condition_Data_Exit:

        Call Close_Records(RS)
        Exit Sub

Display_User_Body_Text_Settings_Err:
        MsgBox("Error on display body text options. Error: " & Err.Description)

        Resume Condition_Data_Exit

    End Sub

    Private Sub txtOutlookProfilePassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' While bolFirstTimeUp is True, text changes such as those from loading saved values are
        ' ignored; afterwards any edit marks the settings as changed.
        If bolFirstTimeUp = False Then
            bolQueryChanged = True
        End If

    End Sub

    Private Sub txtOutlookProfileName_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Follows the same startup rule as the password box, so either field can mark the settings
        ' as changed.
        If bolFirstTimeUp = False Then
            bolQueryChanged = True
        End If

    End Sub

End Class
