''' <summary>
''' Holds the program-wide state that the sync routines and forms share instead of passing as
''' parameters. It contains configuration constants, license and background-run flags, the ACT
''' framework handle, ADO recordsets, Redemption/MAPI folder handles, and the record structures
''' filled and read by the sync steps. Because this is a VB Module, every member is shared and can
''' be reached unqualified from any file in the project, so a value one routine stores, such as
''' Current_User_Database_Settings, is what the next routine reads. Dynamic arrays here stay Nothing
''' until something ReDims them. Field initializers such as MyEncryptor and frmStatusFormDisplay run
''' once, in declaration order, when the module is first touched.
''' </summary>
Module GlobalVariables
    Public Const Sync_Release_Number As String = "2014"
    Public Const Crypto_Keyword_For_Licenses As String = "LICENSE_KEYWORD_PLACEHOLDER"
    ''' <summary>
    ''' Defaults to False, so any check made before licensing code sets it sees the program as
    ''' unlicensed.
    ''' </summary>
    Public bolValidLicense As Boolean


    Public iNumber_Of_Integrated_Contacts As Integer
    ''' <summary>
    ''' One shared flag: whichever routine sets it True leaves it True for every later reader until
    ''' something explicitly sets it back to False.
    ''' </summary>
    Public bolCancelConversion As Boolean
    ''' <summary>
    ''' Starts as Nothing rather than a string instance, so member calls such as .Length on it throw
    ''' until it is assigned, although VB's = operator compares Nothing as equal to "".
    ''' </summary>
    Public strLastUserIDAccessed As String

#Region "Public variables"

    Public Const iReopenLimit As Integer = 200
    Public Const iMaxDatabases As Integer = 300
    ''' <summary>
    ''' The single framework instance shared by all ACT work; it is Nothing until assigned, and any
    ''' member access before that raises NullReferenceException.
    ''' </summary>
    Public ACTFM As Act.Framework.ActFramework

    Public ACT_Contact_List As Act.Framework.Contacts.ContactList

    Public strBackgroundFilename As String

    ''' <summary>
    ''' Only meaningful together with strBackgroundFilename; the integer action beside it carries no
    ''' named values here.
    ''' </summary>
    Public bolBackgroundFilenameFullSync As Boolean
    Public iBackgroundFilenameFullSyncFileAction As Integer

    Public bolBackgroundVerbose As Boolean
    Public bolCalledFromACTIcon As Boolean
    Public bolCalledFromACTMinimumMessages As Boolean
    ''' <summary>
    ''' The flag and strBackgroundIdToProcess form a pair: the string is only relevant while the
    ''' flag is True, and the GUID pair below follows the same pattern.
    ''' </summary>
    Public bolBackgroundIDProcessing As Boolean
    Public strBackgroundIdToProcess As String

    Public bolBackgroundGUIDProcessing As Boolean
    Public strBackgroundGUIDToProcess As String

    ''' <summary>
    ''' The next two flags default to False, so the operations they switch on stay off unless
    ''' explicitly set.
    ''' </summary>
    Public bolTestOutlookObjectModel As Boolean
    Public bolEmptyOutlookFolder As Boolean

    Public strEvalContactEntryID As String
    Public iContactsFailedCreate As Integer
    Public strCommandLineIndexDatabase As String

    Public bolTransferUserProperties As Boolean
    Public frmEvalTest As frmEvalStatusAndOpen
    ''' <summary>
    ''' The units of the two offsets are not fixed here; both start at 0, which leaves times
    ''' unshifted in any arithmetic that adds them.
    ''' </summary>
    Public iTimeOffsetExchange As Integer
    Public iTimeOffsetACT As Integer
    Public iProcessOption As Integer
    Public MainSyncDBPath As String
    Public bolFolderLimitationEnabled As Boolean
    ''' <summary>
    ''' Holds a reference to one form instance so other code can reach it without locating it; it
    ''' stays Nothing until a form is assigned.
    ''' </summary>
    Public frmMainInterface As frmMain
    Public frmSelectContactsInterface As frmSelectContacts

#End Region

