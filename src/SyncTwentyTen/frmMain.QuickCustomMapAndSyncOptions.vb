' Partial Class frmMain holds menu clicks and option-control events for the main settings form.
' QuickCustomMap_Click walks ListFieldsToConvert and picks an Outlook field name for each unmapped
' ACT field. It creates any missing field through Add_Outlook_Field and as a row in the
' Outlook_Fields recordset, writes the name back into the list, then calls
' Update_The_Whole_ACT_Field_Map. Most other handlers call Check_If_Database_Can_Be_Updated, or,
' once GlobalVariables.bolFirstTimeUp is False, store the result of
' Check_If_User_Can_Modify_Settings in one of three change flags. Some handlers also rewind an
' intelligent update date to GlobalVariables.d_ACT_BeginDate.
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Map Custom ACT and Outlook Fields"
    Private Sub QuickCustomMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles QuickCustomMap.Click
        ' The permission check runs before the confirmation prompt and before any recordset is
        ' opened, so a refusal leaves nothing to close.
        If Check_If_User_Can_Modify_Settings() = False Then Exit Sub
        Dim strFilter As String
        Dim adoOutFields As New ADODB.Recordset
        Dim varMsgBox As Integer
        Dim itmX As ListViewItem


        ' From here on, any runtime error jumps to Add_Mapping_Error, which closes the recordset,
        ' reports Err.Description and resumes at done_clean, so the field map refresh and the
        ' closing message still run after a failure.
        On Error GoTo Add_Mapping_Error

        varMsgBox = MsgBox("This action will create and map Exchange/Outlook custom fields for all unnasigned Act! Fields. Do you want to continue?", MsgBoxStyle.YesNo, "torvolio Sync")
        ' Answering No returns before Open_Records, so the early exit needs no cleanup.
        If varMsgBox = vbNo Then Exit Sub
        ' The recordset is opened with a server-side cursor and stays open across the whole loop
        ' so each new mapping row is added to it; "Quick Map:1" is passed through to Open_Records
        ' as given.
        Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseServer, "Quick Map:1", adoOutFields)

        'This routine only maps what has been selected - Since user may want to leave some default (off)

        Dim strACTField As String
        Dim strOutlookField As String

        ' Each list row carries the ACT field name in subitem 0, a one-letter type code in subitem
        ' 1 and the current Outlook mapping in subitem 2.
        For Each itmX In ListFieldsToConvert.Items
            ' Rows that already have a mapping are left untouched, so running the command again
            ' only fills in rows that are still blank.
            If Len(itmX.SubItems(2).Text) > 0 Then Continue For

            strACTField = itmX.SubItems(0).Text

            ' The ACT fields listed here are never auto-mapped and keep a blank mapping column
            ' after the run.
            Select Case strACTField
                Case "Access Level" : Continue For
                Case "Address 1" : Continue For
                Case "Address 2" : Continue For
                Case "Address 3" : Continue For
                Case "Create Date" : Continue For
                Case "Edit Date" : Continue For
                Case "Home Address 1" : Continue For
                Case "Home Address 2" : Continue For
                Case "Home Address 3" : Continue For
                Case "Is Imported" : Continue For
                Case "Is User" : Continue For
                Case "Birth Date" : Continue For
                Case "Private" : Continue For
                Case "Photo" : Continue For

                Case "Secondary Access Level" : Continue For
                Case "Secondary Address 1" : Continue For
                Case "Secondary Address 2" : Continue For
                Case "Secondary Address 3" : Continue For
                Case "Secondary City" : Continue For
                Case "Secondary Company" : Continue For
                Case "Secondary Contact" : Continue For
                Case "Secondary Country" : Continue For
                Case "Secondary E-mail" : Continue For
                Case "Secondary Fax Phone" : Continue For
                Case "Secondary First Name" : Continue For
                Case "Secondary ID/Status" : Continue For
                Case "Secondary Last Name" : Continue For
                Case "Secondary Mobile Phone" : Continue For
                Case "Secondary Phone" : Continue For
                Case "Secondary Phone Extension" : Continue For
                Case "Secondary State" : Continue For
                Case "Secondary Title" : Continue For
                Case "Secondary Web Site" : Continue For
                Case "Secondary ZIP Code" : Continue For
            End Select


            strACTField = itmX.SubItems(0).Text
            ' A few names map to fixed standard Outlook property names, for example "Middle Name"
            ' to "MiddleName" and "User 3" to "User3"; every other name goes through
            ' Convert_ACT_Field_Name_To_Outlook, so "Spouse Name" becomes "Spouse-Name".
            Select Case strACTField
                Case "Salutation" : strOutlookField = "NickName"
                Case "First Name" : strOutlookField = "FirstName"
                Case "Last Name" : strOutlookField = "LastName"

                Case "Middle Name" : strOutlookField = "MiddleName"

                Case "User 1" : strOutlookField = "User1"
                Case "User 2" : strOutlookField = "User2"
                Case "User 3" : strOutlookField = "User3"
                Case "User 4" : strOutlookField = "User4"


                Case Else
                    strOutlookField = Convert_ACT_Field_Name_To_Outlook(strACTField)

            End Select
            ' When the Outlook field already exists, no field is created and no table row is
            ' added; control goes straight to recording the name in the list row.
            If Check_If_Outlook_Field_Exists(strOutlookField) = True Then GoTo skip_to_next_field
            ' Find searches forward from the current record, so the cursor is rewound first; on an
            ' empty recordset BOF is True and the MoveFirst is skipped.
            If adoOutFields.BOF = False Then adoOutFields.MoveFirst()
            ' The field name is passed through Search_String_Quote_Fixer before it goes into the
            ' Find criterion.
            strFilter = "Outlook_Field = " & Search_String_Quote_Fixer(strOutlookField)
            adoOutFields.Find(strFilter)
            ' EOF after Find means no row in Outlook_Fields matched, and only then is a new row
            ' added.
            If adoOutFields.EOF = True Then
                adoOutFields.AddNew()
                adoOutFields.Fields("Outlook_Field").Value = strOutlookField
                ' The type code picks one Outlook type constant, which is used both to create the
                ' field and as the stored Outlook_Field_Type; a code other than s, d, n or b saves
                ' a row with only the field name and creates no Outlook field.
                Select Case itmX.SubItems(1).Text
                    Case "s" : Add_Outlook_Field(strOutlookField, olText, True) : adoOutFields.Fields("Outlook_Field_Type").Value = olText
                    Case "d" : Add_Outlook_Field(strOutlookField, olDateTime, True) : adoOutFields.Fields("Outlook_Field_Type").Value = olDateTime
                    Case "n" : Add_Outlook_Field(strOutlookField, olNumber, True) : adoOutFields.Fields("Outlook_Field_Type").Value = olNumber
                    Case "b" : Add_Outlook_Field(strOutlookField, olYesNo, True) : adoOutFields.Fields("Outlook_Field_Type").Value = olYesNo
                End Select
                adoOutFields.Update()
                ' Requery re-runs the query after the save, so the Find calls in later iterations
                ' search the table's current rows, including the one just added.
                adoOutFields.Requery()
            End If
