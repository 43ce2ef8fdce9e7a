' Event handlers for the main form's sync-option controls record which kind of setting is pending,
' and the menu commands that start a run save those pending settings before passing users to
' frmPreConvertScreen. Most user-option handlers do nothing while bolFirstTimeUp is True.
' Otherwise they store the result of Check_If_User_Can_Modify_Settings in one of three flags:
' bolUserSettingsChanged, bolUserSettingSyncChanged or bolUserSettingBodyTextChanged.
' Database-level options call Check_If_Database_Can_Be_Updated instead. Several filter changes
' also rewind d_Intelligent_Calendar_Update_Date or d_Intelligent_Contact_Update_Date to
' d_ACT_BeginDate, and a change to the contact date then sets the sync and updater flags through
' its own ValueChanged handler. The history-type controls open selectors, rebuild the list while
' bolFirstTimeUp is raised, and Update_History_Types writes checkbox states back to HistoryFilter2
' records.
Option Explicit On

Imports ADODB

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Set to True when the contact intelligent-update date changes after startup or when Button8
    ''' rewinds it; nothing in this file reads it or clears it.
    ''' </summary>
    Dim bolIntelligentUpdaterChanged As Boolean
#End Region


#Region "User Selection Changed"

    ''' <summary>
    ''' This handler shows the pattern used throughout. While bolFirstTimeUp is True nothing is
    ''' recorded. Afterwards the flag is assigned, not OR-ed, from the permission check, so the
    ''' latest check's result replaces any earlier True. Handlers like this one, and the task
    ''' handlers with Handles clauses, write bolUserSettingSyncChanged rather than
    ''' bolUserSettingsChanged; the run menus save both through the same Update_All_User_Settings
    ''' call.
    ''' </summary>
    Private Sub chkActivitiesOutlookRemoveWhenDelInACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivitiesOutlookRemoveWhenDelInACT.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub ComboIndependeActivitiesAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

    End Sub
    Private Sub txtIndependentActivitiesContactMatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    ''' <summary>
    ''' Handlers that call Check_If_Database_Can_Be_Updated do not test bolFirstTimeUp themselves,
    ''' so they also run while the form is being filled; any gating happens inside that method.
    ''' </summary>
    Private Sub ComboWhatToPutInCategories_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ComboWhatToPutInCategories.SelectedIndexChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub chkConvertDocsIntoJournal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkJournalAddDateToSubject_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkJournalAddOwner_CheckedChanged(sender As System.Object, e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkJournalEmbedAttachments_CheckedChanged(sender As System.Object, e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged_1(sender As System.Object, e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub


    Private Sub chkDefaultAreaCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkDefaultAreaCode.CheckedChanged
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtDefaultAreaCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtDefaultAreaCode.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkSyncCompanies_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub


    Private Sub chkSyncAddNewCompaniesToACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkSyncCompaniesRemoveInOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkSyncCompaniesRemoveInACTWhenRemovedInOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    ''' <summary>
    ''' Besides recording the change, this forces chkIgnoreUpdateDates on after startup, whether or
    ''' not the permission check returned True.
    ''' </summary>
    Private Sub chkSyncContacts_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
            chkIgnoreUpdateDates.Checked = True
        End If
    End Sub
    Private Sub chkSyncronizeCalendar_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkSynchronizeTasks_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub SyncCalendarandTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' The log is opened only if the file exists; otherwise the message names the expected
    ''' Log_Filename path and says a run must happen first.
    ''' </summary>
    Private Sub MenuItem67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem67.Click
        If My.Computer.FileSystem.FileExists(Log_Filename) Then
            Display_HTML_Page(Log_Filename, True)
        Else
            MsgBox("There is no log file " & Log_Filename & ". You must run torvolio Sync first to create the log.",
                   MsgBoxStyle.OkOnly, "torvolio Sync")
        End If
    End Sub
    Private Sub MenuItem68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem68.Click
        ' Clearing the log needs the permission check before deleting, while viewing it through
        ' MenuItem67 does not.
        If Not Check_If_User_Can_Modify_Settings() Then
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(Log_Filename) Then
            My.Computer.FileSystem.DeleteFile(Log_Filename)
            MsgBox("Processing Log Cleared.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Else
            MsgBox("There is no log file to clear. Log name: " & Log_Filename, MsgBoxStyle.OkOnly,
                   "torvolio Sync")
        End If
    End Sub

    Private Sub ShowFieldMap_Click(sender As System.Object, e As System.EventArgs) Handles ShowFieldMap.Click
        ' A new frmFieldMap is created on each click and shown modally, so the main form waits
        ' until it closes.
        Dim Field_Map_Form As New frmFieldMap
        Field_Map_Form.ShowDialog()
    End Sub
    Private Sub chkRemoveLeadingZeroes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkRemoveLeadingZeroes.CheckedChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtRemoveAreaCodeException_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtRemoveAreaCodeException.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Updates from the other side use the sync flag, and the contact date rewind here depends only
    ''' on bolUseBannerSetting, not on bolFirstTimeUp or the permission result, so it can also
    ''' happen during load.
    ''' </summary>
    Private Sub ChkUpdateACTContactsFromOutlook_CheckedChanged(ByVal sender As System.Object, _
                                                               ByVal e As System.EventArgs) _
        Handles ChkUpdateACTContactsFromOutlook.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUseBannerSetting Then
            ' Assigning the contact date raises dLastConversionDate_ValueChanged when the value
            ' actually differs, which then marks the sync and updater flags outside startup.
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub chkUpdateACTActivitiesFromOutlook_CheckedChanged(ByVal sender As System.Object, _
                                                                 ByVal e As System.EventArgs) _
        Handles chkUpdateACTActivitiesFromOutlook.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUseBannerSetting Then
            ' Same rule for the calendar date; d_Intelligent_Calendar_Update_Date has no
            ' ValueChanged handler in this file, so only its value changes.
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub txtSalesOpportunitiesHeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtSalesOpportunitiesHeader.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub chkSynchronizeTasks_CheckedChanged_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' These three task checkboxes are wired through Handles and record into
    ''' bolUserSettingSyncChanged.
    ''' </summary>
    Private Sub chkSyncTasksAddNewOutlooktoACT_CheckedChanged(ByVal sender As System.Object, _
                                                              ByVal e As System.EventArgs) _
        Handles chkSyncTasksAddNewOutlooktoACT.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncTasksRemoveOutlookWhenRemInACT_CheckedChanged(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs) _
        Handles chkSyncTasksRemoveOutlookWhenRemInACT.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncTasksRemoveFromACTWhenRemInOutlook_CheckedChanged(ByVal sender As System.Object, _
                                                                         ByVal e As System.EventArgs) _
        Handles chkSyncTasksRemoveFromACTWhenRemInOutlook.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncCompanies_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncCompaniesRemoveInOutlook_CheckedChanged_1(ByVal sender As System.Object, _
                                                                 ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncCompaniesRemoveInACTWhenRemovedInOutlook_CheckedChanged_1(ByVal sender As System.Object, _
                                                                                 ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncJournal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkSyncJournalRemoveOutlookWhenRemACT_CheckedChanged(ByVal sender As System.Object, _
                                                                     ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkSyncJournalRemoveACTWhenRemovedInOutlook_CheckedChanged(ByVal sender As System.Object, _
                                                                           ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkSyncJournalAddFromOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        ' A text-only filter with DefaultExt "txt" means a typed name such as "report" is returned
        ' as "report.txt"; the FileName "*.txt" is only the initial box content.
        SaveFileDialog1.Filter = "Text File(*.txt)|*.txt"
        SaveFileDialog1.FileName = "*.txt"
        SaveFileDialog1.DefaultExt = "txt"
        SaveFileDialog1.ShowDialog()
    End Sub
    Private Sub ComboCallsWhereToGo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        ' The warning follows the flag, not this event: it appears whenever bolUserSettingsChanged
        ' is True, even if an earlier change set it and this event fires during load.
        If bolUserSettingsChanged Then
            MsgBox(
                "You must clear all the items in your Outlook Calendar and Tasks folders for proper synchronization using the Folder Clean Tool. ",
                MsgBoxStyle.OkOnly, "torvolio Sync")
        End If
    End Sub
    ''' <summary>
    ''' Despite its name, this handles DActivitiesFilterDate. A permitted change rewinds the
    ''' calendar intelligent-update date to d_ACT_BeginDate; because the test reads the flag's
    ''' current value, an earlier pending change also causes the rewind.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles DActivitiesFilterDate.ValueChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    ''' <summary>
    ''' Handles chkContactBodyTextDateFilter. Body-text filter changes use the third flag,
    ''' bolUserSettingBodyTextChanged, and rewind the contact date rather than the calendar date.
    ''' </summary>
    Private Sub chkNotesHistoryDateFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkContactBodyTextDateFilter.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingBodyTextChanged Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub dNotesHistoryDateFilter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles dContactNotesHistoryDateFilter.ValueChanged
        If Not bolFirstTimeUp Then
            bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingBodyTextChanged Then
            d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub
    ''' <summary>
    ''' Handles the contact intelligent-update date, whether the user edits it or another handler
    ''' assigns it. Outside startup it sets both the sync flag and bolIntelligentUpdaterChanged
    ''' directly, with no permission check.
    ''' </summary>
    Private Sub dLastConversionDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles d_Intelligent_Contact_Update_Date.ValueChanged
        If Not bolFirstTimeUp Then
            bolUserSettingSyncChanged = True
            bolIntelligentUpdaterChanged = True
        End If
    End Sub

    Private Sub chkActivitiesUpdaterEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub dActivitiesUpdateDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Rewinds the contact date and marks pending changes without calling
        ' Check_If_User_Can_Modify_Settings; if the date actually moved,
        ' dLastConversionDate_ValueChanged also sets bolUserSettingSyncChanged when not starting
        ' up.
        d_Intelligent_Contact_Update_Date.Value = d_ACT_BeginDate
        bolUserSettingsChanged = True
        bolIntelligentUpdaterChanged = True
    End Sub
    ''' <summary>
    ''' A permitted change to cleared-activity conversion rewinds the calendar date, the same as the
    ''' date-filter handlers.
    ''' </summary>
    Private Sub chkConvertClearedActivities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkConvertClearedActivities.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub
    Private Sub txtContactsFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub chkFileRemoveInOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub ComboFileRenameOrDelete_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub Label51_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub chkGroupRemoveInOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkGroupRemoveOutlookActivities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub



    Private Sub CheckBox2_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkFilenameRemoveActivities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkFilenameOnlyRemoveA2O_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub ComboLookupComparison_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkLookupMatchToOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkLookupRemoveActivities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub
    Private Sub chkLookupRemoveOnlyA2O_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtLookupValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtLookupFieldvalue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtNotesMarker_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The marker is a database-wide setting, so each edit after startup sets
        ' bolDatabaseSettingsChanged directly, turns on chkIgnoreUpdateDates, and shows the
        ' warning again; TextChanged fires on each keystroke, so typing a new marker raises it
        ' several times.
        If Not bolFirstTimeUp Then
            bolDatabaseSettingsChanged = True
            chkIgnoreUpdateDates.Checked = True
            MsgBox(
                "The Notes/History Identification Marker has been modified." & vbNewLine &
                "You MUST synchronize the user with Force Overwrite enabled so that all user notes/history get updated with the correct Notes/History Marker." &
                vbNewLine &
                "If you do not force update the contacts in Exchange/Outlook, all Notes/History in " &
                "Exchange/Outlook will become notes in Act!.", MsgBoxStyle.OkOnly, "torvolio Sync")
        End If
    End Sub
    Private Sub ComboACTCalendarCategories_SelectedIndexChanged(ByVal sender As System.Object, _
                                                                ByVal e As System.EventArgs) _
        Handles ComboACTCalendarCategories.SelectedIndexChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub ComboACTTasksCategories_SelectedIndexChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub


    Private Sub chkContactMergeEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub


    Private Sub MenuItem83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem83.Click
        ' Flips the menu check mark by hand and passes the new Boolean to Set_Registry_Data under
        ' key 41.
        If MenuItem83.Checked Then
            MenuItem83.Checked = False
        Else
            MenuItem83.Checked = True
        End If
        Set_Registry_Data(41, MenuItem83.Checked)
    End Sub
    ''' <summary>
    ''' Like the filter handlers, a permitted change to tagging rewinds the calendar
    ''' intelligent-update date.
    ''' </summary>
    Private Sub chkTagOpportunites_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkTagOpportunites.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If

    End Sub

    Private Sub chkAbreviateTags_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkAbreviateTags.CheckedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If

    End Sub


#End Region


    ''' <summary>
    ''' Starts a run for every checked user. The checks run in order: licensed user count, at least
    ''' one checked user, then valid licence. Each failure shows a message and returns before
    ''' anything is saved. Only after all of them pass are pending database and user settings saved,
    ''' and that save finishes before frmSync is shown.
    ''' </summary>
    Private Sub MenuItem87_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem87.Click

        Dim frmSync As New frmPreConvertScreen
        Dim xItem As ListViewItem
        Dim x As Integer

        ' Ensure the number of selected users is not greater than the licensed number of users.
        If ListUsers.CheckedItems.Count > iMaxNumberOfUsers Then
            MsgBox("The number of enabled users on your database exceeds the licensed users of torvolio Sync.",
                   MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        'If there is no entry run a caution that nothing is selected.
        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Error. There are no users selected to be processed.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Else
            If Not bolValidLicense Then
                MsgBox("License has either expired or is invalid. Click on Registration->Purchase to purchase a license.",
                       MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
            If bolDatabaseSettingsChanged Then
                Update_ALL_Database_Settings()
            End If
            ' Any one of the three user flags is enough to trigger a single save of all user
            ' settings.
            If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then
                Update_All_User_Settings("Enabled 4")
            End If
            ' Copies each checked row's Text and Tag, in list order, into frmSync.ListUsers. For
            ' example, with five rows where rows 1 and 3 are checked, frmSync gets two rows in
            ' that order. The GoTo works as a continue.
            For x = 0 To ListUsers.Items.Count - 1
                ' Skip to the end of the loop if the user has not been selected for conversion.
                If Not ListUsers.Items.Item(x).Checked Then GoTo NextXForList

                xItem = frmSync.ListUsers.Items.Add(ListUsers.Items.Item(x).Text)
                xItem.Tag = ListUsers.Items.Item(x).Tag

NextXForList:
            Next x
            ' Temporary licences see frmEvalInformation modally first; the run screen opens only
            ' after that dialog closes.
            If bolTemporary_License Then
                Dim frmEval As New frmEvalInformation
                frmEval.ShowDialog()
            End If
            frmSync.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Runs a single user: the highlighted row (the first in SelectedItems), not the checked rows.
    ''' The licence-count and empty-list guards still test CheckedItems, so with no boxes checked
    ''' this refuses even when a row is highlighted.
    ''' </summary>
    Private Sub MenuItem88_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem88.Click
        ' Ensure the number of selected users is not greater than the licensed number of users.
        Dim frmSync As New frmPreConvertScreen
        Dim xItem As ListViewItem

        If ListUsers.CheckedItems.Count > iMaxNumberOfUsers Then
            MsgBox("The number of enabled users on your database exceeds the licensed users of torvolio Sync.",
                   MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If
        If ListUsers.CheckedItems.Count = 0 Then
            MsgBox("Error. There are no users selected to be processed.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Else
            If Not bolValidLicense Then
                MsgBox("License has either expired or is invalid. Click on Registration->Purchase to purchase a license.",
                       MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
            ' Settings are saved before the selection is tested, so the "no user selected" exit
            ' below still leaves them written.
            If bolDatabaseSettingsChanged Then
                Update_ALL_Database_Settings()
            End If
            If bolUserSettingsChanged Or bolUserSettingSyncChanged Or bolUserSettingBodyTextChanged Then
                Update_All_User_Settings("Enabled 3")
            End If
            If ListUsers.SelectedItems.Count > 0 Then
                ' Only Text and Tag of the highlighted row are passed, the same two values
                ' MenuItem87 copies for each checked row.
                xItem = frmSync.ListUsers.Items.Add(ListUsers.SelectedItems.Item(0).Text)
                xItem.Tag = ListUsers.SelectedItems.Item(0).Tag
            Else
                MsgBox("There is no user selected. Please click on a user to process.", MsgBoxStyle.OkOnly,
                       "torvolio Sync")
                Exit Sub
            End If
            If bolTemporary_License Then
                Dim frmEval As New frmEvalInformation
                frmEval.ShowDialog()
            End If
            frmSync.ShowDialog()
        End If
        Exit Sub
    End Sub

    Private Sub chkActivitiesAddContactDetails_CheckedChanged(ByVal sender As System.Object, _
                                                              ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub chkActivitiesAddContactHistory_CheckedChanged(ByVal sender As System.Object, _
                                                              ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ComboWhatToDoWithSecondaryContacts_SelectedIndexChanged(ByVal sender As System.Object, _
                                                                        ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtSecondaryContactsHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtSecondaryContactsHeader.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Handles ComboDateFilter. Index 0 hides both filter inputs, 1 shows only the date picker, and
    ''' 2 shows only the month box and its label. Index -1 (no selection) matches no case and leaves
    ''' visibility as it was. Visibility updates even during startup, because the Select is outside
    ''' the bolFirstTimeUp test.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ComboDateFilter.SelectedIndexChanged

        'If Combo Item is 0 = None
        'If Combo Item is 1 = Date Filter
        'If Combo Item is 2 = Month Filter

        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        Select Case ComboDateFilter.SelectedIndex
            Case 0
                DActivitiesFilterDate.Visible = False
                txtDateFilterMonths.Visible = False
                lblDateFilterMonths.Visible = False
            Case 1
                DActivitiesFilterDate.Visible = True
                txtDateFilterMonths.Visible = False
                lblDateFilterMonths.Visible = False
            Case 2
                DActivitiesFilterDate.Visible = False
                txtDateFilterMonths.Visible = True
                lblDateFilterMonths.Visible = True
        End Select

        ' A permitted filter-mode change rewinds the calendar date, just as a change to the date
        ' or month values does.
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    ''' <summary>
    ''' The month count is not parsed here; each permitted keystroke rewinds the calendar date.
    ''' </summary>
    Private Sub txtDateFilterMonths_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtDateFilterMonths.TextChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If bolUserSettingsChanged Then
            d_Intelligent_Calendar_Update_Date.Value = d_ACT_BeginDate
        End If
    End Sub

    Private Sub MenuItem92_Click(sender As System.Object, e As System.EventArgs)
        ' Opens the purchase page through Display_HTML_Page, the same call used to show the log.
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_1_Users, True)

    End Sub
    Private Sub chkEnableSecondaryContactsIntoBodyText_CheckedChanged(sender As System.Object, _
                                                                      e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub chkEnableOpportunitiesToBodyText_CheckedChanged(sender As System.Object, _
                                                                e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub


    Private Sub chkEnableHistoryToBodyText_CheckedChanged(sender As System.Object, _
                                                           e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkEnableNotesToBodyText_CheckedChanged(sender As System.Object, _
                                                        e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub


    ''' <summary>
    ''' Despite its name, this handles chkReverseSyncCreateHistoryUsingKeyword, and the next handler
    ''' handles txtReverseSyncNotesHistoryKeyword.
    ''' </summary>
    Private Sub chkCreateHistoryUsingKeyword_CheckedChanged(sender As Object, e As EventArgs) Handles chkReverseSyncCreateHistoryUsingKeyword.CheckedChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtNotesHistoryKeyword_TextChanged(sender As Object, e As EventArgs) Handles txtReverseSyncNotesHistoryKeyword.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' After the permission check, this opens frmSelectHistoryType with bolisTask False;
        ' Button14 opens it with True. The field is set before ShowDialog, so it already holds the
        ' value when the form loads.
        If Not Check_If_User_Can_Modify_Settings() Then Return

        Dim frmSelect As New frmSelectHistoryType
        frmSelect.bolisTask = False
        frmSelect.ShowDialog()
    End Sub


    Private Sub txtReverseDefaultCalendarType_TextChanged(sender As Object, e As EventArgs) Handles txtReverseDefaultCalendarType.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtReverseDefaultTaskType_TextChanged(sender As Object, e As EventArgs) Handles txtReverseDefaultTaskType.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        If Not Check_If_User_Can_Modify_Settings() Then Return

        Dim frmSelect As New frmSelectHistoryType
        frmSelect.bolisTask = True
        frmSelect.ShowDialog()
    End Sub

    Private Sub ListHistoryTypes_DoubleClick(sender As Object, e As EventArgs) Handles ListHistoryTypes.DoubleClick
        ' Shows the first selected row's text and its Tag, which Update_History_Types matches
        ' against HistoryTypeID. A row must be selected, because Item(0) throws on an empty
        ' selection.
        MsgBox(ListHistoryTypes.SelectedItems.Item(0).Text & " = Type " & ListHistoryTypes.SelectedItems.Item(0).Tag)
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new state is applied, so the item's Checked property still holds
    ''' the old value during this handler. It is not guarded by bolFirstTimeUp.
    ''' </summary>
    Private Sub ListHistoryTypes_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListHistoryTypes.ItemCheck
        Check_If_Database_Can_Be_Updated()
    End Sub

    ''' <summary>
    ''' Writes each list row's check state into HistoryEnabled of the HistoryFilter2 record whose
    ''' HistoryTypeID equals the row's Tag. Rows without a matching record are skipped, and records
    ''' change only when the value differs.
    ''' </summary>
    Private Sub Update_History_Types()
        Dim rsHTypes As New Recordset
        Dim x As ListViewItem


        On Error GoTo Error_Routine

        ' The recordset is opened with a server-side cursor and closed on both the normal path and
        ' the error path.
        Open_Records("HistoryFilter2", ADODB.CursorLocationEnum.adUseServer, "Updating History Types", rsHTypes)

        For Each x In ListHistoryTypes.Items
            ' ADO Find searches forward from the current record, so the cursor is moved back to
            ' the first record before each row; without this, an id earlier than the last match
            ' would not be found. The move is skipped only while BOF is already True.
            If Not rsHTypes.BOF Then
                rsHTypes.MoveFirst()
            End If
            ' The Tag is joined unquoted, so it must be numeric; for example, Tag 7 gives
            ' "[HistoryTypeID] = 7". A miss leaves EOF True, and the row is skipped.
            rsHTypes.Find("[HistoryTypeID] = " & x.Tag)

            If Not rsHTypes.EOF Then
                ' For example, if type 7 is checked but HistoryEnabled is False, the field becomes
                ' True, is saved with Update, and the recordset is reloaded with Requery before
                ' the next row.
                If rsHTypes.Fields("HistoryEnabled").Value <> x.Checked Then
                    rsHTypes.Fields("HistoryEnabled").Value = x.Checked
                    rsHTypes.Update()
                    rsHTypes.Requery()
                End If
            End If
        Next

        Close_Records(rsHTypes)

FuncExit:
        Exit Sub
Error_Routine:
        ' Any error shows its description, closes the recordset and resumes at FuncExit, so one
        ' failing row ends the whole pass; rows updated before it stay written.
        MsgBox("Error on Update History Types. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Close_Records(rsHTypes)
        Resume FuncExit

    End Sub

    Private Sub ListHistoryTypes_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ListHistoryTypes.SelectedIndexChanged

    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        If Not Check_If_User_Can_Modify_Settings() Then Return

        ' bolFirstTimeUp is raised before the prompt so that guarded handlers record nothing while
        ' the list is rebuilt. Both the No path and the normal end lower it again, and every
        ' guarded handler in this file stays silent until it is lowered.
        bolFirstTimeUp = True
        Dim intReply As MsgBoxResult
        intReply = MsgBox("If you refresh the history filter list, you will lose any custom selection. Do you want to continue?",
                          MsgBoxStyle.YesNo, "torvolio Sync")

        If intReply = MsgBoxResult.No Then
            bolFirstTimeUp = False
            Exit Sub
        End If

        ' The fields are re-initialised before the list is displayed, which drops any custom
        ' selection, as the prompt warns.
        Initialize_History_Filter_Fields()
        Display_History_Filters()


        bolFirstTimeUp = False
    End Sub

    Private Sub txtUserProfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtUserProfilePassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' Handles txtOutlookProfile.ModifiedChanged, which fires when the Modified property changes
    ''' state, not on every keystroke.
    ''' </summary>
    Private Sub txtOutlookChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtOutlookProfile.ModifiedChanged
        If Not bolFirstTimeUp Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' Runs the three default-folder lookups in order, contact then tasks then calendar,
        ' without the permission check that the history-type buttons use.
        Get_Default_Contact_Folder()
        Get_Default_Tasks_Folder()
        Get_Default_Calendar_Folder()
    End Sub


End Class
