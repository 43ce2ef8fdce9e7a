' Loads one user's e-mail integration settings from a settings recordset into that user's entry of
' the shared User_Database_Settings array. The single routine moves the recordset to the row whose
' UserID matches the user's iIndexID, then copies the columns one by one into the EmailIntegration
' member, filling in defaults and checking that related settings agree as it goes. Some groups
' depend on other values: subject-line parse settings load only for matching strategy 2,
' start-date offsets depend on a per-form option, and category-tagging flags are switched off when
' their category text is empty. A runtime error stops the copy and is reported through
' PCRM_Status_Handling_Module.
Partial Module Outlook_Modules
    ''' <summary>
    ''' Copies into User_Database_Settings(iUserIndex).EmailIntegration, so iUserIndex must be a
    ''' valid index into that array, and that entry's iIndexID must already be set before the call
    ''' because it is the search key. The recordset is passed ByRef and its current position moves
    ''' during the search; callers should not expect the cursor to stay where it was.
    ''' </summary>
    Public Sub Copy_Email_Integration_Options_To_User_Record(ByVal iUserIndex As Integer, ByRef rstEmailIntegrationDB As ADODB.Recordset)
        ' Any runtime error in the body jumps to the handler at the end and the copy stops there.
        ' Members assigned before the failing line keep their new values, and those after it keep
        ' whatever they held before.
        On Error GoTo err_Copy_Email_Integration_Options
        ' Looks up the row for this user by matching iIndexID against the UserID column. The code
        ' that follows relies only on EOF to tell whether a row was found.
        Find_Record_In_Recordset(rstEmailIntegrationDB, User_Database_Settings(iUserIndex).iIndexID, True, "UserID", True)
        ' When no row matches, the routine returns without changing any setting and without
        ' logging anything, so the user keeps the values already in memory.
        If Not rstEmailIntegrationDB.EOF Then
            With rstEmailIntegrationDB
                ' Some columns go through a DBNull helper that receives .Value, others pass the
                ' Field object itself, and others are assigned straight from .Value. Keep each
                ' column's existing form when editing, since the helpers take different argument
                ' types.
                User_Database_Settings(iUserIndex).EmailIntegration.EmailMatchupDatabase = Check_For_DBNull_String_With_Value(.Fields("EmailMatchupDatabase").Value)
                ' The ten integration field IDs are assigned directly from .Value with no DBNull
                ' helper. A value that cannot be converted to the member's type raises an error
                ' and sends control to the handler.
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField1 = .Fields("EmailIntegrationFieldID1").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField2 = .Fields("EmailIntegrationFieldID2").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField3 = .Fields("EmailIntegrationFieldID3").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField4 = .Fields("EmailIntegrationFieldID4").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField5 = .Fields("EmailIntegrationFieldID5").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField6 = .Fields("EmailIntegrationFieldID6").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField7 = .Fields("EmailIntegrationFieldID7").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField8 = .Fields("EmailIntegrationFieldID8").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField9 = .Fields("EmailIntegrationFieldID9").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailIntegrationField10 = .Fields("EmailIntegrationFieldID10").Value
                ' Flag columns such as this one are also read raw, so the column must hold a value
                ' that converts to Boolean.
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationEnabled = .Fields("bolEmailIntegrationEnabled").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxName = Check_For_DBNull_String_With_Value(.Fields("EmailInboxName").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxEntryID = Check_For_DBNull_String_With_Value(.Fields("EmailInboxEntryID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID = Check_For_DBNull_String_With_Value(.Fields("EmailInboxStoreID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsName = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsName").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsEntryID = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsEntryID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsStoreID = Check_For_DBNull_String_With_Value(.Fields("EmailSentItemsStoreID").Value)
                ' The date helper receives the Field object, not its .Value.
                User_Database_Settings(iUserIndex).EmailIntegration.dEmailIntegrationStartDate = Check_DBNull_Date_No_Value(.Fields("EmailIntegrationStartDate"))
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIntegrationStartDateAutoUpdate = .Fields("bolEmailIntegrationDateAutoUpdate").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolSubfoldersIntegrationEnabled = .Fields("bolSubfolderIntegrationEnabled").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToCompany = .Fields("bolAttachEmailToCompany").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToContact = .Fields("bolAttachEmailToContact").Value
                ' Chooses the manager ID from the option column. 0 uses the user's own
                ' strACTUniqueID, 1 stores an empty string, and 2 reads EmailRecordManagerID. Any
                ' other number matches no Case and leaves strManagerID as it was.
                Select Case Check_For_DBNull_Number(.Fields("iEmailManagerIDOption"))
                    Case 0
                        User_Database_Settings(iUserIndex).EmailIntegration.strManagerID = User_Database_Settings(iUserIndex).strACTUniqueID
                    Case 1
                        User_Database_Settings(iUserIndex).EmailIntegration.strManagerID = ""
                    Case 2
                        User_Database_Settings(iUserIndex).EmailIntegration.strManagerID = Check_For_Null_String(.Fields("EmailRecordManagerID").Value)
                End Select
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExtractText = .Fields("bolEmailExtractText").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration = .Fields("bolEmailExcludeIntegration").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldID = Check_For_DBNull_String_With_Value(.Fields("EmailActExcludeFieldID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldValue = Check_For_DBNull_String_With_Value(.Fields("EmailActExcludeFieldValue").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIncludeIntegration = .Fields("bolEmailIncludeIntegration").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailActIncludeFieldID = Check_For_DBNull_String_With_Value(.Fields("EmailActIncludeFieldID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailActIncludeFieldValue = Check_For_DBNull_String_With_Value(.Fields("EmailActIncludeFieldValue").Value)
                ' The matching strategy must be read here, before the conditional block below,
                ' because that block tests this member to decide whether to load the parse
                ' settings.
                User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = Check_For_DBNull_Number_No_Value(.Fields("iMatchingStrategy"))
                User_Database_Settings(iUserIndex).EmailIntegration.bolEmailContactCreateIfNotFound = .Fields("bolInboxAddContactIfNoMatch").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin = .Fields("strMatchingStrategyBegin").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchEnd = .Fields("strMatchingStrategyEnd").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetID = Check_For_DBNull_String_No_Value(.Fields("SetFieldOnContactWhenEmailIntegratedID"))
                User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetValue = Check_For_DBNull_String_No_Value(.Fields("SetFieldOnContactWhenEmailIntegratedValue"))
                User_Database_Settings(iUserIndex).EmailIntegration.bolBouncedDetectiveScanEnabled = .Fields("bolBouncedEmailCheckEnabled").Value

                '****************************************************************
                If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = 2 Then
                    'Subject Line Match Parse
                    User_Database_Settings(iUserIndex).EmailIntegration.iEmail_Parse_Identification_Field = Check_For_DBNull_Number(.Fields("iParseFieldIDSelection"))
                    ' These lines run only when the matching strategy is 2. For any other strategy
                    ' the parse members are not touched and keep their earlier values.
                    User_Database_Settings(iUserIndex).EmailIntegration.strEmailParsingSubjectLine = Check_For_DBNull_String_No_Value(.Fields("strParsingSubjectLine"))
                    ' A column with an "i" prefix is stored into a Boolean member, so its numeric
                    ' value is converted: zero gives False and any other number gives True.
                    User_Database_Settings(iUserIndex).EmailIntegration.bolParseSearchByFirstAndLast = .Fields("iMatchByFirstAndLastNames").Value
                    User_Database_Settings(iUserIndex).EmailIntegration.bolParseOnlyMatchWhenNamesAndEmailAddressMatch = .Fields("bolMatchOnlyWhenNameAndEmailMatch").Value
                    User_Database_Settings(iUserIndex).EmailIntegration.iEmailParseMatchingStrategy = Check_For_DBNull_Number_No_Value(.Fields("iSubjectLineMatchStrategy"))
                    User_Database_Settings(iUserIndex).EmailIntegration.iDuplicateOptions = Check_For_DBNull_Number_No_Value(.Fields("iParsingDuplicateAction"))
                End If
                '****************************************************************

                User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrateRecipients = .Fields("bolInboxUseRecipients").Value
                ' The privacy options and the keyword string are read with the "No_Value" helpers,
                ' which take the Field object.
                User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = Check_For_DBNull_Number_No_Value(.Fields("iPrivacyPublicEmails"))
                User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails = Check_For_DBNull_Number_No_Value(.Fields("iPrivacyPrivateEmails"))
                User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString = Check_For_DBNull_String_No_Value(.Fields("strExcludeFromIntegrationKeyword"))
                User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = Check_For_DBNull_Number_No_Value(.Fields("IntegrateUserOption"))
                ' The after-integration action and its destination folder IDs are loaded
                ' separately for the Inbox and for Sent Items, each as a pair of entry ID and
                ' store ID.
                User_Database_Settings(iUserIndex).EmailIntegration.iInboxActionsAfterIntegration = Check_For_DBNull_Number_No_Value(.Fields("iInboxActionsAfterIntegration"))
                User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderEntryID = Check_For_DBNull_String_With_Value(.Fields("InboxDestinationFolderEntryID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderStoreID = Check_For_DBNull_String_With_Value(.Fields("InboxDestinationFolderStoreID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsActionsAfterIntegration = Check_For_DBNull_Number_No_Value(.Fields("iSentItemsActionsAfterIntegration"))
                User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderEntryID = Check_For_DBNull_String_With_Value(.Fields("SentItemsDestinationFolderEntryID").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderStoreID = Check_For_DBNull_String_With_Value(.Fields("SentItemsDestinationFolderStoreID").Value)
                ' Stores the Boolean result of comparing the column with True rather than the raw
                ' field value.
                User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled = (.Fields("bolEmailTagEnabled").Value = True)
                ' The tag text and the before/after position are read without DBNull helpers, so
                ' both columns need values.
                User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag = .Fields("strEmailTagText").Value
                User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = .Fields("TagBeforeOrEndOfSubject").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled = .Fields("bolExcludedCategoriesEnabled").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserPrivacyCategory").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserKeywordCategory").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserExclusionCategory = Check_For_DBNull_String_With_Value(.Fields("strExcludeUserExclusionCategory").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion = Check_For_DBNull_String_With_Value(.Fields("strExcludeGeneralExclusion").Value)

                ' The group from here loads what to schedule when a form parse creates a new
                ' contact: an activity, then an opportunity.
                User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity = .Fields("bolFormNewContactScheduleActivity").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityType = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactActivityType").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactActivityStartDateOption = Check_For_DBNull_Number(.Fields("iParseActivityNewContactStartDate"))
                ' The offset's form depends on the start-date option. Options 0 and 1 store an
                ' empty string, 2 and 3 store a number from the offset column, and 4 stores that
                ' same column as a string. Any other option matches no Case and leaves the offset
                ' unchanged. For example, option 3 with an offset of 5 stores the number 5, while
                ' option 4 stores the text of the column.
                Select Case User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactActivityStartDateOption
                    Case 0
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset = ""
                    Case 1
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset = ""
                    Case 2
                        ' Cases 2 and 3 read the same column in the same way.
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset = Check_For_DBNull_Number(.Fields("strPaseActivityNewContactStartDateOffset"))
                    Case 3
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset = Check_For_DBNull_Number(.Fields("strPaseActivityNewContactStartDateOffset"))
                    Case 4
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormNewContactActivityStartDateOffset = Check_For_DBNull_String_No_Value(.Fields("strPaseActivityNewContactStartDateOffset"))
                End Select
                ' The end-date offset is always read as a number, whatever the start-date option
                ' is.
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactActivityEndDateOffset = Check_For_DBNull_Number(.Fields("iParseActivityNewContactEndDateOffset"))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityRegarding = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactActivityRegarding").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleActivityDetails = Check_For_DBNull_String_With_Value(.Fields("strParseActivityDetails_New").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleActivityPriority = Check_For_DBNull_Number(.Fields("iParseActivityPriority_New"))
                User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivityAlarm = .Fields("bolParseActivityAlarm_New").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleOpp = .Fields("bolFormNewContactOpp").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppName = Check_For_DBNull_String_With_Value(.Fields("strformNewContactOppName").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppStartDateOption = Check_For_DBNull_Number(.Fields("iParseOpportunityNewContactStartDate"))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppOffset = Check_For_DBNull_String_No_Value(.Fields("strPaseOpportunityNewContactStartDateOffset"))
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppEndDateOffset = Check_For_DBNull_Number(.Fields("iParseOpportunityNewContactEndDateOffset"))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProcess = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppProcess").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppStage = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppStage").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppReason = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppReason").Value)
                ' The probability is read as a number and converted to a string with CStr before
                ' it is assigned.
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppProbability = CStr(Check_For_DBNull_Number(.Fields("iParseOpportunityNewContactProbability")))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormNewContactScheduleOppProduct = Check_For_DBNull_String_With_Value(.Fields("strFormNewContactOppProduct").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormNewContactScheduleOppQuantity = Check_For_DBNull_Number(.Fields("iFormNewContactOppQty"))

                ' Collects up to ten opportunity field and value pairs from the numbered column
                ' slots. A slot is used only when its _New_ID column is non-empty, and the array
                ' grows by one element for each slot used. Example: if only slots 2 and 5 have
                ' IDs, the array ends with two elements, slot 2 at index 0 and slot 5 at index 1.
                For lCounter As Integer = 1 To 10
                    If Len(Check_For_DBNull_String_No_Value(.Fields("strOpportunityField" & CStr(lCounter) & "_New_ID"))) > 0 Then
                        ' The first element is created with ReDim because UBound cannot be called
                        ' on Nothing. Later elements use ReDim Preserve so that existing entries
                        ' survive. The array is not cleared here, so new entries go after anything
                        ' it already holds.
                        If User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields Is Nothing Then
                            ReDim User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(0)
                        Else
                            ReDim Preserve User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(UBound(User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields) + 1)
                        End If
                        ' The new element is always the one at UBound, the element just added.
                        User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(UBound(User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields)).strField_ID = .Fields("strOpportunityField" & CStr(lCounter) & "_New_ID").Value
                        ' The value column is read raw, while its ID column was checked for
                        ' emptiness.
                        User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields(UBound(User_Database_Settings(iUserIndex).EmailIntegration.Opportunity_New_Contact_Fields)).strFields_Value = .Fields("strOpportunityField" & CStr(lCounter) & "_New_Value").Value
                    End If
                Next
                ' Loads the activity settings for a contact that is updated by a form parse,
                ' following the same pattern as the new-contact activity above.
                User_Database_Settings(iUserIndex).EmailIntegration.bolFormContactUpdateActivity = .Fields("bolFormUpdateActivity").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateActivityType = Check_For_DBNull_String_With_Value(.Fields("strFormUpdateActivityType").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormUpdateContactActivityStartDateOption = Check_For_DBNull_Number(.Fields("iParseActivityUpdateContactStartDate"))
                ' Uses the same option-to-offset mapping as the new-contact start date: 0 and 1
                ' give an empty string, 2 and 3 give a number, 4 gives a string, and any other
                ' option leaves the value unchanged.
                Select Case User_Database_Settings(iUserIndex).EmailIntegration.iFormUpdateContactActivityStartDateOption
                    Case 0
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset = ""
                    Case 1
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset = ""
                    Case 2
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset = Check_For_DBNull_Number(.Fields("strPaseActivityUpdateContactStartDateOffset"))
                    Case 3
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset = Check_For_DBNull_Number(.Fields("strPaseActivityUpdateContactStartDateOffset"))
                    Case 4
                        User_Database_Settings(iUserIndex).EmailIntegration.oFormUpdateContactActivityStartDateOffset = Check_For_DBNull_String_No_Value(.Fields("strPaseActivityUpdateContactStartDateOffset"))
                End Select
                ' The update end-date offset is read as a number, independently of the start-date
                ' option.
                User_Database_Settings(iUserIndex).EmailIntegration.iFormUpdateContactActivityEndDateOffset = Check_For_DBNull_Number(.Fields("iParseActivityUpdateContactEndDateOffset"))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateActivityRegarding = Check_For_DBNull_String_With_Value(.Fields("strFormUpdateActivityRegarding").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strFormContactUpdateScheduleActivityDetails = Check_For_DBNull_String_With_Value(.Fields("strParseActivityDetails_Update").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.iFormContactUpdateScheduleActivityPriority = Check_For_DBNull_Number(.Fields("iParseActivityPriority_Update"))
                User_Database_Settings(iUserIndex).EmailIntegration.bolFormContactUpdateScheduleActivityAlarm = .Fields("bolParseActivityAlarm_Update").Value
                ' The ownership strategy and its field name and ID are loaded as separate members.
                User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy = Check_For_DBNull_Number_No_Value(.Fields("iComboFormParseOwnershipStrategy"))
                User_Database_Settings(iUserIndex).EmailIntegration.strFormParseOwnershipFieldName = Check_For_DBNull_String_With_Value(.Fields("strFormParseOwnershipFieldName").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strFormParseOwnershipFieldID = Check_For_DBNull_String_With_Value(.Fields("strFormParseOwnershipFieldID").Value)
                ' The flag and the text are both loaded first, so the check below can compare
                ' them.
                User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch = .Fields("bolCategoriesAddByEmailAddress").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddByEmailAddress").Value)
                '********************************************************************************
                If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch = True Then
                    ' The e-mail address category match is kept enabled only when it has category
                    ' text. If the text is empty, the flag is cleared and a status message is
                    ' logged, so later code sees the option as off even though the stored column
                    ' says it is on.
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = 0 Then
                        User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch = False 'DISABLE EMAIL OPTION IF THE FIELD IT MUST TAG IS EMPTY
                        PCRM_Status_Handling_Module("Categories Email Match has been Disabled due to empty subject line match Cat Field")
                    End If
                End If
                ' The subject-line category match gets the same check: the flag stays on only with
                ' non-empty category text.
                User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = .Fields("bolCategoriesAddBySubjectLine").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddBySubjectLine").Value)
                ' Runs only when the flag is set. An empty category string turns it off and logs a
                ' message.
                If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = True Then
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch) = 0 Then
                        User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = False 'DISABLE THIS MAY BE REDUNDANT FROM ABOVE CODE
                        PCRM_Status_Handling_Module("Categories Subject Line Match Disabled due to empty subject line match Cat Field")
                    End If
                End If

                ' The unmatched-e-mail category uses the same rule: enabled with an empty category
                ' string becomes disabled and is logged.
                User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled = .Fields("bolUnmatchedCategories").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory = Check_For_DBNull_String_With_Value(.Fields("strUnmatchedEmailCategory").Value)
                If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled = True Then
                    If Len(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) = 0 Then
                        User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled = False 'DISABLE
                        PCRM_Status_Handling_Module("Categories tagging for Unmatched Emails disabled due to lack of category data in the field.")
                    End If
                End If

                ' The form-parse category strings and the exclusion category value have no
                ' emptiness check like the groups above, so their flags are stored exactly as
                ' read.
                User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesFormParseMatch = .Fields("bolCategoriesAddByFormParse").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseMatch = Check_For_DBNull_String_With_Value(.Fields("strCategoriesAddByFormParse").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseNewContact = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseNewContact").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseUpdateContact = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseUpdateContact").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseDoNothing = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseDoNothing").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseScheActivity = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseScheduleActivity").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseScheOpportunity = Check_For_DBNull_String_With_Value(.Fields("strCategoriesFormParseScheduleOpportunity").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesExcludeFromIntegration = .Fields("bolCategoriesExcludeEnabled").Value
                User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesExcludeFromIntegrationValue = Check_For_DBNull_String_With_Value(.Fields("strCategoriesExcludeValue").Value)
                '********************************************************************************
                User_Database_Settings(iUserIndex).EmailIntegration.iInboxHistoryType = Check_For_DBNull_Number(.Fields("Inbox_History_Type"))
                If User_Database_Settings(iUserIndex).EmailIntegration.iInboxHistoryType = 0 Then
                    User_Database_Settings(iUserIndex).EmailIntegration.iInboxHistoryType = 104 'Default EMAIL AUTO ATTACH
                    User_Database_Settings(iUserIndex).EmailIntegration.strInboxHistoryType = "E-mail Auto Attached" 'Default EMAIL AUTO ATTACH
                Else
                    User_Database_Settings(iUserIndex).EmailIntegration.strInboxHistoryType = Check_For_DBNull_String_With_Value(.Fields("Inbox_History_Type_Name").Value)
                End If
                ' Sent Items follows the same rule: 0 becomes 16 with the label "E-mail Sent", and
                ' any other ID takes its label from SentItems_History_Type_Name.
                User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsHistoryType = Check_For_DBNull_Number(.Fields("SentItems_History_Type"))
                If User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsHistoryType = 0 Then
                    User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsHistoryType = 16 'Default E-mail Sent
                    User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsHistoryType = "E-mail Sent" 'Default E-mail Sent
                Else
                    User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsHistoryType = Check_For_DBNull_String_With_Value(.Fields("SentItems_History_Type_Name").Value)
                End If
                ' These last two flags are read raw, like the other Boolean columns.
                User_Database_Settings(iUserIndex).EmailIntegration.bolParseCategoriesForHistoryType = .Fields("bolScanEmailCategoryForHistoryType").Value
                User_Database_Settings(iUserIndex).EmailIntegration.bolDoNotIntegrateIfCategoriesEmpty = .Fields("bolDoNotIntegrateIfCategoriesEmpty").Value
            End With
        End If
' Both the normal path and the error path leave through this label.
exit_Copy_Email_Integration_options:
        Exit Sub
err_Copy_Email_Integration_Options:
        ' Logs the error description through the same status routine used for the warnings above.
        ' The caller is not told that the copy failed.
        PCRM_Status_Handling_Module("Error on COpy Email Integration Options To User Record. Err: " & Err.Description)
        ' Resume clears the error state and continues at the exit label, so the Sub returns
        ' normally.
        Resume exit_Copy_Email_Integration_options
    End Sub
End Module
