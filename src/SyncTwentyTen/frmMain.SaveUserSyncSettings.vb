' Saves a user's body-text and sync preferences from the form's controls into two tables, reacts
' to edits of the general database options, and lets the user choose an Outlook or Exchange
' calendar folder through a Redemption session. The two save routines follow the same steps: open
' the table with a server cursor, find the user's row by User_IndexID or add one, copy each
' control's value into a column, then Update, Requery and close. Their exit blocks clear
' bolAccessingUsersDatabase and their own pending-change flag even when the save failed. The
' folder picker first saves any pending user settings, then opens the session and preselects a
' starting folder. It stores the chosen folder against txtA2OID, and once the session has been
' started, every path leaves through Proc_Exit, which closes it.
#Region "Imports"
Imports Sync_Twenty_Ten.SharedModule
Imports Sync_Twenty_Ten.Database_Routines
Imports Sync_Twenty_Ten.Microsoft_Outlook_Interface
Imports Sync_Twenty_Ten.Registry_Routines
Imports Sync_Twenty_Ten.Database_Access_Routines
Imports Sync_Twenty_Ten.Prefetch_Processor
Imports Sync_Twenty_Ten.FieldMappings
Imports Sync_Twenty_Ten.Processor_Routines
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Sync_Twenty_Ten.Redemption
Imports Sync_Twenty_Ten.ContactCode
Imports Sync_Twenty_Ten.ActivitiesCode
Imports Redemption
#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the body-text options for one user. strUserID is concatenated unquoted into the Find
    ''' criterion, so it must be numeric text, e.g. "12" gives "User_IndexID = 12".
    ''' </summary>
    Private Sub Update_User_Body_Text_Settings(ByVal strUserID As String)

        On Error GoTo Proc_Error

        Dim rst_Prefs As ADODB.Recordset = New ADODB.Recordset

        Open_Records("User_Body_Text_Settings", ADODB.CursorLocationEnum.adUseServer, "Update User Body Text Settings Settings", rst_Prefs)

        ' On an empty table BOF is True and MoveFirst is skipped, which avoids an error there.
        ' Otherwise the cursor is rewound first because Find searches forward from the current
        ' record.
        If rst_Prefs.BOF = False Then rst_Prefs.MoveFirst()
        rst_Prefs.Find("User_IndexID = " & strUserID)

        ' A Find with no match, including on an empty table, leaves the cursor at EOF. In that
        ' case a new row is appended and tagged with the user's ID; otherwise the found row is
        ' edited in place.
        If rst_Prefs.EOF = True Then

            rst_Prefs.AddNew()
            rst_Prefs.Fields("User_IndexID").Value = strUserID

        End If

        rst_Prefs.Fields("bolContactBodyTextEnable").Value = chkContactBodyTextEnabled.Checked
        rst_Prefs.Fields("bolContactBodyTextSecondary").Value = chkContactBodyTextSecondary.Checked
        rst_Prefs.Fields("bolContactBodyTextSales").Value = chkContactBodyTextSales.Checked
        rst_Prefs.Fields("bolContactBodyTextNotes").Value = chkContactBodyTextNotes.Checked
        rst_Prefs.Fields("bolContactBodyTextHistory").Value = chkContactBodyTextHistory.Checked
        rst_Prefs.Fields("bolContactBodyTextFieldsList").Value = chkContactBodyTextFieldsList.Checked
        rst_Prefs.Fields("bolContactBodyTextAddOwner").Value = chkContactBodyTextAddOwner.Checked
        rst_Prefs.Fields("bolContactBodyTextDataFilter").Value = chkContactBodyTextDateFilter.Checked
        rst_Prefs.Fields("dContactBodyTextDateFilter").Value = dContactNotesHistoryDateFilter.Value

        ' The text box content is assigned as text, so converting it to the column's type is left
        ' to the provider, and a rejected value ends in Proc_Error.
        rst_Prefs.Fields("iContactBodyTextMax").Value = txtContactBodyTextMaxSize.Text

        'Calendar Item BodyText Settings
        rst_Prefs.Fields("bolActivitiesBodyTextEnable").Value = chkActivitiesBodyTextEnable.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextEnableContactDetails").Value = chkActivitiesBodyTextContactDetails.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextSecondary").Value = chkActivitiesBodyTextSecondary.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextSales").Value = chkActivitiesBodyTextSales.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextNotes").Value = chkActivitiesBodyTextNotes.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextHistory").Value = chkActivitiesBodyTextHistory.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextFieldsList").Value = chkActivitiesBodyTextFieldsList.Checked
        rst_Prefs.Fields("bolActivitiesBodyTextDateFilter").Value = chkActivitiesBodyTextDateFilter.Checked
        rst_Prefs.Fields("dActivitiesBodyTextDateFilter").Value = dActivitiesBodyTextDateFilter.Value

        rst_Prefs.Fields("iActivitiesBodyTextMax").Value = txtActivitiesBodyTextMax.Text

        ' The same contact date-filter checkbox, date and add-owner checkbox are also written to
        ' these three columns, so both sets of columns hold identical values after the save.
        rst_Prefs.Fields("NotesDateFilter").Value = chkContactBodyTextDateFilter.Checked
        rst_Prefs.Fields("NotesDateFilterDate").Value = dContactNotesHistoryDateFilter.Value
        rst_Prefs.Fields("bolNotesHistoryAddOwnerName").Value = chkContactBodyTextAddOwner.Checked
        ' Written only when the text is numeric. For example, "250" stores 250, while "" or "abc"
        ' leaves the row's current value, or a new row's default, untouched.
        If IsNumeric(txtContactBodyTextMaxSize.Text) Then rst_Prefs.Fields("iMaxSizeOfBodyText").Value = CInt(txtContactBodyTextMaxSize.Text)
        rst_Prefs.Fields("bolDisbleContactDetails").Value = chkDisableContactDetails.Checked
        rst_Prefs.Fields("bolDisbleSecondaryContactDetails").Value = chkDisableSecondaryContactsList.Checked
        rst_Prefs.Fields("bolDisbleSalesOppDetails").Value = chkDisableSalesOppList.Checked
        rst_Prefs.Fields("bolDisbleNotesHistoryDetails").Value = chkDisableNotesHistoryList.Checked
        rst_Prefs.Fields("bolDisbleCustomFieldsDetails").Value = chkDisableCustomFieldsList.Checked
        rst_Prefs.Fields("txtContactsCustomFieldsText").Value = txtContactsCustomFieldsText.Text
        rst_Prefs.Fields("txtActivitiesCustomFieldsText").Value = txtActivitiesCustomFieldsText.Text
        rst_Prefs.Fields("bolBodyTextContactIncludePrivateHistories").Value = chkContactBodyTextIncludePrivateHistories.Checked
        rst_Prefs.Fields("bolBodyTextActivitiesIncludePrivateHistories").Value = chkActivitiesBodyTextIncludePrivateHistories.Checked

        If rst_Prefs.EOF = False Then rst_Prefs.Move(0)

        ' Update commits either the appended row or the edited one, and Requery refreshes the
        ' recordset before it is closed.
        rst_Prefs.Update()
        rst_Prefs.Requery()

        Close_Records(rst_Prefs)

