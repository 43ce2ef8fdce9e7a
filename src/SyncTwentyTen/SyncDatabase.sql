-- The sync database's schema: the tables that torvolio Sync reads and writes but never creates,
-- and the first rows that a fresh install needs. The build makes from this file the template
-- database 123syncU1Index.accdb in the install folder (SyncDatabase.targets), which the program
-- copies into its work folder on its first start. The stand-in for ADODB (stubs/ADODB) opens it
-- with SQLite. The program makes the per-user index tables itself (Create_Index_Tablename).
-- As in Jet: index names belong to their table (here "Table.Index"), Yes/No columns hold No until
-- set, and text compares without regard to case.

CREATE TABLE Database_Setting (
  ID INTEGER PRIMARY KEY AUTOINCREMENT, IndexDatabaseVersion INTEGER DEFAULT 0,
  Database VARCHAR(255) COLLATE NOCASE DEFAULT '', Username VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Password VARCHAR(255) COLLATE NOCASE DEFAULT '', SettingsPassword VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Last_UserID_Viewed VARCHAR(255) COLLATE NOCASE DEFAULT '', File_Contact_As_String VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Clear_Before_Update BIT NOT NULL DEFAULT 0, Use_Company_Name BIT NOT NULL DEFAULT 0,
  Add_Phone_Extension BIT NOT NULL DEFAULT 0, Phone_Extension_To_Add VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Add_Country_Code BIT NOT NULL DEFAULT 0, Country_Code VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Remove_Area_Code_Leading_Zeroes BIT NOT NULL DEFAULT 0, Remove_Area_Code_Leading_Zeroes_Exceptions VARCHAR(255) COLLATE NOCASE DEFAULT '',
  bolUseDefaultAreaCode BIT NOT NULL DEFAULT 0, DefaultAreaCode VARCHAR(255) COLLATE NOCASE DEFAULT '',
  PrimaryContactsHeader VARCHAR(255) COLLATE NOCASE DEFAULT '', SecondaryContactsHeader VARCHAR(255) COLLATE NOCASE DEFAULT '',
  SalesOpportunitiesHeader VARCHAR(255) COLLATE NOCASE DEFAULT '', NotesHeader VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HistoryHeader VARCHAR(255) COLLATE NOCASE DEFAULT '', FieldsHeader VARCHAR(255) COLLATE NOCASE DEFAULT '',
  Max_Number_Of_History INTEGER DEFAULT 0, Add_Notes_Owner BIT NOT NULL DEFAULT 0,
  HistoryNotesDelimiter VARCHAR(255) COLLATE NOCASE DEFAULT '', Groups_Into_Outlook_Categories INTEGER DEFAULT 0,
  iACTCalendarCategoriesSelection INTEGER DEFAULT 0, iACTTasksCategoriesSelection INTEGER DEFAULT 0,
  EnableReverseSyncOfCalTasksIntoHistory BIT NOT NULL DEFAULT 0, ReverseSyncOfCalTasksKeyword VARCHAR(255) COLLATE NOCASE DEFAULT '',
  ReverseDefaultCalendarType VARCHAR(255) COLLATE NOCASE DEFAULT '', ReverseDefaultTaskType VARCHAR(255) COLLATE NOCASE DEFAULT '',
  CalendarActionWhenCleared INTEGER DEFAULT 0, CalendarActionTag VARCHAR(255) COLLATE NOCASE DEFAULT '',
  TaskActionWhenCleared INTEGER DEFAULT 0, TaskActionTag VARCHAR(255) COLLATE NOCASE DEFAULT '',
  EnableCreateHistoryEntry BIT NOT NULL DEFAULT 0, CreateHistoryEntryKeyword VARCHAR(255) COLLATE NOCASE DEFAULT '',
  EnableCreateNoteEntry BIT NOT NULL DEFAULT 0, CreateNoteEntryKeyword VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressStreet1 VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressStreet1Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressStreet2 VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressStreet2Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressStreet3 VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressStreet3Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressCity VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressCityField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressState VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressStateField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressPostalCode VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressPostalCodeField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  BusinessAddressCountry VARCHAR(255) COLLATE NOCASE DEFAULT '', BusinessAddressCountryField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressStreet1 VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressStreet1Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressStreet2 VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressStreet2Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressStreet3 VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressStreet3Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressCity VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressCityField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressState VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressStateField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressPostalCode VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressPostalCodeField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  HomeAddressCountry VARCHAR(255) COLLATE NOCASE DEFAULT '', HomeAddressCountryField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddress1 VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddress1Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddress2 VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddress2Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddress3 VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddress3Field VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddressCity VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddressCityField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddressState VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddressStateField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddressPostalCode VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddressPostalCodeField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OtherAddressCountry VARCHAR(255) COLLATE NOCASE DEFAULT '', OtherAddressCountryField VARCHAR(255) COLLATE NOCASE DEFAULT '',
  OutlookPrivateFlagField INTEGER DEFAULT 0, AddUsernameFullstop BIT NOT NULL DEFAULT 0,
  iBounceWhatToDoWhenBounce INTEGER DEFAULT 0, strBounceFieldToSetName VARCHAR(255) COLLATE NOCASE DEFAULT '',
  strBounceFieldToSetID VARCHAR(255) COLLATE NOCASE DEFAULT '', strBounceFieldToSetValue VARCHAR(255) COLLATE NOCASE DEFAULT '',
  bolExtra1 BIT NOT NULL DEFAULT 0, bolExtra2 BIT NOT NULL DEFAULT 0, bolExtra3 BIT NOT NULL DEFAULT 0,
  strExtra2 VARCHAR(255) COLLATE NOCASE DEFAULT '',
  iEmailAttachmentStrategy INTEGER, strEmailAttachmentsStrategy VARCHAR(255) COLLATE NOCASE DEFAULT '',
  bolEmailAttachmentReplaceRootForCloud BIT NOT NULL DEFAULT 0, strEmailAttachmentsCloudReplacement VARCHAR(255) COLLATE NOCASE DEFAULT '');