skip_to_next_field:
            ' This line is reached on all three paths (field already existed, row already present,
            ' row just added), so every row that is not excluded ends up showing its Outlook name.
            itmX.SubItems(2).Text = strOutlookField
        Next
' Normal completion and the error handler's Resume both land here.
done_clean:
        Close_Records(adoOutFields)
        ' The whole map is refreshed only after the list rows hold their new names.
        Update_The_Whole_ACT_Field_Map()
        ' Mapping alone does not rewrite existing contact data, so the message tells the user to
        ' turn on Force Update in the Conversion Options tab.
        MsgBox("The fields have been remapped. You need to enable the Force Update in the Conversion Options Tab so that the contact data get updated with the correct data." & vbCrLf & "Please refer to our video tutorial on Using Force Overwrite at http://www.tutorials.example.", MsgBoxStyle.OkOnly, "torvolio Sync")
        Exit Sub

' Runs for any error raised after On Error, whether during the prompt, the open or inside the
' loop.
Add_Mapping_Error:
        Close_Records(adoOutFields)
        MsgBox("Error on adding Exchange/Outlook Field. Error: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Resume done_clean

    End Sub
    ''' <summary>
    ''' Spaces become hyphens first, then %, $, double quotes and single quotes are stripped. For
    ''' example "Cost $ %" becomes "Cost-$-%" and then "Cost--". An empty name comes back empty.
    ''' </summary>
    Private Function Convert_ACT_Field_Name_To_Outlook(ByVal strACTFieldToMatch As String) As String
        Dim strConvert As String
        strConvert = strACTFieldToMatch
        strConvert = Replace(strConvert, " ", "-")
        strConvert = Replace(strConvert, "%", "")
        strConvert = Replace(strConvert, "$", "")
        strConvert = Replace(strConvert, Chr(34), "")
        strConvert = Replace(strConvert, "'", "")
        Convert_ACT_Field_Name_To_Outlook = strConvert
    End Function
#End Region

#Region "Conversion Menu Options"
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem2.Click
        ' Pending changes under any of the three flags are saved before the tree-format dialog
        ' opens; Display_Selected_User(True) then reloads the form after the dialog closes.
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged = True Then
            Update_All_User_Settings("Mnu2")
        End If
        Dim frmSFTreeForm As New frmSelectTreeFormat
        frmSFTreeForm.ShowDialog()
        Display_Selected_User(True)
    End Sub
#End Region

#Region "Contacts Tab"
    ''' <summary>
    ''' Handlers of this kind only call Check_If_Database_Can_Be_Updated and set no change flag
    ''' themselves.
    ''' </summary>
    Private Sub chkTransferSecondaryContacts_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
#End Region

#Region "Notes Tab"
    Private Sub txtNotesHeading_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNotesHeading.TextChanged
        ' Both the notes and history heading boxes feed the same database-update check.
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtSalesHeading_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub txtHistoryHeading_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHistoryHeading.TextChanged
        Check_If_Database_Can_Be_Updated()
    End Sub
#End Region

#Region "Emails Tab"
    ''' <summary>
    ''' The email options follow the same pattern: each change only triggers
    ''' Check_If_Database_Can_Be_Updated.
    ''' </summary>
    Private Sub chkRenameACTEmail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkACTEmail_StoreEmails_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkACTEmail_ima_Convert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

#End Region

#Region "Journal Tab"
    ''' <summary>
    ''' The journal folder, filter and checkbox handlers all defer to the same update check.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkJournalNotes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtJournal_Documents_EntryID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub txtJournal_Notes_Foldername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtJournal_History_Foldername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtJournal_Opportunities_Foldername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub txtJournal_Documents_Foldername_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub

    Private Sub chkJournalHistory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkOpportunities_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkJournalDocuments_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub chkJournal_Ignore_Attachments_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
#End Region

    Private Sub MenuItem49_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Both the main form and frmStatusForm are hidden, not closed, so they can be shown again
        ' later.
        Me.Hide()
        frmStatusForm.Hide()
    End Sub


    Private Sub chkEnableActivitiesCategories_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Check_If_Database_Can_Be_Updated()
    End Sub
#Region "Extra Cost Add-Ons"
    Private Sub MenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        ' Each purchase menu opens the reseller page for its user tier through Display_HTML_Page
        ' with the same second argument, True.
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_3_Users, True)
    End Sub

    Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_50_Users, True)
    End Sub

    Private Sub MenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_100_Users, True)
    End Sub

    Private Sub MenuItem65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Display_HTML_Page(Reseller_Pages.strReseller_Purchase_Page_Large_Users, True)
    End Sub

    Private Sub MenuItem61_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuUnlock50.Click

        ' The 50-user unlock passes a fixed set of license arguments to Activate_The_License,
        ' including the 50 user count and the "50-User Server" label.
        Activate_The_License(3818, "YOUR_ACTIVATION_KEY_1", "YOUR_ACTIVATION_KEY_2", "YOUR_ACTIVATION_KEY_3", 313, 50, "50-User Server", "") 'Send license and code

    End Sub

    Private Sub MenuItem64_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem64.Click
        ' The heading and user count are set on the shared Our_License_Manager before
        ' Web_Email_Registration is called, so the call runs with the 100-user values.
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - 100 Users"
        Our_License_Manager.varNumUsers = 100
        Our_License_Manager.Web_Email_Registration()

    End Sub

    Private Sub MenuItem63_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuLActivation50.Click
        ' This is the same sequence with the 50-user heading and count; whichever menu was used
        ' last leaves its values on Our_License_Manager.
        Our_License_Manager.varSoftwareHeading = "torvolio Sync - 50 Users"
        Our_License_Manager.varNumUsers = 50
        Our_License_Manager.Web_Email_Registration()

    End Sub