' Reached both after a normal save and from Proc_Error. Resume Next makes the repeated
' Close_Records harmless, and the flag resets run in either case, so a failed save still clears
' bolUserSettingBodyTextChanged.
Proc_Exit:
        On Error Resume Next
        Close_Records(rst_Prefs)
        bolAccessingUsersDatabase = False
        bolUserSettingBodyTextChanged = False

        Exit Sub

Proc_Error:
        ' The error is only shown to the user; the caller gets no sign that the save failed.
        MsgBox("Error on Update User Body Text Settings. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Proc_Exit

    End Sub


    ''' <summary>
    ''' Same find-or-add-and-update steps as the body-text routine, applied to the
    ''' User_Sync_Settings row of the given user.
    ''' </summary>
    Private Sub Update_User_Sync_Settings(ByVal strUserID As String)

        On Error GoTo Proc_Error

        Dim rst_Prefs As ADODB.Recordset = New ADODB.Recordset

        Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseServer, "Update User Sync Settings Settings", rst_Prefs)

        If rst_Prefs.BOF = False Then rst_Prefs.MoveFirst()
        rst_Prefs.Find("User_IndexID = " & strUserID)

        If rst_Prefs.EOF = True Then

            rst_Prefs.AddNew()
            rst_Prefs.Fields("User_IndexID").Value = strUserID

        End If

        ' Each dominant-database choice is stored as the combo's SelectedIndex. The saved number
        ' therefore depends on the order of the combo's items, and it is -1 when nothing is
        ' selected.
        rst_Prefs.Fields("SyncDominantContactsDatabase").Value = ComboContactDominantDB.SelectedIndex
        rst_Prefs.Fields("SyncAddNewOutlookContactsToAct").Value = chkAddNewOutlookToACT.Checked
        rst_Prefs.Fields("SynUpdateACTContactsFromOutlook").Value = ChkUpdateACTContactsFromOutlook.Checked
        rst_Prefs.Fields("SyncContactsUpdateOutlookFromACT").Value = chkContactsUpdateACTToOutlook.Checked
        rst_Prefs.Fields("SyncRemoveActContactWhenRemovedInOutlook").Value = chkRemoveACTWhenDelInOutlook.Checked
        rst_Prefs.Fields("SyncRemoveOutlookContactWhenRemovedInACT").Value = chkRemoveOutlookWhenDelInACT.Checked
        rst_Prefs.Fields("SyncAddNewACTContactToOutlook").Value = chkContactsAddNewACTToOutlook.Checked

        rst_Prefs.Fields("SyncCalendarDominantDatabase").Value = ComboCalendarDominantDB.SelectedIndex
        rst_Prefs.Fields("SyncAddNewOutlookActivitiesToACT").Value = chkActivitiesOutlookAddToACT.Checked
        rst_Prefs.Fields("SyncAddNewActivityContactIfNotFound").Value = chkCalendarCreateContactIfNotFound.Checked
        rst_Prefs.Fields("SynUpdateACTActivitiesFromOutlook").Value = chkUpdateACTActivitiesFromOutlook.Checked
        rst_Prefs.Fields("SyncCalendarUpdateOutlookFromACT").Value = chkCalendarUpdateOutlookFromACT.Checked
        rst_Prefs.Fields("SyncRemoveACTActivitiesWhenDelInOutlook").Value = chkActivitiesRemoveInACTWhenDelInOutlook.Checked
        rst_Prefs.Fields("SyncRemoveOutlookActivitiesWhenDeletedInACT").Value = chkActivitiesOutlookRemoveWhenDelInACT.Checked
        rst_Prefs.Fields("SyncAddNewACTActivityToOutlook").Value = chkActivitiesAddNewACTToOutlook.Checked
        rst_Prefs.Fields("bolSyncDoNotAddCalendarWithNoRecipients").Value = chkSyncCalendarDoNOTAddOutlookWithNoRecipients.Checked

        rst_Prefs.Fields("SyncTasksDominantDatabase").Value = ComboTasksDominantDB.SelectedIndex
        rst_Prefs.Fields("SyncTasksUpdateACTFromOutlook").Value = chkSyncTasksUpdateFromOutlook.Checked
        rst_Prefs.Fields("SyncTasksUpdateOutlookFromACT").Value = chkTasksUpdateOutlookFromACT.Checked
        rst_Prefs.Fields("SyncTasksRemoveInACTWhenRemInOutlook").Value = chkSyncTasksRemoveFromACTWhenRemInOutlook.Checked
        rst_Prefs.Fields("SyncTasksRemoveInOutlookWhenRemInACT").Value = chkSyncTasksRemoveOutlookWhenRemInACT.Checked
        rst_Prefs.Fields("SyncTasksAddFromOutlook").Value = chkSyncTasksAddNewOutlooktoACT.Checked
        rst_Prefs.Fields("SyncAddNewTaskContactIfNotFound").Value = chkTasksCreateNewContactIfUnmatched.Checked
        rst_Prefs.Fields("SyncTasksAddNewACTTaskToOutlook").Value = chkSyncTasksAddNewACTToOutlook.Checked

        ' The intelligent-updater dates come straight from the date pickers and replace whatever
        ' was stored.
        rst_Prefs.Fields("Intelligent_Updater_Contact_Last_Update").Value = d_Intelligent_Contact_Update_Date.Value
        rst_Prefs.Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_Intelligent_Calendar_Update_Date.Value

        rst_Prefs.Fields("SyncContactAddNewPrivacySettings").Value = ComboContactNewPrivacySetting.SelectedIndex
        rst_Prefs.Fields("ContactCreationLimitedName").Value = txtSyncContactCreateLimitedAccess.Text

        ' Only the exact text "User" is encoded as 0; any other text, including an empty box, is
        ' stored as 1.
        If txtLimitedType.Text = "User" Then
            rst_Prefs.Fields("ContactCreationLimitedType").Value = 0
        Else
            rst_Prefs.Fields("ContactCreationLimitedType").Value = 1
        End If
        ' The limited-access ID is saved as the text box's raw text.
        rst_Prefs.Fields("ContactCreationLimitedID").Value = txtSyncLimitedAccessID.Text

        rst_Prefs.Fields("SyncCalendarAddNewPrivacySettings").Value = ComboCalendarNewPrivacy.SelectedIndex
        rst_Prefs.Fields("SyncTasksAddNewPrivacySettings").Value = ComboTasksNewPrivacy.SelectedIndex

        ' Cleared before Update runs, so it stays cleared even if Update or Requery then fails. An
        ' error on an earlier line skips this reset.
        bolIntelligentUpdaterChanged = False

        If rst_Prefs.EOF = False Then rst_Prefs.Move(0)

        rst_Prefs.Update()
        rst_Prefs.Requery()

        Close_Records(rst_Prefs)