-- The one settings row; 13859 is the version that the program's upgrade steps end at.
INSERT INTO Database_Setting (ID, IndexDatabaseVersion, Database, Username, Password, SettingsPassword,
  ReverseDefaultCalendarType, ReverseDefaultTaskType, CalendarActionTag, TaskActionTag, HistoryNotesDelimiter)
  VALUES (1, 13859, '', '', '', '', '', '', '', '', '');

CREATE TABLE Users (
  ID INTEGER PRIMARY KEY AUTOINCREMENT, UserName VARCHAR(255) COLLATE NOCASE,
  UserNameLogin VARCHAR(255) COLLATE NOCASE, Password VARCHAR(255) COLLATE NOCASE,
  ACT_Item_ID CHAR(36) COLLATE NOCASE, strUserMyRecordID CHAR(36) COLLATE NOCASE,
  Enabled BIT NOT NULL DEFAULT 0, IsActive BIT NOT NULL DEFAULT 0, User_Notes LONGTEXT COLLATE NOCASE,
  Contact_Updater_Enabled BIT NOT NULL DEFAULT 0, ActivitiesUpdaterEnabled BIT NOT NULL DEFAULT 0,
  ActivitiesUpdaterDate DATETIME, Opportunities_To_Tasks_Enabled BIT NOT NULL DEFAULT 0,
  Conversion_Type INTEGER DEFAULT 0, Conversion_Group_ID VARCHAR(255) COLLATE NOCASE,
  Conversion_Group_Name VARCHAR(255) COLLATE NOCASE, Conversion_Group_Subgroups BIT NOT NULL DEFAULT 0,
  Conversion_Group_Keep_Outlook_Same BIT NOT NULL DEFAULT 0, Conversion_Group_Only_Group_To_Categories BIT NOT NULL DEFAULT 0,
  Conversion_Group_Add_Any_Calendar_Contacts BIT NOT NULL DEFAULT 0, Conversion_Group_All_Calendar_Items BIT NOT NULL DEFAULT 0,
  Outlook_OR_Exchange INTEGER DEFAULT 0, Outlook_Profile_Name VARCHAR(255) COLLATE NOCASE,
  Outlook_Profile_Password VARCHAR(255) COLLATE NOCASE, Outlook_Owner_Name VARCHAR(255) COLLATE NOCASE,
  Exchange_Server_Name VARCHAR(255) COLLATE NOCASE, Exchange_Server_MailboxName VARCHAR(255) COLLATE NOCASE,
  Exchange_Server_Password VARCHAR(255) COLLATE NOCASE, Enable_Office365_Auto_Discover BIT NOT NULL DEFAULT 0,
  Contact_Folder_Name VARCHAR(255) COLLATE NOCASE, Contact_Folder_EntryID VARCHAR(255) COLLATE NOCASE,
  Contact_Folder_StoreID LONGTEXT COLLATE NOCASE, Contact_Folder_Store_Name VARCHAR(255) COLLATE NOCASE,
  User_Contacts_Database VARCHAR(255) COLLATE NOCASE, User_Contacts_Database_Shared BIT NOT NULL DEFAULT 0,
  Calendar_Folder_Name VARCHAR(255) COLLATE NOCASE, Calendar_Folder_EntryID VARCHAR(255) COLLATE NOCASE,
  Calendar_Folder_StoreID LONGTEXT COLLATE NOCASE, Calendar_Folder_Store_Name VARCHAR(255) COLLATE NOCASE,
  User_Activities_Database VARCHAR(255) COLLATE NOCASE,
  Todo_Folder_Name VARCHAR(255) COLLATE NOCASE, Todo_Folder_EntryID VARCHAR(255) COLLATE NOCASE,
  Todo_Folder_StoreID LONGTEXT COLLATE NOCASE, Tasks_Folder_Store_Name VARCHAR(255) COLLATE NOCASE,
  User_Tasks_Database VARCHAR(255) COLLATE NOCASE,
  Convert_Private_Contacts BIT NOT NULL DEFAULT 0, Match_Record_Manager_Field BIT NOT NULL DEFAULT 0,
  Convert_Calls BIT NOT NULL DEFAULT 0, Convert_Meetings BIT NOT NULL DEFAULT 0, Convert_Todos BIT NOT NULL DEFAULT 0,
  Calls_Where_To_Go INTEGER DEFAULT 0, Todos_Where_To_Go INTEGER DEFAULT 0,
  Convert_Alarms BIT NOT NULL DEFAULT 0, iActivitiesAlarmFilter INTEGER DEFAULT 0,
  Convert_Cleared_Activities BIT NOT NULL DEFAULT 0, Modify_Calendar_Subject BIT NOT NULL DEFAULT 0,
  Modify_Tasks_Subject BIT NOT NULL DEFAULT 0, Exclude_MyRecord_Activity_Modifications BIT NOT NULL DEFAULT 0,
  Add_Name_To_Subject_Line BIT NOT NULL DEFAULT 0, Add_Phone_Number_To_Activity BIT NOT NULL DEFAULT 0,
  Add_Date_To_Subject_Line BIT NOT NULL DEFAULT 0, Add_Company_Name_To_Subject_Line BIT NOT NULL DEFAULT 0,
  Add_Owner BIT NOT NULL DEFAULT 0, Include_Private_Activities BIT NOT NULL DEFAULT 0, Abbreviate_Tags BIT NOT NULL DEFAULT 0,
  Tag_Calls BIT NOT NULL DEFAULT 0, Tag_Calls_Text VARCHAR(255) COLLATE NOCASE,
  Tag_Meetings BIT NOT NULL DEFAULT 0, Tag_Meetings_Text VARCHAR(255) COLLATE NOCASE,
  Tag_Todos BIT NOT NULL DEFAULT 0, Tag_Todos_Text VARCHAR(255) COLLATE NOCASE,
  Tag_Opportunities BIT NOT NULL DEFAULT 0, Tag_Opportunities_Text VARCHAR(255) COLLATE NOCASE,
  ActivitiesDateFilterOption INTEGER DEFAULT 0, ActivitiesDateFilter DATETIME, ActivitiesDateFilterMonthsBefore INTEGER DEFAULT 0,
  Contact_Form VARCHAR(255) COLLATE NOCASE, Calendar_Form VARCHAR(255) COLLATE NOCASE, Tasks_Form VARCHAR(255) COLLATE NOCASE,
  FileAsUserOption INTEGER DEFAULT 0, FileAsBuildOption VARCHAR(255) COLLATE NOCASE,
  bolDuplicateMatchingDisabled BIT NOT NULL DEFAULT 0, bolAppointmentEmailNotification BIT NOT NULL DEFAULT 0,
  iQueueOrder INTEGER, iFreqProcess INTEGER, iFreqCount INTEGER, dFreqLastDate DATETIME, iLastSyncTotalMinutes INTEGER,
  TimeOffsetEnabled BIT NOT NULL DEFAULT 0, iTimezoneOffset INTEGER);
