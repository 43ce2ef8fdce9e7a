' Copies one user's saved sync and body-text settings from ADODB recordsets into that user's entry
' in User_Database_Settings. Each routine looks up the row whose User_IndexID matches the entry's
' iIndexID, so that ID and an open recordset must be in place before the call. Fields are copied
' only when a matching row is found; otherwise the entry keeps whatever it held. The sync routine
' shifts the stored last-update dates by a registry-supplied number of hours and resets the
' per-user sync counters. The body-text routine scales the maximum sizes by 1024 and defaults the
' notes filter date.
Partial Module Outlook_Modules
	Public Sub Copy_User_Sync_Settings_To_Record_Array(ByVal iUserIndex As Integer, ByRef rstSyncSettings As ADODB.Recordset)
		' Any runtime error from the lookup, a field read or a conversion jumps to the handler.
		' Fields assigned before the failure stay set and later ones are skipped, so the entry can
		' end up partly updated.
		On Error GoTo ErrorHandler

		Find_Record_In_Recordset(rstSyncSettings, User_Database_Settings(iUserIndex).iIndexID, True, "User_IndexID", True)

		' EOF after the lookup means no row for this user. In that case the dates, flags and
		' counters in the entry are all left untouched.
		If Not rstSyncSettings.EOF Then
			With rstSyncSettings
				'Because of the hack on this field, will store dates as strings,
				'if we did not select the "Ignore" option
				If Not Current_Database_Settings.bolIgnoreUpdateDates Then
					USer_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date = Check_DBNull_Date_No_Value(.Fields("Intelligent_Updater_Calendar_Last_Update"))

					' The hour shift is applied only when the value read back is a date. A value
					' that is not a date is kept exactly as read.
					If IsDate(User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date) Then
						' Adds a whole number of hours taken from
						' Get_Application_Registry_Data(102) to the stored date. For example,
						' 10:00 with a registry value of 2 becomes 12:00, and -3 gives 07:00. A
						' registry value that CInt cannot convert raises an error and ends the
						' copy.
						User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date = DateAdd(DateInterval.Hour, CInt(Get_Application_Registry_Data(102)), User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date)
					End If

					User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date = Check_DBNull_Date_No_Value(.Fields("Intelligent_Updater_Contact_Last_Update"))

					If IsDate(User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date) Then
						' Uses the same hour offset as the calendar date, so the contact and
						' calendar dates stay shifted by equal amounts.
						User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date = DateAdd(DateInterval.Hour, CInt(Get_Application_Registry_Data(102)), User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date)

					End If
				Else
					' Both dates get the same fixed value, so calendar and contact syncing treat
					' their last update identically while the ignore option is set.
					User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Calendar_Date = #1/1/1754 12:00:00 PM#
					User_Database_Settings(iUserIndex).Sync_Settings.dIntelligent_Updater_Contact_Date = #1/1/1754 12:00:00 PM#
				End If

				' The dominant-database and direction flags are assigned straight from .Value with
				' no null helper. A null in any of them raises a conversion error, leaving this
				' and every later setting unassigned.
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactsDominantDb = .Fields("SyncDominantContactsDatabase").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddNewOutlookToACT = .Fields("SyncAddNewOutlookContactsToAct").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveACTWhenRemovedInOutlook = .Fields("SyncRemoveActContactWhenRemovedInOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsRemoveOutlookWhenRemovedInACT = .Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsUpdateOutlookFromACT = .Fields("SyncContactsUpdateOutlookFromACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsUpdateACTFromOutlook = .Fields("SynUpdateACTContactsFromOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncContactsAddACTContactsToOutlook = .Fields("SyncAddNewACTContactToOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncCalendarDominantDB = .Fields("SyncCalendarDominantDatabase").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveACTWhenRemovedInOutlook = .Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarRemoveOutlookWhenRemovedInACT = .Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddNewOutlookToACT = .Fields("SyncAddNewOutlookActivitiesToACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddNewOutlookContactIfNotFound = .Fields("SyncAddNewActivityContactIfNotFound").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateACTFromOutlook = .Fields("SynUpdateACTActivitiesFromOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarUpdateOutlookFromACT = .Fields("SyncCalendarUpdateOutlookFromACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncCalendarAddACTCalendarToOutlook = .Fields("SyncAddNewACTActivityToOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncDoNotAddCalendarWithNoRecipients = .Fields("bolSyncDoNotAddCalendarWithNoRecipients").Value
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncTasksDominantDB = .Fields("SyncTasksDominantDatabase").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveACTWhenRemovedInOutlook = .Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddNewOutlookContactIfNotFound = .Fields("SyncAddNewTaskContactIfNotFound").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksRemoveOutlookWhenRemovedInACT = .Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddNewOutlookToACT = .Fields("SyncTasksAddFromOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksUpdateACTFromOutlook = .Fields("SyncTasksUpdateACTFromOutlook").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksUpdateOutlookFromACT = .Fields("SyncTasksUpdateOutlookFromACT").Value
				User_Database_Settings(iUserIndex).Sync_Settings.bolSyncTasksAddACTTodosToOutlook = .Fields("SyncTasksAddNewACTTaskToOutlook").Value
				' The privacy and limited-access fields go through the DBNull helpers, unlike the
				' flags above. This lets these columns be empty without stopping the copy.
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactNewACTPrivacy = Check_For_DBNull_Number_No_Value(.Fields("SyncContactAddNewPrivacySettings"))
				User_Database_Settings(iUserIndex).Sync_Settings.strSyncContactNewACTLimitedID = Check_For_DBNull_String_No_Value(.Fields("ContactCreationLimitedID"))
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncContactNewACTLimitedIndividualOrTeam = Check_For_DBNull_Number_No_Value(.Fields("ContactCreationLimitedType"))
				User_Database_Settings(iUserIndex).Sync_Settings.strSyncContactNewAccessorName = Check_For_DBNull_String_No_Value(.Fields("ContactCreationLimitedName"))
				' ReDim without Preserve throws away any accessor objects held from an earlier
				' load and leaves a single empty slot. Each reload therefore starts with a fresh
				' accessor list.
				ReDim User_Database_Settings(iUserIndex).Sync_Settings.acSyncNewContactAccessorObject(0)
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncCalendarNewACTPrivacy = Check_For_DBNull_Number_No_Value(.Fields("SyncCalendarAddNewPrivacySettings"))
				User_Database_Settings(iUserIndex).Sync_Settings.iSyncTasksNewACTPrivacy = Check_For_DBNull_Number_No_Value(.Fields("SyncTasksAddNewPrivacySettings"))

				' All three sync counters restart at 0 whenever a settings row is loaded. A user
				' with no row keeps the old counts.
				User_Database_Settings(iUserIndex).Sync_Settings.iContactSyncCounter = 0
				User_Database_Settings(iUserIndex).Sync_Settings.iTasksSyncCounter = 0
				User_Database_Settings(iUserIndex).Sync_Settings.iCalendarSyncCounter = 0

			End With
		End If

ErrorHandlerExit:
		Exit Sub
ErrorHandler:
		' The error is logged with its description, and Resume ErrorHandlerExit clears it and
		' leaves the routine. The caller gets no error and cannot tell that the copy stopped
		' early.
		PCRM_Status_Handling_Module("Error on COpy User Sync Settings To User Record. Err: " & Err.Description)
		Resume ErrorHandlerExit
	End Sub

	Public Sub Copy_User_Body_Text_Settings_To_Record_Array(ByVal iUserIndex As Integer, ByRef rstBodyTextSettings As ADODB.Recordset)
		On Error GoTo ErrorHandler

		Find_Record_In_Recordset(rstBodyTextSettings, User_Database_Settings(iUserIndex).iIndexID, True, "User_IndexID", True)

		If Not rstBodyTextSettings.EOF Then
			With rstBodyTextSettings
				' As in the sync routine, the body-text flags are read directly from .Value. A
				' null stops the copy at that field.
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextEnabled = .Fields("bolContactBodyTextEnable").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextSecondary = .Fields("bolContactBodyTextSecondary").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextSales = .Fields("bolContactBodyTextSales").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextNotes = .Fields("bolContactBodyTextNotes").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextHistory = .Fields("bolContactBodyTextHistory").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextFieldsList = .Fields("bolContactBodyTextFieldsList").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.strContactUserFieldsConstruct = Check_For_DBNull_String_No_Value(.Fields("txtContactsCustomFieldsText"))
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextAddOwner = .Fields("bolContactBodyTextAddOwner").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextDateFilter = .Fields("bolContactBodyTextDataFilter").Value
				' The date set here is always replaced further down by the NotesDateFilterDate
				' logic. As a result, dContactBodyTextDateFilter never reaches
				' dNotesHistoryFilterDate once the routine completes.
				User_Database_Settings(iUserIndex).Body_Text_Settings.dNotesHistoryFilterDate = .Fields("dContactBodyTextDateFilter").Value
				' The stored maximum is multiplied by 1024 before use, so a stored 4 becomes 4096
				' and a stored 0 becomes 0.
				User_Database_Settings(iUserIndex).Body_Text_Settings.iContactBodyTextMax = 1024 * .Fields("iContactBodyTextMax").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolContactBodyTextEnablePrivateHistories = .Fields("bolBodyTextContactIncludePrivateHistories").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled = .Fields("bolActivitiesBodyTextEnable").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextContactDetails = .Fields("bolActivitiesBodyTextEnableContactDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextSecondary = .Fields("bolActivitiesBodyTextSecondary").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextSales = .Fields("bolActivitiesBodyTextSales").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextNotes = .Fields("bolActivitiesBodyTextNotes").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextHistory = .Fields("bolActivitiesBodyTextHistory").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextFieldsList = .Fields("bolActivitiesBodyTextFieldsList").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.strActivitiesUserFieldsConstruct = Check_For_DBNull_String_No_Value(.Fields("txtActivitiesCustomFieldsText"))
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextDateFilter = .Fields("bolActivitiesBodyTextDateFilter").Value
				' This date is read without a null check, so an empty column raises an error and
				' the remaining body-text settings are not copied.
				User_Database_Settings(iUserIndex).Body_Text_Settings.dActivitiesBodyText = .Fields("dActivitiesBodyTextDateFilter").Value
				' Same 1024 scaling as the contact maximum; for example, a stored 8 becomes 8192.
				User_Database_Settings(iUserIndex).Body_Text_Settings.iActivitiesBodyTextMax = 1024 * .Fields("iActivitiesBodyTextMax").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnablePrivateHistories = .Fields("bolBodyTextActivitiesIncludePrivateHistories").Value

				' The disable flags come from columns spelled "Disble". Any rename of these
				' columns must keep the exact names used here.
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolDisableContactDetails = .Fields("bolDisbleContactDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolDisableCustomFieldsList = .Fields("bolDisbleCustomFieldsDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolDisableNotesHistoryList = .Fields("bolDisbleNotesHistoryDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolDisableSalesOppList = .Fields("bolDisbleSalesOppDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolDisableSecondaryContactsList = .Fields("bolDisbleSecondaryContactDetails").Value
				User_Database_Settings(iUserIndex).Body_Text_Settings.bolNotesHistoryFilter = .Fields("NotesDateFilter").Value
				' IsDate rejects a null or non-date column value, which avoids a conversion error
				' here. Such a value falls through to the computed default.
				If IsDate(.Fields("NotesDateFilterDate").Value) Then
					User_Database_Settings(iUserIndex).Body_Text_Settings.dNotesHistoryFilterDate = .Fields("NotesDateFilterDate").Value
				Else
					' Defaults to 30 days before the moment of the call. A call at noon on the
					' 31st gives noon on the 1st, since that month has 31 days.
					User_Database_Settings(iUserIndex).Body_Text_Settings.dNotesHistoryFilterDate = DateAdd(DateInterval.Day, -30, Now())
				End If
			End With
		End If

ErrorHandlerExit:
		Exit Sub
ErrorHandler:
		' Logs the same message text as the sync routine, so the log alone does not show which of
		' the two routines failed.
		PCRM_Status_Handling_Module("Error on COpy User Sync Settings To User Record. Err: " & Err.Description)
		Resume ErrorHandlerExit
	End Sub
End Module
