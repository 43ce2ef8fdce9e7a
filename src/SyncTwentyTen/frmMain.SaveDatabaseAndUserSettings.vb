Option Strict Off
Option Explicit On

Imports ADODB
Imports ACTGUARDLib
Imports System.Runtime
Imports System.Threading.Thread
Imports DDay.iCal
Imports Microsoft.Win32
Imports System.Net.Mail
Imports TimeZoneNames
Imports VB = Microsoft.VisualBasic
Imports SDWSL = SDWebSyncLibrary
Imports SOL = Synchronization_Object_Library
Imports System.ServiceModel.Channels
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports Google.GData.Contacts
Imports Google.GData.Extensions
Imports Google.GData.Client
Imports System.Data.Odbc
Imports System.Management
Imports System.ServiceProcess


Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Writes one column of the Database_Setting row, using whichever of the three value arguments
	''' matches that column's ADO type. The others are ignored, so callers pass placeholders. For
	''' example, ("Add_Country_Code", "", True, 0) on a boolean column stores True.
	''' </summary>
	Private Sub Update_Database_Settings(strFieldName As String, strNewField_Value As String, bolNewField_Value As Boolean, _
										 iNewFieldValue As Integer)
		' The global recordset is replaced before the startup check, so even the early exit below
		' drops the previous reference.
		GlobalVariables.rstDatabaseSettings = New ADODB.Recordset ' define recordset

		On Error GoTo Error_Routine

		' Nothing is written while the form is first loading, and the busy flag is not touched.
		If GlobalVariables.bolFirstTimeUp = True Then
			Exit Sub
		End If


		' bolAccessingDatabaseSettings is a busy flag shared with Update_ALL_Database_Settings.
		' The loop waits, pausing through pause_time(1), until the other method clears the flag in
		' its exit block.
		If bolAccessingDatabaseSettings = True Then
			Do While bolAccessingDatabaseSettings = True
				pause_time(1)
			Loop
		End If

		bolAccessingDatabaseSettings = True

		' A server-side cursor is opened on the table, and the global recordset is filled in
		' place.
		Open_Records("Database_Setting", ADODB.CursorLocationEnum.adUseServer, "Update Database Settings", GlobalVariables.rstDatabaseSettings)

		With GlobalVariables.rstDatabaseSettings
			' An empty table writes nothing and adds no row. The settings are expected to live in
			' an existing first row.
			If .RecordCount > 0 Then
				Select Case .Fields(strFieldName).Type
					Case ADODB.DataTypeEnum.adVarWChar
						.Fields(strFieldName).Value = strNewField_Value

					Case ADODB.DataTypeEnum.adBoolean
						.Fields(strFieldName).Value = bolNewField_Value

					Case ADODB.DataTypeEnum.adInteger
						.Fields(strFieldName).Value = iNewFieldValue

					Case ADODB.DataTypeEnum.adLongVarWChar
						.Fields(strFieldName).Value = strNewField_Value
				End Select


				' Update commits the first row, and Requery reloads the recordset so later reads
				' see the stored value.
				.Update()

				.Requery()
			End If
		End With

		Close_Records(GlobalVariables.rstDatabaseSettings)

Exit_Sub:
		' Reached after success and, through Resume, after an error, so the busy flag is released
		' on every path past its setting.
		bolAccessingDatabaseSettings = False

		Exit Sub


Error_Routine:

		' The error is shown and not raised again, so the caller cannot tell that the value was
		' not saved.
		MsgBox("Error on Update_Database_Settings. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")

		' The recordset is closed on the failure path too. Resume Exit_Sub then clears the error
		' and releases the busy flag.
		Close_Records(GlobalVariables.rstDatabaseSettings)

		Resume Exit_Sub

	End Sub


	''' <summary>
	''' Copies every database-wide setting shown on the form into the single Database_Setting row,
	''' then calls Update_History_Types. When the user may not modify settings,
	''' bolDatabaseSettingsChanged is cleared, so the pending edits are dropped rather than tried
	''' again later.
	''' </summary>
	Private Sub Update_ALL_Database_Settings()
		If Check_If_User_Can_Modify_Settings() = False Then
			bolDatabaseSettingsChanged = False

			Exit Sub
		End If

		GlobalVariables.rstDatabaseSettings = New ADODB.Recordset ' define recordset

		On Error GoTo Error_Routine

		' During first startup the changed flag is left as it is, unlike the refused-permission
		' path above.
		If GlobalVariables.bolFirstTimeUp = True Then
			Exit Sub
		End If


		' This uses the same busy flag as Update_Database_Settings, so the two methods never hold
		' the settings row open at the same time.
		If bolAccessingDatabaseSettings = True Then
			Do While bolAccessingDatabaseSettings = True
				pause_time(1)
			Loop
		End If

		bolAccessingDatabaseSettings = True

		Open_Records("Database_Setting", ADODB.CursorLocationEnum.adUseServer, "Update Database Settings", GlobalVariables.rstDatabaseSettings)

		With GlobalVariables.rstDatabaseSettings
			If .RecordCount > 0 Then
				.Fields("Username").Value = txtAdminUsername.Text
				' Both passwords pass through MyEncryptor before they are stored. The admin
				' username is stored as typed.
				.Fields("Password").Value = GlobalVariables.MyEncryptor.EncryptData(txtAdminPassword.Text)
				.Fields("SettingsPassword").Value = GlobalVariables.MyEncryptor.EncryptData(txtSettingsPassword.Text)
				.Fields("Clear_Before_Update").Value = chkClearRecordBeforeUpdate.Checked
				.Fields("Add_Phone_Extension").Value = chkMergePhoneNumbers.Checked
				.Fields("Phone_Extension_To_Add").Value = txtExtensionPhone.Text
				.Fields("Add_Country_Code").Value = chkAddCountryCode.Checked
				.Fields("Country_Code").Value = txtCountryCode.Text
				.Fields("Remove_Area_Code_Leading_Zeroes").Value = chkRemoveLeadingZeroes.Checked
				.Fields("Remove_Area_Code_Leading_Zeroes_Exceptions").Value = txtRemoveAreaCodeException.Text
				.Fields("Use_Company_Name").Value = chkUseCompanyName.Checked
				.Fields("File_Contact_As_String").Value = txtFileSaveAsBuild.Text
				.Fields("PrimaryContactsHeader").Value = txtContactsHeader.Text
				.Fields("SalesOpportunitiesHeader").Value = txtSalesOpportunitiesHeader.Text
				.Fields("NotesHeader").Value = txtNotesHeading.Text
				.Fields("HistoryHeader").Value = txtHistoryHeading.Text
				' The box text is assigned without a numeric check. Text the field cannot hold
				' raises an error before Update, so nothing in this row is saved.
				.Fields("Max_Number_Of_History").Value = txtContactBodyTextMaxSize.Text
				.Fields("Add_Notes_Owner").Value = chkContactBodyTextAddOwner.Checked
				.Fields("Last_UserID_Viewed").Value = txtCurrentUserID.Text
				.Fields("HistoryNotesDelimiter").Value = txtNotesMarker.Text
				' Combo positions are stored, not their text. An empty selection stores -1, and
				' reordering the items changes what stored values mean.
				.Fields("iACTCalendarCategoriesSelection").Value = ComboACTCalendarCategories.SelectedIndex
				.Fields("iACTTasksCategoriesSelection").Value = ComboACTTasksCategories.SelectedIndex
				.Fields("Groups_Into_Outlook_Categories").Value = ComboWhatToPutInCategories.SelectedIndex
				.Fields("bolUseDefaultAreaCode").Value = chkDefaultAreaCode.Checked
				.Fields("DefaultAreaCode").Value = txtDefaultAreaCode.Text
				.Fields("SecondaryContactsHeader").Value = txtSecondaryContactsHeader.Text
				.Fields("EnableReverseSyncOfCalTasksIntoHistory").Value = chkReverseSyncCreateHistoryUsingKeyword.Checked
				.Fields("ReverseSyncOfCalTasksKeyword").Value = txtReverseSyncNotesHistoryKeyword.Text
				.Fields("ReverseDefaultCalendarType").Value = txtReverseDefaultCalendarType.Text
				.Fields("ReverseDefaultTaskType").Value = txtReverseDefaultTaskType.Text
				.Fields("CalendarActionWhenCleared").Value = ComboCalendarActionWhenClear.SelectedIndex
				.Fields("CalendarActionTag").Value = txtCalendarClearedTag.Text
				.Fields("TaskActionWhenCleared").Value = ComboTasksTodoWhenCleared.SelectedIndex
				.Fields("TaskActionTag").Value = txtTasksClearedTag.Text
				.Fields("FieldsHeader").Value = txtContactFieldsHeader.Text
				.Fields("EnableCreateHistoryEntry").Value = chkCreateHistoryEvent.Checked
				.Fields("CreateHistoryEntryKeyword").Value = txtCreateHistoryEventKeyword.Text
				.Fields("EnableCreateNoteEntry").Value = chkCreateNoteEntry.Checked
				.Fields("CreateNoteEntryKeyword").Value = txtCreateNoteEntryKeyword.Text
				' Each address-part combo text is saved here. Its companion Field column is
				' written from the matching text box further down.
				.Fields("BusinessAddressStreet1").Value = ComboBusinessAddress1.Text
				.Fields("BusinessAddressStreet2").Value = ComboBusinessAddress2.Text
				.Fields("BusinessAddressStreet3").Value = ComboBusinessAddress3.Text
				.Fields("BusinessAddressCity").Value = ComboBusinessAddressCity.Text
				.Fields("BusinessAddressState").Value = ComboBusinessAddressState.Text
				.Fields("BusinessAddressPostalCode").Value = ComboBusinessAddressPostalCode.Text
				.Fields("BusinessAddressCountry").Value = ComboBusinessAddressCountry.Text
				.Fields("HomeAddressStreet1").Value = ComboHomeAddress1.Text
				.Fields("HomeAddressStreet2").Value = ComboHomeAddress2.Text
				.Fields("HomeAddressStreet3").Value = ComboHomeAddress3.Text
				.Fields("HomeAddressCity").Value = ComboHomeAddressCity.Text
				.Fields("HomeAddressState").Value = ComboHomeAddressState.Text
				.Fields("HomeAddressPostalCode").Value = ComboHomeAddressPostalCode.Text
				.Fields("HomeAddressCountry").Value = ComboHomeAddressCountry.Text
				.Fields("OtherAddress1").Value = ComboOtherAddress1.Text
				.Fields("OtherAddress2").Value = ComboOtherAddress2.Text
				.Fields("OtherAddress3").Value = ComboOtherAddress3.Text
				.Fields("OtherAddressCity").Value = ComboOtherCity.Text
				.Fields("OtherAddressState").Value = ComboOtherState.Text
				.Fields("OtherAddressPostalCode").Value = ComboOtherPostalCode.Text
				.Fields("OtherAddressCountry").Value = ComboOtherAddressCountry.Text
				.Fields("BusinessAddressStreet1Field").Value = txtBusinessAddress1Field.Text
				.Fields("BusinessAddressStreet2Field").Value = txtBusinessAddress2Field.Text
				.Fields("BusinessAddressStreet3Field").Value = txtBusinessAddress3Field.Text
				.Fields("BusinessAddressCityField").Value = txtBusinessAddressCity.Text
				.Fields("BusinessAddressStateField").Value = txtBusinessAddressState.Text
				.Fields("BusinessAddressPostalCodeField").Value = txtBusinessAddressPostalCode.Text
				.Fields("BusinessAddressCountryField").Value = txtBusinessAddressCountry.Text
				.Fields("HomeAddressStreet1Field").Value = txtHomeAddress1Field.Text
				.Fields("HomeAddressStreet2Field").Value = txtHomeAddress2Field.Text
				.Fields("HomeAddressStreet3Field").Value = txtHomeAddress3Field.Text
				.Fields("HomeAddressCityField").Value = txtHomeAddressCity.Text
				.Fields("HomeAddressStateField").Value = txtHomeAddressState.Text
				.Fields("HomeAddressPostalCodeField").Value = txtHomeAddressPostalCode.Text
				.Fields("HomeAddressCountryField").Value = txtHomeAddressCountry.Text
				.Fields("OtherAddress1Field").Value = txtOtherAddress1Field.Text
				.Fields("OtherAddress2Field").Value = txtOtherAddress2Field.Text
				.Fields("OtherAddress3Field").Value = txtOtherAddress3Field.Text
				.Fields("OtherAddressCityField").Value = txtOtherAddressCity.Text
				.Fields("OtherAddressStateField").Value = txtOtherAddressState.Text
				.Fields("OtherAddressPostalCodeField").Value = txtOtherAddressPostalCode.Text
				.Fields("OtherAddressCountryField").Value = TxtOtherAddressCountry.Text

				' An empty combo overrides the companion Field value written above. For example,
				' if ComboHomeAddress2 is empty and txtHomeAddress2Field holds "abc",
				' HomeAddressStreet2Field is stored as "".
				If ComboBusinessAddress1.Text.Length = 0 Then
					.Fields("BusinessAddressStreet1Field").Value = ""
				End If

				If ComboBusinessAddress2.Text.Length = 0 Then
					.Fields("BusinessAddressStreet2Field").Value = ""
				End If

				If ComboBusinessAddress3.Text.Length = 0 Then
					.Fields("BusinessAddressStreet3Field").Value = ""
				End If

				If ComboBusinessAddressCity.Text.Length = 0 Then
					.Fields("BusinessAddressCityField").Value = ""
				End If

				If ComboBusinessAddressState.Text.Length = 0 Then
					.Fields("BusinessAddressStateField").Value = ""
				End If

				If ComboBusinessAddressPostalCode.Text.Length = 0 Then
					.Fields("BusinessAddressPostalCodeField").Value = ""
				End If

				If ComboBusinessAddressCountry.Text.Length = 0 Then
					.Fields("BusinessAddressCountryField").Value = ""
				End If

				If ComboHomeAddress1.Text.Length = 0 Then
					.Fields("HomeAddressStreet1Field").Value = ""
				End If

				If ComboHomeAddress2.Text.Length = 0 Then
					.Fields("HomeAddressStreet2Field").Value = ""
				End If

				If ComboHomeAddress3.Text.Length = 0 Then
					.Fields("HomeAddressStreet3Field").Value = ""
				End If

				If ComboHomeAddressCity.Text.Length = 0 Then
					.Fields("HomeAddressCityField").Value = ""
				End If

				If ComboHomeAddressState.Text.Length = 0 Then
					.Fields("HomeAddressStateField").Value = ""
				End If

				If ComboHomeAddressPostalCode.Text.Length = 0 Then
					.Fields("HomeAddressPostalCodeField").Value = ""
				End If

				If ComboHomeAddressCountry.Text.Length = 0 Then
					.Fields("HomeAddressCountryField").Value = ""
				End If

				If ComboOtherAddress1.Text.Length = 0 Then
					.Fields("OtherAddress1Field").Value = ""
				End If

				If ComboOtherAddress2.Text.Length = 0 Then
					.Fields("OtherAddress2Field").Value = ""
				End If

				If ComboOtherAddress3.Text.Length = 0 Then
					.Fields("OtherAddress3Field").Value = ""
				End If

				If ComboOtherCity.Text.Length = 0 Then
					.Fields("OtherAddressCityField").Value = ""
				End If

				If ComboOtherState.Text.Length = 0 Then
					.Fields("OtherAddressStateField").Value = ""
				End If

				If ComboOtherPostalCode.Text.Length = 0 Then
					.Fields("OtherAddressPostalCodeField").Value = ""
				End If

				If ComboOtherAddressCountry.Text.Length = 0 Then
					.Fields("OtherAddressCountryField").Value = ""
				End If

				.Fields("OutlookPrivateFlagField").Value = ComboOutlookPrivateFlagField.SelectedIndex
				.Fields("iBounceWhatToDoWhenBounce").Value = ComboBouncedWhatToDoWhenBounce.SelectedIndex
				.Fields("strBounceFieldToSetName").Value = ComboBounceFieldToSet.Text
				.Fields("strBounceFieldToSetID").Value = txtBounceFieldID.Text
				.Fields("strBounceFieldToSetValue").Value = txtBounceFieldValue.Text
				.Fields("AddUsernameFullstop").Value = chkAddFullStopBetweenUsernameLetters.Checked
				' The generic bolExtra1 to bolExtra3 and strExtra2 columns hold the email
				' attachment and body text options from these controls.
				.Fields("bolExtra1").Value = chkEmailAttachmentsAtBeginningOfText.Checked
				.Fields("bolExtra2").Value = chkEmailAttachmentsExcludeList.Checked
				.Fields("bolExtra3").Value = chkEmailBodyTextAddToFrom.Checked
				.Fields("strExtra2").Value = txtEmailAttachmentsExcludeList.Text
				.Fields("iEmailAttachmentStrategy").Value = comboEmailAttachmentsStrategy.SelectedIndex
				.Fields("strEmailAttachmentsStrategy").Value = txtEmailAttachmentsStrategyFolder.Text
				.Fields("bolEmailAttachmentReplaceRootForCloud").Value = chkEmailAttachmentEnableCloud.Checked
				.Fields("strEmailAttachmentsCloudReplacement").Value = txtEmailAttachmentsCloudPath.Text

				' All of the fields above are committed by this single Update, so a failure
				' anywhere before it saves none of them.
				.Update()
				.Requery()
			End If
		End With

		' The recordset is closed before Update_History_Types runs. That call is reached only
		' after a successful save, because the error path resumes past it.
		Close_Records(GlobalVariables.rstDatabaseSettings)

		Update_History_Types()

Exit_Sub:
		bolAccessingDatabaseSettings = False

		' Cleared on success and on error alike, so a failed save is not repeated automatically.
		bolDatabaseSettingsChanged = False

		Exit Sub


Error_Routine:

		MsgBox("Error on Update_ALL_Database_Settings. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")

		Close_Records(GlobalVariables.rstDatabaseSettings)

		Resume Exit_Sub
	End Sub


	''' <summary>
	''' Saves the per-user settings of the user whose ID is in txtA2OID into the Users table. It
	''' then hands off to Update_User_Body_Text_Settings and Update_User_Sync_Settings. Each of the
	''' three changed flags decides whether its part runs, and strFromPoint appears only in the
	''' error message.
	''' </summary>
	Private Sub Update_All_User_Settings(strFromPoint As String)
		Dim strCurrentUserName As String
		Dim bolError As Boolean
		Dim rstUserSettings As ADODB.Recordset = Nothing

		' With no user loaded, the method exits without clearing any changed flag.
		If Len(txtA2OID.Text) = 0 Then
			Exit Sub
		End If

		' Refused permission discards all three kinds of pending user changes.
		If Check_If_User_Can_Modify_Settings() = False Then
			bolUserSettingsChanged = False

			bolUserSettingSyncChanged = False

			bolUserSettingBodyTextChanged = False

			Exit Sub
		End If

		On Error GoTo Error_Routine

		If GlobalVariables.bolFirstTimeUp = True Then
			Exit Sub
		End If

		' Every user-settings write shares this busy flag. The two helper methods clear it on
		' their own exit, so it is already released when the sync helper starts after the body
		' text helper.
		If bolAccessingUsersDatabase = True Then
			Do While bolAccessingUsersDatabase = True
				pause_time(1)
			Loop
		End If

		' Item 1 of Current_User.Tag becomes the user ID for both helpers. They use it in an
		' unquoted Find criterion, so it must be numeric text.
		strCurrentUserName = Get_Item_From_Coded_String(CStr(Current_User.Tag), 1)

		bolAccessingUsersDatabase = True

		If bolUserSettingsChanged = True Then
			' The Users row is touched only when general user settings changed. The body text and
			' sync tables are handled separately below.
			rstUserSettings = New ADODB.Recordset ' define recordset

			Open_Records("Users", ADODB.CursorLocationEnum.adUseServer, "Update Users Settings", rstUserSettings)

			' MoveFirst is skipped on an empty recordset. Find then ends at EOF.
			If rstUserSettings.BOF = False Then
				rstUserSettings.MoveFirst()
			End If

			' Find searches forward from the first row, using txtA2OID as an unquoted number. If
			' no row matches, EOF is set and nothing is written. No new row is added here, unlike
			' in the helper methods.
			rstUserSettings.Find("ID = " & txtA2OID.Text)

			If rstUserSettings.EOF = False Then
				With rstUserSettings
					If .RecordCount > 0 Then
						.Fields("Enabled").Value = Current_User.Checked

						'The User needs to be set to take changes RIGHT AWAY!

						.Fields("ACT_Item_ID").Value = txtCurrentUserID.Text
						.Fields("Conversion_Type").Value = ComboConversionType.SelectedIndex
						.Fields("Conversion_Group_Name").Value = txtGroupSelected.Text
						.Fields("Conversion_Group_ID").Value = txtGroupID.Text
						.Fields("Conversion_Group_Subgroups").Value = chkConvertSubgroups.Checked
						.Fields("Conversion_Group_All_Calendar_Items").Value = chkGroupSyncAllActivities.Checked
						.Fields("Conversion_Group_Only_Group_To_Categories").Value = chkGroupPrimaryGroupNameEnable.Checked
						.Fields("Conversion_Group_Add_Any_Calendar_Contacts").Value = chkGroupAddActivityRelatedContacts.Checked
						.Fields("Convert_Private_Contacts").Value = chkIncludePrivate.Checked
						.Fields("Match_Record_Manager_Field").Value = chkMatchACTRecordManagerField.Checked
						.Fields("Outlook_OR_Exchange").Value = ComboOutlookOrExchange.SelectedIndex
						' The Exchange server and mailbox names are trimmed of surrounding spaces.
						' The Exchange password below is stored as typed, while Password and
						' Outlook_Profile_Password are encrypted.
						.Fields("Exchange_Server_Name").Value = Trim(txtExchangeServerName.Text)
						.Fields("Exchange_Server_MailboxName").Value = Trim(txtExchangeMailbox.Text)
						.Fields("Exchange_Server_Password").Value = txtExchangePassword.Text
						.Fields("UsernameLogin").Value = txtUsernameLogin.Text
						.Fields("Password").Value = GlobalVariables.MyEncryptor.EncryptData(txtACTUserPassword.Text)
						.Fields("Outlook_Profile_Name").Value = txtOutlookProfile.Text
						.Fields("Outlook_Profile_Password").Value = GlobalVariables.MyEncryptor.EncryptData(txtUserProfilePassword.Text)

						' An empty owner name is saved as "Default".
						If txtOutlookOwnerName.Text.Length = 0 Then
							.Fields("Outlook_Owner_Name").Value = "Default"
						Else
							.Fields("Outlook_Owner_Name").Value = txtOutlookOwnerName.Text
						End If
						.Fields("Contact_Folder_Name").Value = txtContactFolder.Text
						.Fields("Contact_Folder_EntryID").Value = txtContactsEntryID.Text
						.Fields("Contact_Folder_StoreID").Value = txtContactsStoreID.Text
						.Fields("Contact_Folder_Store_Name").Value = txtContactStoreName.Text
						.Fields("Calendar_Folder_Name").Value = txtAppointments_Folder.Text
						.Fields("Calendar_Folder_EntryID").Value = txtAppointment_EntryID.Text
						.Fields("Calendar_Folder_StoreID").Value = txtAppointment_StoreID.Text
						.Fields("Calendar_Folder_Store_Name").Value = txtCalendarStoreName.Text
						.Fields("Todo_Folder_Name").Value = txtTask_Folder.Text
						.Fields("Todo_Folder_EntryID").Value = txtTask_Folder_EntryID.Text
						.Fields("Todo_Folder_StoreID").Value = txtTask_Folder_StoreID.Text
						.Fields("Tasks_Folder_Store_Name").Value = txtTasksStoreName.Text
						.Fields("User_Notes").Value = txtUserNotes.Text
						.Fields("Convert_Alarms").Value = chkConvertAlarms.Checked

						' The iActivitiesAlarmFilter column may be missing from the table. Errors
						' are suppressed for this one assignment, and a failure is cleared and
						' noted in bolError.
						On Error Resume Next

						.Fields("iActivitiesAlarmFilter").Value = ComboAlarmFilter.SelectedIndex

						If Err.Number <> 0 Then
							'Does not exist yet. Just clear.

							Err.Clear()

							bolError = True

						Else
							bolError = False
						End If

						' Normal error handling is restored before the first Update, so later
						' failures reach Error_Routine.
						On Error GoTo Error_Routine

						' The row is saved in stages. Fields committed by an earlier Update stay
						' saved even if a later stage fails.
						.Update()

						.Fields("Convert_Cleared_Activities").Value = chkConvertClearedActivities.Checked
						.Fields("Modify_Calendar_Subject").Value = chkModifyCalendar.Checked
						.Fields("Modify_Tasks_Subject").Value = chkModifyTasks.Checked
						.Fields("Exclude_MyRecord_Activity_Modifications").Value = chkExcludeMyrecordModifications.Checked
						.Fields("Add_Name_To_Subject_Line").Value = chkAddNameToEvent.Checked
						.Fields("Include_Private_Activities").Value = chkEnablePrivateActivities.Checked
						.Fields("Add_Phone_Number_To_Activity").Value = chkAddPhoneNumberToActivity.Checked
						.Fields("Add_Date_To_Subject_Line").Value = chkAddDateToSubject.Checked
						.Fields("Add_Company_Name_To_Subject_Line").Value = chkAddCompanyName.Checked
						.Fields("Add_Owner").Value = chkAddOwner.Checked
						.Fields("Tag_Calls").Value = chkTagCalls.Checked
						.Fields("Tag_Calls_Text").Value = txtCallsTag.Text
						.Fields("Tag_Meetings").Value = chkTagMeetings.Checked
						.Fields("Tag_Meetings_Text").Value = txtMeetingTag.Text
						.Fields("Tag_Todos").Value = chkTagTodos.Checked
						.Fields("Tag_Todos_Text").Value = txtTodoTag.Text
						.Fields("Tag_Opportunities").Value = chkTagOpportunites.Checked
						.Fields("Tag_Opportunities_Text").Value = txtTagOpportunities.Text
						.Fields("ActivitiesDateFilterOption").Value = ComboDateFilter.SelectedIndex
						' Val reads leading digits, so "3" gives 3, "3 months" gives 3, and empty
						' or non-numeric text gives 0.
						.Fields("ActivitiesDateFilterMonthsBefore").Value = Val(txtDateFilterMonths.Text)
						.Fields("ActivitiesDateFilter").Value = DActivitiesFilterDate.Value
						.Fields("Abbreviate_Tags").Value = chkAbreviateTags.Checked
						.Fields("bolAppointmentEmailNotification").Value = chkActivityModEmailNotification.Checked
						.Fields("Contact_Form").Value = txtUserContactForm.Text
						.Fields("Calendar_Form").Value = txtUserCalendarForm.Text
						.Fields("Tasks_Form").Value = txtUserTasksForm.Text
						.Fields("bolDuplicateMatchingDisabled").Value = chkDuplicateCheckingDisabled.Checked
						.Fields("FileAsUserOption").Value = ComboUserFileAsChoice.SelectedIndex
						.Fields("FileAsBuildOption").Value = txtFileSaveAsBuild.Text

						.Update()

						.Fields("TimeOffsetEnabled").Value = chkTimezoneOffsetEnable.Checked

						' A numeric offset such as "-2" is stored as -2. Any non-numeric text
						' stores 0.
						If IsNumeric(txtTimezoneOffsetAct.Text) = True Then
							.Fields("iTimezoneOffset").Value = Val(txtTimezoneOffsetAct.Text)
						Else
							.Fields("iTimezoneOffset").Value = 0
						End If

						.Update()

						' These helpers receive the user ID text and run while this Users row is
						' still open and current. The calendar mashup is saved only for that
						' conversion type.
						Update_Email_Settings(txtA2OID.Text)

						Update_Activities_Enabled_Settings(txtA2OID.Text)

						If ComboConversionType.SelectedIndex = ContactFilterType.Calendar_Export_Mashup Then
							Update_Calendar_Mashup_For_User(txtA2OID.Text)
						End If

						' Written after the helper calls and committed by the final Update below.
						.Fields("Enable_Office365_Auto_Discover").Value = chkEnableDefaulAutodiscover.Checked

						' Move(0) stays on the current row and is skipped at EOF before the last
						' Update and Requery.
						If .EOF = False Then
							.Move(0)
						End If

						.Update()
						.Requery()
					End If
				End With
			End If

			' The Users recordset is closed before the body text and sync helpers open their own
			' tables.
			Close_Records(rstUserSettings)
		End If

		'If the user syncing settings change then update these
		If bolUserSettingBodyTextChanged = True Then
			' Each helper finds or adds its row by this ID and commits it with its own error
			' handling and message.
			Update_User_Body_Text_Settings(strCurrentUserName)
		End If

		'If the user syncing settings change then update these
		If bolUserSettingSyncChanged = True Then
			Update_User_Sync_Settings(strCurrentUserName)
		End If

		' Any error left over from the suppressed alarm filter assignment is discarded before the
		' normal exit.
		Err.Clear()

Exit_Sub:
		' Both the success path and the error path end here. All three flags are cleared, so a
		' failed save is not retried automatically.
		bolAccessingUsersDatabase = False

		bolUserSettingsChanged = False

		bolUserSettingSyncChanged = False

		bolUserSettingBodyTextChanged = False

		Exit Sub


Error_Routine:

		' strFromPoint names the caller in the message, for example "SelectCalendar" from
		' PictureBox2_Click.
		MsgBox("Error on Update_ALL_User_Settings. Error: " & Err.Description & " from " & strFromPoint, MsgBoxStyle.OkOnly, _
			   "torvolio Sync")

		' rstUserSettings may still be Nothing here if the Users part never ran. Resume Exit_Sub
		' then releases the busy flag and clears the changed flags.
		Close_Records(rstUserSettings)

		Resume Exit_Sub
	End Sub

End Class
