' Copies one user's stored settings to every user listed in ListDestinationUsers. The source ID is
' read from txtACTUserID, and each list item's Tag holds a destination ID. Button1_Click copies
' everything: the Users columns directly, then the body text, sync, email, email parsing and
' activity tables through the Copy_ routines. Button2_Click copies only the activity selection,
' and Button3_Click copies only the email and parsing settings. Tables with one row per user are
' updated in place, or get a new row when the destination has none; the parsing and activity
' tables have their destination rows deleted and re-added. Each routine uses On Error GoTo with a
' cleanup label that closes its recordsets through Close_Records; most routines report errors
' themselves, but the activity copy passes its error on to its caller.
Imports ADODB 'ActiveX Data Objects (ADO)

Public Class frmCopyUserSettings

    ''' <summary>
    ''' Removes every selected destination user from the list when the Delete key is released; other
    ''' keys do nothing. Only the list view changes: no database row is touched, and a removed user
    ''' is simply left out of the next copy.
    ''' </summary>
    Private Sub ListDestinationUsers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListDestinationUsers.KeyUp
        'remove destination user from box
        Dim i As Integer

        If e.KeyCode = Keys.Delete Then
            ' Walks the selection from the end because each Remove shrinks SelectedItems and
            ' shifts the later positions down. With three selected items, the loop removes
            ' positions 2, 1 and 0 in turn. A forward walk would skip items and run past the
            ' shrinking collection.
            For i = ListDestinationUsers.SelectedItems.Count To 1 Step -1
                ListDestinationUsers.SelectedItems(i - 1).Remove()
            Next
        End If

    End Sub

    Private Sub ListDestinationUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListDestinationUsers.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Runs the full copy. The source user's Users row is read once before the loop, and its values
    ''' are written into each destination's Users row. Then the five Copy_ routines copy the related
    ''' tables for that same destination. Each destination is finished completely before the next
    ''' list item is started.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Error_Handler
        'Copy the settings from the current ACT user to all users listed in the destination list

        Dim RetVal As MsgBoxResult
        ' The prompt has three buttons. Only Yes lets the copy continue; No and Cancel both return
        ' before any recordset is created.
        RetVal = MsgBox("Do you want to copy the settings over to the selected users?", MsgBoxStyle.YesNoCancel)
        If RetVal = MsgBoxResult.No Or RetVal = MsgBoxResult.Cancel Then Exit Sub

        ' An empty destination list stops here with a message, instead of falling through to the
        ' "all settings have been copied" message with nothing done.
        If ListDestinationUsers.Items.Count = 0 Then
            MsgBox("There are no users listed.")
            Exit Sub
        End If

        'Create all the record sets 
        Dim objUserSourceRecordSet = New ADODB.Recordset
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String

        'Retrieve the current Act! user
        strSearchCriteria = "Select * from Users Where ((ID = " & Val(txtACTUserID.Text) & "))"

        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Settings 1", objUserSourceRecordSet)

        ' With no source row there is nothing to copy from. The message is shown, and the jump to
        ' Exit_Routine closes the recordsets without writing to any destination user.
        If objUserSourceRecordSet.EOF = True Then
            MsgBox("Error on retrieving current user. EOF found.")
            GoTo Exit_Routine
        End If

        'open the dest user table
        Call Open_Records("Users", ADODB.CursorLocationEnum.adUseClient, "Copy User Settings 2", objRecordSet)

        Dim DestinationItem As ListViewItem

        'Step through each item the in the list
        For Each DestinationItem In ListDestinationUsers.Items
            ' The status label names the user being processed. DoEvents lets the form repaint the
            ' label and handle pending messages, because the loop otherwise keeps the UI thread
            ' busy until all users are done.
            ToolStripStatusLabel1.Text = "Copying settings to " & DestinationItem.Text
            Application.DoEvents()

            'search for dest user
            If objRecordSet.BOF = False Then objRecordSet.MoveFirst()
            ' ADO Find searches forward from the current row, so the line above moves back to the
            ' first row before each search. Without it, a user whose row lies before the previous
            ' match would not be found. BOF is tested first because MoveFirst fails on a recordset
            ' with no rows. The Tag is concatenated as it is, so it must hold a plain numeric ID:
            ' a Tag of 7 gives the criterion "ID = 7".
            objRecordSet.Find("ID = " & DestinationItem.Tag)

            ' EOF after Find means no Users row has that ID. Such a user is skipped with no
            ' message, and none of the five related tables is written for it.
            If objRecordSet.EOF = False Then

            ' Each column listed below is overwritten in the found destination row with the source
            ' value, nulls included. Columns not listed, such as ID, keep the destination's own
            ' values. The assignments only change the current row until Update is called.
            objRecordSet.Fields("Calls_Where_To_Go").Value = objUserSourceRecordSet.Fields("Calls_Where_To_Go").Value
            objRecordSet.Fields("Todos_Where_To_Go").Value = objUserSourceRecordSet.Fields("Todos_Where_To_Go").Value
            objRecordSet.Fields("Conversion_Type").Value = objUserSourceRecordSet.Fields("Conversion_Type").Value
            objRecordSet.Fields("Conversion_Group_Name").Value = objUserSourceRecordSet.Fields("Conversion_Group_Name").Value
            objRecordSet.Fields("Conversion_Group_ID").value = objUserSourceRecordSet.Fields("Conversion_Group_ID").value
            objRecordSet.Fields("Conversion_Group_Subgroups").Value = objUserSourceRecordSet.Fields("Conversion_Group_Subgroups").Value
            objRecordSet.Fields("Conversion_Group_All_Calendar_Items").Value = objUserSourceRecordSet.Fields("Conversion_Group_All_Calendar_Items").Value
            objRecordSet.Fields("Conversion_Group_Only_Group_To_Categories").Value = objUserSourceRecordSet.Fields("Conversion_Group_Only_Group_To_Categories").Value
            objRecordSet.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value = objUserSourceRecordSet.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value
            objRecordSet.Fields("Convert_Private_Contacts").Value = objUserSourceRecordSet.Fields("Convert_Private_Contacts").Value
            objRecordSet.Fields("Match_Record_Manager_Field").Value = objUserSourceRecordSet.Fields("Match_Record_Manager_Field").Value
            objRecordSet.Fields("Convert_Alarms").Value = objUserSourceRecordSet.Fields("Convert_Alarms").Value
            objRecordSet.Fields("iActivitiesAlarmFilter").Value = objUserSourceRecordSet.Fields("iActivitiesAlarmFilter").Value
            objRecordSet.Fields("Convert_Cleared_Activities").Value = objUserSourceRecordSet.Fields("Convert_Cleared_Activities").Value
            objRecordSet.Fields("Modify_Calendar_Subject").Value = objUserSourceRecordSet.Fields("Modify_Calendar_Subject").Value
            objRecordSet.Fields("Modify_Tasks_Subject").Value = objUserSourceRecordSet.Fields("Modify_Tasks_Subject").Value
            objRecordSet.Fields("Exclude_MyRecord_Activity_Modifications").Value = objUserSourceRecordSet.Fields("Exclude_MyRecord_Activity_Modifications").Value
            objRecordSet.Fields("Add_Name_To_Subject_Line").Value = objUserSourceRecordSet.Fields("Add_Name_To_Subject_Line").Value
            objRecordSet.Fields("Include_Private_Activities").Value = objUserSourceRecordSet.Fields("Include_Private_Activities").Value
            objRecordSet.Fields("Add_Phone_Number_To_Activity").Value = objUserSourceRecordSet.Fields("Add_Phone_Number_To_Activity").Value
            objRecordSet.Fields("Add_Date_To_Subject_Line").Value = objUserSourceRecordSet.Fields("Add_Date_To_Subject_Line").Value
            objRecordSet.Fields("Add_Company_Name_To_Subject_Line").Value = objUserSourceRecordSet.Fields("Add_Company_Name_To_Subject_Line").Value
            objRecordSet.Fields("Add_Owner").Value = objUserSourceRecordSet.Fields("Add_Owner").Value
            objRecordSet.Fields("Tag_Calls").Value = objUserSourceRecordSet.Fields("Tag_Calls").Value
            objRecordSet.Fields("Tag_Calls_Text").Value = objUserSourceRecordSet.Fields("Tag_Calls_Text").Value
            objRecordSet.Fields("Tag_Meetings").Value = objUserSourceRecordSet.Fields("Tag_Meetings").Value
            objRecordSet.Fields("Tag_Meetings_Text").Value = objUserSourceRecordSet.Fields("Tag_Meetings_Text").Value
            objRecordSet.Fields("Tag_Todos").Value = objUserSourceRecordSet.Fields("Tag_Todos").Value
            objRecordSet.Fields("Tag_Todos_Text").Value = objUserSourceRecordSet.Fields("Tag_Todos_Text").Value
            objRecordSet.Fields("Tag_Opportunities").Value = objUserSourceRecordSet.Fields("Tag_Opportunities").Value
            objRecordSet.Fields("Tag_Opportunities_Text").Value = objUserSourceRecordSet.Fields("Tag_Opportunities_Text").Value
            objRecordSet.Fields("ActivitiesDateFilterOption").Value = objUserSourceRecordSet.Fields("ActivitiesDateFilterOption").Value
            objRecordSet.Fields("ActivitiesDateFilterMonthsBefore").Value = objUserSourceRecordSet.Fields("ActivitiesDateFilterMonthsBefore").Value
            objRecordSet.Fields("ActivitiesDateFilter").Value = objUserSourceRecordSet.Fields("ActivitiesDateFilter").Value
            objRecordSet.Fields("Abbreviate_Tags").Value = objUserSourceRecordSet.Fields("Abbreviate_Tags").Value
            objRecordSet.Fields("Contact_Form").Value = objUserSourceRecordSet.Fields("Contact_Form").Value
            objRecordSet.Fields("Calendar_Form").Value = objUserSourceRecordSet.Fields("Calendar_Form").Value
            objRecordSet.Fields("Tasks_Form").Value = objUserSourceRecordSet.Fields("Tasks_Form").Value
            objRecordSet.Fields("FileAsUserOption").value = objUserSourceRecordSet.Fields("FileAsUserOption").value
            objRecordSet.Fields("FileAsBuildOption").value = objUserSourceRecordSet.Fields("FileAsBuildOption").value
            ' Update writes the changed row back. If it fails, control jumps to Error_Handler and
            ' the loop ends; users handled earlier have already been saved.
            objRecordSet.Update()

                ' Each Copy_ routine opens and closes its own recordsets. It receives the raw text
                ' box value, which it passes through Val for its source query, and the Tag as the
                ' destination ID.
                Call Copy_Body_Text_Settings(txtACTUserID.Text, DestinationItem.Tag)

                ' The body text and sync routines show a message when the source user has no row
                ' in their table. The email, parsing and activity routines return silently in that
                ' case.
                Call Copy_Sync_Settings(txtACTUserID.Text, DestinationItem.Tag)

            ' The body text, sync, email and parsing routines show their own message on error and
            ' then return normally. A failure in one of them therefore does not stop the later
            ' tables or the remaining users.
            Call Copy_Email_Settings(txtACTUserID.Text, DestinationItem.Tag)

            Call Copy_Email_Parsing_Settings(txtACTUserID.Text, DestinationItem.Tag)

            ' This call comes after the other four for the same user. When it fails, that user's
            ' body text, sync, email and parsing rows have already been written.
            Call Copy_Activities_Selected_Settings(txtACTUserID.Text, DestinationItem.Tag)

            End If

        Next DestinationItem


        ' Reached only when the loop finishes without an error arriving at this handler. The
        ' recordsets are then closed and the form is closed.
        MsgBox("All settings have been copied.")
        Call Close_Records(objUserSourceRecordSet)
        Call Close_Records(objRecordSet)
        Me.Close()