#End Region
#Region "Companies Tab"
    Private Sub chkCompaniesConvertEnabled_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCompaniesConvertEnabled.CheckedChanged
        Check_If_Database_Can_Be_Updated()
    End Sub
    Private Sub ComboCompaniesFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' While GlobalVariables.bolFirstTimeUp is True, the flag is left alone, so control changes
        ' made during the first load are not flagged. Afterwards the flag is overwritten with the
        ' permission result, so a refusal clears it.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
#End Region

#Region "Intelligent Contacts"
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboUserFileAsChoice.SelectedIndexChanged
        ' The flag is updated first, then the File As build controls are enabled only when index 0
        ' is chosen and the combo itself is enabled; any other index disables all three.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        If ComboUserFileAsChoice.SelectedIndex = 0 Then
            If ComboUserFileAsChoice.Enabled = True Then
                lblUserBuildFileAs.Enabled = True
                txtFileSaveAsBuild.Enabled = True
                BuildFileSaveAs.Enabled = True
            End If
        Else
            lblUserBuildFileAs.Enabled = False
            txtFileSaveAsBuild.Enabled = False
            BuildFileSaveAs.Enabled = False
        End If
    End Sub
    Private Sub BuildFileSaveAs_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildFileSaveAs.Click
        Dim frmBuildFileSaveForm As New frmBuildFileAs
        ' Shows the File As builder as a modal dialog, so the main form waits until it closes.
        frmBuildFileAs.ShowDialog()
    End Sub
    Private Sub txtFileSaveAsBuild_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileSaveAsBuild.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' A flagged change rewinds d_Intelligent_Contact_Update_Date to
        ' GlobalVariables.d_ACT_BeginDate.
        If bolUserSettingsChanged = True Then d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub
#End Region

#Region "Intelligent Company"
    Private Sub ComboCompaniesFilter_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
#End Region

#Region "Intelligent Journal"
    Private Sub ComboJournalFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub chkConvertOpportunities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertOpportunitiesToTasks.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        ' A flagged change to the opportunities-to-tasks option rewinds the calendar update date
        ' instead of the contact date.
        If bolUserSettingsChanged = True Then d_Intelligent_Calendar_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub
#End Region

#Region "Activities Tab"
    Private Sub txtMaxActivities_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactBodyTextMaxSize.TextChanged
        ' Body-text options use their own flag, bolUserSettingBodyTextChanged, which is checked
        ' separately from the general flag when settings are saved.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        If bolUserSettingBodyTextChanged = True Then d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub
    Private Sub chkAdd_Notes_Owner_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContactBodyTextAddOwner.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingBodyTextChanged = Check_If_User_Can_Modify_Settings()
        ' This is the same flag and the same contact-date reset as the maximum-size box above.
        If bolUserSettingBodyTextChanged = True Then d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub

    Private Sub chkConvertAttachment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The attachment option only sets the general flag and resets no date.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
#End Region


    Private Sub txtUserContactForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserContactForm.TextChanged
        ' Each form-name text box sets the general change flag in the same way.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub txtUserCalendarForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserCalendarForm.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub txtUserTasksForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserTasksForm.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub txtUserCompanyForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub txtUserJournalForm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub txtTagOpportunities_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTagOpportunities.TextChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub ComboDominantDatabase_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Private Sub ComboDominantDatabase_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkSyncContacts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The contact, calendar and task sync switches use the general flag, not the sync flag.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkSyncronizeCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkSynchronizeTasks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkAddNewOutlookToACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddNewOutlookToACT.CheckedChanged
        ' Direction and deletion options set bolUserSettingSyncChanged, which MenuItem2_Click also
        ' checks before opening its dialog.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkRemoveOutlookWhenDelInACT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveOutlookWhenDelInACT.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub

    Private Sub chkRemoveACTWhenDelInOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveACTWhenDelInOutlook.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub
    Private Sub chkActivitiesOutlookAddToACT_CheckedChanged(sender As Object, e As EventArgs) Handles chkActivitiesOutlookAddToACT.CheckedChanged
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
        ' Here the contact date reset depends only on GlobalVariables.bolFirstTimeUp and not on
        ' the permission result, so the date is rewound even when the sync flag is set to False.
        If GlobalVariables.bolFirstTimeUp = False Then d_Intelligent_Contact_Update_Date.Value = GlobalVariables.d_ACT_BeginDate
    End Sub

    Private Sub chkActivitiesRemoveInACTWhenDelInOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkActivitiesRemoveInACTWhenDelInOutlook.CheckedChanged
        ' Only the sync flag changes here, and no date is reset.
        If GlobalVariables.bolFirstTimeUp = False Then bolUserSettingSyncChanged = Check_If_User_Can_Modify_Settings()
    End Sub
End Class