CREATE INDEX "Users.ACT_Item_ID" ON Users (ACT_Item_ID);
CREATE INDEX "Users.User_Contacts_Database" ON Users (User_Contacts_Database);
CREATE INDEX "Users.User_Activities_Database" ON Users (User_Activities_Database);
CREATE INDEX "Users.User_Tasks_Database" ON Users (User_Tasks_Database);

CREATE TABLE EmailSettings (
  UserID INTEGER, EmailMatchupDatabase VARCHAR(255) COLLATE NOCASE, bolEmailIntegrationEnabled BIT NOT NULL DEFAULT 0,
  EmailInboxName VARCHAR(255) COLLATE NOCASE, EmailInboxEntryID VARCHAR(255) COLLATE NOCASE,
  EmailInboxStoreID LONGTEXT COLLATE NOCASE, InboxStoreName VARCHAR(255) COLLATE NOCASE,
  EmailSentItemsName VARCHAR(255) COLLATE NOCASE, EmailSentItemsEntryID VARCHAR(255) COLLATE NOCASE,
  EmailSentItemsStoreID LONGTEXT COLLATE NOCASE, SentItemsStoreName VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationStartDate DATETIME, bolEmailIntegrationDateAutoUpdate BIT NOT NULL DEFAULT 0,
  bolEmailExtractText BIT NOT NULL DEFAULT 0, dLastReportGenerated DATETIME,
  iInboxActionsAfterIntegration INTEGER DEFAULT 0, InboxDestinationFolderName VARCHAR(255) COLLATE NOCASE,
  InboxDestinationFolderEntryID VARCHAR(255) COLLATE NOCASE, InboxDestinationFolderStoreID LONGTEXT COLLATE NOCASE,
  iSentItemsActionsAfterIntegration INTEGER DEFAULT 0, SentItemsDestinationFolderName VARCHAR(255) COLLATE NOCASE,
  SentItemsDestinationFolderEntryID VARCHAR(255) COLLATE NOCASE, SentItemsDestinationFolderStoreID LONGTEXT COLLATE NOCASE,
  bolEmailExcludeIntegration BIT NOT NULL DEFAULT 0, EmailActExcludeFieldname VARCHAR(255) COLLATE NOCASE,
  EmailActExcludeFieldID VARCHAR(255) COLLATE NOCASE, EmailActExcludeFieldValue VARCHAR(255) COLLATE NOCASE,
  bolEmailIncludeIntegration BIT NOT NULL DEFAULT 0, EmailActIncludeFieldname VARCHAR(255) COLLATE NOCASE,
  EmailActIncludeFieldID VARCHAR(255) COLLATE NOCASE, EmailActIncludeFieldValue VARCHAR(255) COLLATE NOCASE,
  SetFieldOnContactWhenEmailIntegrated VARCHAR(255) COLLATE NOCASE, SetFieldOnContactWhenEmailIntegratedID VARCHAR(255) COLLATE NOCASE,
  SetFieldOnContactWhenEmailIntegratedValue VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName1 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID1 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName2 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID2 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName3 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID3 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName4 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID4 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName5 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID5 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName6 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID6 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName7 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID7 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName8 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID8 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName9 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID9 VARCHAR(255) COLLATE NOCASE,
  EmailIntegrationFieldName10 VARCHAR(255) COLLATE NOCASE, EmailIntegrationFieldID10 VARCHAR(255) COLLATE NOCASE,
  iMatchingStrategy INTEGER DEFAULT 0, strMatchingStrategyBegin VARCHAR(255) COLLATE NOCASE,
  strMatchingStrategyEnd VARCHAR(255) COLLATE NOCASE, bolMatchingStrategyMatchToEmailAddress BIT NOT NULL DEFAULT 0,
  bolEmailTagEnabled BIT NOT NULL DEFAULT 0, strEmailTagText VARCHAR(255) COLLATE NOCASE,
  TagBeforeOrEndOfSubject INTEGER DEFAULT 0, strExcludeFromIntegrationKeyword VARCHAR(255) COLLATE NOCASE,
  bolBouncedEmailCheckEnabled BIT NOT NULL DEFAULT 0, bolAttachEmailToContact BIT NOT NULL DEFAULT 0,
  bolSubfolderIntegrationEnabled BIT NOT NULL DEFAULT 0, IntegrateUserOption INTEGER DEFAULT 0,
  iEmailManagerIDOption INTEGER DEFAULT 0, EmailRecordManagerID VARCHAR(255) COLLATE NOCASE,
  EmailRecordManagerName VARCHAR(255) COLLATE NOCASE,
  iPrivacyPublicEmails INTEGER DEFAULT 0, iPrivacyPublicEmailsWhatToDo INTEGER DEFAULT 0,
  strPrivacyTag VARCHAR(255) COLLATE NOCASE, iPrivacyPrivateEmails INTEGER DEFAULT 0,
  strParsingSubjectLine CHAR(255) COLLATE NOCASE, iParsingDuplicateAction INTEGER, strParsingTestEmail LONGTEXT COLLATE NOCASE,
  bolAttachEmailToCompany BIT NOT NULL DEFAULT 0, bolSetEmailCategories BIT NOT NULL DEFAULT 0,
  bolUnmatchedCategories BIT NOT NULL DEFAULT 0, strUnmatchedEmailCategory VARCHAR(255) COLLATE NOCASE,
  bolExcludedCategoriesEnabled BIT NOT NULL DEFAULT 0, strExcludeUserPrivacyCategory VARCHAR(255) COLLATE NOCASE,
  strExcludeUserKeywordCategory VARCHAR(255) COLLATE NOCASE, strExcludeUserExclusionCategory VARCHAR(255) COLLATE NOCASE,
  strExcludeGeneralExclusion VARCHAR(255) COLLATE NOCASE,
  bolCategoriesAddByEmailAddress BIT NOT NULL DEFAULT 0, strCategoriesAddByEmailAddress VARCHAR(255) COLLATE NOCASE,
  strCategoriesDuplicateEmail VARCHAR(255) COLLATE NOCASE,
  bolCategoriesAddBySubjectLine BIT NOT NULL DEFAULT 0, strCategoriesAddBySubjectLine VARCHAR(255) COLLATE NOCASE,
  bolCategoriesAddByFormParse BIT NOT NULL DEFAULT 0, strCategoriesAddByFormParse VARCHAR(255) COLLATE NOCASE,
  strCategoriesFormParseNewContact VARCHAR(255) COLLATE NOCASE, strCategoriesFormParseUpdateContact VARCHAR(255) COLLATE NOCASE,
  strCategoriesFormParseDoNothing VARCHAR(255) COLLATE NOCASE, strCategoriesFormParseScheduleActivity VARCHAR(255) COLLATE NOCASE,
  strCategoriesFormParseScheduleOpportunity VARCHAR(255) COLLATE NOCASE,
  bolCategoriesExcludeEnabled BIT NOT NULL DEFAULT 0, strCategoriesExcludeValue VARCHAR(255) COLLATE NOCASE,
  iSubjectLineMatchStrategy INTEGER, iMatchByFirstAndLastNames BIT NOT NULL DEFAULT 0,
  bolMatchOnlyWhenNameAndEmailMatch BIT NOT NULL DEFAULT 0,
  bolFormNewContactScheduleActivity BIT NOT NULL DEFAULT 0, strFormNewContactActivityType VARCHAR(255) COLLATE NOCASE,
  iFormNewContactTimeOffset INTEGER, strFormNewContactActivityRegarding VARCHAR(255) COLLATE NOCASE,
  bolFormNewContactOpp BIT NOT NULL DEFAULT 0, strformNewContactOppName VARCHAR(255) COLLATE NOCASE,
  strFormNewContactOppReason VARCHAR(255) COLLATE NOCASE, strFormNewContactOppProcess VARCHAR(255) COLLATE NOCASE,
  strFormNewContactOppStage VARCHAR(255) COLLATE NOCASE, strFormNewContactOppProduct VARCHAR(255) COLLATE NOCASE,
  iFormNewContactOppQty INTEGER, iFormNewContactDateOffset INTEGER,
  bolFormUpdateActivity BIT NOT NULL DEFAULT 0, strFormUpdateActivityType VARCHAR(255) COLLATE NOCASE,
  iFormUpdateActivityTimeOffset INTEGER, strFormUpdateActivityRegarding VARCHAR(255) COLLATE NOCASE,
  iComboFormParseOwnershipStrategy INTEGER, strFormParseOwnershipFieldName VARCHAR(255) COLLATE NOCASE,
  strFormParseOwnershipFieldID VARCHAR(255) COLLATE NOCASE,
  Inbox_History_Type INTEGER, Inbox_History_Type_Name VARCHAR(255) COLLATE NOCASE,
  Inbox_Activity_Type INTEGER, Inbox_Activity_Type_Name VARCHAR(255) COLLATE NOCASE,
  SentItems_History_Type INTEGER, SentItems_History_Type_Name VARCHAR(255) COLLATE NOCASE,
  SentItems_Activity_Type INTEGER, SentItems_Activity_Type_Name VARCHAR(255) COLLATE NOCASE,
  bolScanEmailCategoryForHistoryType BIT NOT NULL DEFAULT 0, bolDoNotIntegrateIfCategoriesEmpty BIT NOT NULL DEFAULT 0,
  strParseActivityDetails_New LONGTEXT COLLATE NOCASE, iParseActivityPriority_New INTEGER, bolParseActivityAlarm_New BIT NOT NULL DEFAULT 0,
  strParseActivityDetails_Update LONGTEXT COLLATE NOCASE, iParseActivityPriority_Update INTEGER, bolParseActivityAlarm_Update BIT NOT NULL DEFAULT 0,
  strOpportunityField1_New VARCHAR(255) COLLATE NOCASE, strOpportunityField1_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField1_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField2_New VARCHAR(255) COLLATE NOCASE, strOpportunityField2_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField2_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField3_New VARCHAR(255) COLLATE NOCASE, strOpportunityField3_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField3_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField4_New VARCHAR(255) COLLATE NOCASE, strOpportunityField4_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField4_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField5_New VARCHAR(255) COLLATE NOCASE, strOpportunityField5_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField5_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField6_New VARCHAR(255) COLLATE NOCASE, strOpportunityField6_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField6_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField7_New VARCHAR(255) COLLATE NOCASE, strOpportunityField7_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField7_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField8_New VARCHAR(255) COLLATE NOCASE, strOpportunityField8_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField8_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField9_New VARCHAR(255) COLLATE NOCASE, strOpportunityField9_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField9_New_Value VARCHAR(255) COLLATE NOCASE,
  strOpportunityField10_New VARCHAR(255) COLLATE NOCASE, strOpportunityField10_New_ID VARCHAR(255) COLLATE NOCASE, strOpportunityField10_New_Value VARCHAR(255) COLLATE NOCASE,
  iParseFieldIDSelection INTEGER, iParseActivityNewContactStartDate INTEGER,
  strPaseActivityNewContactStartDateOffset VARCHAR(255) COLLATE NOCASE, iParseActivityNewContactEndDateOffset INTEGER,
  iParseActivityUpdateContactStartDate INTEGER, strPaseActivityUpdateContactStartDateOffset VARCHAR(255) COLLATE NOCASE,
  iParseActivityUpdateContactEndDateOffset INTEGER, iParseOpportunityNewContactStartDate INTEGER,
  strPaseOpportunityNewContactStartDateOffset VARCHAR(255) COLLATE NOCASE, iParseOpportunityNewContactEndDateOffset INTEGER,
  iParseOpportunityNewContactProbability INTEGER,
  bolInboxUseRecipients BIT NOT NULL DEFAULT 0, bolInboxAddContactIfNoMatch BIT NOT NULL DEFAULT 0);