#Region "Web Links"

    ''' <summary>
    ''' Our_Purchase_Page and Our_Product_Page currently hold the same text, but they are separate
    ''' constants, so editing one leaves the other unchanged.
    ''' </summary>
    Public Const Our_Purchase_Page As String = "http://productvendor.example"
    Public Const Our_Product_Page As String = "http://productvendor.example"
    Public Const Home_Page As String = "http://www.productvendor.example"
    Public Const Our_Registration_Page As String = "http://www.productvendor.example/manual-registration-form.htm"

    Public Home_Directory As String 'Used in Intelligent updater to find individual databases.
    ''' <summary>
    ''' Like Home_Directory, these paths are Nothing until assigned at run time, so path joins made
    ''' before that step receive no directory.
    ''' </summary>
    Public Working_Directory As String
    Public Logfile_Directory As String
    Public Log_Filename As String

    ''' <summary>
    ''' Each field switches debug output on or off for one area; despite the i prefix every field is
    ''' Boolean, so the structure holds only flags. Being a Structure, it is copied on assignment,
    ''' so changing a copy of DB_Level does not change DB_Level itself.
    ''' </summary>
    Structure Debug_Level
        Dim iDB_Login_And_Database As Boolean
        Dim iDB_Contacts_ACT_To_Outlook As Boolean
        Dim iDB_Contacts_Outlook_To_ACT As Boolean
        Dim iDB_Activities_ACT_To_Outlook As Boolean
        Dim iDB_Activities_Outlook_To_ACT As Boolean
        Dim iDB_Tasks_ACT_To_Outlook As Boolean
        Dim iDB_Tasks_Outlook_To_ACT As Boolean

        Dim iDB_Other As Boolean
        Dim iDebug_Interface As Boolean
        Dim iDebug10 As Boolean
    End Structure
    Public DB_Level As Debug_Level
    ''' <summary>
    ''' Declared As Object, so calls on it are late-bound and resolved at run time; a misspelled
    ''' member compiles and only fails when that line runs, unlike the ADODB.Recordset-typed fields.
    ''' </summary>
    Public rstContactSyncDB As Object
    Public rstActivitiesSyncDB As ADODB.Recordset
    Public rstTasksSyncDB As Object
    Public rstOpportunitiesSyncDB As Object
    Public rstDatabaseSettings As ADODB.Recordset
    Public rstUsers As Object
    ''' <summary>
    ''' Late-bound like the Object-typed recordsets; it is Nothing until assigned.
    ''' </summary>
    Public SafeUtil As Object
    Public Number_Of_New_Contacts As Integer
    ''' <summary>
    ''' The explicit False matches the Boolean default; it only documents the starting state.
    ''' </summary>
    Public bolOutlookRunning As Boolean = False

    ''' <summary>
    ''' Settings for a background run; strInputFile is typed Boolean, so it can hold only True or
    ''' False.
    ''' </summary>
    Public Structure StructBackgroundOptions
        Dim bolUserAllSettings As Boolean
        Dim bolUseFileSettings As Boolean
        Dim strInputFile As Boolean
        Dim strLoginId As String
    End Structure

    Public BackgroundOptions As StructBackgroundOptions

    ''' <summary>
    ''' EntryID and StoreID together locate a MAPI folder, since MAPI opens an object by its entry
    ''' ID within a given store; the query fields describe how contacts in that folder are selected.
    ''' </summary>
    Public Structure Contact_Folders_Processing_Options
        Dim EntryID As String
        Dim StoreID As String
        Dim Query_Type As Integer
        Dim Query_String As String
        Dim Query_Subgroups As Integer

    End Structure

    ''' <summary>
    ''' Contact_Fields_List and Activities_Post_Action_List are dynamic arrays that start as
    ''' Nothing; VB allows them to be declared above the structures that define their element types.
    ''' </summary>
    Public Total_Contact_Fields As Integer
    Public Contact_Fields_List() As Contact_Fields
    Public Activities_Post_Action_List() As Activities_Post_Action
    Public Total_Activities_Post_Action As Integer

    ''' <summary>
    ''' One queued follow-up for an activity: the activity ID, a contact ID to add, and the owning
    ''' ID as named.
    ''' </summary>
    Public Structure Activities_Post_Action
        Dim strAssessorID As String
        Dim strContactIDToAddToList As String
        Dim strActivityID As String
    End Structure

    Public bolExchangePauseTimes As Boolean = False
    Public Current_Database_Settings As Database_Settings
    ''' <summary>
    ''' Database-wide settings held as one large value type. Assigning Current_Database_Settings to
    ''' a local copies every scalar field, so edits to the local do not reach the global; the array
    ''' field strRemoveAreaCodeLeadingZeroesException copies only its reference, so element edits
    ''' are shared between copies.
    ''' </summary>
    Public Structure Database_Settings
        Dim strDatabasePath As String
        Dim strAdminUsername As String
        Dim strAdminPassword As String

        Dim bolClearRecordBeforeUpdate As Boolean 'Set to True to clear record if user manually clears the record
        Dim bolIgnoreUpdateDates As Boolean
        Dim bolEnablePhoto As Boolean
        Dim strPhotoId As String

        ''' <summary>
        ''' The integer selects a behaviour by number; no named values for it are declared here.
        ''' </summary>
        Dim iConvertGroupsToCategories As Integer
        Dim bolAddContactIDBelowDelimiter As Boolean
        Dim bolUseLoggedInUserID As Boolean
        Dim bolUseCompanyName As Boolean
        Dim strSaveAsSetting As String
        Dim iSaveAsSetting As Integer
        Dim strPrimaryContactsHeading As String
        Dim strSecondaryContactsHeading As String
        Dim strHistoryHeading As String
        Dim strNotesHeading As String
        Dim strNotesMarker As String
        Dim strSalesHeading As String
        Dim strContactFieldsHeader As String
        Dim bolIgnoreRecordsWithAttachments As Boolean
        Dim bolAddNotesOwner As Boolean

        Dim bolJournal_Ignore_Attachments As Boolean
        Dim strJournal_Ignore_Attachments_Extensions As String
        Dim iACTCalendarCategoriesSetting As Integer
        Dim iACTTasksCategoriesSetting As Integer

        ''' <summary>
        ''' Phone-formatting options: the Boolean flags switch each step on and the string beside
        ''' each flag carries that step's value.
        ''' </summary>
        Dim bolAreaCodeDefaultEnabled As Boolean
        Dim strAreaCodeToUse As String
        Dim bolMergePhoneNumbers As Boolean
        Dim strExtensionPhone As String
        Dim bolAddCountryCode As Boolean
        Dim strExcludeCountryCode As String
        Dim strDefaultCountryCode As String
        Dim strHyphenToAdd As String

        Dim bolRemoveAreaCodeLeadingZeroes As Boolean
        ''' <summary>
        ''' Nothing until ReDim'd or assigned, so code must check for Nothing before reading its
        ''' Length or elements.
        ''' </summary>
        Dim strRemoveAreaCodeLeadingZeroesException() As String
        ''' <summary>
        ''' Reverse-sync options: each Boolean enables a feature and its paired keyword string holds
        ''' the text that feature works with.
        ''' </summary>
        Dim bolReverseSyncCalTasksIntoHistory As Boolean
        Dim strReverseSyncCalTasksKeyword As String
        Dim strReverseDefaultCalendarTypeName As String  ' Appt, Call, Meeting, To-do
        Dim strReverseDefaultTaskTypeName As String  ' Task
        Dim bolReverseSyncCalTasksCreateHistory As Boolean
        Dim strReverseSyncCalTasksCreateHistoryKeyword As String
        Dim bolReverseSyncCalTasksCreateNote As Boolean
        Dim strReverseSyncCalTasksCreateNoteKeyword As String

        ''' <summary>
        ''' Each cleared-item integer action has a tag string beside it for calendar items and for
        ''' tasks.
        ''' </summary>
        Dim iCalendarClearedAction As Integer
        Dim strCalendarClearedTag As String
        Dim iTaskClearedAction As Integer
        Dim strTaskClearedTag As String

        Dim bolCreateHistoryEnabled As Boolean 'Create history in ACT (Convert Action Items to History)
        Dim strCreateHistoryKeyword As String '||HISTORY||, ??????
        Dim bolCreateNoteEnabled As Boolean  'Create note in ACT when found.
        Dim strCreateNoteKeyword As String '||NOTE||, ??????


        ''' <summary>
        ''' Each address field is itself an Address_Record structure despite the str prefix, so it
        ''' holds seven strings and is copied whole whenever the outer structure is copied.
        ''' </summary>
        Dim strBusinessAddress As Address_Record
        Dim strMailingAddress As Address_Record
        Dim strHomeAddress As Address_Record
        Dim strOtherAddress As Address_Record
        Dim iOutlookPrivateFlagField As Integer
        ''' <summary>
        ''' The three Booleans after the username pick which areas the username-specific debugging
        ''' covers.
        ''' </summary>
        Dim strDebugUsername As String
        Dim bolDebugUsernameContacts As Boolean
        Dim bolDebugUsernameCalendar As Boolean
        Dim bolDebugUsernameTasks As Boolean


    End Structure

    ''' <summary>
    ''' Each array is declared beside an Integer counter with a matching name; the counters start at
    ''' 0 and the arrays at Nothing.
    ''' </summary>
    Public History_Enabled_Filter() As Integer
    Public iTotalHistoryEnabledFilter As Integer
    Public User_Quick_Look_Array() As User_Name_And_ID
    Public Total_Quick_User_Name_And_ID_Array As Integer
    Public Attachments_Not_To_Include() As String
    Public Total_Attachments_Not_To_Include As Integer

    Public Total_Build_Items As Integer
    ''' <summary>
    ''' Per-user settings. Assigning an element to Current_User_Database_Settings copies the
    ''' structure, so changes made through Current_User_Database_Settings must be written back to
    ''' the array element to last there.
    ''' </summary>
    Public User_Database_Settings() As User_Specific_Database_Structure
    Public Total_User_Database_Settings As Integer

    Public Structure User_Name_And_ID
        Dim strUserName As String
        Dim strUserUniqueID As String
    End Structure
    Public Current_User_Database_Settings As User_Specific_Database_Structure

    ''' <summary>
    ''' Only Outlook has an explicit value; the rest count up implicitly, so Office_365_With_Outlook
    ''' = 1, Exchange_Native = 2 and Exchange_Hosted = 3. A zero-initialized iOutlookOrExchange
    ''' therefore reads as Outlook.
    ''' </summary>
    Public Enum Transport_Options
        Outlook = 0
        Office_365_With_Outlook
        Exchange_Native
        Exchange_Hosted

    End Enum
    ''' <summary>
    ''' Contacts = 1 and Calendar takes 2 implicitly, while All is set to 5, so the values 3 and 4
    ''' have no name.
    ''' </summary>
    Public Enum Which_Intelligent_Updater_Field_To_Update
        Contacts = 1
        Calendar
        All = 5

    End Enum

    ''' <summary>
    ''' Values run 0 to 7 in declaration order; a freshly initialized iFilteringType is 0, which is
    ''' ConvertAllContacts.
    ''' </summary>
    Public Enum ContactFilterType
        ConvertAllContacts = 0
        ConvertCalendarOnly = 1
        ConvertGroupsOnly = 2
        ConvertOnlyCalendarAndTodos = 3
        PrivateCalendarFolderSync = 4
        Process_Only_Email = 5
        Calendar_Export_Mashup = 6
        Last_Processing_Option = 7

    End Enum

    ''' <summary>
    ''' Groups start at multiples of 5 and members without a value count up from the previous one:
    ''' company 1–3, contact 5–7, call 10–13, meeting 15–18, to-do 20–23, note 30–31, history 35–36.
    ''' Insert new members only inside a group's gap: a second extra member after ACTCompany_Update
    ''' would become 5 and silently share a value with ACTContact_ADD, since VB permits duplicate
    ''' enum values.
    ''' </summary>
    Public Enum ItemsToAddOrDelete
        ACTCompany_ADD = 1
        ACTCompany_Delete
        ACTCompany_Update
        ACTContact_ADD = 5
        ACTContact_Delete
        ACTContact_Update

        ACTCall_ADD = 10
        ACTCall_Delete
        ACTCall_Update
        ACTCall_DoNothing
        ACTMeeting_ADD = 15
        ACTMeeting_Delete
        ACTMeeting_Update
        ACTMeeting_DoNothing
        ACTTodo_ADD = 20
        ACTTodo_Delete
        ACTTodo_Update
        ACTTodo_DoNothing
        ACTOpportunity_Delete = 25

        ACTNote_Delete = 30
        ACTNote_Update
        ACTHistory_Delete = 35
        ACTHistory_Update
        OutlookContact_Delete = 40
        OutlookJournal_Delete = 45
        OutlookCalendar_Delete = 50
        OutlookTask_Delete = 55
        OutlookCompany_Delete = 60
        DoNothing = 70

    End Enum

    ''' <summary>
    ''' Per-run counters plus Begin/End timestamp pairs for each phase. Unset Dates hold
    ''' Date.MinValue, so a duration taken from a pair is only meaningful when both ends were set;
    ''' if only Begin is set, End minus Begin is a very large negative span.
    ''' </summary>
    Public Structure Conversion_Statistic
        Dim iNumberOfContacts As Integer
        Dim iTotalContactsAnalyzed As Integer
        Dim iTotalActivitiesAnalyzed As Integer
        Dim iTotalCompaniesAnalyzed As Integer
        Dim iMeetingsChecked As Integer
        Dim dActivitiesConversionBegin As Date
        Dim dActivitiesConversionEnd As Date
        Dim iACTCalendarUpdated As Integer
        Dim iACTCalendarAdded As Integer
        Dim iACTCalendarRemoved As Integer
        Dim iACTCalenderNumberChecked As Integer
        Dim iOutlookCalendarUpdated As Integer
        Dim iOutlookCalendarAdded As Integer
        Dim iOutlookCalendarRemoved As Integer
        Dim iOutlookCalendarChecked As Integer
        Dim dContactConversionBegin As Date
        Dim dContactConversionEnd As Date
        Dim iACTContactsAdded As Integer
        Dim iACTContactsUpdated As Integer
        Dim iACTContactsRemoved As Integer
        Dim iACTContactsNumberChecked As Integer
        Dim iOutlookContactsAdded As Integer
        Dim iOutlookContactsUpdated As Integer
        Dim iOutlookContactsRemoved As Integer
        Dim iTasksNumberChecked As Integer
        Dim iACTTasksUpdated As Integer
        Dim iACTTasksAdded As Integer
        Dim iACTTasksRemoved As Integer
        Dim iOutlookTasksUpdated As Integer
        Dim iOutlookTasksAdded As Integer
        Dim iOutlookTasksRemoved As Integer
        ''' <summary>
        ''' From here on, each timestamp pair brackets one phase and is read as a pair.
        ''' </summary>
        Dim dSyncBeginSetup As Date
        Dim dSYncEndSetup As Date
        Dim dSyncAllActivitiesBegin As Date
        Dim dSyncAllActivitiesEnd As Date
        Dim dSyncProcessingSyncOptionsBegin As Date
        Dim dSyncProcessingSYncOptionsEnd As Date
        Dim dSyncContactsACT2OutlookBegin As Date
        Dim dSyncContactsACT2OutlookEnd As Date
        Dim dSyncContactsCheckOutlookDeletedBegin As Date
        Dim dSyncContactsCheckOutlookDeletedEnd As Date
        Dim dSyncContactsCheckACTDeletedBegin As Date
        Dim dSyncContactsCheckACTDeletedEnd As Date
        Dim dSyncContactsCheckOutlookAddedBegin As Date
        Dim dSyncContactsCheckOutlookAddedEnd As Date
        Dim dSyncContactsCheckACTAddedBegin As Date
        Dim dSyncContactsCheckACTAddedEnd As Date
        Dim dSyncContactsGroupBegin As Date
        Dim dSyncContactsGroupEnd As Date
        Dim dGroupsRemoveContactsBegin As Date
        Dim dGroupsRemoveContactsEnd As Date
        Dim dGroupsRemoveCalendarBegin As Date
        Dim dGroupsRemoveCalendarend As Date
        Dim dGroupsRemoveTasksBegin As Date
        Dim dGroupsRemoveTasksEnd As Date
        Dim dGroupsContactSyncBegin As Date
        Dim dGroupsContactSyncEnd As Date
        Dim dGroupsActivitiesSyncBegin As Date
        Dim dGroupsActivitiesSyncEnd As Date
        Dim dSyncCalendarACT2OutlookBegin As Date
        Dim dSyncCalendarACT2OutlookEnd As Date
        Dim dSyncCalendarCheckOutlookDeletedBegin As Date
        Dim dSyncCalendarCheckOutlookDeletedEnd As Date
        Dim dSyncCalendarCheckACTDeletedBegin As Date
        Dim dSyncCalendarCheckACTDeletedEnd As Date
        Dim dSyncCalendarCheckOutlookAddedBegin As Date
        Dim dSyncCalendarCheckOutlookAddedEnd As Date
        Dim dSyncTasksACT2OutlookBegin As Date
        Dim dSyncTasksACT2OutlookEnd As Date
        Dim dSyncTasksOutlookAddedBegin As Date
        Dim dSyncTasksOutlookAddedEnd As Date
        Dim dSyncTasksACTDeletedBegin As Date
        Dim dSyncTasksACTDeletedEnd As Date
        Dim dSyncTasksOutlookDeletedBegin As Date
        Dim dSyncTasksOutlookDeletedEnd As Date
    End Structure

    ''' <summary>
    ''' Per-user configuration and run-time state in one value type, including nested Statistics and
    ''' the Current* object references. Copying the structure duplicates the scalars and Statistics,
    ''' but the object fields still point to the same underlying objects in both copies.
    ''' </summary>
    Public Structure User_Specific_Database_Structure
        Dim iIndexID As Integer
        Dim bolMounted_Folders As Boolean
        Dim strContactFolderEntryID As String
        Dim strContactFolderStoreID As String
        Dim bolContactsValidFolder As Boolean
        Dim strContacts_Index_Database As String
        ''' <summary>
        ''' The intelligent-updater dates default to Date.MinValue until set, which places every
        ''' record's modification time after them in any date comparison.
        ''' </summary>
        Dim dIntelligent_Updater_Contact_Date As Date
        Dim dIntelligent_Updater_Calendar_Date As Date
        Dim dIntelligent_Updater_Tasks_Date As Date
        Dim dIntelligent_Updater_Contacts_Sync_Begin As Date
        Dim dIntelligent_Updater_Calendar_Sync_Begin As Date
        Dim i_Intelliget_Sync_Counter As Integer
        Dim d_Contact_Existent_Date As Date 'Used in Intelligent Updated to find only existing records that have been
        'changed in Outlook
        Dim i_Contact_Existent_Number As Integer
        ''' <summary>
        ''' Like the contact pair, each date and number pair here serves the calendar and the tasks
        ''' respectively.
        ''' </summary>
        Dim d_Calendar_Existent_Date As Date
        Dim i_Calendar_Existent_Number As Integer

        Dim d_Tasks_Existent_Date As Date 'Used in Intelligent Updated to find only existing records that have been
        Dim i_Tasks_Existent_Number As Integer

        'changed in Outlook
        Dim strMeetingsCallsFolderEntryID As String
        ''' <summary>
        ''' Folder EntryID and StoreID are paired as in Contact_Folders_Processing_Options; the
        ''' tasks folder uses the same scheme.
        ''' </summary>
        Dim strMeetingsCallsFolderStoreID As String
        Dim strCalendar_Index_Database As String
        Dim bolAttachmentsCopyAllToDestination As Boolean
        'Allows all attachments to be copy into a common folder for all users when 
        'setting the destination path so that ACT can locate linked attachments.
        Dim strAttachmentsSourceFolder As String

        ''' <summary>
        ''' The destination path is read together with bolAttachmentsCopyAllToDestination and
        ''' strAttachmentsSourceFolder above.
        ''' </summary>
        Dim strAttachmentsDestinationFolder As String
        Dim iCallsWhereToGo As Integer
        Dim strTasksFolderEntryID As String
        Dim strTasksFolderStoreID As String
        Dim strTasks_Index_Database As String
        Dim strACTUniqueID As String
        Dim strACTUsername As String
        Dim strACTUsernameLogin As String
        Dim strACTUserPassword As String
        ''' <summary>
        ''' Typed with Transport_Options, so its default of 0 selects Outlook; the profile and
        ''' Exchange fields below apply according to this choice.
        ''' </summary>
        Dim iOutlookOrExchange As Transport_Options
        Dim strProfileName As String
        Dim strProfilePassword As String
        Dim strOutlookOwnerName As String     'Only relevant for Shared contacts
        Dim strExchangeServerName As String
        Dim strExchangeUserName As String
        Dim strExchangePassword As String
        Dim bolIncludePrivateActivities As Boolean
        ''' <summary>
        ''' Typed with ContactFilterType; the query, group and filename fields below are the inputs
        ''' each filter mode can use.
        ''' </summary>
        Dim iFilteringType As ContactFilterType
        Dim strDatabaseQuery As String
        Dim bolIncludePrivateContacts As Boolean
        Dim bolMatchManagerField As Boolean
        Dim strGroupID As String
        Dim strGroupName As String
        Dim bolGroupMatchToOutlook As Boolean
        ''' <summary>
        ''' Group selection options; strGroupID and strGroupName identify the group and the Booleans
        ''' adjust how it is matched.
        ''' </summary>
        Dim bolGroupPrimaryEnabled As Boolean
        Dim bolIncludeSubgroups As Boolean
        Dim strFilenameAsContactInput As String 'In the Input filename we will have the option to process an input
        'text file that will have the UniqueID of the contact records to be
        'processed.
        Dim bolFilenameMatchToOutlook As Boolean

        Dim bolFilenameRemoveCorrespondingOutlookActivities As Boolean
        Dim bolFilenameRemoveOnlyA2OCreatedItems As Boolean
        Dim iFilenamePostProcessing As Integer  '0 = Do Nothing
        ' 1 = Remove Corresponding Sync
        ' Activities (Meetings/Calls)
        Dim Statistics As Conversion_Statistic
        'Structure indicating what activities are enabled to convert from ACT to Outlook
        'Also, if the activity is made private in the ACT database it will be converted as private unless
        '.bolIncludePrivateActivities = True and then processed as a regular record.
        Dim bolConvertCalls As Boolean
        ''' <summary>
        ''' The bolConvert* flags each enable one activity kind; all start False.
        ''' </summary>
        Dim bolConvertMeetings As Boolean
        Dim bolConvertTodos As Boolean
        Dim bolConvertAlarms As Boolean
        Dim iAlarmFilter As Alarm_Filter_Options 'If bolConvertAlarms = True then set the length of time in the past to process
        'records for.  This will allow the user to not display older ACT events into
        'Outlook and cause the user to scan additional past records by hand
        Dim dAlarmFilterDate As Date
        ''' <summary>
        ''' Like the other bolConvert flags, these start False, so cleared activities and
        ''' opportunities are excluded until enabled.
        ''' </summary>
        Dim bolConvertClearedActivities As Boolean
        Dim bolConvertOpportunities As Boolean

        ''' <summary>
        ''' These two flags start False, leaving calendar and task items unmodified by default.
        ''' </summary>
        Dim bolModifyCalendar As Boolean
        Dim bolModifyTasks As Boolean

        ''' <summary>
        ''' Subject and body enrichment flags, each off by default.
        ''' </summary>
        Dim bolAddNameToEvent As Boolean
        Dim bolAddPhoneNumberToActivity As Boolean
        Dim bolAddDateToSubjectLine As Boolean
        Dim bolAddCompanyName As Boolean
        Dim bolAddOwner As Boolean

        Dim bolExcludeMyRecordModifications As Boolean  'Used in Intelligent Updater
        'when only extracting Outlook records that the
        'user did not make the change to.

        Dim bolTagCalls As Boolean
        ''' <summary>
        ''' Each bolTag* flag has a text field beside it; the trailing comments show example tag
        ''' text.
        ''' </summary>
        Dim strTagCallsText As String                          '||ACTCALL||",""
        Dim bolTagMeetings As Boolean
        Dim strTagMeetingsText As String                       '||ACTMT||",""
        Dim bolTagTodos As Boolean
        Dim strTagTodosText As String                          '||ACTTODO||",""
        Dim bolTagOpportunities As Boolean
        Dim strTagOpportunitiesText As String                  '||ACTOPP||",""
        ''' <summary>
        ''' A single flag covers abbreviation for all the tag texts above.
        ''' </summary>
        Dim bolAbbreviate_Tags As Boolean
        Dim iDateFilterSelection As Integer                    '0=none
        '1=Set Activity Date Cutoff
        '2=Enter Months Before
        Dim iDateFilterMonthsBefore As Integer                 'If (2) is selected then
        '.DateFilterSelection=1
        Dim dActivityDateFilter As Date                        'If user selects "Set ACT Date Cutoff"
        'then date is set here
        Dim bolThisUserHasBeenProcessed As Boolean
        Dim iUserFileAsCustomSetting As Integer                'Contact
        Dim strUserFileasBuildString As String                 'Fields to be used to build the
        'File As field in Outlook

        Dim bolNotesHistoryFilter As Boolean
        Dim dNotesHistoryFilterDate As Date
        ''' <summary>
        ''' The bolContactBodyText* flags choose which parts go into a contact's body text, and
        ''' iContactBodyTextMax is a numeric cap kept with them.
        ''' </summary>
        Dim bolContactBodyTextEnabled As Boolean
        Dim bolContactBodyTextFieldsList As Boolean
        Dim bolContactBodyTextSecondary As Boolean
        Dim bolContactBodyTextSales As Boolean
        Dim bolContactBodyTextNotes As Boolean
        Dim bolContactBodyTextHistory As Boolean
        Dim bolContactBodyTextAddOwner As Boolean
        Dim bolContactBodyTextDateFilter As Boolean
        Dim iContactBodyTextMax As Integer
        Dim bolContactBodyTextEmbeddAttachmentLinks As Boolean

        ''' <summary>
        ''' The activity counterparts of the contact body-text options, with their own date and
        ''' maximum.
        ''' </summary>
        Dim bolActivitiesBodyTextEnabled As Boolean
        Dim bolActivitiesBodyTextContactDetails As Boolean
        Dim bolActivitiesBodyTextFieldsList As Boolean
        Dim bolActivitiesBodyTextSecondary As Boolean
        Dim bolActivitiesBodyTextSales As Boolean
        Dim bolActivitiesBodyTextNotes As Boolean
        Dim bolActivitiesBodyTextHistory As Boolean
        Dim bolActivitiesBodyTextAddOwnerToSubjectLine As Boolean
        Dim bolActivitiesBodyTextDateFilter As Boolean
        Dim dActivitiesBodyText As Date
        Dim iActivitiesBodyTextMax As Integer
        Dim bolActivitiesBodyTextEmbeddAttachmentLinks As Boolean
        ''' <summary>
        ''' Form names per item kind, one string each; Nothing until configured.
        ''' </summary>
        Dim strContactFormToUse As String
        Dim strCalendarFormToUse As String
        Dim strTaskFormToUse As String
        Dim strJournalFormToUse As String
        Dim strCompaniesFormToUse As String

        ''' <summary>
        ''' Each sync area has a dominant-database integer, a counter, and direction and add/remove
        ''' flags; all Booleans default to False, so nothing is added, updated or removed in that
        ''' area until enabled.
        ''' </summary>
        Dim iSyncContactsDominantDb As Integer
        Dim bolSyncContactsAddNewOutlookToACT As Boolean
        Dim bolSyncContactsRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncContactsRemoveOutlookWhenRemovedInACT As Boolean
        Dim bolSyncContactsUpdateACTFromOutlook As Boolean
        Dim bolSyncContactsUpdateOutlookFromACT As Boolean
        Dim bolSyncContactsAddACTContactsToOutlook As Boolean
        Dim iContactSyncCounter As Integer
        Dim iSyncTasksDominantDB As Integer
        Dim iTasksSyncCounter As Integer
        Dim bolSyncTasksAddNewOutlookToACT As Boolean
        Dim bolSyncTasksUpdateACTFromOutlook As Boolean
        Dim bolSyncTasksUpdateOutlookFromACT As Boolean
        Dim bolSyncTasksRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncTasksAddACTTodosToOutlook As Boolean
        Dim bolSyncTasksRemoveOutlookWhenRemovedInACT As Boolean
        Dim iSyncCalendarDominantDB As Integer
        Dim iCalendarSyncCounter As Integer
        Dim bolSyncCalendarAddNewOutlookToACT As Boolean
        Dim bolSyncCalendarUpdateACTFromOutlook As Boolean
        Dim bolSyncCalendarUpdateOutlookFromACT As Boolean
        Dim bolSyncCalendarRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncCalendarRemoveOutlookWhenRemovedInACT As Boolean
        Dim bolSyncCalendarAddACTCalendarToOutlook As Boolean
        ''' <summary>
        ''' Late-bound references to the records being processed; they are Nothing until assigned
        ''' and are shared, not duplicated, when the structure is copied.
        ''' </summary>
        Dim CurrentContact As Object
        Dim CurrentActivity As Object
        Dim CurrentNote As Object
        Dim CurrentHistory As Object
        Dim CurrentCompany As Object
        Dim CurrentOpportunity As Object
    End Structure

    ''' <summary>
    ''' Dynamic array of Build_Structure; Nothing until ReDim'd.
    ''' </summary>
    Public FileAsBuildStructure() As Build_Structure
    Public Opportunity_Product_List() As Opportunity_Product_Structure
    Public Total_Opportunity_Products As Integer
    ''' <summary>
    ''' Amounts are stored as Double; iOrderToList keeps the product's position in a listing.
    ''' </summary>
    Public Structure Opportunity_Product_Structure
        Dim strName As String
        Dim strItemNumber As String
        Dim Quantity As Double
        Dim UnitCost As Double
        Dim AdjPrice As Double
        Dim Discount As Double
        Dim Subtotal As Double
        Dim UnitPrice As Double
        Dim EditDate As Date
        Dim CreateDate As Date
        Dim iOrderToList As Integer
    End Structure
    ''' <summary>
    ''' Used with Total_Custom_Fields; each entry pairs an ACT field reference with its Outlook
    ''' name.
    ''' </summary>
    Public CustomFieldsBuildStructure() As Build_Structure
    Public Total_Custom_Fields As Integer

    Public Attachments_Converted() As Attachment_Record

    Public Total_Attachments_Converted As Integer
    ''' <summary>
    ''' Four shared street-address holders; AddressSet marks whether a holder has been filled, since
    ''' its strings alone start as Nothing.
    ''' </summary>
    Public BusinessAddress As AddressStreet
    Public HomeAddress As AddressStreet
    Public MailingAddress As AddressStreet
    Public OtherAddress As AddressStreet
    Public Structure AddressStreet
        Dim AddressStreet1 As String
        Dim AddressStreet2 As String
        Dim AddressStreet3 As String
        Dim AddressSet As Boolean
    End Structure
    ''' <summary>
    ''' Queue of deletions; each entry's iACTType defaults to 0, which matches no ItemsToAddOrDelete
    ''' member.
    ''' </summary>
    Public Records_To_Be_Deleted() As Record_To_Be_Deleted
    Public Total_Records_To_Be_Deleted As Integer
    Public Custom_Fileas_Fields() As Custom_Fileas_Field
    Public Total_Custom_FileAs As Integer

    ''' <summary>
    ''' Group member and activity IDs are kept as Guid values, each array with its own counter.
    ''' </summary>
    Public Group_Contacts() As System.Guid
    Public Total_Group_Contacts As Integer

    Public Group_Activities() As System.Guid
    Public Total_Group_Activities As Integer
    ''' <summary>
    ''' Parent group entries carry both name and ID as strings.
    ''' </summary>
    Public Parent_Groups() As Group_Name_Record
    Public Total_Parent_Groups As Integer
    Public ACT_Users_All() As ACT_Users
    Public Total_Number_Of_Users As Integer

    ''' <summary>
    ''' Single shared record of purchase links and licensed user count; see Purchase_Link_Record.
    ''' </summary>
    Public Reseller_Pages As Purchase_Link_Record
    ''' <summary>
    ''' Short holds -32768 to 32767, so any day or unit count stored here must stay inside that
    ''' range.
    ''' </summary>
    Public Trial_Period_Left As Short
    Public bolTemporary_License As Boolean
    ''' <summary>
    ''' The admin credentials start as Nothing and are filled at run time.
    ''' </summary>
    Public ACT_Admin_Username As String
    Public ACT_Admin_Password As String
    Public bolFirstTimeUp As Boolean
    Public iMaxNumberOfUsers As Integer

    ''' <summary>
    ''' One purchase link per user tier (1, 3, 5, 10, 25, 50, 100 and a large tier) plus the number
    ''' of users licensed.
    ''' </summary>
    Structure Purchase_Link_Record
        Dim strReseller_Name As String
        Dim strReseller_Home_Page As String
        Dim strReseller_Product_Page As String
        Dim strReseller_Purchase_Page_1_Users As String
        Dim strReseller_Purchase_Page_3_Users As String
        Dim strReseller_Purchase_Page_5_Users As String
        Dim strReseller_Purchase_Page_10_Users As String
        Dim strReseller_Purchase_Page_25_Users As String
        Dim strReseller_Purchase_Page_50_Users As String
        Dim strReseller_Purchase_Page_100_Users As String
        Dim strReseller_Purchase_Page_Large_Users As String
        Dim iNumberOfUsersLicensed As Integer
    End Structure

    Structure ACT_Users
        Dim strUsername As String
        Dim strUniqueID As String
    End Structure


    ''' <summary>
    ''' strAttachment_Type is typed Integer despite the str prefix.
    ''' </summary>
    Structure Attachment_Record
        Dim strAttachmentName As String
        Dim strAttachment_Type As Integer
        Dim strID As String
    End Structure

    Structure Build_Structure
        Dim strACTVariable As String
        Dim strACTVariableString As String
        Dim strACTFullVariableString As String
        Dim strACTValue As String
        Dim strACTOutlookInternalVariableName As String
        Dim bolStandardField As Boolean 'True = Standard Field Not in
        'User_Defined_Properties Collection
    End Structure

    ''' <summary>
    ''' Result of splitting body text: the remaining text plus a command and its type, as the
    ''' trailing comment lists.
    ''' </summary>
    Structure Clean_Body_Text
        Dim strCleanText As String
        Dim strCommand As String 'Address_command or Field_Command
        Dim strCommandType As String
    End Structure

    Structure Contact_Fields
        Dim ACT_Field_Name As String
        Dim ACT_Field_ID As String
    End Structure

    Structure Custom_Fileas_Field
        Dim Field_Name As String
        Dim Field_ID As String
    End Structure

    ''' <summary>
    ''' Maps one ACT field to one Outlook field; the ACT type is an Integer code, while the Outlook
    ''' type is held as text.
    ''' </summary>
    Structure Field_Conversion_Record
        Dim ACT_Field_ID As String
        Dim ACT_Field_Name As String
        Dim ACT_Field_Type As Integer
        Dim Outlook_Field_Name As String
        Dim Outlook_Field_Type As String
        Dim User_Defined As Boolean
    End Structure

    Structure Group_Membership_Record
        Dim iAction As Integer '0 = Add. 2 = Cancel
        Dim Group_Name As String
        Dim Group_Name_ID As Guid
        Dim Group_Full_Path_Name As String
        Dim Group_Parent_ID As Guid
    End Structure

    Structure Group_Name_Record
        Dim Parent_Group_Name As String
        Dim Parent_Group_ID As String
    End Structure

    ''' <summary>
    ''' Pairs the ACT record's ID and ItemsToAddOrDelete type with the matching Outlook EntryID, so
    ''' one entry can identify both sides of a deletion.
    ''' </summary>
    Structure Record_To_Be_Deleted
        Dim strACTID As String
        Dim iACTType As ItemsToAddOrDelete
        Dim ACTRegarding As String
        Dim strContactName As String
        Dim strOutlookEntryID As String
    End Structure

    ''' <summary>
    ''' Tracks one linked contact across both systems: each side has its own ID and update date,
    ''' iChecksum holds a numeric fingerprint, and oOutlook_Contact_Object keeps a Redemption
    ''' contact reference that is Nothing until set.
    ''' </summary>
    Structure Outlook_ID_Record
        Dim New_Record As Boolean
        Dim ACT_UniqueID As String
        Dim ACT_ContactID As String
        Dim ACT_Update_Date As Date
        Dim EntryID As String
        Dim Outlook_Update_Date As Date
        Dim Outlook_Retrieved_Update_Date As Date
        Dim strAttachment_Name As String
        Dim ContactName As String
        Dim iChecksum As Integer
        Dim oOutlook_Contact_Object As Redemption.RDOContactItem
        Dim bolFoundContact As Boolean
        Dim bolRetrieved_Contact As Boolean

    End Structure
    ''' <summary>
    ''' Links one ACT record, by Guid, to one Outlook item by EntryID.
    ''' </summary>
    Structure Outlook_Links_Array
        Dim ACT_ID As System.Guid
        Dim EntryID As String
    End Structure

    Structure Address_Record
        Dim strAddress1Field As String
        Dim strAddress2Field As String
        Dim strAddress3Field As String
        Dim strAddressCity As String
        Dim strAddressState As String
        Dim strAddressPostalCode As String
        Dim strAddressCountry As String
    End Structure

    Structure Member_Record
        Dim strMemberName As String
        Dim strMemberCompany As String
        Dim strMemberID As String
    End Structure

    ''' <summary>
    ''' The country code is an Integer, so a code written with leading zeros loses them when stored
    ''' here.
    ''' </summary>
    Structure CountryCodeStructure
        Dim strCountryName As String
        Dim iCountryCodeNumber As Integer
    End Structure


    ''' <summary>
    ''' These match ADO's cursor-location values (server 2, client 3); without an As clause each
    ''' Const takes its type, Integer, from its literal.
    ''' </summary>
    Public Const adUseServer = 2
    Public Const adUseClient = 3

    ''' <summary>
    ''' Holds one phone number both raw and formatted, split into country code, area code, number
    ''' and extension, with the area-code delimiters and a validity flag.
    ''' </summary>
    Structure Phone_Number_Structure
        Dim strCountryCode As String
        Dim strPhoneNumber_Unformatted As String
        Dim strPhoneNumber_Formatted As String
        Dim strExtension As String
        Dim bolGoodPhoneNumber As Boolean
        Dim strPhoneNumberAreaCode As String
        Dim strPhoneNumberOnly As String
        Dim strAreaCodeBeginDelimiter As String
        Dim strAreaCodeEndDelimiter As String
        Dim strPhoneNumberFormattedWithAreacode As String
    End Structure

    ''' <summary>
    ''' Cached activity types with their count in iTotalActivityTypes.
    ''' </summary>
    Public ActivityTypesInACT() As Act.Framework.Activities.ActivityType
    Public iTotalActivityTypes As Integer
    ''' <summary>
    ''' Comparison result: whether two items match and, when not, the reason as text.
    ''' </summary>
    Structure OutlookObjectComparison
        Dim bolEqual As Boolean
        Dim strDifferenceReason As String
    End Structure


    Structure History_Return_Data
        Dim strHistory_Type_Description As String
        Dim strHistory_String_Description As String
    End Structure
    ''' <summary>
    ''' Result of a modification-date lookup; bolFoundModificationDate tells whether
    ''' dModification_Date holds a real value or the Date default.
    ''' </summary>
    Structure Modification_Date_Status
        Dim dModification_Date As Date
        Dim bolFoundModificationDate As Boolean
        Dim strItemEntryID As String
        Dim strBillingInformation As String

    End Structure
    ''' <summary>
    ''' Field_Type is a Short code; Outlook_Correspondent names the matching Outlook field.
    ''' </summary>
    Structure DB_Fields
        Dim Field_Name As String
        Dim Field_ID As Integer
        Dim Field_Type As Short
        Dim Outlook_Correspondent As String
    End Structure

    ''' <summary>
    ''' Used with iNumber_Of_Fields; the Outlook field list and its two counters follow the same
    ''' pattern.
    ''' </summary>
    Public Fields_To_Convert() As DB_Fields

    Public iNumber_Of_Fields As Integer
    Public Outlook_Fields_To_Convert() As Field_Conversion_Record
    Public iNumber_Outlook_Fields As Integer
    Public iNumber_Of_User_Defined_Outlook_Fields As Integer
    ''' <summary>
    ''' The Redemption folder and session handles are all Nothing until opened; the Object-typed
    ''' ones are late-bound.
    ''' </summary>
    Public RDOAppointmentsFolder As Redemption.RDOFolder
    Public RDOTaskFolder As Redemption.RDOFolder
    Public RDOSession As Object
    Public RDOContactFolder As Redemption.RDOFolder
    ''' <summary>
    ''' The only MAPI table field given a concrete type; the other Mapi* fields are Object and
    ''' late-bound.
    ''' </summary>
    Public MapiContactFolder As Redemption.MAPITable
    Public MapiContactRecordset As Object
    Public MapiCalendarFolder As Object
    Public MapiCalendarRecordset As Object
    Public MapiTasksFolder As Object
    Public MapiTasksRecordset As Object
    Public MapiJournalFolder As Object
    Public MapiJournalRecordset As Object
    Public MapiCompaniesFolder As Object
    Public MapiCompaniesRecordset As Object
    ''' <summary>
    ''' bolNewTable records whether the named table was newly created.
    ''' </summary>
    Structure Table_Creation_ID
        Dim strTableName As String
        Dim bolNewTable As Boolean
    End Structure

#End Region

#Region "ACT Variables by Object"


    ''' <summary>
    ''' Each member has an explicit value, so the non-sequential listing (12 before 10 and 11) has
    ''' no effect on the values.
    ''' </summary>
    Enum ACT_Field_Types
        ACT_Character = 1
        ACT_Number = 7
        ACT_Currency = 8
        ACT_DateTime = 12
        ACT_Date = 10
        ACT_Time = 11

    End Enum
    ''' <summary>
    ''' Not a Const, so it can be replaced at run time before it is read.
    ''' </summary>
    Public MainDataProvider As String = "Microsoft.ACE.OLEDB.15.0"