' Shared cleanup for the early exit when the source row is missing and for the error path.
Exit_Routine:
        Call Close_Records(objUserSourceRecordSet)
        Call Close_Records(objRecordSet)
        Exit Sub

Error_Handler:
        ' Resume Exit_Routine clears the error and continues at the cleanup label, so the
        ' recordsets are closed even after a failure part-way through the loop. The form stays
        ' open.
        MsgBox("Error on copying user settings. Error: " & Err.Description)

        Resume Exit_Routine
    End Sub
    ''' <summary>
    ''' Writes the destination's single User_Body_Text_Settings row from the source user's row,
    ''' updating it in place or adding it if missing. Only the source ID passes through Val; the
    ''' destination ID is used verbatim in Find. For example, source "5" and destination "9" give
    ''' the query "User_IndexID = 5" and the criterion "User_IndexID = 9". If the source has several
    ''' rows, only the first is read.
    ''' </summary>
    Public Sub Copy_Body_Text_Settings(ByVal strSourceID As String, ByVal strDestinationUserID As String)
        'Copy from the source database ID the Body Text Settings to the selected destination
        'Create all the record sets 
        Dim objSourceRecordset = New ADODB.Recordset
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String

        On Error GoTo Error_Handler


        'Retrieve the current Act! user
        strSearchCriteria = "Select * from User_Body_Text_Settings Where ((User_IndexID = " & Val(strSourceID) & "))"

        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Body Text Settings", objSourceRecordset)

        ' Without a source row, the routine shows a message and returns before opening the
        ' destination table, so no destination row is created.
        If objSourceRecordset.EOF = True Then
            MsgBox("Error on retrieving Body Text settings for current user. EOF found.")
            GoTo Exit_Routine
        End If

        'open the dest user Body Text table
        Call Open_Records("User_Body_Text_Settings", ADODB.CursorLocationEnum.adUseClient, "Copy User Body Text Settings 2", objRecordSet)

        'search for dest user

        If objRecordSet.BOF = False Then objRecordSet.MoveFirst()
        ' Uses the same rewind-then-Find lookup as Button1_Click, here keyed on User_IndexID.
        objRecordSet.Find("User_IndexID = " & strDestinationUserID)

        ' Not found means the destination has no row yet. AddNew starts one and sets its key, so
        ' the values below go into a new row instead of overwriting whichever row the cursor
        ' happens to be on after the failed Find.
        If objRecordSet.EOF = True Then
            objRecordSet.AddNew()
            objRecordSet.Fields("User_IndexID").Value = strDestinationUserID
        End If

        'Copy from source to dest
        objRecordSet.Fields("bolContactBodyTextEnable").value = objSourceRecordset.Fields("bolContactBodyTextEnable").value 'BOLEAN
        objRecordSet.Fields("bolContactBodyTextSecondary").value = objSourceRecordset.Fields("bolContactBodyTextSecondary").value ' - int
        objRecordSet.Fields("bolContactBodyTextSales").value = objSourceRecordset.Fields("bolContactBodyTextSales").value
        objRecordSet.Fields("bolContactBodyTextNotes").value = objSourceRecordset.Fields("bolContactBodyTextNotes").value
        objRecordSet.Fields("bolContactBodyTextHistory").value = objSourceRecordset.Fields("bolContactBodyTextHistory").value
        objRecordSet.Fields("bolContactBodyTextFieldsList").value = objSourceRecordset.Fields("bolContactBodyTextFieldsList").value
        objRecordSet.Fields("txtContactsCustomFieldsText").value = objSourceRecordset.Fields("txtContactsCustomFieldsText").value 'text
        objRecordSet.Fields("bolContactBodyTextAddOwner").value = objSourceRecordset.Fields("bolContactBodyTextAddOwner").value
        objRecordSet.Fields("bolContactBodyTextDataFilter").value = objSourceRecordset.Fields("bolContactBodyTextDataFilter").value
        objRecordSet.Fields("dContactBodyTextDateFilter").value = objSourceRecordset.Fields("dContactBodyTextDateFilter").value '/*DATE/TIME*/ NULL,
        objRecordSet.Fields("iContactBodyTextMax").value = objSourceRecordset.Fields("iContactBodyTextMax").value 'int
        objRecordSet.Fields("bolActivitiesBodyTextEnable").value = objSourceRecordset.Fields("bolActivitiesBodyTextEnable").value
        objRecordSet.Fields("bolActivitiesBodyTextEnableContactDetails").value = objSourceRecordset.Fields("bolActivitiesBodyTextEnableContactDetails").value
        objRecordSet.Fields("bolActivitiesBodyTextSecondary").value = objSourceRecordset.Fields("bolActivitiesBodyTextSecondary").value 'int
        objRecordSet.Fields("bolActivitiesBodyTextSales").value = objSourceRecordset.Fields("bolActivitiesBodyTextSales").value
        objRecordSet.Fields("bolActivitiesBodyTextNotes").value = objSourceRecordset.Fields("bolActivitiesBodyTextNotes").value
        objRecordSet.Fields("bolActivitiesBodyTextHistory").value = objSourceRecordset.Fields("bolActivitiesBodyTextHistory").value
        objRecordSet.Fields("bolActivitiesBodyTextFieldsList").value = objSourceRecordset.Fields("bolActivitiesBodyTextFieldsList").value
        objRecordSet.Fields("txtActivitiesCustomFieldsText").value = objSourceRecordset.Fields("txtActivitiesCustomFieldsText").value 'text
        objRecordSet.Fields("bolActivitiesBodyTextDateFilter").value = objSourceRecordset.Fields("bolActivitiesBodyTextDateFilter").value
        objRecordSet.Fields("dActivitiesBodyTextDateFilter").value = objSourceRecordset.Fields("dActivitiesBodyTextDateFilter").value ' /*DATE/TIME*/ NULL,
        objRecordSet.Fields("iActivitiesBodyTextMax").value = objSourceRecordset.Fields("iActivitiesBodyTextMax").value 'int
        objRecordSet.Fields("bolDisbleContactDetails").value = objSourceRecordset.Fields("bolDisbleContactDetails").value
        objRecordSet.Fields("bolDisbleCustomFieldsDetails").value = objSourceRecordset.Fields("bolDisbleCustomFieldsDetails").value
        objRecordSet.Fields("bolDisbleSalesOppDetails").value = objSourceRecordset.Fields("bolDisbleSalesOppDetails").value
        objRecordSet.Fields("bolDisbleNotesHistoryDetails").value = objSourceRecordset.Fields("bolDisbleNotesHistoryDetails").value
        objRecordSet.Fields("bolDisbleSecondaryContactDetails").value = objSourceRecordset.Fields("bolDisbleSecondaryContactDetails").value
        objRecordSet.Fields("bolBodyTextContactIncludePrivateHistories").value = objSourceRecordset.Fields("bolBodyTextContactIncludePrivateHistories").value
        objRecordSet.Fields("bolBodyTextActivitiesIncludePrivateHistories").value = objSourceRecordset.Fields("bolBodyTextActivitiesIncludePrivateHistories").value
        objRecordSet.Fields("NotesDateFilter").value = objSourceRecordset.Fields("NotesDateFilter").value 'int
        objRecordSet.Fields("NotesDateFilterDate").value = objSourceRecordset.Fields("NotesDateFilterDate").value ' /*DATE/TIME*/ NULL,
        objRecordSet.Fields("bolNotesHistoryAddOwnerName").value = objSourceRecordset.Fields("bolNotesHistoryAddOwnerName").value 'boolean
        objRecordSet.Fields("iMaxSizeOfBodyText").value = objSourceRecordset.Fields("iMaxSizeOfBodyText").value   '/*INT*/ default 100
        ' Update commits the edited or newly added row. An error raised here goes to Error_Handler
        ' like any other error in this routine.
        objRecordSet.Update()

        'Retrieve the record 
        objRecordSet.Requery()

' Reached on normal completion, on the missing-source exit and after an error, so both recordsets
' are closed on every path.
Exit_Routine:
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)

        Exit Sub

Error_Handler:
        ' The error is reported and then absorbed. The caller continues with its next step as if
        ' this copy had finished.
        MsgBox("Error on copying Body Text Settings. Error: " & Err.Description)

        Resume Exit_Routine
    End Sub

    ''' <summary>
    ''' Writes the destination's User_Sync_Settings row from the source user's row, following the
    ''' same pattern as Copy_Body_Text_Settings: find the row by User_IndexID, add it if missing,
    ''' copy each listed column, then commit.
    ''' </summary>
    Public Sub Copy_Sync_Settings(ByVal strSourceID As String, ByVal strDestinationUserID As String)
        'Copy from the source database ID the Sync Settings to the selected destination
        'Create all the record sets 
        Dim objSourceRecordset = New ADODB.Recordset
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String

        On Error GoTo Error_Handler

        'Retrieve the current Act! user
        strSearchCriteria = "Select * from User_Sync_Settings Where ((User_IndexID = " & Val(strSourceID) & "))"

        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Sync Settings", objSourceRecordset)

        ' Without a source row, the routine shows a message and returns, leaving the destination's
        ' sync row as it is.
        If objSourceRecordset.EOF = True Then
            MsgBox("Error on retrieving Sync Settings. EOF found.")
            GoTo Exit_Routine
        End If

        'open the dest user Sync Settings table
        Call Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseClient, "Copy User Sync Settings 2", objRecordSet)

        'search for dest user

        If objRecordSet.BOF = False Then objRecordSet.MoveFirst()
        ' Moves back to the first row, then finds the destination row; the destination ID is used
        ' verbatim.
        objRecordSet.Find("User_IndexID = " & strDestinationUserID)

        ' A new row is started and keyed when the destination has none, so the copied values do
        ' not overwrite another user's row.
        If objRecordSet.EOF = True Then
            objRecordSet.AddNew()
            objRecordSet.Fields("User_IndexID").Value = strDestinationUserID
        End If

        'Copy from source to dest
        objRecordSet.Fields("SyncDominantContactsDatabase").value = objSourceRecordset.Fields("SyncDominantContactsDatabase").value
        objRecordSet.Fields("SyncAddNewOutlookContactsToAct").value = objSourceRecordset.Fields("SyncAddNewOutlookContactsToAct").value
        objRecordSet.Fields("SynUpdateACTContactsFromOutlook").value = objSourceRecordset.Fields("SynUpdateACTContactsFromOutlook").value
        objRecordSet.Fields("SyncContactsUpdateOutlookFromACT").value = objSourceRecordset.Fields("SyncContactsUpdateOutlookFromACT").value
        objRecordSet.Fields("SyncRemoveActContactWhenRemovedInOutlook").value = objSourceRecordset.Fields("SyncRemoveActContactWhenRemovedInOutlook").value
        objRecordSet.Fields("SyncRemoveOutlookContactWhenRemovedInACT").value = objSourceRecordset.Fields("SyncRemoveOutlookContactWhenRemovedInACT").value
        objRecordSet.Fields("SyncAddNewACTContactToOutlook").value = objSourceRecordset.Fields("SyncAddNewACTContactToOutlook").value
        objRecordSet.Fields("SyncCalendarDominantDatabase").value = objSourceRecordset.Fields("SyncCalendarDominantDatabase").value
        objRecordSet.Fields("SyncAddNewOutlookActivitiesToACT").value = objSourceRecordset.Fields("SyncAddNewOutlookActivitiesToACT").value
        objRecordSet.Fields("SynUpdateACTActivitiesFromOutlook").value = objSourceRecordset.Fields("SynUpdateACTActivitiesFromOutlook").value
        objRecordSet.Fields("SyncCalendarUpdateOutlookFromACT").value = objSourceRecordset.Fields("SyncCalendarUpdateOutlookFromACT").value
        objRecordSet.Fields("SyncRemoveACTActivitiesWhenDelInOutlook").value = objSourceRecordset.Fields("SyncRemoveACTActivitiesWhenDelInOutlook").value
        objRecordSet.Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").value = objSourceRecordset.Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").value
        objRecordSet.Fields("SyncAddNewACTActivityToOutlook").value = objSourceRecordset.Fields("SyncAddNewACTActivityToOutlook").value
        objRecordSet.Fields("SyncTasksDominantDatabase").value = objSourceRecordset.Fields("SyncTasksDominantDatabase").value
        objRecordSet.Fields("SyncTasksUpdateACTFromOutlook").value = objSourceRecordset.Fields("SyncTasksUpdateACTFromOutlook").value
        objRecordSet.Fields("SyncTasksUpdateOutlookFromACT").value = objSourceRecordset.Fields("SyncTasksUpdateOutlookFromACT").value
        objRecordSet.Fields("SyncTasksRemoveInACTWhenRemInOutlook").value = objSourceRecordset.Fields("SyncTasksRemoveInACTWhenRemInOutlook").value
        objRecordSet.Fields("SyncTasksRemoveInOutlookWhenRemInACT").value = objSourceRecordset.Fields("SyncTasksRemoveInOutlookWhenRemInACT").value
        objRecordSet.Fields("SyncTasksAddFromOutlook").value = objSourceRecordset.Fields("SyncTasksAddFromOutlook").value
        objRecordSet.Fields("SyncTasksAddNewACTTaskToOutlook").value = objSourceRecordset.Fields("SyncTasksAddNewACTTaskToOutlook").value
        objRecordSet.Fields("SyncContactAddNewPrivacySettings").value = objSourceRecordset.Fields("SyncContactAddNewPrivacySettings").value
        objRecordSet.Fields("SyncCalendarAddNewPrivacySettings").value = objSourceRecordset.Fields("SyncCalendarAddNewPrivacySettings").value
        objRecordSet.Fields("SyncTasksAddNewPrivacySettings").value = objSourceRecordset.Fields("SyncTasksAddNewPrivacySettings").value
        ' Update commits the edited or newly added row to the table.
        objRecordSet.Update()
        objRecordSet.Update()
        'Retrieve the record 
        objRecordSet.Requery()