CREATE TABLE User_Sync_Settings (
  User_IndexID INTEGER, SyncDominantDatabase INTEGER, SyncContacts BIT NOT NULL DEFAULT 0,
  SyncDominantContactsDatabase INTEGER, SyncAddNewOutlookContactsToAct BIT NOT NULL DEFAULT 0,
  SynUpdateACTContactsFromOutlook BIT NOT NULL DEFAULT 0, SyncContactsUpdateOutlookFromACT BIT NOT NULL DEFAULT 0,
  SyncRemoveActContactWhenRemovedInOutlook BIT NOT NULL DEFAULT 0, SyncRemoveOutlookContactWhenRemovedInACT BIT NOT NULL DEFAULT 0,
  SyncAddNewACTContactToOutlook BIT NOT NULL DEFAULT 0, SyncContactsMerge BIT NOT NULL DEFAULT 0,
  SyncNewContactSetFieldValue BIT NOT NULL DEFAULT 0, SyncNewContactSetFieldValue_Field VARCHAR(255) COLLATE NOCASE,
  SyncNewContactSetFieldValue_Value VARCHAR(255) COLLATE NOCASE, SyncNewContactSetGroup BIT NOT NULL DEFAULT 0,
  SyncNewContactSetGroup_Name VARCHAR(255) COLLATE NOCASE, SyncNewContactSetGroup_ID VARCHAR(255) COLLATE NOCASE,
  SyncAddNewOutlookActivitiesToACT BIT NOT NULL DEFAULT 0, SyncAddNewActivityContactIfNotFound BIT NOT NULL DEFAULT 0,
  ContactsSyncCounter INTEGER, SyncContactAddNewPrivacySettings INTEGER,
  SyncCalendar BIT NOT NULL DEFAULT 0, SyncCalendarDominantDatabase INTEGER,
  SynUpdateACTActivitiesFromOutlook BIT NOT NULL DEFAULT 0, SyncCalendarUpdateOutlookFromACT BIT NOT NULL DEFAULT 0,
  SyncRemoveACTActivitiesWhenDelInOutlook BIT NOT NULL DEFAULT 0, SyncRemoveOutlookActivitiesWhenDeletedInACT BIT NOT NULL DEFAULT 0,
  SyncAddNewACTActivityToOutlook BIT NOT NULL DEFAULT 0, SyncActivitiesIndependentAction INTEGER,
  SyncActivitiesIndependentContact_Name VARCHAR(255) COLLATE NOCASE, SyncActivitiesIndependentContact_ID VARCHAR(255) COLLATE NOCASE,
  CalendarSyncCounter INTEGER, SyncCalendarAddNewPrivacySettings INTEGER,
  SyncTasks BIT NOT NULL DEFAULT 0, SyncTasksDominantDatabase INTEGER, SyncTasksUpdateACTFromOutlook BIT NOT NULL DEFAULT 0,
  SyncAddNewTaskContactIfNotFound BIT NOT NULL DEFAULT 0, SyncTasksUpdateOutlookFromACT BIT NOT NULL DEFAULT 0,
  SyncTasksRemoveInACTWhenRemInOutlook BIT NOT NULL DEFAULT 0, SyncTasksRemoveInOutlookWhenRemInACT BIT NOT NULL DEFAULT 0,
  SyncTasksAddNewACTTaskToOutlook BIT NOT NULL DEFAULT 0, SyncTasksAddFromOutlook BIT NOT NULL DEFAULT 0,
  TasksSyncCounter INTEGER, SyncTasksAddNewPrivacySettings INTEGER,
  Intelligent_Updater_Contact_Last_Update DATETIME, Intelligent_Updater_Calendar_Last_Update DATETIME,
  ContactCreationLimitedName VARCHAR(255) COLLATE NOCASE, ContactCreationLimitedType INTEGER,
  ContactCreationLimitedID CHAR(36) COLLATE NOCASE, bolSyncDoNotAddCalendarWithNoRecipients BIT NOT NULL DEFAULT 0);