#End Region

#Region "Collection Variables"

#Region "Contacts Collection Variables"

    ''' <summary>
    ''' Outcome of a login attempt, including whether the password was changed and the ACT ID of the
    ''' user.
    ''' </summary>
    Structure Login_Record
        Dim bolLoginSuccess As Boolean
        Dim bolLoginPasswordChanged As Boolean
        Dim strUsername As String
        Dim strPassword As String
        Dim strACTID As String
    End Structure
    Public Activity_Number As Integer
    Public Tasks_Number As Integer
    Public NoteHistory As Integer

#End Region

#End Region

    ''' <summary>
    ''' The flags from here carry explicit False initializers that equal the Boolean default.
    ''' </summary>
    Public bolServerEvaluation As Boolean = False

    Public bolUseBannerSetting As Boolean = False
    Public bolIndexDatabaseChanged As Boolean = False

    Public bolSettingsPasswordSucessLogin As Boolean = False
    Public bolSettingsPasswordEnabled As Boolean = False

    Public bolUpdateRecurringFromOutlookToACT As Boolean = False

    Private strMyEnkKey1 As String = "KEY_PART_1_PLACEHOLDER"
    Private strMyEnkKey45 As String = "KEY_PART_2_PLACEHOLDER"

    Private strMyEndKey321 As String = "KEY_PART_3_PLACEHOLDER"
    ''' <summary>
    ''' The key is the concatenation strMyEndKey321 &amp; strMyEnkKey1 &amp; strMyEnkKey45, in that
    ''' order; reordering the parts or moving this line above their declarations changes the string
    ''' passed in, since &amp; treats a Nothing part as empty.
    ''' </summary>
    Public MyEncryptor As New MyDesEncryptor(strMyEndKey321 & strMyEnkKey1 & strMyEnkKey45)

    ''' <summary>
    ''' Starts True; its effect depends on the code that reads it.
    ''' </summary>
    Public bolOnErrorResumeNext As Boolean = True
    ''' <summary>
    ''' Created once at module initialization and shared; if a form shown with Show is closed it is
    ''' disposed, and this field keeps pointing at the disposed instance.
    ''' </summary>
    Public frmStatusFormDisplay As New frmStatusForm

    ''' <summary>
    ''' CDate parses with the current culture; both dates use 1 for day and month, so they read the
    ''' same in month-first and day-first cultures.
    ''' </summary>
    Public d_ACT_BeginDate As Date = CDate("1/1/1754 12:00 PM")
    Public d_ACT_EndDate As Date = CDate("1/1/9998 12:00 PM")
    Public bolBackgroundAsService As Boolean = False

    ''' <summary>
    ''' Implicit values 0 to 5 in declaration order, so Field_Value is the default.
    ''' </summary>
    Public Enum LookupComparer
        Field_Value
        Empty_Value
        Non_Empty_Value
        Greate_Than
        Less_Than
        Equal_To
    End Enum
    ''' <summary>
    ''' Implicit values 0 to 3; Convert_None is the default.
    ''' </summary>
    Public Enum Secondary_Contact_Options
        Convert_None
        Convert_To_Body_Text
        Convert_To_User_Defined_Properties
        Convert_To_Body_Text_AND_User_Defined_Properties
    End Enum
    ''' <summary>
    ''' Starts at 1 and counts up, ending with iEmailMatchList = 9, so a zero value names no table.
    ''' </summary>
    Public Enum IndexTableType
        iContactsAndCompanies = 1
        iJournal
        iCalendar
        iTasks
        iBouncedEmailsIDs
        iBouncedEmailsExceptions
        iActivitiesEnabledTable
        iCalendarMashup
        iEmailMatchList
    End Enum
    ''' <summary>
    ''' Values 0 to 7 from None up to Past_Year; dAlarmFilterDate in the user structure stores a
    ''' date alongside the chosen option.
    ''' </summary>
    Public Enum Alarm_Filter_Options
        None = 0
        Past_Week
        Past_2_Weeks
        Past_3_Weeks
        Past_Month
        Past_3_Months
        Past_6_Months
        Past_Year
    End Enum

    ''' <summary>
    ''' bolAddAsNote is typed String despite its prefix; iTable defaults to Contact (0).
    ''' </summary>
    Structure Email_Parsing_Parameter
        Dim strActFieldID As String
        Dim strActFieldName As String
        Dim strStartLabel As String
        Dim strEndLabel As String
        Dim strStringAction As String
        Dim strParseResult As String
        Dim strActDefault As String
        Dim bolAddAsNote As String
        Dim iTable As Email_Parsing_Table
    End Structure
    Public Enum Email_Parsing_Table
        Contact = 0
        Activity = 1
        Opportunity = 2
    End Enum
    ''' <summary>
    ''' Values 1 to 8 with no zero member, so an unassigned variable of this type holds 0, which has
    ''' no name.
    ''' </summary>
    Public Enum Email_Action_Taken
        Integrated = 1
        Bypassed_Already_Integrated_By_Tag = 2
        Bypassed_Already_Integrated_By_ACT_Match = 3
        Match_Not_Found = 4
        Bounced_Email_Found = 5
        Bounced_Email_Match = 6
        Email_Rematch_Not_Found = 7
        Report_Posted = 8
    End Enum
    ''' <summary>
    ''' Implicit values 0 to 2.
    ''' </summary>
    Public Enum Outlook_Folder_Type
        Contact_Folder
        Calendar_Folder
        Tasks_Folder
    End Enum

    Public Const MAX_FIELDID As Short = 98
    ''' <summary>
    ''' Outlook object-model enumeration values declared here as plain constants, so they are
    ''' available without an interop reference; olPrivate here is unqualified, while the enum member
    ''' of the same name below must be written olSensitivity.olPrivate.
    ''' </summary>
    Public Const olAppointment = 26
    Public Const olAppointmentItem = 1
    Public Const olBusy = 2

    Public Const olCombination = 19
    Public Const olContact = 40
    Public Const olContactItem = 2
    Public Const olCurrency = 14
    Public Const olDateTime = 5
    Public Const olFolderDeletedItems = 3
    Public Const olDuration = 7

    Public Const olFolderCalendar = 9
    Public Const olFolderContacts = 10
    Public Const olFolderInbox = 6
    Public Const olFolderJournal = 11
    Public Const olFolderNotes = 12
    Public Const olFolderTasks = 13


    Public Const olFormula = 18
    Public Const olJournalItem = 4
    Public Const olKeywords = 1
    Public Const olMailItem = 0
    Public Const olNoteItem = 5
    Public Const olNumber = 3
    Public Const olPercent = 12
    Public Const olPrivate = 2
    ''' <summary>
    ''' Recurrence type values; 4 has no constant here.
    ''' </summary>
    Public Const olRecursDaily = 0
    Public Const olRecursMonthly = 2
    Public Const olRecursMonthNth = 3
    Public Const olRecursWeekly = 1
    Public Const olRecursYearly = 5
    Public Const olRecursYearNth = 6
    Public Const olTask = 48
    Public Const olTaskItem = 3
    Public Const olText = 1
    Public Const olYesNo = 6

