' Loads one user's email-processing settings from the EmailSettings table and copies them onto the
' controls of frmMainInterface. The routine queries that user's row. When none exists, it inserts
' a row of default values, closes the recordset and jumps back to run the query again, so the
' display code reads a row that came back from the database. The display pass then fills text
' boxes, check boxes and combo selections field by field. It calls the parsing-strategy display
' routine for the same user and rebuilds the opportunity field combo lists from
' ListOpportunityFields. Option Strict Off lets raw field values be assigned to Boolean and String
' properties, with the conversion done at run time.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Reflection

Imports ADODB
Imports Microsoft.Win32

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Reads the settings for iUserID and pushes them into frmMainInterface; the ID is used only in
    ''' the query and in the call to Display_Email_Parsing_Stategy_Values. Any error raised after
    ''' the On Error line, such as a failed conversion of a field value or an out-of-range combo
    ''' index, jumps to Error_Handler. That handler logs the message and closes the recordset, so
    ''' controls after the failing line keep whatever they showed before.
    ''' </summary>
    Public Sub Display_Email_Processing_Option(ByVal iUserID As Integer)
        Dim LocalCriteria As String
        ' Opened by Open_Records, recreated on each pass through Label_Retry, and closed either
        ' before the retry jump or at Exit_Procedure.
        Dim MasterEmailSettings As Recordset
        Dim dTempDate As Date

        'Objects used to access data
        On Error GoTo Error_Handler
' Jump target after a default row has been inserted. It sits after the On Error line, so the
' handler stays in force on the second pass. A fresh Recordset is created each time because the
' previous one was closed before the jump.
Label_Retry:
        'Display current user Master Defaults
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DEPO 1000", True, 0)
        MasterEmailSettings = New Recordset
        ' Because iUserID is an Integer, the concatenation inserts only digits or a minus sign;
        ' for user 7 the text is: Select * from EmailSettings where (UserID = 7);
        LocalCriteria = "Select * from EmailSettings where (UserID = " & iUserID & ");"

        'Open the User record 
        If Open_Records(LocalCriteria, ADODB.CursorLocationEnum.adUseClient, "DEPO-1", MasterEmailSettings) = -1 Then
            ' On failure the user gets a message box pointing at the log and the form is left
            ' unchanged.
            MsgBox("Error on display user Email Processing data. Check Log.")
            Exit Sub
        End If

        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DEPO 1002", True, 0)
        ' EOF right after opening means the query found no row for this user, so a default row is
        ' created. Otherwise the display pass reads the first matching row.
        If MasterEmailSettings.EOF = True Then
            'Create a blank one
            With MasterEmailSettings
                ' AddNew starts a new record, and the values below stay pending until Update.
                ' Columns not set here are left to whatever the table itself supplies.
                .AddNew()
                .Fields("UserID").Value = iUserID

                ' Integration starts off. The three folder pieces for the inbox and for sent items
                ' (display name, entry ID and store ID) start blank until a folder is picked.
                .Fields("bolEmailIntegrationEnabled").Value = False
                .Fields("EmailInboxName").Value = ""
                .Fields("EmailInboxEntryID").Value = ""
                .Fields("EmailInboxStoreID").Value = ""
                .Fields("EmailSentItemsName").Value = ""
                .Fields("EmailSentItemsEntryID").Value = ""
                .Fields("EmailSentItemsStoreID").Value = ""

                ' The integration start date defaults to the moment the row is created.
                .Fields("EmailIntegrationStartDate").Value = Now()
                .Fields("bolEmailIntegrationDateAutoUpdate").Value = True
                .Fields("bolEmailExtractText").Value = True

                ' Action code 0 with blank destination folder parts, for both the inbox and sent
                ' items. The integers are later used as SelectedIndex values, so 0 selects the
                ' first entry of ComboInboxActionsAfterIntegration and
                ' ComboSentItemsActionsAfterIntegration.
                .Fields("iInboxActionsAfterIntegration").Value = 0
                .Fields("InboxDestinationFolderName").Value = ""
                .Fields("InboxDestinationFolderEntryID").Value = ""
                .Fields("InboxDestinationFolderStoreID").Value = ""

                .Fields("iSentItemsActionsAfterIntegration").Value = 0
                .Fields("SentItemsDestinationFolderName").Value = ""
                .Fields("SentItemsDestinationFolderEntryID").Value = ""
                .Fields("SentItemsDestinationFolderStoreID").Value = ""

                'Email Settings Page 2 - Exclusions/Inclusions
                .Fields("bolEmailExcludeIntegration").Value = False
                ' The text <None> marks a field combo with no selection. It is loaded straight
                ' back into the combo's Text, with an empty field ID beside it.
                .Fields("EmailActExcludeFieldname").Value = "<None>"
                .Fields("EmailActExcludeFieldID").Value = ""
                .Fields("EmailActExcludeFieldValue").Value = ""
                .Fields("bolAttachEmailToCompany").Value = True

                ' Despite the i prefix, this column gets True and is read back into the check box
                ' chkMatchByFirstAndLastNames.
                .Fields("iMatchByFirstAndLastNames").Value = True
                .Fields("bolMatchOnlyWhenNameAndEmailMatch").Value = False

                ' These zeros become SelectedIndex values for ComboParseEmailFieldMatch,
                ' ComboSubjectMatchStrategy and ComboDuplicateAction on display, so a new user
                ' starts on the first item of each.
                .Fields("iParseFieldIDSelection").Value = 0
                .Fields("strParsingSubjectLine").Value = ""
                .Fields("iSubjectLineMatchStrategy").Value = 0
                .Fields("iParsingDuplicateAction").Value = 0

                ''Email Settings Page 2 - Exclusions/Inclusions
                .Fields("bolEmailIncludeIntegration").Value = False
                .Fields("EmailActIncludeFieldname").Value = "<None>"
                .Fields("EmailActIncludeFieldID").Value = ""
                .Fields("EmailActIncludeFieldValue").Value = ""

                .Fields("SetFieldOnContactWhenEmailIntegrated").Value = "<None>"
                .Fields("SetFieldOnContactWhenEmailIntegratedID").Value = ""
                .Fields("SetFieldOnContactWhenEmailIntegratedValue").Value = ""

                ' Ten name/ID slots list the contact columns searched for email addresses. The
                ' first two are preset to the business and personal email columns, and the other
                ' eight start as <None> with an empty ID. Each pair N is shown later in
                ' ComboEmailFieldN and txtACTEMailFieldIDN.
                .Fields("EmailIntegrationFieldName1").Value = "E-mail"
                .Fields("EmailIntegrationFieldID1").Value = "TBL_CONTACT.BUSINESS_EMAIL"

                .Fields("EmailIntegrationFieldName2").Value = "Personal E-mail"
                .Fields("EmailIntegrationFieldID2").Value = "TBL_CONTACT.PERSONAL_EMAIL"

                .Fields("EmailIntegrationFieldName3").Value = "<None>"
                .Fields("EmailIntegrationFieldID3").Value = ""

                .Fields("EmailIntegrationFieldName4").Value = "<None>"
                .Fields("EmailIntegrationFieldID4").Value = ""

                .Fields("EmailIntegrationFieldName5").Value = "<None>"
                .Fields("EmailIntegrationFieldID5").Value = ""

                .Fields("EmailIntegrationFieldName6").Value = "<None>"
                .Fields("EmailIntegrationFieldID6").Value = ""

                .Fields("EmailIntegrationFieldName7").Value = "<None>"
                .Fields("EmailIntegrationFieldID7").Value = ""

                .Fields("EmailIntegrationFieldName8").Value = "<None>"
                .Fields("EmailIntegrationFieldID8").Value = ""

                .Fields("EmailIntegrationFieldName9").Value = "<None>"
                .Fields("EmailIntegrationFieldID9").Value = ""

                .Fields("EmailIntegrationFieldName10").Value = "<None>"
                .Fields("EmailIntegrationFieldID10").Value = ""

                ' Strategy 0 selects the first entry of ComboEmailMatchingStrategy. The begin and
                ' end strings feed txtEmailFieldBeginString and txtEmailFieldEndString.
                .Fields("iMatchingStrategy").Value = 0
                .Fields("strMatchingStrategyBegin").Value = ""
                .Fields("strMatchingStrategyEnd").Value = ""
                .Fields("bolMatchingStrategyMatchToEmailAddress").Value = False

                ' Tagging is off by default, but the tag text and the exclusion keyword are still
                ' filled in, so their text boxes show them even while tagging is off.
                .Fields("bolEmailTagEnabled").Value = False
                .Fields("strEmailTagText").Value = "(Integrated)"
                .Fields("strExcludeFromIntegrationKeyword").Value = "(Exclude from ACT)"

                .Fields("bolBouncedEmailCheckEnabled").Value = True
                .Fields("bolAttachEmailToContact").Value = True
                .Fields("bolSubfolderIntegrationEnabled").Value = True

                .Fields("InboxStoreName").Value = ""
                .Fields("SentItemsStoreName").Value = ""

                ' These three zeros become SelectedIndex values for the three combos filled from
                ' them near the end of the display pass, so each starts on its first item.
                .Fields("IntegrateUserOption").Value = 0
                .Fields("TagBeforeOrEndOfSubject").Value = 0

                .Fields("iEmailManagerIDOption").Value = 0
                .Fields("EmailRecordManagerName").Value = ""

                ' Default category labels; each is shown in its matching category text box during
                ' display.
                .Fields("strUnmatchedEmailCategory").Value = "Unmatched"
                .Fields("strExcludeUserPrivacyCategory").Value = "Private"
                .Fields("strExcludeUserKeywordCategory").Value = "Keyword Exclusion"
                .Fields("strExcludeUserExclusionCategory").Value = "User Field Exclusion"
                .Fields("strExcludeGeneralExclusion").Value = "General Exclusion"

                .Fields("bolCategoriesAddByEmailAddress").Value = True
                .Fields("strCategoriesAddByEmailAddress").Value = "Matched By Email"

                .Fields("bolCategoriesAddBySubjectLine").Value = True
                .Fields("strCategoriesAddBySubjectLine").Value = "Subject Line Match"

                .Fields("bolCategoriesAddByFormParse").Value = True
                .Fields("strCategoriesAddByFormParse").Value = "Form Parse"

                .Fields("strCategoriesFormParseNewContact").Value = "Created New Contact"
                .Fields("strCategoriesFormParseUpdateContact").Value = "Updated Contact"
                .Fields("strCategoriesFormParseDoNothing").Value = "Dup Do Nothing"
                .Fields("strCategoriesFormParseScheduleActivity").Value = "Scheduled Activity"
                .Fields("strCategoriesFormParseScheduleOpportunity").Value = "Scheduled Opportunity"

                ' Left blank here; on display it is trimmed before going into
                ' txtEmailMatchupDatabase.
                .Fields("EmailMatchupDatabase").Value = ""

                'Enable/Disable and set up an Activity when a Contact is Created
                .Fields("bolFormNewContactScheduleActivity").Value = False
                .Fields("strFormNewContactActivityType").Value = ""
                .Fields("iFormNewContactTimeOffset").Value = 0
                .Fields("strFormNewContactActivityRegarding").Value = ""

                ''Set up the Activity Details, Start/End Dates, and Priority 
                .Fields("strParseActivityDetails_New").Value = ""
                .Fields("iParseActivityPriority_New").Value = 0
                .Fields("bolParseActivityAlarm_New").Value = False

                ''Enable/Disable and set up an Opportunity when a Contact is Created
                .Fields("bolFormNewContactOpp").Value = False
                .Fields("strformNewContactOppName").Value = ""
                .Fields("strFormNewContactOppReason").Value = ""
                .Fields("strFormNewContactOppProcess").Value = ""
                .Fields("strFormNewContactOppStage").Value = ""
                .Fields("strFormNewContactOppProduct").Value = ""
                .Fields("iFormNewContactOppQty").Value = 0
                .Fields("iFormNewContactDateOffset").Value = 0

                ''Enable/Disable and set up an Activity when a Contact is Updated
                .Fields("bolFormUpdateActivity").Value = False
                .Fields("strFormUpdateActivityType").Value = ""
                .Fields("iFormUpdateActivityTimeOffset").Value = 0
                .Fields("strFormUpdateActivityRegarding").Value = ""

                ' Ownership strategy 0 with a <None> field, shown later in
                ' ComboFormParsePostActionOwnership and ComboFormPostActField.
                .Fields("iComboFormParseOwnershipStrategy").Value = 0
                .Fields("strFormParseOwnershipFieldName").Value = "<None>"
                .Fields("strFormParseOwnershipFieldID").Value = ""

                ' Category exclusion starts enabled, with its value text preset.
                .Fields("bolCategoriesExcludeEnabled").Value = True
                .Fields("strCategoriesExcludeValue").Value = "Manualy Attached"

                ' Activity and history types are stored as a display name plus a code kept as
                ' text. The display pass shows only the names, and it substitutes these same
                ' default names when a stored name is empty.
                .Fields("Inbox_Activity_Type_Name").Value = "Other"
                .Fields("Inbox_Activity_Type").Value = "-1"
                .Fields("Inbox_History_Type_Name").Value = "E-mail Auto Attached"
                .Fields("Inbox_History_Type").Value = "104"

                .Fields("SentItems_Activity_Type_Name").Value = "Other"
                .Fields("SentItems_Activity_Type").Value = "-1"
                .Fields("SentItems_History_Type_Name").Value = "E-mail Sent"
                .Fields("SentItems_History_Type").Value = "16"

                ' Using recipients for matching and adding a contact when nothing matches both
                ' start off.
                .Fields("bolInboxUseRecipients").Value = False
                .Fields("bolInboxAddContactIfNoMatch").Value = False

                ' Update writes the pending row to the table; Requery then re-runs the recordset's
                ' query before it is closed.
                .Update()
                .Requery()
            End With
            ' The recordset is closed before the jump and the retry builds a new one. The display
            ' pass therefore reads the row as stored, including any values the table filled in
            ' itself.
            Call Close_Records(MasterEmailSettings)

            'Re-Display current user Master Defaults
            GoTo Label_Retry
        End If

        ' Display pass: every control below takes its value from this one row. Without the retry
        ' above, this block would run against an empty recordset.
        With MasterEmailSettings
            ' String fields go through one of two helpers: Check_For_DBNull_String_With_Value,
            ' given the field's Value, or Check_For_DBNull_String_No_Value, given the Field object
            ' itself. Both results feed Text properties.
            frmMainInterface.ComboEmailField1.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName1").Value)
            frmMainInterface.txtACTEMailFieldID1.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID1").Value)

            frmMainInterface.ComboEmailField2.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName2").Value)
            frmMainInterface.txtACTEMailFieldID2.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID2").Value)

            frmMainInterface.ComboEmailField3.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName3").Value)
            frmMainInterface.txtACTEMailFieldID3.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID3").Value)

            frmMainInterface.ComboEmailField4.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName4").Value)
            frmMainInterface.txtACTEMailFieldID4.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID4").Value)

            frmMainInterface.ComboEmailField5.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName5").Value)
            frmMainInterface.txtACTEMailFieldID5.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID5").Value)

            frmMainInterface.ComboEmailField6.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName6").Value)
            frmMainInterface.txtACTEMailFieldID6.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID6").Value)

            frmMainInterface.ComboEmailField7.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName7").Value)
            frmMainInterface.txtACTEMailFieldID7.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID7").Value)

            frmMainInterface.ComboEmailField8.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName8").Value)
            frmMainInterface.txtACTEMailFieldID8.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID8").Value)

            frmMainInterface.ComboEmailField9.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName9").Value)
            frmMainInterface.txtACTEMailFieldID9.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID9").Value)

            frmMainInterface.ComboEmailField10.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldName10").Value)
            frmMainInterface.txtACTEMailFieldID10.Text = Check_For_DBNull_String_With_Value(.Fields("EmailIntegrationFieldID10").Value)

            'Email Settings Page 1 - Email
            frmMainInterface.chkEmailIntegrationEnabled.Checked = .Fields("bolEmailIntegrationEnabled").Value

            frmMainInterface.txtEmailInboxName.Text = Check_For_DBNull_String_With_Value(.Fields("EmailInboxName").Value)
            frmMainInterface.txtEmailInboxEntryID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailInboxEntryID").Value)
            frmMainInterface.txtEmailInboxStoreID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailInboxStoreID").Value)

            frmMainInterface.txtEmailSentItemsName.Text = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsName").Value)
            frmMainInterface.txtEmailSentItemsEntryID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsEntryID").Value)
            frmMainInterface.txtEmailSentItemsStoreID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsStoreID").Value)

            ' The date helper receives the Field object, and its result goes straight to the date
            ' control's Value.
            frmMainInterface.dEmailIntegrationStartDate.Value = Check_DBNull_Date_No_Value(.Fields("EmailIntegrationStartDate"))
            frmMainInterface.chkEmailIntegrationDateAutoUpdate.Checked = .Fields("bolEmailIntegrationDateAutoUpdate").Value

            frmMainInterface.chkAttachEmailToCompany.Checked = .Fields("bolAttachEmailToCompany").Value
            frmMainInterface.chkEmailExtractText.Checked = .Fields("bolEmailExtractText").Value

            ''Email Settings Page 2 - Exclusions/Inclusions
            frmMainInterface.chkEmailExcludeIntegration.Checked = .Fields("bolEmailExcludeIntegration").Value
            frmMainInterface.ComboEmailActExcludeFieldname.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActExcludeFieldname").Value)
            frmMainInterface.txtEmailActExcludeFieldID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActExcludeFieldID").Value)
            frmMainInterface.txtEmailActExcludeFieldValue.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActExcludeFieldValue").Value)

            'Email Settings Page 2 - Exclusions/Inclusions
            frmMainInterface.chkEmailIncludeIntegration.Checked = .Fields("bolEmailIncludeIntegration").Value
            frmMainInterface.ComboEmailActIncludeFieldname.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActIncludeFieldname").Value)
            frmMainInterface.txtEmailActIncludeFieldID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActIncludeFieldID").Value)
            frmMainInterface.txtEmailActIncludeFieldValue.Text = Check_For_DBNull_String_With_Value(.Fields("EmailActIncludeFieldValue").Value)

            'Matching Strategy Selection 
            frmMainInterface.ComboEmailMatchingStrategy.SelectedIndex = Check_For_DBNull_Number(.Fields("iMatchingStrategy"))
            frmMainInterface.txtEmailFieldBeginString.Text = Check_For_DBNull_String_No_Value(.Fields("strMatchingStrategyBegin"))
            frmMainInterface.txtEmailFieldEndString.Text = Check_For_DBNull_String_No_Value(.Fields("strMatchingStrategyEnd"))

            'Email Settings - Inbox Actions 
            frmMainInterface.ComboInboxSetFieldAction.Text = Check_For_DBNull_String_No_Value(.Fields("SetFieldOnContactWhenEmailIntegrated"))
            frmMainInterface.txtInboxActionsSetFieldID.Text = Check_For_DBNull_String_No_Value(.Fields("SetFieldOnContactWhenEmailIntegratedID"))
            frmMainInterface.txtInboxActionsSetFieldValue.Text = Check_For_DBNull_String_No_Value(.Fields("SetFieldOnContactWhenEmailIntegratedValue"))

            'New E-mail Matchig Options
            frmMainInterface.chkDetectBouncedEmails.Checked = .Fields("bolBouncedEmailCheckEnabled").Value
            frmMainInterface.chkMatchByFirstAndLastNames.Checked = .Fields("iMatchByFirstAndLastNames").Value
            frmMainInterface.chkOnlyMatchIfNamesAndEmailAddressMatch.Checked = .Fields("bolMatchOnlyWhenNameAndEmailMatch").Value
            frmMainInterface.chkInboxUseRecipients.Checked = .Fields("bolInboxUseRecipients").Value
            frmMainInterface.chkEmailAddContactIfNoMatch.Checked = .Fields("bolInboxAddContactIfNoMatch").Value

            ' Duplicate/Dnc Strategy
            frmMainInterface.ComboParseEmailFieldMatch.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseFieldIDSelection"))
            frmMainInterface.txtSubjectLineMatch.Text = Check_For_DBNull_String_No_Value(.Fields("strParsingSubjectLine"))
            frmMainInterface.ComboSubjectMatchStrategy.SelectedIndex = Check_For_DBNull_Number(.Fields("iSubjectLineMatchStrategy"))
            frmMainInterface.ComboDuplicateAction.SelectedIndex = Check_For_DBNull_Number(.Fields("iParsingDuplicateAction"))
            ' strParsingTestEmail is read here but is not among the columns the default row sets.
            frmMainInterface.txtTestEmailText.Text = Check_For_DBNull_String_No_Value(.Fields("strParsingTestEmail"))

            '*** Set up for Form Creation 1 - Archive Scheduled Activity
            '** Set up for "Schedule Activity on New Contact"
            frmMainInterface.chkFormScheduleAnActivity.Checked = .Fields("bolFormNewContactScheduleActivity").Value
            ' The handler is called directly with Nothing for sender and arguments, because
            ' setting Checked raises CheckedChanged only when the value actually changes. This way
            ' its code runs on every load, before the activity controls below are filled, so the
            ' handler must not depend on its parameters.
            frmMainInterface.chkFormScheduleAnActivity_CheckedChanged(Nothing, Nothing)

            frmMainInterface.ComboformNewContactActivity.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactActivityType").Value)
            frmMainInterface.ComboFormParseActivityStartDateNewOptions.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseActivityNewContactStartDate"))
            ' The start-date offset column is spelled strPase..., as is its update-contact twin
            ' further down; the table's column names must match these strings exactly.
            frmMainInterface.txtParseActivityNewOffset.Text = Check_For_DBNull_String_With_Value(.Fields("strPaseActivityNewContactStartDateOffset").Value)
            ' An offset column with an i prefix is shown as text through the string helper rather
            ' than the number helper.
            frmMainInterface.txtParseActivityNewEndDateHoursAdd.Text = Check_For_DBNull_String_With_Value(.Fields("iParseActivityNewContactEndDateOffset").Value)
            frmMainInterface.txtformNewContactActivityRegarding.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactActivityRegarding").Value)
            frmMainInterface.txtParseDetails_NewContact.Text = Check_For_DBNull_String_No_Value(.Fields("strParseActivityDetails_New"))
            frmMainInterface.ComboParsePriority_NewContact.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseActivityPriority_New"))
            frmMainInterface.chkParseActivityNew_Alarm.Checked = .Fields("bolParseActivityAlarm_New").Value

            '** Set up for "Schedule Activity(ies) on Existing Contact Update"
            frmMainInterface.ComboFormParseActivityStartDateUpdateOptions.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseActivityUpdateContactStartDate"))
            frmMainInterface.txtParseActivityUpdateOffset.Text = Check_For_DBNull_String_With_Value(.Fields("strPaseActivityUpdateContactStartDateOffset").Value)
            frmMainInterface.txtParseActivityUpdateEndDateHoursAdd.Text = Check_For_DBNull_String_With_Value(.Fields("iParseActivityUpdateContactEndDateOffset").Value)
            frmMainInterface.txtParseDetails_UpdateContact.Text = Check_For_DBNull_String_No_Value(.Fields("strParseActivityDetails_Update"))
            frmMainInterface.ComboParsePriority_UpdateContact.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseActivityPriority_Update"))
            frmMainInterface.chkParseActivityUpdate_Alarm.Checked = .Fields("bolParseActivityAlarm_Update").Value

            frmMainInterface.chkformAttachScheduleActivity.Checked = .Fields("bolFormUpdateActivity").Value
            ' Same direct handler call as above. It is made after chkformAttachScheduleActivity is
            ' set and before the update activity type and regarding text are loaded.
            frmMainInterface.chkfromAttachScheduleActivity_CheckedChanged(Nothing, Nothing)
            frmMainInterface.ComboformUpdateActivityType.Text = Check_For_DBNull_String_With_Value(.Fields("strFormUpdateActivityType").Value)
            frmMainInterface.txtformAttachRegarding.Text = Check_For_DBNull_String_With_Value(.Fields("strFormUpdateActivityRegarding").Value)


            '*** Set up for Form Creation 2 - Create a New Contact
            '** Set up for "Create a new Contact and Schedule an Opportunity"
            frmMainInterface.chkformscheduleopportunity.Checked = .Fields("bolFormNewContactOpp").Value
            ' Direct call again, so the opportunity handler runs with the freshly loaded check
            ' state even when that state did not change.
            frmMainInterface.chkformscheduleopportunity_CheckedChanged(Nothing, Nothing)

            frmMainInterface.txtformOpportunityName.Text = Check_For_DBNull_String_With_Value(.Fields("strformNewContactOppName").Value)
            frmMainInterface.ComboformOpportunityStartOption.SelectedIndex = Check_For_DBNull_Number(.Fields("iParseOpportunityNewContactStartDate"))
            frmMainInterface.txtformOpportunityStartDateOffset.Text = Check_For_DBNull_String_With_Value(.Fields("strPaseOpportunityNewContactStartDateOffset").Value)
            frmMainInterface.txtformOpportunityEndDateOffset.Text = Check_For_DBNull_String_With_Value(.Fields("iParseOpportunityNewContactEndDateOffset").Value)
            frmMainInterface.ComboFormOpportunityReason.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppReason").Value)
            frmMainInterface.ComboFormOpportunityProcess.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppProcess").Value)
            frmMainInterface.ComboFormOpportunityStage.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppStage").Value)
            frmMainInterface.ComboFormOpportunityProduct.Text = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppProduct").Value)
            ' Output of the number helper goes into Text; Option Strict Off turns the number into
            ' its string form, so 0 shows as 0.
            frmMainInterface.txtParseOpportunityNewProbability.Text = Check_For_DBNull_Number(.Fields("iParseOpportunityNewContactProbability"))
            frmMainInterface.txtformOpportunityQuantity.Text = Check_For_DBNull_Number(.Fields("iFormNewContactOppQty"))

            ''**** Connect up Values
            frmMainInterface.ComboOpportunityField1_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField1_New").Value)
            frmMainInterface.txtOpportunityField1_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField1_New_Value").Value)

            frmMainInterface.ComboOpportunityField2_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField2_New").Value)
            frmMainInterface.txtOpportunityField2_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField2_New_Value").Value)

            frmMainInterface.ComboOpportunityField3_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField3_New").Value)
            frmMainInterface.txtOpportunityField3_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField3_New_Value").Value)

            frmMainInterface.ComboOpportunityField4_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField4_New").Value)
            frmMainInterface.txtOpportunityField4_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField4_New_Value").Value)

            frmMainInterface.ComboOpportunityField5_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField5_New").Value)
            frmMainInterface.txtOpportunityField5_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField5_New_Value").Value)

            frmMainInterface.ComboOpportunityField6_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField6_New").Value)
            frmMainInterface.txtOpportunityField6_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField6_New_Value").Value)

            frmMainInterface.ComboOpportunityField7_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField7_New").Value)
            frmMainInterface.txtOpportunityField7_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField7_New_Value").Value)

            frmMainInterface.ComboOpportunityField8_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField8_New").Value)
            frmMainInterface.txtOpportunityField8_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField8_New_Value").Value)

            frmMainInterface.ComboOpportunityField9_New.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField9_New").Value)
            frmMainInterface.txtOpportunityField9_New_Value.Text = Check_For_DBNull_String_With_Value(.Fields("strOpportunityField9_New_Value").Value)

            ' Called with the recordset still open and the same user ID, before the opportunity
            ' combo lists are rebuilt.
            Display_Email_Parsing_Stategy_Values(iUserID)


            'Load the comboboxes that will contain the data
            frmMainInterface.ComboOpportunityField1_New.Items.Clear()
            frmMainInterface.ComboOpportunityField2_New.Items.Clear()
            frmMainInterface.ComboOpportunityField3_New.Items.Clear()
            frmMainInterface.ComboOpportunityField4_New.Items.Clear()
            frmMainInterface.ComboOpportunityField5_New.Items.Clear()
            frmMainInterface.ComboOpportunityField6_New.Items.Clear()
            frmMainInterface.ComboOpportunityField7_New.Items.Clear()
            frmMainInterface.ComboOpportunityField8_New.Items.Clear()
            frmMainInterface.ComboOpportunityField9_New.Items.Clear()

            ' When ListOpportunityFields is empty, the combos stay without items and no blank
            ' choice is added.
            If frmMainInterface.ListOpportunityFields.Items.Count > 0 Then
                ' With Sorted on, each Add inserts the item in alphabetical order rather than at
                ' the end.
                frmMainInterface.ComboOpportunityField1_New.Sorted = True
                frmMainInterface.ComboOpportunityField2_New.Sorted = True
                frmMainInterface.ComboOpportunityField3_New.Sorted = True
                frmMainInterface.ComboOpportunityField4_New.Sorted = True
                frmMainInterface.ComboOpportunityField5_New.Sorted = True
                frmMainInterface.ComboOpportunityField6_New.Sorted = True
                frmMainInterface.ComboOpportunityField7_New.Sorted = True
                frmMainInterface.ComboOpportunityField8_New.Sorted = True
                frmMainInterface.ComboOpportunityField9_New.Sorted = True
                Dim iCount As Integer
                For iCount = 0 To frmMainInterface.ListOpportunityFields.Items.Count - 1
                    ' Every list entry except Reason is copied to all nine combos. For list
                    ' entries Stage, Reason and Amount, each combo ends up holding Amount and
                    ' Stage, plus the blank choice added after the loop.
                    Select Case frmMainInterface.ListOpportunityFields.Items(iCount).Text
                        Case "Reason"
                        Case Else
                            frmMainInterface.ComboOpportunityField1_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField2_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField3_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField4_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField5_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField6_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField7_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField8_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                            frmMainInterface.ComboOpportunityField9_New.Items.Add(frmMainInterface.ListOpportunityFields.Items(iCount).Text)
                    End Select
                Next iCount
                'Allow for no values to be specified
                frmMainInterface.ComboOpportunityField1_New.Items.Add("")
                frmMainInterface.ComboOpportunityField2_New.Items.Add("")
                frmMainInterface.ComboOpportunityField3_New.Items.Add("")
                frmMainInterface.ComboOpportunityField4_New.Items.Add("")
                frmMainInterface.ComboOpportunityField5_New.Items.Add("")
                frmMainInterface.ComboOpportunityField6_New.Items.Add("")
                frmMainInterface.ComboOpportunityField7_New.Items.Add("")
                frmMainInterface.ComboOpportunityField8_New.Items.Add("")
                frmMainInterface.ComboOpportunityField9_New.Items.Add("")
            End If

            'Email Privacy
            frmMainInterface.ComboEmailPublicPrivacy.SelectedIndex = Check_For_DBNull_Number(.Fields("iPrivacyPublicEmails"))
            frmMainInterface.ComboEmailTagAction.SelectedIndex = Check_For_DBNull_Number(.Fields("iPrivacyPublicEmailsWhatToDo"))
            frmMainInterface.txtEmailPrivacyTag.Text = Check_For_DBNull_String_No_Value(.Fields("strPrivacyTag"))

            frmMainInterface.ComboEmailPrivateAction.SelectedIndex = Check_For_DBNull_Number(.Fields("iPrivacyPrivateEmails"))
            frmMainInterface.txtEmailExcludeFromIntegration.Text = Check_For_DBNull_String_No_Value(.Fields("strExcludeFromIntegrationKeyword"))

            frmMainInterface.ComboInboxActionsAfterIntegration.SelectedIndex = Check_For_DBNull_Number(.Fields("iInboxActionsAfterIntegration"))
            frmMainInterface.txtInboxDestinationFolderName.Text = Check_For_DBNull_String_With_Value(.Fields("InboxDestinationFolderName").Value)
            frmMainInterface.txtInboxDestinationFolderEntryID.Text = Check_For_DBNull_String_With_Value(.Fields("InboxDestinationFolderEntryID").Value)
            frmMainInterface.txtInboxDestinationFolderStoreID.Text = Check_For_DBNull_String_With_Value(.Fields("InboxDestinationFolderStoreID").Value)

            'Integration Options
            frmMainInterface.ComboSentItemsActionsAfterIntegration.SelectedIndex = Check_For_DBNull_Number(.Fields("iSentItemsActionsAfterIntegration"))
            frmMainInterface.txtSentItemsDestinationFolderName.Text = Check_For_DBNull_String_With_Value(.Fields("SentItemsDestinationFolderName").Value)
            frmMainInterface.txtSentItemsDestinationFolderEntryID.Text = Check_For_DBNull_String_With_Value(.Fields("SentItemsDestinationFolderEntryID").Value)
            frmMainInterface.txtSentItemsDestinationFolderStoreID.Text = Check_For_DBNull_String_With_Value(.Fields("SentItemsDestinationFolderStoreID").Value)

            'Set the Integrated Option and Email Text Settings
            frmMainInterface.chkIntegratedEmailsTagEnabled.Checked = .Fields("bolEmailTagEnabled").Value = True
            ' The tag text is assigned directly from the field, without the DBNull helper used for
            ' most strings.
            frmMainInterface.txtIntegratedEmailsTag.Text = .Fields("strEmailTagText").Value

            frmMainInterface.chkSetEmailCategoryField.Checked = .Fields("bolCategoriesAddByEmailAddress").Value
            frmMainInterface.txtEmailCategory.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddByEmailAddress").Value)

            ' bolUnmatchedCategories and bolExcludedCategoriesEnabled are read here but are not
            ' among the columns set in the default row.
            frmMainInterface.chkUnmatchedEmailTagCategory.Checked = .Fields("bolUnmatchedCategories").Value
            frmMainInterface.txtUnmatchedEmailCategory.Text = Check_For_DBNull_String_With_Value(.Fields("strUnmatchedEmailCategory").Value)

            frmMainInterface.chkExcludedCategoriesEnabled.Checked = .Fields("bolExcludedCategoriesEnabled").Value
            frmMainInterface.txtExcludeUserPrivacyCategory.Text = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserPrivacyCategory").Value)
            frmMainInterface.txtExcludeUserKeywordCategory.Text = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserKeywordCategory").Value)
            frmMainInterface.txtExcludeUserExclusionCategory.Text = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserExclusionCategory").Value)
            frmMainInterface.txtExcludeGeneralExclusion.Text = Check_For_DBNull_String_With_Value(.Fields("strExcludeGeneralExclusion").Value)

            'Add New Email Categories
            frmMainInterface.chkCategoriesAddBySubjectLine.Checked = .Fields("bolCategoriesAddBySubjectLine").Value
            frmMainInterface.txtCategoriesAddBySubjectLine.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddBySubjectLine").Value)

            frmMainInterface.chkCategoriesAddByFormParse.Checked = .Fields("bolCategoriesAddByFormParse").Value
            frmMainInterface.txtCategoriesAddByFormParse.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddByFormParse").Value)

            frmMainInterface.txtCategoryFormParseNewContact.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseNewContact").Value)
            frmMainInterface.txtCategoryFormParseContactUpdate.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseUpdateContact").Value)
            frmMainInterface.txtCategoryFormParseDoNothing.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseDoNothing").Value)
            frmMainInterface.txtCategoriesFormParseScheduledActivity.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseScheduleActivity").Value)
            frmMainInterface.txtCategoriesFormParseScheduledOpportunity.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseScheduleOpportunity").Value)

            frmMainInterface.chkAttachEmailToContact.Checked = .Fields("bolAttachEmailToContact").Value
            frmMainInterface.chkScanEmailSubfolders.Checked = .Fields("bolSubfolderIntegrationEnabled").Value
            ' Assigned a second time from the same column as on the email page, so the end result
            ' is unchanged.
            frmMainInterface.chkAttachEmailToCompany.Checked = .Fields("bolAttachEmailToCompany").Value

            ' Store names are trimmed of leading and trailing spaces before display; the one
            ' variable is reused for the inbox and sent items.
            Dim strTempName As String = ""

            strTempName = Check_For_DBNull_String_With_Value(.Fields("InboxStoreName").Value)
            strTempName = Trim(strTempName)
            frmMainInterface.txtInboxStoreName.Text = strTempName

            strTempName = Check_For_DBNull_String_With_Value(.Fields("SentItemsStoreName").Value)
            strTempName = Trim(strTempName)
            frmMainInterface.txtSentItemsStoreName.Text = strTempName

            frmMainInterface.ComboIntegrateUserOption.SelectedIndex = Check_For_DBNull_Number(.Fields("IntegrateUserOption"))
            frmMainInterface.ComboTabBeforeOrAfter.SelectedIndex = Check_For_DBNull_Number(.Fields("TagBeforeOrEndOfSubject"))
            frmMainInterface.ComboUseACTLogin.SelectedIndex = Check_For_DBNull_Number(.Fields("iEmailManagerIDOption"))
            frmMainInterface.txtEmailManagerName.Text = Check_For_DBNull_String_With_Value(.Fields("EmailRecordManagerName").Value)

            frmMainInterface.txtEmailManagerID.Text = Check_For_DBNull_String_With_Value(.Fields("EmailRecordManagerID").Value)

            ' The matchup database name is trimmed the same way before it is shown.
            frmMainInterface.txtEmailMatchupDatabase.Text = Trim(Check_For_DBNull_String_With_Value(.Fields("EmailMatchupDatabase").Value))

            dTempDate = Check_DBNull_Date_No_Value(.Fields("dLastReportGenerated"))

            'Set the Ownership Traits
            frmMainInterface.ComboFormParsePostActionOwnership.SelectedIndex = Check_For_DBNull_Number(.Fields("iComboFormParseOwnershipStrategy"))
            frmMainInterface.ComboFormPostActField.Text = Check_For_DBNull_String_With_Value(.Fields("strFormParseOwnershipFieldName").Value)
            frmMainInterface.txtFormContactFieldID.Text = Check_For_DBNull_String_With_Value(.Fields("strFormParseOwnershipFieldID").Value)

            'Email Categories Exclude
            frmMainInterface.chkEmailCategoriesExcludeFromIntegration.Checked = .Fields("bolCategoriesExcludeEnabled").Value
            frmMainInterface.txtEmailCategoriesExcludeValue.Text = Check_For_DBNull_String_With_Value(.Fields("strCategoriesExcludeValue").Value)

            'Set the Inbox Activity and Link Values
            If Len(Check_For_DBNull_String_With_Value(.Fields("Inbox_Activity_Type_Name").Value)) = 0 Then
                frmMainInterface.ComboDefaultInboxActivity.Text = "Other"
            Else
                frmMainInterface.ComboDefaultInboxActivity.Text = .Fields("Inbox_Activity_Type_Name").Value
            End If

            'Set the Inbox Activity and Link Values
            If Len(Check_For_DBNull_String_With_Value(.Fields("Inbox_History_Type_Name").Value)) = 0 Then
                frmMainInterface.ComboInboxHistoryType.Text = "E-mail Auto Attached"
            Else
                frmMainInterface.ComboInboxHistoryType.Text = .Fields("Inbox_History_Type_Name").Value
            End If

            'Set the Sent Item Activity and Link Values
            If Len(Check_For_DBNull_String_With_Value(.Fields("SentItems_Activity_Type_Name").Value)) = 0 Then
                frmMainInterface.ComboDefaultSentItemsActivity.Text = "Other"
            Else
                frmMainInterface.ComboDefaultSentItemsActivity.Text = .Fields("SentItems_Activity_Type_Name").Value
            End If

            'Set the Sent Item Activity and Link Values
            If Len(Check_For_DBNull_String_With_Value(.Fields("SentItems_History_Type_Name").Value)) = 0 Then
                frmMainInterface.ComboSentItemsHistoryType.Text = "E-mail Sent"
            Else
                frmMainInterface.ComboSentItemsHistoryType.Text = .Fields("SentItems_History_Type_Name").Value
            End If

            ' These two check boxes read columns the default row does not set.
            frmMainInterface.chkScanEmailCategoryFieldForHistory.Checked = .Fields("bolScanEmailCategoryForHistoryType").Value
            frmMainInterface.chkDoNotIntegrateIfCategoriesIsEmpty.Checked = .Fields("bolDoNotIntegrateIfCategoriesEmpty").Value

        End With

' Shared exit for the normal path and for the Resume in Error_Handler, so the recordset is closed
' on both paths.
Exit_Procedure:
        Call Close_Records(MasterEmailSettings)
        Exit Sub

Error_Handler:
        ' The error description is always sent to the status routine, regardless of the DB_Level
        ' flag that gates the progress markers.
        PCRM_Status_Handling_Module("Error on Display Email Processing Option. Err: " & Err.Description, True, 0)
        ' Resume clears the error state and continues at Exit_Procedure, so no further controls
        ' are filled after a failure.
        Resume Exit_Procedure
    End Sub


End Module