CREATE UNIQUE INDEX "User_Sync_Settings.idxUser_IndexID" ON User_Sync_Settings (User_IndexID);

CREATE TABLE User_Body_Text_Settings (
  User_IndexID INTEGER, bolNotesHistoryToBodyText BIT NOT NULL DEFAULT 0, bolNotesHistoryAddOwnerName BIT NOT NULL DEFAULT 0,
  iMaxSizeOfBodyText INTEGER, bolContactBodyTextEnable BIT NOT NULL DEFAULT 0, bolContactBodyTextSecondary BIT NOT NULL DEFAULT 0,
  bolContactBodyTextSales BIT NOT NULL DEFAULT 0, bolContactBodyTextNotes BIT NOT NULL DEFAULT 0,
  bolContactBodyTextHistory BIT NOT NULL DEFAULT 0, bolContactBodyTextFieldsList BIT NOT NULL DEFAULT 0,
  txtContactsCustomFieldsText LONGTEXT COLLATE NOCASE, bolContactBodyTextAddOwner BIT NOT NULL DEFAULT 0,
  bolContactBodyTextDataFilter BIT NOT NULL DEFAULT 0, dContactBodyTextDateFilter DATETIME, iContactBodyTextMax INTEGER,
  NotesDateFilter BIT NOT NULL DEFAULT 0, NotesDateFilterDate DATETIME,
  bolActivitiesBodyTextEnable BIT NOT NULL DEFAULT 0, bolActivitiesBodyTextEnableContactDetails BIT NOT NULL DEFAULT 0,
  bolActivitiesBodyTextSecondary BIT NOT NULL DEFAULT 0, bolActivitiesBodyTextSales BIT NOT NULL DEFAULT 0,
  bolActivitiesBodyTextNotes BIT NOT NULL DEFAULT 0, bolActivitiesBodyTextHistory BIT NOT NULL DEFAULT 0,
  bolActivitiesBodyTextFieldsList BIT NOT NULL DEFAULT 0, txtActivitiesCustomFieldsText LONGTEXT COLLATE NOCASE,
  bolActivitiesBodyTextAddOwner BIT NOT NULL DEFAULT 0, bolActivitiesBodyTextDateFilter BIT NOT NULL DEFAULT 0,
  dActivitiesBodyTextDateFilter DATETIME, iActivitiesBodyTextMax INTEGER,
  bolDisbleContactDetails BIT NOT NULL DEFAULT 0, bolDisbleCustomFieldsDetails BIT NOT NULL DEFAULT 0,
  bolDisbleSalesOppDetails BIT NOT NULL DEFAULT 0, bolDisbleNotesHistoryDetails BIT NOT NULL DEFAULT 0,
  bolDisbleSecondaryContactDetails BIT NOT NULL DEFAULT 0, bolBodyTextContactIncludePrivateHistories BIT NOT NULL DEFAULT 0,
  bolBodyTextActivitiesIncludePrivateHistories BIT NOT NULL DEFAULT 0);