#Region "PR_PROP_ID"
    ''' <summary>
    ''' Each MAPI property tag packs the property ID in the high 16 bits and the value type in the
    ''' low 16 bits; for example PR_ENTRYID is ID 0x0FFF with type 0x0102 (binary) and
    ''' PR_LASTMODIFICATIONTIME is ID 0x3008 with type 0x0040 (time).
    ''' </summary>
    Public Const PR_CONTENT_COUNT As Long = &H36020003
    Public Const PR_RECIPIENT_TRACKSTATUS As Long = &H5FFF0003
    Public Const PR_BILLINGINFORMATION As Long = &H8077001E
    Public Const PR_ENTRYID As Long = &HFFF0102
    Public Const PR_LASTMODIFICATIONTIME As Long = &H30080040

#End Region

    Public bolPrivateOnly As Boolean = False

    ''' <summary>
    ''' Values 0 to 3 follow Outlook's sensitivity order; the default 0 is olNormal.
    ''' </summary>
    Public Enum olSensitivity
        olNormal = 0
        olPersonal = 1
        olPrivate = 2
        olConfidential = 3
    End Enum
    Public Enum olImportance
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum

    ''' <summary>
    ''' Values 71 to 77 name the same seven areas, in the same order, as the first seven Debug_Level
    ''' fields.
    ''' </summary>
    Public Enum Registry_Constants
        iDebug1_LoginDatabase = 71
        iDebug2_Contact_From_ACT_To_Outlook = 72
        iDebug3_Contact_From_Outlook_To_ACT = 73
        iDebug4_Activity_from_ACT_Outlook = 74
        iDebug5_Activity_from_OutlookToACT = 75
        iDebug6_Task_from_ACT_To_Outlook = 76
        iDebug7_Task_from_Outlook_To_ACT = 77
    End Enum

    ''' <summary>
    ''' Values jump from 313 to 316, so 314 and 315 carry no name here.
    ''' </summary>
    Public Enum Assigned_RegKeys
        CoordinateListOutlookColumn1Width = 310
        CoordinateListOutlookColumn2Width = 311
        CoordinateListOutlookColumn3Width = 312
        CoordinateListOutlookColumn4Width = 313
        CoordinateListOutlookTop = 316
        CoordinateListOutlookHeight = 317
        CoordinateListOutlookWidth = 318
    End Enum

    ' Index of ComboDateFilter.
    Public Enum ActivitiesFilterSetting
        ''' <summary>
        ''' Only index 0 is named.
        ''' </summary>
        DoNot_Use_Date_Filter = 0
    End Enum

    ' Index of ComboUserFileAsChoice.
    Public Enum FileAsOption
        LastName_FirstName = 4
    End Enum

    ' Type codes of Outlook_Fields, as Add_Outlook_Field shows them ("s", "n", "d").
    Public Enum OutlookFieldTypes
        ''' <summary>
        ''' The values equal olText (1), olNumber (3) and olDateTime (5) above.
        ''' </summary>
        StringField = 1
        NumberField = 3
        DateField = 5
    End Enum

    ''' <summary>
    ''' Copy = 0 and Move = 1, so an unassigned value means Copy.
    ''' </summary>
    Public Enum eCopyMove
        Copy
        Move
    End Enum
End Module