' Cleanup shared by normal completion, the missing-source exit and the error path.
Exit_Routine:
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)

        Exit Sub

Error_Handler:
        ' The error is reported and absorbed, so the caller goes on to the email settings.
        MsgBox("Error on copying Sync Settings. Error: " & Err.Description)

        Resume Exit_Routine
    End Sub
    ''' <summary>
    ''' Writes the destination's EmailSettings row from the source user's row, adding it if missing.
    ''' This table is keyed on UserID rather than User_IndexID. If the source user has no row, the
    ''' routine returns without a message and the destination's row is left unchanged.
    ''' </summary>
    Public Sub Copy_Email_Settings(ByVal strSourceACTUserID As String, ByVal strDestinationUserID As String)
        'Copy from the Act! user Email Settings to the selected destination
        'Create all the record sets 
        Dim objSourceRecordset = New ADODB.Recordset
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String

        On Error GoTo Error_Handler

        'Retrieve the current Act! user
        strSearchCriteria = "Select * from EmailSettings Where ((UserID = " & Val(strSourceACTUserID) & "))"

        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Email Settings 1", objSourceRecordset)

        ' Silent return: unlike the body text and sync routines, a missing source row is not
        ' reported here.
        If objSourceRecordset.EOF = True Then
            GoTo Exit_Routine
        End If

        'open the dest user Email Settings table
        Call Open_Records("EmailSettings", ADODB.CursorLocationEnum.adUseClient, "Copy User Email Settings 2", objRecordSet)

        'search for dest user

        If objRecordSet.BOF = False Then objRecordSet.MoveFirst()
        ' Moves back to the first row, then finds the destination by UserID; the value is
        ' concatenated verbatim.
        objRecordSet.Find("UserID = " & strDestinationUserID)

        ' No row for the destination: a new one is started and keyed before any column is written.
        If objRecordSet.EOF = True Then
            objRecordSet.AddNew()
            objRecordSet.Fields("UserID").Value = strDestinationUserID
        End If

        'Copy from source to dest, email integration always disabled on the destination
        objRecordSet.Fields("bolEmailIntegrationEnabled").value = False
        ' All columns from here on are copied one to one: the start date, field mappings,
        ' matching, privacy, category, parsing and history type settings.
        objRecordSet.Fields("EmailIntegrationStartDate").value = objSourceRecordset.Fields("EmailIntegrationStartDate").value
        objRecordSet.Fields("bolEmailIntegrationDateAutoUpdate").value = objSourceRecordset.Fields("bolEmailIntegrationDateAutoUpdate").value
        objRecordSet.Fields("bolSubfolderIntegrationEnabled").value = objSourceRecordset.Fields("bolSubfolderIntegrationEnabled").value
        objRecordSet.Fields("bolEmailExtractText").value = objSourceRecordset.Fields("bolEmailExtractText").value
        objRecordSet.Fields("bolAttachEmailToContact").value = objSourceRecordset.Fields("bolAttachEmailToContact").value
        objRecordSet.Fields("bolAttachEmailToCompany").value = objSourceRecordset.Fields("bolAttachEmailToCompany").value
        objRecordSet.Fields("bolEmailExcludeIntegration").value = objSourceRecordset.Fields("bolEmailExcludeIntegration").value
        objRecordSet.Fields("EmailActExcludeFieldname").value = objSourceRecordset.Fields("EmailActExcludeFieldname").value 'Text
        objRecordSet.Fields("EmailActExcludeFieldID").value = objSourceRecordset.Fields("EmailActExcludeFieldID").value '/*INT*/ default 0 Not Null,
        objRecordSet.Fields("EmailActExcludeFieldValue").value = objSourceRecordset.Fields("EmailActExcludeFieldValue").value   ' Text
        objRecordSet.Fields("bolEmailIncludeIntegration").value = objSourceRecordset.Fields("bolEmailIncludeIntegration").value  ' BOLEAN
        objRecordSet.Fields("EmailActIncludeFieldname").value = objSourceRecordset.Fields("EmailActIncludeFieldname").value  'Text 
        objRecordSet.Fields("EmailActIncludeFieldID").value = objSourceRecordset.Fields("EmailActIncludeFieldID").value ' /*INT*/ default 0 Not Null,
        objRecordSet.Fields("EmailActIncludeFieldValue").value = objSourceRecordset.Fields("EmailActIncludeFieldValue").value
        objRecordSet.Fields("EmailIntegrationFieldName1").value = objSourceRecordset.Fields("EmailIntegrationFieldName1").value   ' Text
        objRecordSet.Fields("EmailIntegrationFieldID1").value = objSourceRecordset.Fields("EmailIntegrationFieldID1").value  '/*INT*/ default 0 Not Null,
        objRecordSet.Fields("EmailIntegrationFieldName2").value = objSourceRecordset.Fields("EmailIntegrationFieldName2").value  ' Text
        objRecordSet.Fields("EmailIntegrationFieldID2").value = objSourceRecordset.Fields("EmailIntegrationFieldID2").value   'INT
        objRecordSet.Fields("EmailIntegrationFieldName3").value = objSourceRecordset.Fields("EmailIntegrationFieldName3").value  ' Text
        objRecordSet.Fields("EmailIntegrationFieldID3").value = objSourceRecordset.Fields("EmailIntegrationFieldID3").value   '/*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName4").value = objSourceRecordset.Fields("EmailIntegrationFieldName4").value   ' Text
        objRecordSet.Fields("EmailIntegrationFieldID4").value = objSourceRecordset.Fields("EmailIntegrationFieldID4").value      ' /*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName5").value = objSourceRecordset.Fields("EmailIntegrationFieldName5").value  ' Text,
        objRecordSet.Fields("EmailIntegrationFieldID5").value = objSourceRecordset.Fields("EmailIntegrationFieldID5").value   ' /*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName6").value = objSourceRecordset.Fields("EmailIntegrationFieldName6").value ' Text,
        objRecordSet.Fields("EmailIntegrationFieldID6").value = objSourceRecordset.Fields("EmailIntegrationFieldID6").value    '/*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName7").value = objSourceRecordset.Fields("EmailIntegrationFieldName7").value ' Text,
        objRecordSet.Fields("EmailIntegrationFieldID7").value = objSourceRecordset.Fields("EmailIntegrationFieldID7").value    ' /*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName8").value = objSourceRecordset.Fields("EmailIntegrationFieldName8").value  'Text,
        objRecordSet.Fields("EmailIntegrationFieldID8").value = objSourceRecordset.Fields("EmailIntegrationFieldID8").value     ' /*INT*/ default 0 Not Null',
        objRecordSet.Fields("EmailIntegrationFieldName9").value = objSourceRecordset.Fields("EmailIntegrationFieldName9").value     ' Text,
        objRecordSet.Fields("EmailIntegrationFieldID9").value = objSourceRecordset.Fields("EmailIntegrationFieldID9").value   ' /*INT*/ default 0 Not Null,
        objRecordSet.Fields("EmailIntegrationFieldName10").value = objSourceRecordset.Fields("EmailIntegrationFieldName10").value   ' Text 
        objRecordSet.Fields("EmailIntegrationFieldID10").value = objSourceRecordset.Fields("EmailIntegrationFieldID10").value   ' /*INT*/ default 0 Not Null,
        objRecordSet.Fields("iMatchingStrategy").value = objSourceRecordset.Fields("iMatchingStrategy").value  'INT 2/16/09
        objRecordSet.Fields("strMatchingStrategyBegin").value = objSourceRecordset.Fields("strMatchingStrategyBegin").value '/*TEXT*/ NULL,
        objRecordSet.Fields("strMatchingStrategyEnd").value = objSourceRecordset.Fields("strMatchingStrategyEnd").value  '/*TEXT*/ NULL,
        objRecordSet.Fields("bolMatchingStrategyMatchToEmailAddress").value = objSourceRecordset.Fields("bolMatchingStrategyMatchToEmailAddress").value ' boolean
        objRecordSet.Fields("SetFieldOnContactWhenEmailIntegrated").value = objSourceRecordset.Fields("SetFieldOnContactWhenEmailIntegrated").value '4/29/09 'Boolean
        objRecordSet.Fields("SetFieldOnContactWhenEmailIntegratedID").value = objSourceRecordset.Fields("SetFieldOnContactWhenEmailIntegratedID").value '/*INT*/ default 0 Not Null,


        objRecordSet.Fields("SetFieldOnContactWhenEmailIntegratedValue").value = objSourceRecordset.Fields("SetFieldOnContactWhenEmailIntegratedValue").value  '    /*TEXT*/ NULL,

        objRecordSet.Fields("bolBouncedEmailCheckEnabled").value = objSourceRecordset.Fields("bolBouncedEmailCheckEnabled").value '5/1/09 'Boolean
        objRecordSet.Fields("iPrivacyPublicEmails").value = objSourceRecordset.Fields("iPrivacyPublicEmails").value '/*INT*/ default 0 Not Null,
        objRecordSet.Fields("iPrivacyPublicEmailsWhatToDo").value = objSourceRecordset.Fields("iPrivacyPublicEmailsWhatToDo").value  '/*INT*/ default 0 Not Null,
        objRecordSet.Fields("strPrivacyTag").value = objSourceRecordset.Fields("strPrivacyTag").value '/*TEXT*/ NULL,
        objRecordSet.Fields("iPrivacyPrivateEmails").value = objSourceRecordset.Fields("iPrivacyPrivateEmails").value ''/*INT*/ default 0 Not Null',
        objRecordSet.Fields("strExcludeFromIntegrationKeyword").value = objSourceRecordset.Fields("strExcludeFromIntegrationKeyword").value  '/*TEXT*/ NULL'
        objRecordSet.Fields("IntegrateUserOption").value = objSourceRecordset.Fields("IntegrateUserOption").value    '/*INT*/ default 0 Not Null',
        objRecordSet.Fields("iInboxActionsAfterIntegration").value = objSourceRecordset.Fields("iInboxActionsAfterIntegration").value ' /*INT*/ default 0 Not Null'
        objRecordSet.Fields("iSentItemsActionsAfterIntegration").value = objSourceRecordset.Fields("iSentItemsActionsAfterIntegration").value ' /*INT*/ default 0 Not Null'

        objRecordSet.Fields("bolEmailTagEnabled").value = objSourceRecordset.Fields("bolEmailTagEnabled").value ' 1/25/10 'Boolean
        objRecordSet.Fields("strEmailTagText").value = objSourceRecordset.Fields("strEmailTagText").value ' /*TEXT*/ NULL'
        objRecordSet.Fields("TagBeforeOrEndOfSubject").value = objSourceRecordset.Fields("TagBeforeOrEndOfSubject").value ' /*BOOLEAN*/ default 0 Not Null',
        objRecordSet.Fields("bolSetEmailCategories").value = objSourceRecordset.Fields("bolSetEmailCategories").value   ' /*BOOLEAN*/ default 0 Not Null,
        objRecordSet.Fields("bolCategoriesAddByEmailAddress").value = objSourceRecordset.Fields("bolCategoriesAddByEmailAddress").value  ' /*BOOLEAN*/ default 0 Not Null,
        objRecordSet.Fields("strCategoriesAddByEmailAddress").value = objSourceRecordset.Fields("strCategoriesAddByEmailAddress").value  '/*TEXT*/ NULL,
        objRecordSet.Fields("bolCategoriesAddBySubjectLine").value = objSourceRecordset.Fields("bolCategoriesAddBySubjectLine").value  '	 int,
        objRecordSet.Fields("strCategoriesAddBySubjectLine").value = objSourceRecordset.Fields("strCategoriesAddBySubjectLine").value  '/*TEXT*/ NULL,
        objRecordSet.Fields("bolUnmatchedCategories").value = objSourceRecordset.Fields("bolUnmatchedCategories").value ' /*BOOLEAN*/ default 0 Not Null,
        objRecordSet.Fields("strUnmatchedEmailCategory").value = objSourceRecordset.Fields("strUnmatchedEmailCategory").value  '/*TEXT*/ NULL,
        objRecordSet.Fields("bolExcludedCategoriesEnabled").value = objSourceRecordset.Fields("bolExcludedCategoriesEnabled").value  '/*BOOLEAN*/ default 0 Not Null,
        objRecordSet.Fields("strExcludeUserPrivacyCategory").value = objSourceRecordset.Fields("strExcludeUserPrivacyCategory").value   ' /*TEXT*/ NULL,
        objRecordSet.Fields("strExcludeUserKeywordCategory").value = objSourceRecordset.Fields("strExcludeUserKeywordCategory").value  '/*TEXT*/ NULL,
        objRecordSet.Fields("strExcludeUserExclusionCategory").value = objSourceRecordset.Fields("strExcludeUserExclusionCategory").value  '    /*TEXT*/ NULL,  1/29/10
        objRecordSet.Fields("strExcludeGeneralExclusion").value = objSourceRecordset.Fields("strExcludeGeneralExclusion").value ''/*TEXT*/ NULL'  
        objRecordSet.Fields("strParsingSubjectLine").value = objSourceRecordset.Fields("strParsingSubjectLine").value '/*TEXT*/ NULL
        objRecordSet.Fields("iParsingDuplicateAction").value = objSourceRecordset.Fields("iParsingDuplicateAction").value '/*INT*/ default 0 Not Null
        objRecordSet.Fields("strParsingTestEmail").value = objSourceRecordset.Fields("strParsingTestEmail").value '/*TEXT*/ NULL

        objRecordSet.Fields("iSubjectLineMatchStrategy").value = objSourceRecordset.Fields("iSubjectLineMatchStrategy").value '--int default 2. SalesLogix exist Match strategy default 1. belongs to company
        objRecordSet.Fields("iMatchByFirstAndLastNames").value = objSourceRecordset.Fields("iMatchByFirstAndLastNames").value '--int default 0 Not Null'
        objRecordSet.Fields("bolMatchOnlyWhenNameAndEmailMatch").value = objSourceRecordset.Fields("bolMatchOnlyWhenNameAndEmailMatch").value '--boolean default 1 Not Null 

        objRecordSet.Fields("Inbox_History_Type").value = objSourceRecordset.Fields("Inbox_History_Type").value
        objRecordSet.Fields("Inbox_History_Type_Name").value = objSourceRecordset.Fields("Inbox_History_Type_Name").value ' Varchar
        objRecordSet.Fields("Inbox_Activity_Type").value = objSourceRecordset.Fields("Inbox_Activity_Type").value
        objRecordSet.Fields("Inbox_Activity_Type_Name").value = objSourceRecordset.Fields("Inbox_Activity_Type_Name").value ' Varchar
        objRecordSet.Fields("SentItems_History_Type").value = objSourceRecordset.Fields("SentItems_History_Type").value
        objRecordSet.Fields("SentItems_History_Type_Name").value = objSourceRecordset.Fields("SentItems_History_Type_Name").value ' Varchar
        objRecordSet.Fields("SentItems_Activity_Type").value = objSourceRecordset.Fields("SentItems_Activity_Type").value
        objRecordSet.Fields("SentItems_Activity_Type_Name").value = objSourceRecordset.Fields("SentItems_Activity_Type_Name").value ' Varchar
        objRecordSet.Fields("bolScanEmailCategoryForHistoryType").value = objSourceRecordset.Fields("bolScanEmailCategoryForHistoryType").value ' Boolean 
        objRecordSet.Fields("bolDoNotIntegrateIfCategoriesEmpty").value = objSourceRecordset.Fields("bolDoNotIntegrateIfCategoriesEmpty").value '--boolean default 1

        ' Commits the edited or newly added row. A failure jumps to Error_Handler below.
        objRecordSet.Update()

        'Retrieve the record 
        objRecordSet.Requery()

Exit_Routine:
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)

        Exit Sub

Error_Handler:
        ' The error is reported and absorbed. Button1_Click and Button3_Click both go on to the
        ' parsing copy for the same user.
        MsgBox("Error on copying user email settings. Error: " & Err.Description)

        Resume Exit_Routine
    End Sub

    ''' <summary>
    ''' Replaces, rather than merges, the destination's Email_Parsing_Strategy rows with copies of
    ''' all the source rows. For example, a source with 3 rows and a destination with 5 leaves the
    ''' destination with exactly 3 rows, each carrying the destination ID.
    ''' </summary>
    Public Sub Copy_Email_Parsing_Settings(ByVal strSourceACTUserID As String, ByVal strDestinationUserID As String)
        'Copy from the source to destination 
        'Create all the record sets 
        Dim objSourceRecordset = New ADODB.Recordset
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String

        On Error GoTo Error_Handler

        'Retrieve the current Act! user
        strSearchCriteria = "Select * from Email_Parsing_Strategy Where ((User_IndexID = " & Val(strSourceACTUserID) & "))"

        ' Every matching source row is returned, not just one, because the loop below walks them
        ' all.
        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Email Parsing Settings 1", objSourceRecordset)

        ' When the source has no rows, the routine returns before the delete, so the destination
        ' keeps its existing rows.
        If objSourceRecordset.EOF = True Then
            GoTo Exit_Routine
        End If

        'First delete the destination user ID from the Email Parsing table 
        strSearchCriteria = "Delete * from Email_Parsing_Strategy Where ((User_IndexID = " & Val(strDestinationUserID) & "))"

        ' Deletes all of the destination's rows first, so the rows added below do not sit beside
        ' the old ones. The destination ID passes through Val here, so the statement stays
        ' numeric. A fresh Recordset is then assigned before the table is opened.
        Call Act_On_Records(strSearchCriteria, "Del Parsing Settings 1", objRecordSet)

        'Then copy the data
        objRecordSet = New ADODB.Recordset

        'open the dest user Email Parsing table
        Call Open_Records("Email_Parsing_Strategy", ADODB.CursorLocationEnum.adUseClient, "Copy User Email Parsing Settings 2", objRecordSet)

        ' Walks every source row. Each one becomes a new destination row whose User_IndexID is the
        ' destination ID, with the remaining columns copied unchanged.
        While objSourceRecordset.EOF = False  ' copy all the source records to the destination
            objRecordSet.AddNew()
            objRecordSet.Fields("User_IndexID").Value = strDestinationUserID
            objRecordSet.Fields("strACTFieldName").value = objSourceRecordset.Fields("strACTFieldName").value
            objRecordSet.Fields("strACTFieldID").value = objSourceRecordset.Fields("strACTFieldID").value
            objRecordSet.Fields("strLabel").value = objSourceRecordset.Fields("strLabel").value
            objRecordSet.Fields("strEndLabel").value = objSourceRecordset.Fields("strEndLabel").value
            objRecordSet.Fields("strStringAction").value = objSourceRecordset.Fields("strStringAction").value 'Varchar(50)
            objRecordSet.Fields("bolSearcheableField").value = objSourceRecordset.Fields("bolSearcheableField").value 'boolean default 1
            ' Each added row is committed on its own. Requery then refreshes the destination
            ' recordset; the source recordset is a separate object, so its position in the loop is
            ' not affected.
            objRecordSet.Update()
            'Retrieve the record 
            objRecordSet.Requery()
            ' Moves to the next source row; EOF after the last row ends the loop. Without this
            ' step, the same row would be added again and again.
            objSourceRecordset.MoveNext()
        End While