CREATE UNIQUE INDEX "User_Body_Text_Settings.idxUser_IndexID" ON User_Body_Text_Settings (User_IndexID);

CREATE TABLE Email_Parsing_Strategy (
  User_IndexID INTEGER, strACTFieldName VARCHAR(255) COLLATE NOCASE, strACTFieldID VARCHAR(255) COLLATE NOCASE,
  strLabel VARCHAR(255) COLLATE NOCASE, strEndLabel VARCHAR(255) COLLATE NOCASE, strStringAction VARCHAR(255) COLLATE NOCASE,
  Defaul_Act_Value VARCHAR(255) COLLATE NOCASE, Add_As_Note BIT NOT NULL DEFAULT 0, bolSearcheableField BIT NOT NULL DEFAULT 0);

CREATE TABLE Opportunity_Parsing_Strategy (
  User_IndexID INTEGER, strACTFieldName VARCHAR(255) COLLATE NOCASE, strACTFieldID VARCHAR(255) COLLATE NOCASE,
  strLabel VARCHAR(255) COLLATE NOCASE, strEndLabel VARCHAR(255) COLLATE NOCASE, strStringAction VARCHAR(255) COLLATE NOCASE,
  Add_As_Note BIT NOT NULL DEFAULT 0, Defaul_Act_Value VARCHAR(255) COLLATE NOCASE);

