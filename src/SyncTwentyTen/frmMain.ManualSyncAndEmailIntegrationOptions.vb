' Event handlers for the main form's manual-sync presets, custom-field builders, licensing menu
' items and email-integration options. Nearly every handler shares one form-level flag,
' bolUserSettingsChanged, and skips it while GlobalVariables.bolFirstTimeUp is set, so loading
' saved values into controls does not count as a user edit. Preset buttons set whole groups of
' contact, calendar and task checkboxes at once and mark settings as changed. The inbox picker
' first saves pending settings, then starts an RDO session, resolves a starting folder, shows the
' folder picker, and writes the chosen folder's name and IDs back into the form.
Option Strict Off
Option Explicit On
Imports ADODB
Imports Redemption
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Refreshes two menu check marks from registry slots 79 and 114 each time the menu opens; an
	''' empty value means unchecked, and any other value goes through CBool, so it must be a
	''' Boolean-like string such as "True" or "False".
	''' </summary>
	Private Sub MenuItem81_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem81.Select
		If Len(Registry_Routines.Get_Application_Registry_Data(79)) = 0 Then
			MenuItem143.Checked = False
		Else
            MenuItem143.Checked = CBool(Registry_Routines.Get_Application_Registry_Data(79))
		End If
		If Len(Registry_Routines.Get_Application_Registry_Data(114)) = 0 Then
			MenuItem142.Checked = False
		Else
            MenuItem142.Checked = CBool(Registry_Routines.Get_Application_Registry_Data(114))
		End If
	End Sub
	''' <summary>
	''' The flag is overwritten with the permission result, not OR-ed, so a denied check clears an
	''' earlier True as well.
	''' </summary>
	Private Sub ComboAlarmFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAlarmFilter.SelectedIndexChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' Outlook-to-Act! contact preset: only add-from-Outlook, update-Act!-from-Outlook and
	''' remove-in-Act! are on, and the dominant database index is 1, unlike the other two presets,
	''' which use 0.
	''' </summary>
	Private Sub btnOutlook2ACTContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutlook2ACTContacts.Click
		' The flag is set directly at the end, without the permission check that the individual
		' control handlers make.
		chkAddNewOutlookToACT.Checked = True
		chkContactsAddNewACTToOutlook.Checked = False
		chkContactsUpdateACTToOutlook.Checked = False
		ChkUpdateACTContactsFromOutlook.Checked = True
		chkRemoveOutlookWhenDelInACT.Checked = False
		chkRemoveACTWhenDelInOutlook.Checked = True
		ComboContactDominantDB.SelectedIndex = 1
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Act!-to-Outlook contact preset, the mirror image of the one above, with dominant database
	''' index 0.
	''' </summary>
	Private Sub btnACT2OutlookContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnACT2OutlookContacts.Click
		chkAddNewOutlookToACT.Checked = False
		chkContactsAddNewACTToOutlook.Checked = True
		chkContactsUpdateACTToOutlook.Checked = True
		ChkUpdateACTContactsFromOutlook.Checked = False
		chkRemoveOutlookWhenDelInACT.Checked = True
		chkRemoveACTWhenDelInOutlook.Checked = False
		ComboContactDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Two-way contact preset: every add, update and remove option is on, and index 0 settles
	''' conflicts.
	''' </summary>
	Private Sub btnACTOutlookContactsSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnACTOutlookContactsSync.Click
		chkAddNewOutlookToACT.Checked = True
		chkContactsAddNewACTToOutlook.Checked = True
		chkContactsUpdateACTToOutlook.Checked = True
		ChkUpdateACTContactsFromOutlook.Checked = True
		chkRemoveOutlookWhenDelInACT.Checked = True
		chkRemoveACTWhenDelInOutlook.Checked = True
		ComboContactDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Act!-to-Outlook calendar preset: Act! items are added, updated and deleted in Outlook, and
	''' Outlook changes are not sent back; dominant index 0.
	''' </summary>
	Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
		chkActivitiesOutlookAddToACT.Checked = False
		chkActivitiesAddNewACTToOutlook.Checked = True
		chkCalendarUpdateOutlookFromACT.Checked = True
		chkUpdateACTActivitiesFromOutlook.Checked = False
		chkActivitiesOutlookRemoveWhenDelInACT.Checked = True
		chkActivitiesRemoveInACTWhenDelInOutlook.Checked = False
		ComboCalendarDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Outlook-to-Act! calendar preset, mirroring Button24, with dominant index 1.
	''' </summary>
	Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
		chkActivitiesOutlookAddToACT.Checked = True
		chkActivitiesAddNewACTToOutlook.Checked = False
		chkCalendarUpdateOutlookFromACT.Checked = False
		chkUpdateACTActivitiesFromOutlook.Checked = True
		chkActivitiesOutlookRemoveWhenDelInACT.Checked = False
		chkActivitiesRemoveInACTWhenDelInOutlook.Checked = True
		ComboCalendarDominantDB.SelectedIndex = 1
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Two-way calendar preset: all six options on, dominant index 0.
	''' </summary>
	Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
		chkActivitiesOutlookAddToACT.Checked = True
		chkActivitiesAddNewACTToOutlook.Checked = True
		chkCalendarUpdateOutlookFromACT.Checked = True
		chkUpdateACTActivitiesFromOutlook.Checked = True
		chkActivitiesOutlookRemoveWhenDelInACT.Checked = True
		chkActivitiesRemoveInACTWhenDelInOutlook.Checked = True
		ComboCalendarDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Act!-to-Outlook task preset; like the other two task presets it also switches off creating a
	''' new contact for unmatched tasks.
	''' </summary>
	Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
		chkTasksCreateNewContactIfUnmatched.Checked = False
		chkSyncTasksAddNewOutlooktoACT.Checked = False
		chkSyncTasksAddNewACTToOutlook.Checked = True
		chkTasksUpdateOutlookFromACT.Checked = True
		chkSyncTasksUpdateFromOutlook.Checked = False
		chkSyncTasksRemoveOutlookWhenRemInACT.Checked = True
		chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked = False
		ComboTasksDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Outlook-to-Act! task preset with dominant index 1.
	''' </summary>
	Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
		chkTasksCreateNewContactIfUnmatched.Checked = False
		chkSyncTasksAddNewOutlooktoACT.Checked = True
		chkSyncTasksAddNewACTToOutlook.Checked = False
		chkTasksUpdateOutlookFromACT.Checked = False
		chkSyncTasksUpdateFromOutlook.Checked = True
		chkSyncTasksRemoveOutlookWhenRemInACT.Checked = False
		chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked = True
		ComboTasksDominantDB.SelectedIndex = 1
		bolUserSettingsChanged = True
	End Sub
	''' <summary>
	''' Two-way task preset: all add, update and remove options on, dominant index 0.
	''' </summary>
	Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
		chkTasksCreateNewContactIfUnmatched.Checked = False
		chkSyncTasksAddNewOutlooktoACT.Checked = True
		chkSyncTasksAddNewACTToOutlook.Checked = True
		chkTasksUpdateOutlookFromACT.Checked = True
		chkSyncTasksUpdateFromOutlook.Checked = True
		chkSyncTasksRemoveOutlookWhenRemInACT.Checked = True
		chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked = True
		ComboTasksDominantDB.SelectedIndex = 0
		bolUserSettingsChanged = True
	End Sub
	Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
	End Sub
	''' <summary>
	''' Shows the folder-clean warning whenever the flag is True after the check, so a flag left
	''' True by an earlier edit also brings up the message.
	''' </summary>
	Private Sub ComboTodosWhereToGo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
		If bolUserSettingsChanged Then
			MsgBox("You must clear all the items in your Outlook Calendar and Tasks folders for proper synchronization using the Folder Clean Tool. ", MsgBoxStyle.OkOnly, "torvolio Sync")
		End If
	End Sub
	''' <summary>
	''' Any edit to the contact custom-field text counts as a settings change, one keystroke at a
	''' time.
	''' </summary>
	Private Sub txtContactsCustomFieldsText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactsCustomFieldsText.TextChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub txtActivitiesCustomFieldsText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtActivitiesCustomFieldsText.TextChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' Copies every field row, with its Tag, into a new builder dialog so the builder gets each
	''' field's coded data as well as its display text.
	''' </summary>
	Private Sub BuildCustomField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildCustomField.Click
		Dim customFieldsBuilder As New frmCustomFieldsBuild
        Dim fieldItem, builderItem As ListViewItem
		For Each fieldItem In ListFieldsToConvert.Items
			builderItem = customFieldsBuilder.ListActFields.Items.Add(fieldItem.Text)
			builderItem.Tag = fieldItem.Tag
		Next
		' Sorting happens after all rows are added, so the builder lists fields alphabetically
		' whatever the source list's order.
		customFieldsBuilder.ListActFields.Sorting = SortOrder.Ascending
		customFieldsBuilder.ListActFields.Sort()
		' True tells the builder it is working on contact fields; the activities handler below
		' passes False.
		customFieldsBuilder.bolIsContactField = True
		' The builder starts from the current contact custom-field text and opens modally.
		customFieldsBuilder.txtCustomFieldBuild.Text = txtContactsCustomFieldsText.Text
		customFieldsBuilder.ShowDialog()
	End Sub
	''' <summary>
	''' Same as the contact builder, but it is marked as an activity field and seeded from the
	''' activities custom-field text.
	''' </summary>
	Private Sub BuildActivitiesCustomField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildActivitiesCustomField.Click
		Dim customFieldsBuilder As New frmCustomFieldsBuild
        Dim fieldItem, builderItem As ListViewItem
		For Each fieldItem In ListFieldsToConvert.Items
			builderItem = customFieldsBuilder.ListActFields.Items.Add(fieldItem.Text)
			builderItem.Tag = fieldItem.Tag
		Next
		customFieldsBuilder.ListActFields.Sorting = SortOrder.Ascending
		customFieldsBuilder.ListActFields.Sort()
		customFieldsBuilder.bolIsContactField = False
		customFieldsBuilder.txtCustomFieldBuild.Text = txtActivitiesCustomFieldsText.Text
		customFieldsBuilder.ShowDialog()
	End Sub
	Private Sub MenuItem53_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim tempForm As New frmListACTActivityDetails
		frmListACTActivityDetails.Show()
	End Sub
	''' <summary>
	''' Only reacts after startup and only when the user may change settings; checking the box asks
	''' for a password.
	''' </summary>
	Private Sub chkDuplicateCheckingDisabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDuplicateCheckingDisabled.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
            If bolUserSettingsChanged Then
                If chkDuplicateCheckingDisabled.Checked = True Then
                    Dim strEnteredPassword As String
                    ' The typed text must exactly match a fixed string; comparison is
                    ' case-sensitive under the default Option Compare Binary.
                    strEnteredPassword = InputBox("Enter the password to disable duplicate checking.")
                    If strEnteredPassword = "<DUPLICATE_CHECK_PASSWORD>" Then
                        MsgBox("Disabling duplicate matching may result in duplicates in Exchange/Outlook. Only Act! ID matching will be done for items brought over from Act! to Outlook.", MsgBoxStyle.OkOnly, "torvolio Sync")
                    Else
                        MsgBox("Incorrect Password.", MsgBoxStyle.OkOnly, "torvolio Sync")
                        ' Unchecking raises this handler again with Checked False, which skips the
                        ' prompt, so the revert does not loop.
                        chkDuplicateCheckingDisabled.Checked = False
                    End If
                End If
            End If
        End If
	End Sub
	Private Sub MenuItem54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUnlock1.Click
        ' Passes a fixed set of numeric and key arguments along with the label "1-User Client" to
        ' the shared activation routine.
        Activate_The_License(3814, "<LICENSE_KEY_1>", "<LICENSE_KEY_2>", "<LICENSE_KEY_3>", 163, 1, "1-User Client", "")
	End Sub
	Private Sub MenuItem71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLActivation1.Click
		' The heading and user count are set on the license manager before Web_Email_Registration
		' is called, so the registration runs with the one-user values.
		Our_License_Manager.varSoftwareHeading = "torvolio Sync - 1 User"
		Our_License_Manager.varNumUsers = 1
		Our_License_Manager.Web_Email_Registration()
	End Sub
	Private Sub MenuItem72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem72.Click
		Dim tempForm As New frmDatabaseFix
		frmDatabaseFix.ShowDialog()
	End Sub
	Private Sub Label87_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	End Sub
	''' <summary>
	''' When integration is switched on after startup, the matchup table name is checked and
	''' replaced if it is unusable; switching it off only updates the flag.
	''' </summary>
	Private Sub chkEmailIntegrationEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailIntegrationEnabled.CheckedChanged
		Dim rsTemp As ADODB.Recordset
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
		' Check there is a valid Email Matchup database name entered
        If Not GlobalVariables.bolFirstTimeUp Then
            If chkEmailIntegrationEnabled.Checked = True Then
                ' Empty name: a new table name is generated at once. Non-empty name: the code
                ' tries to open it, and any result other than 1 gets a new name.
                If Len(txtEmailMatchupDatabase.Text) > 0 Then
                    rsTemp = New ADODB.Recordset
                    If Not Open_Records(txtEmailMatchupDatabase.Text, ADODB.CursorLocationEnum.adUseClient, "Checked Email Integration", rsTemp) = 1 Then
                        txtEmailMatchupDatabase.Text = Create_New_Email_Matchup_Table_Name()
                        bolUserSettingsChanged = True
                    End If
                    ' The recordset is closed whether or not the open succeeded.
                    Call Close_Records(rsTemp)
                Else
                    txtEmailMatchupDatabase.Text = Create_New_Email_Matchup_Table_Name()
                    bolUserSettingsChanged = True
                End If
            End If
        End If
	End Sub
	Private Sub dEmailIntegrationStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dEmailIntegrationStartDate.ValueChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' Keeps at least one of attachment or text extraction enabled: with attachment off, clearing
	''' extraction is refused and the box is checked again.
	''' </summary>
	Private Sub chkEmailExtractText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailExtractText.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If Not GlobalVariables.bolFirstTimeUp Then
            If Not chkAttachEmailToContact.Checked And Not chkEmailExtractText.Checked Then
                MsgBox("Email Attachment is disabled. You can not disable Email Extraction. Enable Email Attachment.", MsgBoxStyle.OkOnly, "torvolio Sync")
                ' Re-checking raises this handler again with Checked True, which passes the test,
                ' so it does not repeat.
                chkEmailExtractText.Checked = True
            End If
        End If
	End Sub
	''' <summary>
	''' Index 2 is the only choice that needs a destination folder, so its label, text box and
	''' picker icon are shown for it and hidden for any other index.
	''' </summary>
	Private Sub ComboInboxActionsAfterIntegration_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInboxActionsAfterIntegration.SelectedIndexChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
		' Visibility is updated even during startup, so the controls match the loaded setting.
		If ComboInboxActionsAfterIntegration.SelectedIndex = 2 Then
			lblInboxDestination.Visible = True
			txtInboxDestinationFolderName.Visible = True
			PicSelectInboxDestination.Visible = True
		Else
			lblInboxDestination.Visible = False
			txtInboxDestinationFolderName.Visible = False
			PicSelectInboxDestination.Visible = False
		End If
	End Sub
	''' <summary>
	''' Same show and hide rule for Sent Items: index 2 shows the destination controls.
	''' </summary>
	Private Sub ComboSentItemsActionsAfterIntegration_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSentItemsActionsAfterIntegration.SelectedIndexChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
		If ComboSentItemsActionsAfterIntegration.SelectedIndex = 2 Then
			lblSentItemsDestination.Visible = True
			txtSentItemsDestinationFolderName.Visible = True
			PicSelectSentItemsDestination.Visible = True
		Else
			lblSentItemsDestination.Visible = False
			txtSentItemsDestinationFolderName.Visible = False
			PicSelectSentItemsDestination.Visible = False
		End If
	End Sub
	Private Sub chkEmailExcludeIntegration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmailExcludeIntegration.CheckedChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' "&lt;None&gt;" clears the exclusion value. For any other name, the matching field's ID is
	''' the first item of that list row's coded Tag.
	''' </summary>
	Private Sub ComboEmailActExcludeFieldname_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboEmailActExcludeFieldname.SelectedIndexChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
		If bolUserSettingsChanged Then
			If ComboEmailActExcludeFieldname.Text = "<None>" Then
				txtEmailActExcludeFieldValue.Text = ""
			Else
				Dim tmpCompareItem As String
				Dim tempLItem As ListViewItem
				' Every row is scanned with no early exit, so if several rows share the text the
				' last match wins; with no match the ID box keeps its old value.
				For Each tempLItem In ListFieldsToConvert.Items
					If tempLItem.Text = ComboEmailActExcludeFieldname.Text Then
						tmpCompareItem = tempLItem.Tag
						txtEmailActExcludeFieldID.Text = Get_Item_From_Coded_String(tmpCompareItem, 1)
					End If
				Next tempLItem
			End If
		End If
	End Sub
	Private Sub txtEmailActExcludeFieldValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailActExcludeFieldValue.TextChanged
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' Each schedule-event option handler below only records a settings change after startup,
	''' subject to the permission check.
	''' </summary>
	Private Sub ComboEmailScheduleEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub chkEmailScheduleEventAlarm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub txtEmailScheduleEventRegarding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub ComboEmailScheduleEventPriority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub txtEmailScheduleEventHighPriorityValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub txtEmailScheduleEventHighPriorityRegarding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	Private Sub chkAddEmailToEvent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not GlobalVariables.bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
	End Sub
	''' <summary>
	''' Lets the user choose the email Inbox folder. Pending settings are saved first, the session
	''' is started, and the chosen folder's identity is stored on the form.
	''' </summary>
	Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
		If Not Check_If_User_Can_Modify_Settings() Then Exit Sub
        ' Unsaved edits of any of the three kinds are written out before folder selection, under
        ' the "SelectInbox" tag.
        If (bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged) And Not GlobalVariables.bolFirstTimeUp Then
            Call Update_All_User_Settings("SelectInbox")
        End If
		' The Office 365 connection is the one branch that refuses to continue while
		' Outlook is running.
		If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Office_365_With_Outlook Then
			If Is_Outlook_Running Then
				MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", MsgBoxStyle.OkOnly, "torvolio Sync")
				Exit Sub
			End If
		End If
		Dim tmpInboxEntryID As String
		Dim tmpInboxStoreID As String
		Dim bolOutlookStarted As Boolean = True
		Dim tempInbox As RDOFolder
		Dim varMAPILocation As String = ""
		Dim varProfileName As String = ""
		Dim tmpErrDesc As String
		Dim tmpCurrentPosition As String
		'stores the current position in the procedure
        On Error GoTo PROC_ERR
		tmpErrDesc = ""
		tmpInboxEntryID = ""
		tmpInboxStoreID = ""
		' First check the license hasn't expired
		If Not GlobalVariables.bolValidLicense Then
			MsgBox("License has expired. Returning to main menu...", MsgBoxStyle.OkOnly, "torvolio Sync")
			' Quit
			Exit Sub
		End If
		' If Act! is not selected in the program then exit.
		If Not My.Computer.FileSystem.FileExists(txtDatabase.Text) Then
			MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
			Exit Sub
		End If
		' Progress logging only happens when the database-level flag is set.
		If GlobalVariables.DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Starting RDO Session. 001", True, 0)
		' Next try starting Outlook
        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"
        ' On failure the message depends on the transport text: plain Outlook gets a short note,
        ' and any other transport gets the Exchange checklist.
        If Not Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf & "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf & "    2- The Exchange Mailbox does not exist." & vbCrLf & "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf & "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.", MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
            Exit Sub
        End If
		' Next try getting the default inbox folder
		tmpCurrentPosition = "CTINBX 002"
		If GlobalVariables.DB_Level.iDB_Login_And_Database Then PCRM_Status_Handling_Module("Selecting Inbox Folder. 002", True, 0)
		StatusBar1.Panels(0).Text = "Select Inbox Folder"
		' Allow the form to be updated
        System.Windows.Forms.Application.DoEvents()
		tmpCurrentPosition = "CTFLD 002-1"
        ' A stored folder needs both its entry ID and store ID; with both present that exact
        ' folder is reopened, otherwise the session's default Inbox is used.
        If txtEmailInboxEntryID.Text.Length > 0 And txtEmailInboxStoreID.Text.Length > 0 Then
            ' A stale or unreachable stored ID is not an error here: the folder becomes Nothing
            ' and the picker then opens with no starting folder.
            On Error Resume Next
            tempInbox = GlobalVariables.RDOSession.GetFolderFromID(txtEmailInboxEntryID.Text, txtEmailInboxStoreID.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                tempInbox = Nothing
            End If
        Else
            On Error Resume Next
            Err.Clear()
            tempInbox = GlobalVariables.RDOSession.Stores.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)
            If Err.Number <> 0 Then
                Err.Clear()
                tempInbox = Nothing
            End If
        End If
		tmpCurrentPosition = "CTFLD 003"
		' The picker's own failure is caught by the Err.Number test below; after it, errors jump
		' to PROC_ERR again.
		On Error Resume Next
        ' The resolved folder, if any, is the picker's initial selection.
        If Not tempInbox Is Nothing Then
            tempInbox = GlobalVariables.RDOSession.PickFolder(tempInbox, "Select the Inbox Folder", Me, , )
        Else
            tempInbox = GlobalVariables.RDOSession.PickFolder(, "Select a Inbox Folder", Me, , )
        End If
		StatusBar1.Panels(0).Text = ""
		' A picker failure exits with its own message rather than the generic handler's.
		If Err.Number <> 0 Then
			MsgBox("Error on Inbox folder selection. Error: " & Err.Description)
			Err.Clear()
			Exit Sub
		End If
		On Error GoTo PROC_ERR
		tmpCurrentPosition = "SCNT 1"
		' Brings the main form back to the front after the picker dialog closes.
		GlobalVariables.frmMainInterface.Activate()
        ' Cancelling the picker leaves the folder as Nothing, so nothing is saved.
        If tempInbox Is Nothing Then GoTo PROC_EXIT
		' Save current folder settings
		txtEmailInboxName.Text = tempInbox.Name
        txtEmailInboxEntryID.Text = tempInbox.EntryID
        txtEmailInboxStoreID.Text = tempInbox.StoreID
		txtInboxStoreName.Text = tempInbox.Parent.Store.Name
		' Email settings are written at once under the current A2O ID rather than waiting for a
		' general save.
		Call Update_Email_Settings(txtA2OID.Text)
		tmpCurrentPosition = "SCNT 34"
		' For the plain Outlook transport, the profile the session actually used is copied back
		' into the profile box and marked as changed.
		If ComboOutlookOrExchange.SelectedIndex = Transport_Options.Outlook Then
			' Save selected profile name
			If txtOutlookProfile.Text <> GlobalVariables.RDOSession.ProfileName Then
				txtOutlookProfile.Text = GlobalVariables.RDOSession.ProfileName
			End If
			bolUserSettingsChanged = True
		End If
' Every exit path after session start, including errors, clears the status bar here.
PROC_EXIT:
		StatusBar1.Panels(0).Text = ""
		Exit Sub
PROC_ERR:
		' Reports the last step reached together with the error text, then resumes at PROC_EXIT.
		MsgBox("Error on Selecting Inbox Folder at " & tmpCurrentPosition & "Failed retrieving Inbox folder. Error: " & Err.Description)
		Resume PROC_EXIT
	End Sub
End Class