' Clears bolUserSettingSyncChanged whether or not the save succeeded.
Proc_Exit:
        On Error Resume Next
        Close_Records(rst_Prefs)
        bolAccessingUsersDatabase = False
        bolUserSettingSyncChanged = False

        Exit Sub

Proc_Error:
        MsgBox("Error on Update User Sync Settings. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume Proc_Exit

    End Sub

    Private Sub chkClearRecordBeforeUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClearRecordBeforeUpdate.CheckedChanged

        Check_If_Database_Can_Be_Updated()

    End Sub

    ''' <summary>
    ''' While bolFirstTimeUp is set, loading the stored value into the checkbox writes nothing back.
    ''' Afterwards, the new state is written to registry entry 79 at once, but only when the
    ''' permission check passes.
    ''' </summary>
    Private Sub chkIgnoreUpdateDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreUpdateDates.CheckedChanged

        If bolFirstTimeUp = True Then Exit Sub

        bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
        If bolDatabaseSettingsChanged = True Then Set_Registry_Data(79, chkIgnoreUpdateDates.Checked)

    End Sub

    Private Sub chkMergeAddressLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    ''' <summary>
    ''' Outside startup, a denied permission check calls Display_General_Database_Settings instead
    ''' of leaving the change flagged. The extension box's enabled state is set even during startup,
    ''' so it matches the loaded checkbox.
    ''' </summary>
    Private Sub chkMergePhoneNumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMergePhoneNumbers.CheckedChanged

        If bolFirstTimeUp = False Then
            bolDatabaseSettingsChanged = Check_If_User_Can_Modify_Settings()
            If bolDatabaseSettingsChanged = False Then Display_General_Database_Settings()
        End If

        If chkMergePhoneNumbers.Checked = True Then
            txtExtensionPhone.Enabled = True
        Else
            txtExtensionPhone.Enabled = False
        End If

    End Sub

    Private Sub txtExtensionPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExtensionPhone.TextChanged

        Check_If_Database_Can_Be_Updated()

    End Sub


    ''' <summary>
    ''' Unlike the phone-merge handler, this one has no startup guard. The country-code box is
    ''' enabled only while the checkbox is ticked.
    ''' </summary>
    Private Sub chkAddCountryCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddCountryCode.CheckedChanged

        Check_If_Database_Can_Be_Updated()

        If chkAddCountryCode.Checked = True Then
            txtCountryCode.Enabled = True
        Else
            txtCountryCode.Enabled = False
        End If

    End Sub

    Private Sub txtCountryCode_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountryCode.TextChanged

        Check_If_Database_Can_Be_Updated()

    End Sub


    Private Sub chkUseCompanyName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCompanyName.CheckedChanged

        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtHyphenToAdd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub ComboFileContactAs_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtMaxActivities_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Clears the contact body-text size box when it holds non-numeric text, e.g. "12a" becomes
        ' "", while "" and "40" are left as they are.
        If Len(txtContactBodyTextMaxSize.Text) <> 0 Then If Not IsNumeric(txtContactBodyTextMaxSize.Text) Then txtContactBodyTextMaxSize.Text = ""
        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtFormToUse_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtCalendarForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    Private Sub txtTaskForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Check_If_Database_Can_Be_Updated()

    End Sub

    ''' <summary>
    ''' Lets the user pick the calendar folder for the current sync pair and stores it with that
    ''' pair's settings.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        ' And binds tighter than Or, so each pending-change flag counts only outside startup. Any
        ' unsaved user, sync or body-text settings are written before the session is opened.
        If Not (Check_If_User_Can_Modify_Settings()) Then
            Exit Sub
        ElseIf bolUserSettingsChanged And Not (bolFirstTimeUp) Or
            bolUserSettingSyncChanged And Not (bolFirstTimeUp) Or
            bolUserSettingBodyTextChanged And Not (bolFirstTimeUp) Then
            Update_All_User_Settings("SelectCalendar")
        End If

        ' A mode index above 0 is the Exchange connection; in that mode the pick is refused while
        ' Outlook is running.
        If ComboOutlookOrExchange.SelectedIndex > 0 Then
            'There is no need to automatically start Outlook. The default is now to use Redemption.
            If Is_Outlook_Running() Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.", MsgBoxStyle.OkOnly, "torvolio Sync")
                Exit Sub
            End If
        End If

        Dim strMAPIFolder As String = ""
        Dim bolFound As Boolean
        Dim strFolderName As String
        Dim strFolderID As String
        Dim strStoreID As String
        Dim appoint_Folder As RDOFolder = Nothing

        ' The error handler is installed only from here on, so failures in the permission check or
        ' the pending-settings save are not caught by Proc_Error.
        On Error GoTo Proc_Error

        ' The license and the Act! database path are checked before any session is started, and
        ' each check exits without opening one.
        If bolValidLicense = False Then
            MsgBox("License has expired. Returning to main menu...", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists(txtDatabase.Text) = False Then
            MsgBox("You must first select a valid Act! Database.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Exit Sub
        End If

        StatusBar1.Panels(0).Text = "Starting Exchange/Outlook Session"

        ' When the session fails to start, a message matching the mode is shown. Control then
        ' falls through with appoint_Folder still Nothing and leaves through Proc_Exit.
        If Start_RDO_Session(txtOutlookProfile.Text, txtUserProfilePassword.Text, txtExchangeMailbox.Text, txtExchangeServerName.Text, txtExchangePassword.Text, ComboOutlookOrExchange.SelectedIndex) = False Then
            If ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.", MsgBoxStyle.OkOnly, "torvolio Sync")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                         "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                         "    2- The Exchange Mailbox does not exist." & vbCrLf &
                         "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                         "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.", MsgBoxStyle.OkOnly, "torvolio Sync")
            End If
        Else

            ' The session's dialogs are parented to this form. The red label marks the folder
            ' being chosen until Proc_Exit resets it, and DoEvents lets the colour and status text
            ' repaint before the blocking calls.
            RDOSession.ParentWindow = Me.Handle
            lblAppointmentFolder.BackColor = Color.Red
            Application.DoEvents()

            StatusBar1.Panels(0).Text = "Select Calendar Folder"

            Application.DoEvents()

            ' Until the picker opens, errors resume at the next statement instead of reaching
            ' Proc_Error. Each folder lookup checks Err and falls back to Nothing, which leads to a
            ' plain PickFolder with no starting folder.
            On Error Resume Next

            ' The starting folder is the saved calendar folder when both of its IDs are known.
            ' Otherwise it is the default calendar of the contacts folder's store, or else the
            ' session's default calendar.
            If txtAppointment_EntryID.Text.Length > 0 And txtAppointment_StoreID.Text.Length > 0 Then

                On Error Resume Next
                appoint_Folder = RDOSession.GetFolderFromID(txtAppointment_EntryID.Text, txtAppointment_StoreID.Text)
                If Err.Number <> 0 Then
                    Err.Clear()
                    appoint_Folder = Nothing
                End If

            Else

                If txtContactFolder.Text.Length > 0 Then

                    'If we do not have an Appointment_EntryID and have a ContactID, it means that the user merely activated this sync pair and still did not select
                    'the proper Appointment folder. Hence, select the same store from which the Contacts folder has been selected.

                    Dim objRDOStore As RDOStore

                    On Error Resume Next
                    objRDOStore = RDOSession.GetStoreFromID(txtContactsStoreID.Text)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        objRDOStore = Nothing
                    End If

                    ' If the store lookup failed, objRDOStore is Nothing and this call raises.
                    ' Resume Next catches that, and the check below turns it into no starting
                    ' folder.
                    appoint_Folder = objRDOStore.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        appoint_Folder = Nothing
                    End If

                Else
                    On Error Resume Next
                    appoint_Folder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderCalendar)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        appoint_Folder = Nothing
                    End If

                End If

            End If

            ' Restored before PickFolder, so a failure inside the picker reaches Proc_Error.
            On Error GoTo Proc_Error

            If appoint_Folder Is Nothing Then

                appoint_Folder = RDOSession.PickFolder(, "Select a destination Calendar Folder", Me)

            Else

                appoint_Folder = RDOSession.PickFolder(appoint_Folder, "Select a destination Calendar Folder", Me)

            End If

        End If

        ' Brings the main form back to the front after the picker dialog closes.
        GlobalVariables.frmMainInterface.Activate()

        StatusBar1.Panels(0).Text = ""

        bolFound = False

        If appoint_Folder Is Nothing Then 'no folder was selected

            GoTo Proc_Exit
        Else

            Dim strMessageClass As String

            strMessageClass = appoint_Folder.DefaultMessageClass

            ' IndexOf is a substring test, so a derived class such as "IPM.Appointment.Custom"
            ' passes. A folder of another type only triggers a warning and is still saved.
            If strMessageClass.IndexOf("IPM.Appointment") < 0 Then MsgBox("The defaul Item Type for the folder you selected is not Appointments and may generate Sync Errors.", MsgBoxStyle.OkOnly, "torvolio Sync")

            strFolderName = appoint_Folder.Name
            strFolderID = appoint_Folder.EntryID
            strStoreID = appoint_Folder.StoreID

            ' A non-numeric txtA2OID makes CInt fail, and Proc_Error reports it.
            Set_Calendar_Folder_Settings_For_User(strFolderName, strFolderID, strStoreID, CInt(txtA2OID.Text), appoint_Folder.Parent.Store.Name)

            ' Index 0 is Outlook mode. There the profile box is aligned with the session's actual
            ' profile name, and bolUserSettingsChanged is set whether or not the name changed, so
            ' the settings are saved later.
            If ComboOutlookOrExchange.SelectedIndex = 0 Then

                If txtOutlookProfile.Text <> RDOSession.ProfileName Then

                    txtOutlookProfile.Text = RDOSession.ProfileName

                End If

                bolUserSettingsChanged = True

            End If

        End If


' Every path that went past the early checks ends here, including those from Proc_Error: the label
' colour is reset and the RDO session closed.
Proc_Exit:

        lblAppointmentFolder.BackColor = Color.Empty

        Close_RDO_Session()

        Exit Sub

Proc_Error:

        ' Errors during the folder lookups do not arrive here; they fall back to no folder.
        MsgBox("Failed retrieving Activities folder. Error: " & Err.Description)
        ' Shows the failure, then resumes at Proc_Exit so the label and session cleanup still run.
        Resume Proc_Exit

    End Sub


End Class