CREATE TABLE FormParseContactFieldList (
  ID INTEGER PRIMARY KEY AUTOINCREMENT, Form_User_Index INTEGER, Operand1 VARCHAR(6) COLLATE NOCASE,
  Operand1Value VARCHAR(255) COLLATE NOCASE, Operand2 VARCHAR(6) COLLATE NOCASE, Operand2Value VARCHAR(255) COLLATE NOCASE,
  User_Act_Name VARCHAR(255) COLLATE NOCASE, User_Act_ID CHAR(36) COLLATE NOCASE);

CREATE TABLE RoundRobinUserList (
  ID INTEGER PRIMARY KEY AUTOINCREMENT, Form_User_Index INTEGER, UserName VARCHAR(255) COLLATE NOCASE,
  ACTUserID CHAR(36) COLLATE NOCASE, Enabled BIT NOT NULL DEFAULT 0, OrderNumber INTEGER, LastProcessed INTEGER,
  bolLastProcessed BIT NOT NULL DEFAULT 0, Active BIT NOT NULL DEFAULT 0, iAssignedNewActivities INTEGER,
  iAssignedNewOpportunities INTEGER, iAssignedUpdateActivities INTEGER);

CREATE TABLE Opportunity_Products (Product_Name VARCHAR(255) COLLATE NOCASE, Product_ID INTEGER, Product_GUID CHAR(36) COLLATE NOCASE);
CREATE TABLE Opportunity_Process (Process_Name VARCHAR(255) COLLATE NOCASE, Process_ID INTEGER, Process_GUID CHAR(36) COLLATE NOCASE);
CREATE TABLE Opportunity_Stage (Stage_Name VARCHAR(255) COLLATE NOCASE, Process_Name VARCHAR(255) COLLATE NOCASE,
  Stage_ID INTEGER, Stage_GUID CHAR(36) COLLATE NOCASE, Stage_Number INTEGER);
CREATE TABLE Opportunity_Reasons (Reasons_Name VARCHAR(255) COLLATE NOCASE, Reasons_ID INTEGER, Reasons_GUID CHAR(36) COLLATE NOCASE);

CREATE TABLE Opportunity_Fields (ID INTEGER PRIMARY KEY AUTOINCREMENT, ACT_Display_Name VARCHAR(255) COLLATE NOCASE,
  ACT_Table_Name VARCHAR(255) COLLATE NOCASE, ACT_Column_Name VARCHAR(255) COLLATE NOCASE, ACT_Field_Type INTEGER);
CREATE TABLE Activity_Fields (ID INTEGER PRIMARY KEY AUTOINCREMENT, ACT_Display_Name VARCHAR(255) COLLATE NOCASE,
  ACT_Table_Name VARCHAR(255) COLLATE NOCASE, ACT_Column_Name VARCHAR(255) COLLATE NOCASE, ACT_Field_Type INTEGER);

CREATE TABLE ActivitiesHistoryType (ID INTEGER PRIMARY KEY AUTOINCREMENT, Activity_Type INTEGER,
  Activity_Type_Name VARCHAR(255) COLLATE NOCASE);
CREATE TABLE HistoryType (ID INTEGER PRIMARY KEY AUTOINCREMENT, History_Type INTEGER, History_Type_Name VARCHAR(255) COLLATE NOCASE,
  Activity_Type_Name VARCHAR(255) COLLATE NOCASE, Activity_Type INTEGER);
