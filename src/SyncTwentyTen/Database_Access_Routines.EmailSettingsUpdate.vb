' Saves one user's e-mail integration settings from the main interface form into the EmailSettings
' table through an ADO recordset, creating the row the first time. Update_Email_Settings opens the
' row for the given user ID and copies each control's text, checked state or selected index into
' its column. It commits the row in several Update batches and calls other routines along the way
' to save parsing strategy and ownership settings. Get_Opportunity_Field_ID supplies the stored ID
' for each chosen opportunity field by searching the form's opportunity field list.
' frmMainInterface is the only data source, so its controls must already hold the values to keep
' when the save runs.
Option Explicit On
Partial Module Database_Access_Routines

    ''' <summary>
    ''' Writes the EmailSettings row for the user with the given ID, reading every value directly
    ''' from frmMainInterface controls. It returns nothing: failures are reported through the status
    ''' handler and are not raised to the caller, so callers cannot tell a failed save from a
    ''' successful one.
    ''' </summary>
    Public Sub Update_Email_Settings(ByVal strUserID As Integer)
        ' Any runtime error from here on jumps to UES_err, which reports it and then resumes at
        ' UES_Exit, so the recordset is closed on both the success and the failure path.
        On Error GoTo UES_err
        'This routine saves the various integration settings to the database, making sure there are no apostrophes, etc.
        'first, open the recordset
        Dim RST_ES As New ADODB.Recordset
        Dim Sql As String
        ' The integer ID is concatenated straight into the filter, so for example ID 7 gives
        ' "Select * from EmailSettings where (UserID = 7);". Every write below goes to whichever
        ' row the recordset is positioned on after opening.
        Sql = "Select * from EmailSettings where (UserID = " & strUserID & ");"
        ' Opened with a client-side cursor. The recordset stays open for the whole routine and is
        ' released only in UES_Exit.
        Open_Records(Sql, ADODB.CursorLocationEnum.adUseClient, "UES-1", RST_ES)
        With RST_ES
            ' EOF straight after opening means there is no row for this user yet. AddNew starts
            ' one and stores UserID so that the same query finds it on the next save.
            If .EOF Then
                .AddNew()
                .Fields("UserID").Value = strUserID
                .Fields("EmailIntegrationFieldName1").Value = "E-mail"
                .Fields("EmailIntegrationFieldID1").Value = "TBL_CONTACT.BUSINESS_EMAIL"
                .Fields("EmailIntegrationFieldName2").Value = "Personal E-mail"
                .Fields("EmailIntegrationFieldID2").Value = "TBL_CONTACT.PERSONAL_EMAIL"
            End If
            ' From here on, every column is taken from the form whether the row is new or already
            ' existed. A blank text box or combo therefore overwrites the stored value with blank
            ' text rather than keeping the old one.
            .Fields("EmailIntegrationFieldName1").Value = frmMainInterface.ComboEmailField1.Text
            .Fields("EmailIntegrationFieldID1").Value = frmMainInterface.txtACTEMailFieldID1.Text
            .Fields("EmailIntegrationFieldName2").Value = frmMainInterface.ComboEmailField2.Text
            .Fields("EmailIntegrationFieldID2").Value = frmMainInterface.txtACTEMailFieldID2.Text
            .Fields("EmailIntegrationFieldName3").Value = frmMainInterface.ComboEmailField3.Text
            .Fields("EmailIntegrationFieldID3").Value = frmMainInterface.txtACTEMailFieldID3.Text
            .Fields("EmailIntegrationFieldName4").Value = frmMainInterface.ComboEmailField4.Text
            .Fields("EmailIntegrationFieldID4").Value = frmMainInterface.txtACTEMailFieldID4.Text
            .Fields("EmailIntegrationFieldName5").Value = frmMainInterface.ComboEmailField5.Text
            .Fields("EmailIntegrationFieldID5").Value = frmMainInterface.txtACTEMailFieldID5.Text
            .Fields("EmailIntegrationFieldName6").Value = frmMainInterface.ComboEmailField6.Text
            .Fields("EmailIntegrationFieldID6").Value = frmMainInterface.txtACTEMailFieldID6.Text
            .Fields("EmailIntegrationFieldName7").Value = frmMainInterface.ComboEmailField7.Text
            .Fields("EmailIntegrationFieldID7").Value = frmMainInterface.txtACTEMailFieldID7.Text
            .Fields("EmailIntegrationFieldName8").Value = frmMainInterface.ComboEmailField8.Text
            .Fields("EmailIntegrationFieldID8").Value = frmMainInterface.txtACTEMailFieldID8.Text
            .Fields("EmailIntegrationFieldName9").Value = frmMainInterface.ComboEmailField9.Text
            .Fields("EmailIntegrationFieldID9").Value = frmMainInterface.txtACTEMailFieldID9.Text
            .Fields("EmailIntegrationFieldName10").Value = frmMainInterface.ComboEmailField10.Text
            .Fields("EmailIntegrationFieldID10").Value = frmMainInterface.txtACTEMailFieldID10.Text
            ' Check boxes save their Boolean Checked state into the bol-prefixed columns. The date
            ' picker below saves its Value as a date.
            .Fields("bolEmailIntegrationEnabled").Value = frmMainInterface.chkEmailIntegrationEnabled.Checked
            .Fields("EmailInboxName").Value = frmMainInterface.txtEmailInboxName.Text
            .Fields("EmailInboxEntryID").Value = frmMainInterface.txtEmailInboxEntryID.Text
            .Fields("EmailInboxStoreID").Value = frmMainInterface.txtEmailInboxStoreID.Text
            .Fields("InboxStoreName").Value = frmMainInterface.txtInboxStoreName.Text
            .Fields("EmailSentItemsName").Value = frmMainInterface.txtEmailSentItemsName.Text
            .Fields("EmailSentItemsEntryID").Value = frmMainInterface.txtEmailSentItemsEntryID.Text
            .Fields("EmailSentItemsStoreID").Value = frmMainInterface.txtEmailSentItemsStoreID.Text
            .Fields("SentItemsStoreName").Value = frmMainInterface.txtSentItemsStoreName.Text
            .Fields("EmailIntegrationStartDate").Value = frmMainInterface.dEmailIntegrationStartDate.Value
            .Fields("bolEmailIntegrationDateAutoUpdate").Value = frmMainInterface.chkEmailIntegrationDateAutoUpdate.Checked
            .Fields("bolAttachEmailToContact").Value = frmMainInterface.chkAttachEmailToContact.Checked
            .Fields("bolEmailExtractText").Value = frmMainInterface.chkEmailExtractText.Checked
            .Fields("bolEmailExcludeIntegration").Value = frmMainInterface.chkEmailExcludeIntegration.Checked
            .Fields("EmailActExcludeFieldname").Value = frmMainInterface.ComboEmailActExcludeFieldname.Text
            .Fields("EmailActExcludeFieldID").Value = frmMainInterface.txtEmailActExcludeFieldID.Text
            .Fields("EmailActExcludeFieldValue").Value = frmMainInterface.txtEmailActExcludeFieldValue.Text
            .Fields("bolEmailIncludeIntegration").Value = frmMainInterface.chkEmailIncludeIntegration.Checked
            .Fields("EmailActIncludeFieldname").Value = frmMainInterface.ComboEmailActIncludeFieldname.Text
            .Fields("EmailActIncludeFieldID").Value = frmMainInterface.txtEmailActIncludeFieldID.Text
            .Fields("EmailActIncludeFieldValue").Value = frmMainInterface.txtEmailActIncludeFieldValue.Text
            ' Option combos save SelectedIndex, not their text, so a stored number only has
            ' meaning through the item order in the combo. Reordering items changes how rows saved
            ' earlier are read back. SelectedIndex is -1 when nothing is selected, and that value
            ' is stored as it is.
            .Fields("iMatchingStrategy").Value = frmMainInterface.ComboEmailMatchingStrategy.SelectedIndex
            .Fields("strMatchingStrategyBegin").Value = frmMainInterface.txtEmailFieldBeginString.Text
            .Fields("strMatchingStrategyEnd").Value = frmMainInterface.txtEmailFieldEndString.Text
            .Fields("SetFieldOnContactWhenEmailIntegrated").Value = frmMainInterface.ComboInboxSetFieldAction.Text
            .Fields("SetFieldOnContactWhenEmailIntegratedID").Value = frmMainInterface.txtInboxActionsSetFieldID.Text
            .Fields("SetFieldOnContactWhenEmailIntegratedValue").Value = frmMainInterface.txtInboxActionsSetFieldValue.Text
            .Fields("bolBouncedEmailCheckEnabled").Value = frmMainInterface.chkDetectBouncedEmails.Checked
            .Fields("iParseFieldIDSelection").Value = frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex
            .Fields("strParsingSubjectLine").Value = frmMainInterface.txtSubjectLineMatch.Text
            .Fields("iParsingDuplicateAction").Value = frmMainInterface.ComboDuplicateAction.SelectedIndex
            .Fields("strParsingTestEmail").Value = frmMainInterface.txtTestEmailText.Text
            .Fields("iSubjectLineMatchStrategy").Value = frmMainInterface.ComboSubjectMatchStrategy.SelectedIndex
            .Fields("iMatchByFirstAndLastNames").Value = frmMainInterface.chkMatchByFirstAndLastNames.Checked
            .Fields("bolMatchOnlyWhenNameAndEmailMatch").Value = frmMainInterface.chkOnlyMatchIfNamesAndEmailAddressMatch.Checked
            .Fields("bolInboxUseRecipients").Value = frmMainInterface.chkInboxUseRecipients.Checked
            .Fields("bolInboxAddContactIfNoMatch").Value = frmMainInterface.chkEmailAddContactIfNoMatch.Checked
            .Fields("bolFormNewContactScheduleActivity").Value = frmMainInterface.chkFormScheduleAnActivity.Checked
            .Fields("strFormNewContactActivityType").Value = frmMainInterface.ComboformNewContactActivity.Text
            .Fields("iParseActivityNewContactStartDate").Value = frmMainInterface.ComboFormParseActivityStartDateNewOptions.SelectedIndex
            .Fields("strPaseActivityNewContactStartDateOffset").Value = frmMainInterface.txtParseActivityNewOffset.Text
            ' IsNumeric decides whether the text is kept. For example "4" is written as given,
            ' while an empty box or "four" stores 0, so this column never gets non-numeric text.
            If IsNumeric(frmMainInterface.txtParseActivityNewEndDateHoursAdd.Text) = True Then
                .Fields("iParseActivityNewContactEndDateOffset").Value = frmMainInterface.txtParseActivityNewEndDateHoursAdd.Text
            Else
                .Fields("iParseActivityNewContactEndDateOffset").Value = 0
            End If
            .Fields("strFormNewContactActivityRegarding").Value = frmMainInterface.txtformNewContactActivityRegarding.Text
            .Fields("strParseActivityDetails_New").Value = frmMainInterface.txtParseDetails_NewContact.Text
            .Fields("iParseActivityPriority_New").Value = frmMainInterface.ComboParsePriority_NewContact.SelectedIndex
            .Fields("bolParseActivityAlarm_New").Value = frmMainInterface.chkParseActivityNew_Alarm.Checked
            ' ADO Update commits the pending field changes on the current row. Assigning fields
            ' afterwards starts a new edit of the same row, which is why the routine saves in
            ' several batches. If an error stops the routine between batches, the batches already
            ' committed stay in the database.
            .Update()
            .Fields("bolFormUpdateActivity").Value = frmMainInterface.chkformAttachScheduleActivity.Checked
            .Fields("strFormUpdateActivityType").Value = frmMainInterface.ComboformUpdateActivityType.Text
            .Fields("iParseActivityUpdateContactStartDate").Value = frmMainInterface.ComboFormParseActivityStartDateUpdateOptions.SelectedIndex
            .Fields("strPaseActivityUpdateContactStartDateOffset").Value = frmMainInterface.txtParseActivityUpdateOffset.Text
            If IsNumeric(frmMainInterface.txtParseActivityUpdateEndDateHoursAdd.Text) = True Then
                .Fields("iParseActivityUpdateContactEndDateOffset").Value = frmMainInterface.txtParseActivityUpdateEndDateHoursAdd.Text
            Else
                .Fields("iParseActivityUpdateContactEndDateOffset").Value = 0
            End If
            .Fields("strFormUpdateActivityRegarding").Value = frmMainInterface.txtformAttachRegarding.Text
            .Fields("strParseActivityDetails_Update").Value = frmMainInterface.txtParseDetails_UpdateContact.Text
            .Fields("iParseActivityPriority_Update").Value = frmMainInterface.ComboParsePriority_UpdateContact.SelectedIndex
            .Fields("bolParseActivityAlarm_Update").Value = frmMainInterface.chkParseActivityUpdate_Alarm.Checked
            .Update()
            '11/29/12 and beginning of routine
            .Fields("bolFormNewContactOpp").Value = frmMainInterface.chkformscheduleopportunity.Checked
            .Fields("strformNewContactOppName").Value = frmMainInterface.txtformOpportunityName.Text
            .Fields("iParseOpportunityNewContactStartDate").Value = frmMainInterface.ComboformOpportunityStartOption.SelectedIndex
            .Fields("strPaseOpportunityNewContactStartDateOffset").Value = frmMainInterface.txtformOpportunityStartDateOffset.Text
            ' Val reads only the leading number, so "30 days" stores 30 and an empty box stores 0.
            ' Unlike the IsNumeric checks elsewhere, no text is rejected here.
            .Fields("iParseOpportunityNewContactEndDateOffset").Value = Val(frmMainInterface.txtformOpportunityEndDateOffset.Text)
            .Fields("strFormNewContactOppReason").Value = frmMainInterface.ComboFormOpportunityReason.Text
            ' The probability falls back to 100 when the text is not numeric. For example, "" or
            ' "high" stores 100 and "60" stores 60 through Val.
            If IsNumeric(frmMainInterface.txtParseOpportunityNewProbability.Text) = True Then '04/04/2014
                .Fields("iParseOpportunityNewContactProbability").Value = Val(frmMainInterface.txtParseOpportunityNewProbability.Text)
            Else
                .Fields("iParseOpportunityNewContactProbability").Value = 100
            End If
            .Fields("strFormNewContactOppProcess").Value = frmMainInterface.ComboFormOpportunityProcess.Text
            .Fields("strFormNewContactOppStage").Value = frmMainInterface.ComboFormOpportunityStage.Text
            .Fields("strFormNewContactOppProduct").Value = frmMainInterface.ComboFormOpportunityProduct.Text
            ' The quantity also goes through Val, so an empty or non-numeric box stores 0.
            .Fields("iFormNewContactOppQty").Value = Val(frmMainInterface.txtformOpportunityQuantity.Text)
            .Update()

            ' Each of the nine opportunity slots saves three columns: the chosen field name, the
            ' value text, and the ID that Get_Opportunity_Field_ID finds for that name. A name
            ' that is not in ListOpportunityFields, including an empty combo, stores an empty ID.
            .Fields("strOpportunityField1_New").Value = frmMainInterface.ComboOpportunityField1_New.Text
            .Fields("strOpportunityField1_New_Value").Value = frmMainInterface.txtOpportunityField1_New_Value.Text
            .Fields("strOpportunityField1_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField1_New.Text)
            .Fields("strOpportunityField2_New").Value = frmMainInterface.ComboOpportunityField2_New.Text
            .Fields("strOpportunityField2_New_Value").Value = frmMainInterface.txtOpportunityField2_New_Value.Text
            .Fields("strOpportunityField2_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField2_New.Text)
            .Fields("strOpportunityField3_New").Value = frmMainInterface.ComboOpportunityField3_New.Text
            .Fields("strOpportunityField3_New_Value").Value = frmMainInterface.txtOpportunityField3_New_Value.Text
            .Fields("strOpportunityField3_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField3_New.Text)
            .Fields("strOpportunityField4_New").Value = frmMainInterface.ComboOpportunityField4_New.Text
            .Fields("strOpportunityField4_New_Value").Value = frmMainInterface.txtOpportunityField4_New_Value.Text
            .Fields("strOpportunityField4_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField4_New.Text)
            .Fields("strOpportunityField5_New").Value = frmMainInterface.ComboOpportunityField5_New.Text
            .Fields("strOpportunityField5_New_Value").Value = frmMainInterface.txtOpportunityField5_New_Value.Text
            .Fields("strOpportunityField5_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField5_New.Text)
            .Fields("strOpportunityField6_New").Value = frmMainInterface.ComboOpportunityField6_New.Text
            .Fields("strOpportunityField6_New_Value").Value = frmMainInterface.txtOpportunityField6_New_Value.Text
            .Fields("strOpportunityField6_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField6_New.Text)
            .Fields("strOpportunityField7_New").Value = frmMainInterface.ComboOpportunityField7_New.Text
            .Fields("strOpportunityField7_New_Value").Value = frmMainInterface.txtOpportunityField7_New_Value.Text
            .Fields("strOpportunityField7_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField7_New.Text)
            .Fields("strOpportunityField8_New").Value = frmMainInterface.ComboOpportunityField8_New.Text
            .Fields("strOpportunityField8_New_Value").Value = frmMainInterface.txtOpportunityField8_New_Value.Text
            .Fields("strOpportunityField8_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField8_New.Text)
            .Fields("strOpportunityField9_New").Value = frmMainInterface.ComboOpportunityField9_New.Text
            .Fields("strOpportunityField9_New_Value").Value = frmMainInterface.txtOpportunityField9_New_Value.Text
            .Fields("strOpportunityField9_New_ID").Value = Get_Opportunity_Field_ID(frmMainInterface.ComboOpportunityField9_New.Text)
            .Update()
            ' Called after the opportunity batch has been committed and with the same integer ID.
            ' The recordset stays on the same row, and field writes continue on it after this
            ' returns.
            Update_Email_Parsing_Strategy(strUserID)

            ' The same ownership index is also saved into iComboFormParseOwnershipStrategy further
            ' down. Only indices 1 and 2 lead to an extra save; 0, -1 or any other index saves
            ' nothing more here. For these two calls the ID is converted to text with CStr.
            If frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex = 0 Then
                'do nothing here
            ElseIf frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex = 1 Then 'round robin
                Update_Round_Robin_Settings(CStr(strUserID))
            ElseIf frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex = 2 Then 'Based on Form Field Value
                Update_Form_Ownership_By_Value(CStr(strUserID))
            End If

            .Fields("iPrivacyPublicEmails").Value = frmMainInterface.ComboEmailPublicPrivacy.SelectedIndex
            .Fields("iPrivacyPublicEmailsWhatToDo").Value = frmMainInterface.ComboEmailTagAction.SelectedIndex
            .Fields("strPrivacyTag").Value = frmMainInterface.txtEmailPrivacyTag.Text
            .Fields("iPrivacyPrivateEmails").Value = frmMainInterface.ComboEmailPrivateAction.SelectedIndex
            .Fields("strExcludeFromIntegrationKeyword").Value = frmMainInterface.txtEmailExcludeFromIntegration.Text
            .Fields("IntegrateUserOption").Value = frmMainInterface.ComboIntegrateUserOption.SelectedIndex

            .Fields("iInboxActionsAfterIntegration").Value = frmMainInterface.ComboInboxActionsAfterIntegration.SelectedIndex
            .Fields("InboxDestinationFolderName").Value = frmMainInterface.txtInboxDestinationFolderName.Text
            .Fields("InboxDestinationFolderEntryID").Value = frmMainInterface.txtInboxDestinationFolderEntryID.Text
            .Fields("InboxDestinationFolderStoreID").Value = frmMainInterface.txtInboxDestinationFolderStoreID.Text
            .Fields("iSentItemsActionsAfterIntegration").Value = frmMainInterface.ComboSentItemsActionsAfterIntegration.SelectedIndex
            .Fields("SentItemsDestinationFolderName").Value = frmMainInterface.txtSentItemsDestinationFolderName.Text
            .Fields("SentItemsDestinationFolderEntryID").Value = frmMainInterface.txtSentItemsDestinationFolderEntryID.Text
            .Fields("SentItemsDestinationFolderStoreID").Value = frmMainInterface.txtSentItemsDestinationFolderStoreID.Text

            .Fields("bolEmailTagEnabled").Value = frmMainInterface.chkIntegratedEmailsTagEnabled.Checked
            .Fields("strEmailTagText").Value = frmMainInterface.txtIntegratedEmailsTag.Text

            .Fields("bolCategoriesAddByEmailAddress").Value = frmMainInterface.chkSetEmailCategoryField.Checked
            .Fields("strCategoriesAddByEmailAddress").Value = frmMainInterface.txtEmailCategory.Text

            .Fields("bolUnmatchedCategories").Value = frmMainInterface.chkUnmatchedEmailTagCategory.Checked
            .Fields("strUnmatchedEmailCategory").Value = frmMainInterface.txtUnmatchedEmailCategory.Text

            .Fields("bolExcludedCategoriesEnabled").Value = frmMainInterface.chkExcludedCategoriesEnabled.Checked '05/27/08
            .Fields("strExcludeUserPrivacyCategory").Value = frmMainInterface.txtExcludeUserPrivacyCategory.Text
            .Fields("strExcludeUserKeywordCategory").Value = frmMainInterface.txtExcludeUserKeywordCategory.Text
            .Fields("strExcludeUserExclusionCategory").Value = frmMainInterface.txtExcludeUserExclusionCategory.Text
            .Fields("strExcludeGeneralExclusion").Value = frmMainInterface.txtExcludeGeneralExclusion.Text '01/04/10

            .Fields("bolSubfolderIntegrationEnabled").Value = frmMainInterface.chkScanEmailSubfolders.Checked '10/13/12 and next line
            .Fields("bolAttachEmailToCompany").Value = frmMainInterface.chkAttachEmailToCompany.Checked

            .Fields("TagBeforeOrEndOfSubject").Value = frmMainInterface.ComboTabBeforeOrAfter.SelectedIndex '01-04-2019 added this clause

            '10/03/11 four lines below: extra safety measure, only update the record if the two controls are in sync.
            If frmMainInterface.ComboUseACTLogin.SelectedIndex = 2 Then
                ' Besides changing the value that gets stored, this resets the combo on the form
                ' itself. After the save the user sees option 0, and iEmailManagerIDOption is
                ' stored as 0 whenever option 2 had no manager name.
                If frmMainInterface.txtEmailManagerName.Text.Length = 0 Then frmMainInterface.ComboUseACTLogin.SelectedIndex = 0 'extra check to make sure that the controls are in sync
            End If
            ' Saves the manager option together with the manager name, manager ID and matchup
            ' database text as they stand on the form. Nothing here checks the name and ID against
            ' each other.
            .Fields("iEmailManagerIDOption").Value = frmMainInterface.ComboUseACTLogin.SelectedIndex '01-10-2011
            .Fields("EmailRecordManagerName").Value = frmMainInterface.txtEmailManagerName.Text
            .Fields("EmailRecordManagerID").Value = frmMainInterface.txtEmailManagerID.Text
            .Fields("EmailMatchupDatabase").Value = frmMainInterface.txtEmailMatchupDatabase.Text
            .Update()
            'new ones for v18:
            .Fields("iComboFormParseOwnershipStrategy").Value = frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex
            .Fields("strFormParseOwnershipFieldName").Value = frmMainInterface.ComboFormPostActField.Text
            .Fields("strFormParseOwnershipFieldID").Value = frmMainInterface.txtFormContactFieldID.Text
            .Fields("bolCategoriesAddBySubjectLine").Value = frmMainInterface.chkCategoriesAddBySubjectLine.Checked
            .Fields("strCategoriesAddBySubjectLine").Value = frmMainInterface.txtCategoriesAddBySubjectLine.Text
            .Fields("bolCategoriesAddByFormParse").Value = frmMainInterface.chkCategoriesAddByFormParse.Checked
            .Fields("strCategoriesAddByFormParse").Value = frmMainInterface.txtCategoriesAddByFormParse.Text
            .Fields("strCategoriesFormParseNewContact").Value = frmMainInterface.txtCategoryFormParseNewContact.Text
            .Fields("strCategoriesFormParseUpdateContact").Value = frmMainInterface.txtCategoryFormParseContactUpdate.Text
            .Fields("strCategoriesFormParseDoNothing").Value = frmMainInterface.txtCategoryFormParseDoNothing.Text
            .Fields("strCategoriesFormParseScheduleActivity").Value = frmMainInterface.txtCategoriesFormParseScheduledActivity.Text
            .Fields("strCategoriesFormParseScheduleOpportunity").Value = frmMainInterface.txtCategoriesFormParseScheduledOpportunity.Text
            .Fields("bolCategoriesExcludeEnabled").Value = frmMainInterface.chkEmailCategoriesExcludeFromIntegration.Checked
            .Fields("strCategoriesExcludeValue").Value = frmMainInterface.txtEmailCategoriesExcludeValue.Text
            '06/20/2020 - next four used to be in a different routine, moved so that we make only one update; four lines below
            .Fields("Inbox_History_Type").Value = Retrieve_History_Type_From_Database(frmMainInterface.ComboInboxHistoryType.Text)
            .Fields("Inbox_History_Type_Name").Value = frmMainInterface.ComboInboxHistoryType.Text
            .Fields("Inbox_Activity_Type").Value = Retrieve_Activity_Type_From_Database(frmMainInterface.ComboDefaultInboxActivity.Text)
            .Fields("Inbox_Activity_Type_Name").Value = frmMainInterface.ComboDefaultInboxActivity.Text
            '06/20/2020 next four used to be in another routine, moved so that we don't save these records repeatedly; four lines below
            .Fields("SentItems_History_Type").Value = Retrieve_History_Type_From_Database(frmMainInterface.ComboSentItemsHistoryType.Text)
            .Fields("SentItems_History_Type_Name").Value = frmMainInterface.ComboSentItemsHistoryType.Text
            .Fields("SentItems_Activity_Type").Value = Retrieve_Activity_Type_From_Database(frmMainInterface.ComboDefaultSentItemsActivity.Text)
            .Fields("SentItems_Activity_Type_Name").Value = frmMainInterface.ComboDefaultSentItemsActivity.Text
            '02/22/2023 two lines below
            .Fields("bolScanEmailCategoryForHistoryType").Value = frmMainInterface.chkScanEmailCategoryFieldForHistory.Checked
            .Fields("bolDoNotIntegrateIfCategoriesEmpty").Value = frmMainInterface.chkDoNotIntegrateIfCategoriesIsEmpty.Checked

            ' The last Update commits all columns set since the previous batch, from the privacy
            ' settings through the category options.
            .Update()
            ' Move(0) is called only when the cursor is on a record, that is neither EOF nor BOF.
            ' Requery then runs the original select again so that the recordset reflects what is
            ' now stored.
            If .EOF = False And .BOF = False Then .Move(0)
            .Requery()
        End With
UES_Exit:
        ' Reached after a normal save and also through Resume from the handler. Resume Next here
        ' stops a failure inside Close_Records from jumping back into UES_err and looping.
        On Error Resume Next
        Close_Records(RST_ES)
        Exit Sub
UES_err:
        ' The message carries Err.Description, and True is passed through to the status handler.
        ' Resume UES_Exit clears the error state and continues to the cleanup, so the error is
        ' never raised again.
        PCRM_Status_Handling_Module("Error on Update Email Settings. Err: " & Err.Description, True)
        Resume UES_Exit
    End Sub

    ''' <summary>
    ''' Returns the Tag, as text, of the first ListOpportunityFields item whose Text equals the
    ''' given field name. It returns an empty string when the list is empty or when no item matches,
    ''' so callers store an empty ID for an unknown or blank name.
    ''' </summary>
    Private Function Get_Opportunity_Field_ID(ByVal strOpportunityField As String) As String
        '02/25/2015: For handling new opportunity fields:
        Dim Y As Integer, strResult As String = ""
        ' When the list has no items the loop is skipped and the initial empty result is returned.
        If frmMainInterface.ListOpportunityFields.Items.Count > 0 Then
            For Y = 0 To frmMainInterface.ListOpportunityFields.Items.Count - 1
                If frmMainInterface.ListOpportunityFields.Items.Item(Y).Text = strOpportunityField Then
                    ' Exit For stops at the first match. If two items share the same text, the Tag
                    ' of the earlier one is returned.
                    strResult = CStr(frmMainInterface.ListOpportunityFields.Items.Item(Y).Tag)
                    Exit For
                End If
            Next
        End If
        Return strResult
    End Function

End Module