Exit_Routine:
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)

        Exit Sub

Error_Handler:
        ' The delete has already run by the time the loop can fail. An error part-way through
        ' therefore leaves the destination with only the rows added so far.
        MsgBox("Error on copying user email parsing settings. Error: " & Err.Description)

        Resume Exit_Routine
    End Sub

    ''' <summary>
    ''' Unlike the other copy routines, this one shows no message of its own. An error raised
    ''' here closes both recordsets and is then passed on to the handler of the calling button,
    ''' which ends that button's loop over the remaining users.
    ''' </summary>
    Public Sub Copy_Activities_Selected_Settings(ByVal strSourceACTUserID As String, ByVal strDestinationUserID As String)
        'Copy from the source to destination 
        'Create all the record sets 
        Dim objSourceRecordset = New ADODB.Recordset
        ' Replaces the destination's ActivitiesEnabled rows, keyed on Contact_Index_ID, with
        ' copies of the source user's rows, using the same delete-then-add pattern as the parsing
        ' copy.
        Dim objRecordSet = New ADODB.Recordset
        Dim strSearchCriteria As String
        ' These hold the error number, source and description while the handler closes the
        ' recordsets.
        Dim lngErrNumber As Integer
        Dim strErrSource As String
        Dim strErrDescription As String

        On Error GoTo Error_Handler

        'Retrieve the current Act! user
        strSearchCriteria = "Select * from ActivitiesEnabled Where ((Contact_Index_ID = " & Val(strSourceACTUserID) & "))"

        ' Reads every ActivitiesEnabled row of the source user; the source ID passes through Val.
        Call Open_Records(strSearchCriteria, ADODB.CursorLocationEnum.adUseClient, "Copy User Activities Settings 1", objSourceRecordset)

        ' When the source has no rows, the routine returns before the delete, so the destination's
        ' activity selection is left unchanged.
        If objSourceRecordset.EOF = True Then
            GoTo Exit_Routine
        End If

        'First delete the destination user ID from the ActivitiesEnabled table 
        Call Act_On_Records("Delete * from ActivitiesEnabled Where ((Contact_Index_ID) = " & Val(strDestinationUserID) & ");", "Copy Activities Selected Settings", objRecordSet)

        'Then copy the data
        objRecordSet = New ADODB.Recordset

        'open the dest user ActivitiesEnabled table
        Call Open_Records("ActivitiesEnabled", ADODB.CursorLocationEnum.adUseClient, "Copy User Activities Settings 2", objRecordSet)

        ' One destination row is added for each source row, with Contact_Index_ID set to the
        ' destination ID and the two activity columns copied.
        While objSourceRecordset.EOF = False  ' copy all the source records to the destination
            objRecordSet.AddNew()
            objRecordSet.Fields("Contact_Index_ID").Value = strDestinationUserID
            objRecordSet.Fields("ActivityIDEnabled").value = objSourceRecordset.Fields("ActivityIDEnabled").value
            objRecordSet.Fields("ActivityName").value = objSourceRecordset.Fields("ActivityName").value
            ' Each row is committed on its own. Unlike the parsing copy, the recordset is
            ' requeried only once, after the loop.
            objRecordSet.Update()
            ' Advancing the source ends the loop after its last row.
            objSourceRecordset.MoveNext()
        End While

        'Retrieve the record 

        objRecordSet.Requery()


Exit_Routine:
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)

        Exit Sub

Error_Handler:
        ' The error details are copied into locals before the cleanup calls, so the re-raise
        ' carries the original number, source and description even if those calls change Err.
        lngErrNumber = Err.Number
        strErrSource = Err.Source
        strErrDescription = Err.Description
        Call Close_Records(objSourceRecordset)
        Call Close_Records(objRecordSet)
        Err.Raise(lngErrNumber, strErrSource, strErrDescription)

    End Sub

    ''' <summary>
    ''' Copies only the activity selection to each listed user. Unlike Button1_Click, there is no
    ''' lookup in the Users table, so every listed Tag is processed whether or not a Users row
    ''' exists for it.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        On Error GoTo Error_Handler

        'Copy the Activity Selected settings from the current ACT user to all users listed in the destination list
        Dim RetVal As MsgBoxResult
        RetVal = MsgBox("Do you want to copy the Activities settings over to the selected users?", MsgBoxStyle.YesNoCancel)
        ' Only Yes continues; No and Cancel return with nothing changed.
        If RetVal = MsgBoxResult.No Or RetVal = MsgBoxResult.Cancel Then Exit Sub

        ' An empty list is reported instead of being treated as a completed copy.
        If ListDestinationUsers.Items.Count = 0 Then
            MsgBox("There are no users listed.")
            Exit Sub
        End If

        Dim DestinationItem As ListViewItem


        'Step through each item the in the list
        For Each DestinationItem In ListDestinationUsers.Items


            ' A failure here arrives at Error_Handler below and stops the loop. Users processed
            ' earlier keep their replaced rows, and later users are untouched.
            Call Copy_Activities_Selected_Settings(txtACTUserID.Text, DestinationItem.Tag)

        Next DestinationItem


        ' Reached only when every listed user was copied without an error reaching this handler.
        MsgBox("All Activity Selected settings have been copied.")

        Me.Close()

Exit_Routine:
        Exit Sub

Error_Handler:
        ' The error is shown, then Resume jumps to Exit_Routine. The form stays open with the list
        ' intact.
        MsgBox("Error on copying Activity Selected settings. Error: " & Err.Description)

        Resume Exit_Routine

    End Sub

    ''' <summary>
    ''' Copies only the email settings and email parsing rows to each listed user, with no lookup in
    ''' the Users table.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Error_Handler

        'Copy the Email settings from the current ACT user to all users listed in the destination list
        Dim RetVal As MsgBoxResult
        RetVal = MsgBox("Do you want to copy the Email settings over to the selected users?", MsgBoxStyle.YesNoCancel)
        ' Only Yes continues; No and Cancel return before any copying.
        If RetVal = MsgBoxResult.No Or RetVal = MsgBoxResult.Cancel Then Exit Sub

        ' An empty list is reported, and the form stays open.
        If ListDestinationUsers.Items.Count = 0 Then
            MsgBox("There are no users listed.")
            Exit Sub
        End If

        Dim DestinationItem As ListViewItem


        'Step through each item the in the list
        For Each DestinationItem In ListDestinationUsers.Items

            ' Both routines report and absorb their own errors, so a failure for one user does not
            ' stop the loop, and the final message is shown even then.
            Call Copy_Email_Settings(txtACTUserID.Text, DestinationItem.Tag)
            ' Parsing runs even when the email settings were skipped for lack of a source row,
            ' because each routine checks its own source table.
            Call Copy_Email_Parsing_Settings(txtACTUserID.Text, DestinationItem.Tag)
        Next DestinationItem


        MsgBox("All Email Parsing settings have been copied.")

        ' The form closes after the loop completes.
        Me.Close()

Exit_Routine:
        Exit Sub

Error_Handler:
        ' Catches errors raised in this handler itself, such as those from the prompt or the list,
        ' since the two copy routines handle their own.
        MsgBox("Error on copying user settings. Error: " & Err.Description)

        Resume Exit_Routine

    End Sub
End Class