CREATE TABLE HistoryFilter2 (ID INTEGER PRIMARY KEY AUTOINCREMENT, HistoryTypeID INTEGER,
  HistoryName VARCHAR(255) COLLATE NOCASE, HistoryEnabled BIT NOT NULL DEFAULT 0);
CREATE TABLE Activities (ID INTEGER PRIMARY KEY AUTOINCREMENT, Activity_Name VARCHAR(255) COLLATE NOCASE, Activity_Index INTEGER);

CREATE TABLE ActivitiesEnabled (ID INTEGER PRIMARY KEY AUTOINCREMENT, Contact_Index_ID INTEGER, ActivityIDEnabled INTEGER,
  ActivityName VARCHAR(255) COLLATE NOCASE, CalOrTask BIT NOT NULL DEFAULT 0);

CREATE TABLE CalendarMashupMainDB (ID INTEGER PRIMARY KEY AUTOINCREMENT, USER_ID INTEGER, bolEnabled BIT NOT NULL DEFAULT 0,
  ACT_Item_ID CHAR(36) COLLATE NOCASE, iACT_Active INTEGER, ACT_Username VARCHAR(255) COLLATE NOCASE,
  ACT_Displayname VARCHAR(255) COLLATE NOCASE, User_Category VARCHAR(255) COLLATE NOCASE, User_Color INTEGER,
  bolMultiUserEnabled BIT NOT NULL DEFAULT 0);

CREATE TABLE BouncedEmailsIDs (ID INTEGER PRIMARY KEY AUTOINCREMENT, Bounced_Emails_IDS LONGTEXT COLLATE NOCASE,
  bolBeginOfSubject BIT NOT NULL DEFAULT 0);
CREATE TABLE BouncedEmailsExceptions (ID INTEGER PRIMARY KEY AUTOINCREMENT, Bounced_Emails_Exceptions LONGTEXT COLLATE NOCASE);

CREATE TABLE Inbox_Exclusions (ID INTEGER PRIMARY KEY AUTOINCREMENT, InboxField VARCHAR(255) COLLATE NOCASE,
  InboxOperand INTEGER, InboxValue VARCHAR(255) COLLATE NOCASE);
CREATE TABLE Sent_Items_Exclusions (ID INTEGER PRIMARY KEY AUTOINCREMENT, SentItemField VARCHAR(255) COLLATE NOCASE,
  SentItemOperand INTEGER, SentItemValue VARCHAR(255) COLLATE NOCASE);

CREATE TABLE Field_Match (ID INTEGER PRIMARY KEY AUTOINCREMENT, ACT_Field_Name VARCHAR(255) COLLATE NOCASE,
  ACT_Field_Number VARCHAR(255) COLLATE NOCASE, ACT_Field_Type INTEGER, Outlook_Field_Name VARCHAR(255) COLLATE NOCASE,
  Field_Type VARCHAR(255) COLLATE NOCASE, Outlook_User_Defined_Field BIT NOT NULL DEFAULT 0);
CREATE INDEX "Field_Match.ACT_Field_Number" ON Field_Match (ACT_Field_Number);

CREATE TABLE Outlook_Fields (ID INTEGER PRIMARY KEY AUTOINCREMENT, Outlook_Field VARCHAR(255) COLLATE NOCASE,
  Outlook_Field_Type INTEGER);
CREATE INDEX "Outlook_Fields.Outlook_Field" ON Outlook_Fields (Outlook_Field);

-- The CRM's contact fields that the settings lists offer; the program reads this table and never writes it.
CREATE TABLE Contact_Fields_List (ACT_Display_Name VARCHAR(255) COLLATE NOCASE, ACT_Field_Table_Name VARCHAR(255) COLLATE NOCASE);
INSERT INTO Contact_Fields_List VALUES
  ('Alternate Phone', 'TBL_CONTACT.ALTERNATE_PHONE'), ('Birth Date', 'TBL_CONTACT.BIRTHDATE'),
  ('E-mail', 'TBL_CONTACT.BUSINESS_EMAIL'), ('Phone', 'TBL_CONTACT.BUSINESS_PHONE'),
  ('ID/Status', 'TBL_CONTACT.CATEGORY'), ('Company', 'TBL_CONTACT.COMPANYNAME'),
  ('Web Site', 'TBL_CONTACT.CONTACTWEBADDRESS'), ('Department', 'TBL_CONTACT.DEPARTMENT'),
  ('Fax', 'TBL_CONTACT.FAX_PHONE'), ('First Name', 'TBL_CONTACT.FIRSTNAME'), ('Home Phone', 'TBL_CONTACT.HOME_PHONE'),
  ('Last Name', 'TBL_CONTACT.LASTNAME'), ('Name Prefix', 'TBL_CONTACT.NAMEPREFIX'), ('Name Suffix', 'TBL_CONTACT.NAMESUFFIX'),
  ('Middle Name', 'TBL_CONTACT.MIDDLENAME'), ('Mobile Phone', 'TBL_CONTACT.MOBILE_PHONE'), ('Title', 'TBL_CONTACT.JOBTITLE'),
  ('Personal E-mail', 'TBL_CONTACT.PERSONAL_EMAIL'), ('Pager', 'TBL_CONTACT.PAGER_PHONE'),
  ('Referred By', 'TBL_CONTACT.REFERREDBY'), ('Spouse', 'TBL_CONTACT.SPOUSENAME');
