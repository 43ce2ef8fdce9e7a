' Holds the process-wide state of an ACT and Outlook synchronization engine: licensing and release
' constants, background and command-line flags, the ACT framework and Redemption session handles,
' ADO recordsets for the sync index databases, and the record, structure and enum types that the
' rest of the engine passes around. The central type is User_Specific_Database_Structure, which
' nests Conversion_Statistic, Body_Text_Structure, Synchronization_Structure and
' Email_Integration_Structure. User_Database_Settings is an array of these, and
' Current_User_Database_Settings holds the one being worked on. Most arrays are declared without
' bounds and are paired with a Total_ or i-prefixed counter, so they stay Nothing until some
' routine ReDims them. The only code that runs here is field initialization, including
' MyEncryptor, which is built from three private string parts the first time the module is
' touched.
Imports System.ComponentModel
Imports System.IO
Imports System.Management

Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Histories
Imports Act.Framework.Lookups
Imports Act.Framework.MutableEntities
Imports Act.Framework.Notes
Imports Act.Framework.Tasks
Imports Act.Framework.Users
Imports Act.Shared.Collections

Imports Act.Framework

Imports Act.Shared


''' <summary>
''' Each field below exists once per process and is read and written by name from anywhere in the
''' project, so a routine sees whatever the last writer left. When several users are processed in
''' turn, values left by one user's pass are still present when the next pass starts unless
''' something reassigns them.
''' </summary>
Module GlobalVariables

    'Have the sync version number here for winforms access...
    Public Const Sync_Release_Number As String = "2014"
    'Crypto keyword for licenses.  Case sensitive.
    Public Const Crypto_Keyword_For_Licenses As String = "LICENSE_KEYWORD_PLACEHOLDER"

    'Holds whether a license is valid or not.
    Public bolValidLicense As Boolean
    ''' <summary>
    ''' Integer with no initializer, so it starts at 0, and nothing in this module resets it; a
    ''' count accumulated in one run stays until another routine assigns it.
    ''' </summary>
    Public iNumber_Of_Integrated_Contacts As Integer
    ''' <summary>
    ''' Starts as Nothing rather than as an empty string. VB's = operator treats Nothing and "" as
    ''' equal, but calling a String method on it throws NullReferenceException.
    ''' </summary>
    Public strLastUserIDAccessed As String


    'Constants...
    '-------------------------------
    Public Const iReopenLimit As Integer = 200
    Public Const iMaxDatabases As Integer = 300
    Public iEmailIntegrationInboxOffset As Integer 'Was so the inbox and sent offset would not overwrite...
    Public iEmailIntegrationSentItemsOffset As Integer

    'Act Framework Global Variables...
    Public ACTFM As Act.Framework.ActFramework
    ''' <summary>
    ''' One contact list is shared by the whole process, so reassigning it replaces the list for
    ''' every reader. Like ACTFM above it, it is Nothing until some routine fills it.
    ''' </summary>
    Public ACT_Contact_List As Act.Framework.Contacts.ContactList

    'Background options....
    '---------------------------------------------
    Public strBackgroundFilename As String
    ''' <summary>
    ''' This flag and the Integer action code below are independent fields, so setting one does not
    ''' set the other. The Integer is not tied to any enum in this module, so any value compiles.
    ''' </summary>
    Public bolBackgroundFilenameFullSync As Boolean
    Public iBackgroundFilenameFullSyncFileAction As Integer
    Public bolBackgroundVerbose As Boolean
    ''' <summary>
    ''' Both ACT-button flags default to False and are separate fields, so a caller that sets
    ''' bolCalledFromACTMinimumMessages without bolCalledFromACTIcon leaves the icon flag False.
    ''' </summary>
    Public bolCalledFromACTIcon As Boolean
    Public bolCalledFromACTMinimumMessages As Boolean 'Called from ACT button Minimum messages.
    ''' <summary>
    ''' Each processing flag is paired with the value it targets: bolBackgroundIDProcessing with
    ''' strBackgroundIdToProcess, and bolBackgroundGUIDProcessing with strBackgroundGUIDToProcess.
    ''' The GUID target is held as a String, not a Guid, so any parsing into a Guid happens wherever
    ''' it is read.
    ''' </summary>
    Public bolBackgroundIDProcessing As Boolean
    Public strBackgroundIdToProcess As String
    Public bolBackgroundGUIDProcessing As Boolean
    Public strBackgroundGUIDToProcess As String
    Public bolTestOutlookObjectModel As Boolean 'Used to evaluate if the object model is stalling or not.

    Public strEvalContactEntryID As String 'Used to evaluate a contact.
    Public iContactsFailedCreate As Integer 'Number of errors.

    Public strCommandLineIndexDatabase As String 'Example:  ID or NAME.  The index database used to sync the specific user...

    'Special debug options
    '-----------------------------------------------------------------
    Public bolActivity_Single_Activity_Debug As Boolean
    ''' <summary>
    ''' The single-activity debug target is kept twice, as the string ID here and as the Guid below.
    ''' They are independent fields, so code that sets one form must also set the other if both are
    ''' read.
    ''' </summary>
    Public strActivity_Single_Debug_ID As String
    Public guidActivity_Single_Debug_GUID As Guid

    Public bolTransferUserProperties As Boolean 'This is used to transfer and register the sync to ACT.
    Public bolNoPrompt As Boolean 'Force to not prompt for a valid ID when the main ID or database is invalid.
    Public iTimeOffsetExchange As Integer 'Time offset between Outlook local machine and exchange.
    Public iTimeOffsetACT As Integer 'The time offset ACT is on gmt.
    Public MySerialNumberKey As String 'Global serial number key.  This global will be used for the encryption of the registry with the process ID.

    'Create a global class for encrytping and decrypting keys.
    Public MySerialNumberEncryptor As MyDesEncryptor

    Public Reseller_Page_Name As String 'Holds the reseller page information...

    Public iProcessOption As Integer

    Public MainSyncDBPath As String 'Use to test the path...

    Public bolFolderLimitationEnabled As Boolean 'Outlook maps primary and secondary folders.

    'these constants are used in the registry and templates.
    Public Const Our_Purchase_Page As String = "http://www.regsoft.net/purchase.php3?productid=PRODUCT_ID_PLACEHOLDER"
    Public Const Our_Product_Page As String = "http://product.example"
    Public Const Home_Page As String = "http://www.product.example"
    Public Const Our_Registration_Page As String = "http://www.product.example/manual-registration-form.htm"

    'Global path and logging variables....
    '---------------------------------------------------------------------------------------------------------------
    Public Home_Directory As String
    ''' <summary>
    ''' The path and log variables start as Nothing until they are assigned at run time. String
    ''' concatenation with &amp; treats Nothing as empty, while System.IO.Path methods reject a
    ''' Nothing argument.
    ''' </summary>
    Public Working_Directory As String
    Public Logfile_Directory As String
    Public Log_Filename As String

    ''' <summary>
    ''' Unbounded array that stays Nothing until ReDim. Total_Command_Line_Users_To_Sync starts at
    ''' 0, so a loop bounded by the counter does nothing before any user has been added, whereas
    ''' UBound on the array throws.
    ''' </summary>
    Public Command_Line_Users_To_Sync() As String
    Public Total_Command_Line_Users_To_Sync As Integer
    ''' <summary>
    ''' Form reference that is Nothing until assigned. Because it is global, the status form set
    ''' here is the one that every routine reaches through this name until it is replaced.
    ''' </summary>
    Public frmStatusFormDisplay As frmStatusBar


    ''' <summary>
    ''' Every member is a Boolean, even where the name carries an i prefix, and structure members
    ''' declared with Dim are Public. A new Debug_Level has all eleven switches False.
    ''' </summary>
    Public Structure Debug_Level
        Dim iDB_Login_And_Database As Boolean
        Dim iDB_Contacts_ACT_To_Outlook As Boolean
        Dim iDB_Contacts_Outlook_To_ACT As Boolean
        Dim iDB_Activities_ACT_To_Outlook As Boolean
        Dim iDB_Activities_Outlook_To_ACT As Boolean
        Dim iDB_Tasks_ACT_To_Outlook As Boolean
        Dim iDB_Tasks_Outlook_To_ACT As Boolean
        Dim iDB_Other As Boolean
        Dim Debug_Timer As Boolean
        Dim iDB_Performance As Boolean
        Dim iDB_Email As Boolean
    End Structure

    ''' <summary>
    ''' Debug_Level is a value type, so copying DB_Level into a local and changing the copy leaves
    ''' the global switches untouched. A switch is turned on by assigning through DB_Level itself,
    ''' for example DB_Level.iDB_Email = True.
    ''' </summary>
    Public DB_Level As Debug_Level 'Global variable to hold debug level for regular debug enabled....
    '---------------------------------------------------------------------------------------------------------------


    'Create Global Database variables
    '--------------------------------------------------------------------------------------------
    Public rstContactSyncDB As ADODB.Recordset 'Create the ADO recordset object for the database.
    ''' <summary>
    ''' Each of these recordsets is a single process-wide object, so opening one against another
    ''' index database replaces the cursor that any other code was reading through the same field.
    ''' They are Nothing until created.
    ''' </summary>
    Public rstActivitiesSyncDB As ADODB.Recordset 'Create the ADO recordset object for the database.
    Public rstTasksSyncDB As ADODB.Recordset 'Create the ADO recordset object for the database.
    Public rstOpportunitiesSyncDB As ADODB.Recordset 'Create the ADO recordset object for the database.
    Public rstDatabaseSettings As ADODB.Recordset 'Holds all of the settings....
    Public rstUsers As ADODB.Recordset 'Holds all ACT Users.

    ''' <summary>
    ''' The only flag in this group that starts True; the neighbouring Booleans are explicitly set
    ''' to False, which is also their default.
    ''' </summary>
    Public bolOnErrorResumeNext As Boolean = True
    Public bolEmptyContactFolder As Boolean = False
    Public bolFailedInitialSetup As Boolean = False
    Public bolBackupOfIndexFile As Boolean = False

    'Used for parsing a test email.
    '------------------------------------
    Public strParseTestEmailEntryID As String = ""
    Public bolParseTestEmail As Boolean = False

    ''' <summary>
    ''' The rename flag and the destination name are set separately. The name starts as an empty
    ''' string here rather than Nothing, so string methods can be called on it before any
    ''' assignment.
    ''' </summary>
    Public bolRenameProcess As Boolean = False
    Public strRenameProcessDestinationName As String = ""

    Public bolPrivateOnly As Boolean = False

    'When running form the Windows service, the foreground application would interfear so disable.
    Public bolCalledFromWindowsService As Boolean = False

    ''' <summary>
    ''' Both bounds carry a time of noon, so 1/1/1754 at midnight compares as earlier than
    ''' d_ACT_BeginDate, and 1/1/9998 at 1 PM compares as later than d_ACT_EndDate. A Date field
    ''' that was never set holds 1/1/0001, which is below this range.
    ''' </summary>
    Public Const d_ACT_BeginDate As Date = #1/1/1754 12:00:00 PM#
    Public Const d_ACT_EndDate As Date = #1/1/9998 12:00:00 PM#

    Public bolOutlookRunning As Boolean = False
    Public bolLeaveOutlookOpen As Boolean = False
    Public bolExchangePauseTimes As Boolean = False
    Public bolServerEvaluation As Boolean = False
    Public bolIndexDatabaseChanged As Boolean = False
    ''' <summary>
    ''' These two password flags are independent Booleans that both start False, so a test that
    ''' needs "protection enabled and login passed" has to read both.
    ''' </summary>
    Public bolSettingsPasswordSucessLogin As Boolean = False
    Public bolSettingsPasswordEnabled As Boolean = False
    ''' <summary>
    ''' The recurring-update flags are kept per direction, so setting the Outlook-to-ACT flag has no
    ''' effect on the ACT-to-Outlook one.
    ''' </summary>
    Public bolUpdateRecurringFromOutlookToACT As Boolean = False
    Public bolUpdateRecurringFromActToOutlook As Boolean = False
    Public bolUpdateOnlyContactBodyText As Boolean = False
    Public bolActivityTrackHeadersListing As Boolean = False

    Public SafeUtil As Object 'Handles outlook security.

    '------------------------------------

    Public Number_Of_New_Contacts As Integer 'Number of new contacts for the opportunity code...

    'Options to show when running the background...
    Public BackgroundOptions As StructBackgroundOptions

    'Post action settings....
    'This holds all of the users to be posted an activity message after the adding of new contact.
    Public Activities_Post_Action_List() As Activities_Post_Action
    ''' <summary>
    ''' The list and its counter are separate fields. The array is Nothing until ReDim and
    ''' Total_Activities_Post_Action starts at 0, so readers bounded by the counter see no entries
    ''' before any are added.
    ''' </summary>
    Public Total_Activities_Post_Action As Integer


    'Database settings.
    '-----------------------------

    'Actual variable for holding the settings...
    Public Current_Database_Settings As Database_Settings


    'Hold the history enabled filters....
    Public History_Enabled_Filter() As Integer
    ''' <summary>
    ''' History_Enabled_Filter holds Integer values, with iTotalHistoryEnabledFilter as its count;
    ''' the array is Nothing until ReDim.
    ''' </summary>
    Public iTotalHistoryEnabledFilter As Integer


    '   Holds a array of all userid and Unique user name for Quick lookup of name to id....
    Public User_Quick_Look_Array() As User_Name_And_ID
    ''' <summary>
    ''' Each User_Quick_Look_Array entry carries the user name, the unique ID and the
    ''' strUsernameWithLetterInserted variant. Total_Quick_User_Name_And_ID_Array starts at 0 and is
    ''' the count of entries in use.
    ''' </summary>
    Public Total_Quick_User_Name_And_ID_Array As Integer

    'Attachments to not include...
    Public Attachments_Not_To_Include() As String
    ''' <summary>
    ''' Array of strings with its own count; like the other unbounded arrays here, it is Nothing
    ''' until ReDim.
    ''' </summary>
    Public Total_Attachments_Not_To_Include As Integer


    'Filing items structure for prebuilt.
    Public Total_Build_Items As Integer


    'Bounced email structure.....
    Public Bounced_Email_IDs() As Bounced_Email_Structure
    ''' <summary>
    ''' Each entry is a Bounced_Email_Structure holding an identifying string and a start-of-string
    ''' flag, and Total_Bounced_Email_IDs is their count. The exception list below has its own
    ''' separate counter.
    ''' </summary>
    Public Total_Bounced_Email_IDs As Integer
    Public Bounced_Email_Exceptions() As String 'Has SMTP addresses to never add to the bounced email log...
    Public Total_Bounced_Email_Exceptions As Integer


    'Holds the different user database setting and filtering options.
    Public User_Database_Settings() As User_Specific_Database_Structure
    ''' <summary>
    ''' Total_User_Database_Settings counts the filled entries of User_Database_Settings. Because
    ''' the structure is a value type, Current_User_Database_Settings below is a copy: changes to
    ''' its plain fields do not reach the array entry it came from unless they are written back,
    ''' while the arrays and objects inside it still point at the same instances.
    ''' </summary>
    Public Total_User_Database_Settings As Integer
    Public Current_User_Database_Settings As User_Specific_Database_Structure

    'File as fields...
    Public FileAsBuildStructure() As Build_Structure

    'This holds the opportunity products...
    Public Opportunity_Product_List() As Opportunity_Product_Structure
    ''' <summary>
    ''' Opportunity products with their count. Each entry carries an iOrderToList value beside its
    ''' Double price and quantity members.
    ''' </summary>
    Public Total_Opportunity_Products As Integer


    Public Attachments_Converted() As Attachment_Record
    Public Total_Attachments_Converted As Integer 'Total number of attachments that were converted for each email....
    ''' <summary>
    ''' Four AddressStreet working values, each with an AddressSet flag that starts False. The flag
    ''' is a separate member, so filling the street lines does not set it.
    ''' </summary>
    Public BusinessAddress As AddressStreet
    Public HomeAddress As AddressStreet
    Public MailingAddress As AddressStreet
    Public OtherAddress As AddressStreet


    ''' <summary>
    ''' Pending deletions with their count. Each entry's iACTType is an ItemsToAddOrDelete value,
    ''' and OtherParameters is an Object that can carry any value.
    ''' </summary>
    Public Records_To_Be_Deleted() As Record_To_Be_Deleted
    Public Total_Records_To_Be_Deleted As Integer


    'Custom fields.
    '-----------------------------------------
    'Custom field array.
    Public Custom_Fileas_Fields() As Custom_Fileas_Field
    ''' <summary>
    ''' Custom_Fileas_Fields and Total_Custom_FileAs form another array-plus-count pair of name and
    ''' ID strings.
    ''' </summary>
    Public Total_Custom_FileAs As Integer


    'Holds all of the group contacts (exclusive of the subgroups).
    Public Group_Contacts() As Guid
    Public Total_Group_Contacts As Integer


    'Group activities...
    Public Group_Activities() As Group_Activities_Record
    ''' <summary>
    ''' Each Group_Activities_Record ties an ACT activity Guid to an Outlook EntryID and carries
    ''' recurrence flags; Total_Group_Activities is the number of entries in use.
    ''' </summary>
    Public Total_Group_Activities As Integer


    'Group outlook activities to include...
    Public Group_Outlook_ActivitiesTo_Include() As Guid
    Public Total_Group_Outlook_Activities_To_Include As Integer


    ''' <summary>
    ''' Parent_Groups holds Group_Name_Record entries whose parent ID is a String, while
    ''' Group_Membership_Record keeps the parent ID as a Guid, so moving a value between the two
    ''' needs a conversion.
    ''' </summary>
    Public Parent_Groups() As Group_Name_Record
    Public Total_Parent_Groups As Integer


    ''' <summary>
    ''' Declared without an access modifier, so this structure is Friend: it can be used anywhere in
    ''' this assembly but not from outside it, unlike the Public types here.
    ''' </summary>
    Structure ACT_Activity_Type_With_Private_Flag
        Dim ACT_Activity_Type As ActivityType
        Dim bolPrivateActivity As Boolean
    End Structure


    ''' <summary>
    ''' Member values are fixed and not contiguous: Date 10, Time 11 and DateTime 12 are listed out
    ''' of numeric order, so comparisons must use the values rather than the declaration order. An
    ''' unset variable of this enum holds 0, which matches no member.
    ''' </summary>
    Public Enum ACT_Field_Types
        ACT_Character = 1
        ACT_Number = 7 'ACT_FixedPoint_Four_Decimal_Place
        ACT_Currency = 8 '8 bytes
        ACT_DateTime = 12
        ACT_Date = 10
        ACT_Time = 11
    End Enum


    ''' <summary>
    ''' Username and unique ID pair. ACT_Users_All holds these, with Total_Number_Of_Users as the
    ''' count.
    ''' </summary>
    Public Structure ACT_Users
        Dim strUsername As String
        Dim strUniqueID As String
    End Structure

    Public ACT_Users_All() As ACT_Users
    Public Total_Number_Of_Users As Integer


    ''' <summary>
    ''' Friend structure pairing an activity type's numeric ID and name with a flag for whether that
    ''' type belongs to tasks. User_Specific_Database_Structure holds an array of these as
    ''' iCalendarActivitiesEnabled.
    ''' </summary>
    Structure ActivityTypeRecord
        Dim iActivityTypeID As Integer
        Dim strActivityNameInUppercase As String
        Dim bolActivityInTasks As Boolean
    End Structure


    ''' <summary>
    ''' Friend structure in which a string ID travels with the activity date and a recurrence flag.
    ''' </summary>
    Structure Activity_Information_Record
        Dim strActivityID As String 'Exchange ID.
        Dim dActivityDate As Date
        Dim bolIsActivityRecurring As Boolean
    End Structure

    'Global Variables Associated With The Licensing, Registration, Trial, and the like.
    '------------------------------------------------------------------------------------------------------
    Public Reseller_Pages As Purchase_Link_Record 'Reseller info....
    Public Trial_Period_Left As Short 'Short because trial calculations returns a short (VB weirdness)
    Public ACT_Admin_Username As String
    Public ACT_Admin_Password As String 'Admin Password that is held encrypted.

    Public iMaxNumberOfUsers As Integer 'The maximum number of users for the license.
    ''' <summary>
    ''' These values match ADO's CursorLocationEnum, where 2 selects a server-side cursor and 3 a
    ''' client-side cursor. They are declared here as Integer constants beside the ADODB recordsets
    ''' above.
    ''' </summary>
    Public Const adUseServer As Integer = 2
    Public Const adUseClient As Integer = 3


    ''' <summary>
    ''' Friend structure. Despite the var prefixes, every member has a concrete type: seven Strings,
    ''' one Boolean and two Integers.
    ''' </summary>
    Structure Registration_Record
        Dim varMy_Hidden_Root As String
        Dim varProductVersionNumber As String
        Dim bolCreate_In_Local_Machine As Boolean
        Dim varMy_Hidden_Register As String
        Dim varMy_Extension_Register As String
        Dim varEncryptionKeyword As String
        Dim varEncryptionWordString1 As String
        Dim varEncryptionWordString2 As String
        Dim varLicense_Prime_Number As Integer
        Dim varProductID As Integer
    End Structure

    Public bolEmptyCalendarFolder As Boolean = False 'Assume for now.  intially.
    Public bolUseFindInstedOfSeek As Boolean = False
    'Store license info here....
    Public Registration_Details As Registration_Record
    '------------------------------------------------------------------------------------------------------


    'Conversion Statistic totals....
    Public Structure Conversion_Statistic
        ''' <summary>
        ''' Every counter starts at 0 in a new Conversion_Statistic. Since it is embedded in
        ''' User_Specific_Database_Structure as Statistics, each user's entry carries its own
        ''' totals.
        ''' </summary>
        Dim iNumberOfContacts As Integer
        Dim iTotalContactsAnalyzed As Integer
        Dim iTotalActivitiesAnalyzed As Integer
        Dim iTotalCompaniesAnalyzed As Integer

        Dim iMeetingsChecked As Integer

        ''' <summary>
        ''' Each Begin/End Date pair starts at 1/1/0001 midnight, and elapsed time is End minus
        ''' Begin. With Begin at 10:00:00 and End at 10:02:30 the span is 150 seconds, but if End is
        ''' set and Begin never was, the span covers about two thousand years.
        ''' </summary>
        Dim dActivitiesConversionBegin As Date
        Dim dActivitiesConversionEnd As Date

        Dim iACTCalendarUpdated As Integer
        Dim iACTCalendarAdded As Integer
        Dim iACTCalendarRemoved As Integer 'ACT Calendar removed events...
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

        'Tasks...
        Dim iTasksNumberChecked As Integer

        Dim iACTTasksUpdated As Integer
        Dim iACTTasksAdded As Integer
        Dim iACTTasksRemoved As Integer

        Dim iOutlookTasksUpdated As Integer
        Dim iOutlookTasksAdded As Integer
        Dim iOutlookTasksRemoved As Integer

        'Temporary time logging....
        Dim dSyncBeginSetup As Date
        ''' <summary>
        ''' Some member names here mix case, such as dSYncEndSetup and
        ''' dSyncProcessingSYncOptionsEnd. VB is case-insensitive, so any spelling of these names
        ''' resolves to the same member.
        ''' </summary>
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

        'Email integration statistics...
        Dim iNumberOfInboxEmails As Integer 'Number of inbox emails need to be integrationed...
        ''' <summary>
        ''' The inbox and sent counters are parallel but not symmetric: the inbox set has a
        ''' bounced-email counter and the sent set does not.
        ''' </summary>
        Dim iNumberOfInboxEmailsAnalyzed As Integer
        Dim iNumberOfInboxEmailsMatched As Integer
        Dim iNumberOfInboxBouncedEmails As Integer
        Dim iNumberOfInboxNewEmails As Integer

        Dim iNumberOfSentEmails As Integer
        Dim iNumberOfSentEMailsAnalyzed As Integer
        Dim iNumberOfSentEmailsMatched As Integer
        Dim iNumberOfSentNewEMails As Integer

    End Structure

    ''' <summary>
    ''' Plain pair of a field name and ID, both strings. The ID is a String here, while
    ''' DB_Fields.Field_ID is an Integer.
    ''' </summary>
    Public Structure Contact_Fields
        Dim ACT_Field_Name As String
        Dim ACT_Field_ID As String
    End Structure

    ''' <summary>
    ''' Values 0 to 6 are explicit, and Last_Processing_Option takes 7 by VB's implicit increment.
    ''' Adding a member before it moves it to 8, so any stored or compared numeric value would
    ''' shift.
    ''' </summary>
    Public Enum ContactFilterType
        ConvertAllContacts = 0
        ConvertCalendarOnly = 1
        ConvertGroupsOnly = 2
        ConvertOnlyCalendarAndTodos = 3
        PrivateCalendarFolderSync = 4
        Process_Only_Email = 5
        Calendar_Mashup = 6
        Last_Processing_Option '+1=Disabled filter.
    End Enum


    'ACT Calendar Activity Types to be converted...
    '---------------------------------------------------------------------------------------
    Public ActivityTypesInACT As ActivityType()
    ''' <summary>
    ''' Array of ACT ActivityType with its count; it is Nothing until filled.
    ''' </summary>
    Public iTotalActivityTypes As Integer


    'Fields to be converted...
    Public Fields_To_Convert() As DB_Fields
    ''' <summary>
    ''' Fields_To_Convert and iNumber_Of_Fields form an array-plus-count pair of DB_Fields entries.
    ''' </summary>
    Public iNumber_Of_Fields As Integer


    'Outlook fields to be converted.....
    Public Outlook_Fields_To_Convert() As Field_Conversion_Record
    ''' <summary>
    ''' Outlook field mappings and their count. iNumber_Of_User_Defined_Outlook_Fields below is a
    ''' separate counter and is not derived automatically from the User_Defined flags in the array.
    ''' </summary>
    Public iNumber_Outlook_Fields As Integer
    Public iNumber_Of_User_Defined_Outlook_Fields As Integer 'Number of user defined Outlook fields...


    'Global variables to hold Redemption variables...
    Public RDOAppointmentsFolder As Redemption.RDOFolder
    Public RDOTaskFolder As Redemption.RDOFolder

    ''' <summary>
    ''' One Redemption session per process, held alongside the contact, appointment and task
    ''' folders. These are COM references, so replacing the session leaves the folder fields
    ''' pointing at folders obtained from the earlier session until they are reassigned.
    ''' </summary>
    Public RDOSession As Redemption.RDOSession
    Public RDOContactFolder As Redemption.RDOFolder
    Public RDOMapiUtils As Redemption.MAPIUtils

    ''' <summary>
    ''' Running numbers for activities and tasks; both start at 0, and nothing in this module resets
    ''' them.
    ''' </summary>
    Public Activity_Number As Integer
    Public Tasks_Number As Integer

    'Activity history number....
    Public NoteHistory As Integer

    ''' <summary>
    ''' Short constant; arithmetic that mixes it with Integer values widens the result to Integer.
    ''' </summary>
    Public Const MAX_FIELDID As Short = 98
    ''' <summary>
    ''' The by-ID and by-name command-line flags are independent Booleans, so nothing here keeps
    ''' both from being True at once.
    ''' </summary>
    Public bolSyncCommandLineUsers_ByID As Boolean = False
    Public bolSyncCommandLineUsers_ByName As Boolean = False
    Public bolInteractive As Boolean = False

    Public Structure Calendar_Mashup_Record
        ''' <summary>
        ''' Typed Integer despite the str prefix, so it holds a number; where implicit conversion is
        ''' allowed, non-numeric text assigned to it raises InvalidCastException.
        ''' </summary>
        Dim strUserID As Integer
        Dim ACT_ID As String
        Dim strACT_Username As String
        Dim strACT_Displayname As String
        Dim strCategory As String
        Dim bolMultiUserCategory As Boolean
    End Structure

    ''' <summary>
    ''' EntryID and StoreID together locate an Outlook folder, since a MAPI entry ID is opened
    ''' within a particular store; the query members travel with the folder they apply to.
    ''' </summary>
    Public Structure Contact_Folders_Processing_Options
        Dim EntryID As String
        Dim StoreID As String
        Dim Query_Type As Integer
        Dim Query_String As String
        Dim Query_Subgroups As Integer 'Shows subgroups when multiple.
    End Structure

    Public Structure Custom_Fileas_Field
        Dim Field_Name As String
        Dim Field_ID As String
    End Structure

    ''' <summary>
    ''' The ACT field type is an Integer while the Outlook field type is a String, so the two type
    ''' members of one mapping use different representations.
    ''' </summary>
    Public Structure Field_Conversion_Record
        Dim ACT_Field_ID As String
        Dim ACT_Field_Name As String
        Dim ACT_Field_Type As Integer

        Dim Outlook_Field_Name As String
        Dim Outlook_Field_Type As String 'Outlook field type...
        Dim User_Defined As Boolean 'Show if the field is a user defined field....
    End Structure

    Public Structure Group_Activities_Record
        Dim ActivityID As Guid 'Activity_ID in ACT!
        Dim bolIsRecur As Boolean 'Indicates if the activity actually recurs.
        Dim iActivityPositionInList As Integer
        Dim strOutlookEntryID As String 'Corresponding Outlook Entry ID....
        Dim bolFirstInstance As Boolean 'Used to show the first instance of a recurring activity
        Dim strRegarding As String
    End Structure


    'This record holds both the group name and group ID for resyncing.....
    Public Structure Group_Membership_Record
        Dim iAction As Integer 'holds if the group is to be added or removed....1=add, 2=remove.....
        Dim Group_Name As String
        Dim Group_Name_ID As Guid
        Dim Group_Full_Path_Name As String 'Holds the complete Name\To\The\Parent\Group\to add caontact to....
        Dim Group_Parent_ID As Guid 'Holds the parent group ID
    End Structure

    'Stores the group name and the ID of the parent to store in a special array.
    Public Structure Group_Name_Record
        Dim Parent_Group_Name As String
        Dim Parent_Group_ID As String
    End Structure

    'Holds the history strings for the non user defined events.
    Public Structure History_Return_Data
        Dim strHistory_Type_Description As String 'Holds the type description of a history event.  Example task.
        Dim strHistory_String_Description As String 'Holds the data of the history event.....
    End Structure


    'Global variables for activities.....
    '================================================

    Public Const olAppointment As Integer = 26
    ''' <summary>
    ''' These are plain Integer constants rather than an Enum, so they can be passed wherever an
    ''' Integer is expected. Values overlap across groups: olAppointmentItem, olKeywords and olText
    ''' are all 1, so a value alone does not say which group it came from.
    ''' </summary>
    Public Const olAppointmentItem As Integer = 1
    Public Const olBusy As Integer = 2
    Public Const olCombination As Integer = 19
    Public Const olContact As Integer = 40
    Public Const olContactItem As Integer = 2
    Public Const olCurrency As Integer = 14
    Public Const olDateTime As Integer = 5
    Public Const olFolderDeletedItems As Integer = 3
    Public Const olDuration As Integer = 7
    Public Const olFolderCalendar As Integer = 9
    Public Const olFolderContacts As Integer = 10
    Public Const olFolderInbox As Integer = 6
    Public Const olFolderJournal As Integer = 11
    Public Const olFolderNotes As Integer = 12
    Public Const olFolderTasks As Integer = 13
    Public Const olFormula As Integer = 18
    Public Const olJournalItem As Integer = 4
    Public Const olKeywords As Integer = 1
    Public Const olMailItem As Integer = 0
    Public Const olNoteItem As Integer = 5
    Public Const olNumber As Integer = 3
    Public Const olPercent As Integer = 12
    ''' <summary>
    ''' The same name is a member of olSensitivity below. An unqualified olPrivate resolves to this
    ''' Integer constant, while olSensitivity.olPrivate names the enum member; both have the value
    ''' 2.
    ''' </summary>
    Public Const olPrivate As Integer = 2
    Public Const olRecursDaily As Integer = 0
    Public Const olRecursMonthly As Integer = 2
    Public Const olRecursMonthNth As Integer = 3
    Public Const olRecursWeekly As Integer = 1
    Public Const olRecursYearly As Integer = 5
    Public Const olRecursYearNth As Integer = 6
    Public Const olTask As Integer = 48
    Public Const olTaskItem As Integer = 3
    Public Const olText As Integer = 1
    Public Const olYesNo As Integer = 6

    'Importance....
    '----------------------
    Public Enum olImportance
        ''' <summary>
        ''' Low to high maps to 0, 1 and 2, so a larger value means higher importance; an unset
        ''' olImportance holds 0, olImportanceLow.
        ''' </summary>
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum


    'Licenses returned...
    '---------------------------------
    Public Enum licStatus
        ''' <summary>
        ''' Values rise with the license state: expired 0, evaluation 1, registered 2. A test such
        ''' as status &gt;= licStatus.licEval therefore accepts both evaluation and registered, and
        ''' an unset variable holds 0, licExpired.
        ''' </summary>
        licRegistered = 2
        licEval = 1
        licExpired = 0
    End Enum


    'Sensitivity....
    '----------------
    'Normal, Personal, Private, Confidential
    '---------------------------------------
    Public Enum olSensitivity
        ''' <summary>
        ''' Zero-based, so an unset olSensitivity is olNormal.
        ''' </summary>
        olNormal = 0
        olPersonal = 1
        olPrivate = 2
        olConfidential = 3
    End Enum


    'Replacement elements...
    '--------------------------------

    Public Const PR_CONTENT_COUNT As Long = 906100739

    Public Const PR_RECIPIENT_TRACKSTATUS As Long = 1610547203

    Public Const PR_BILLINGINFORMATION As Long = -2139684834

    Public Const PR_ENTRYID As Long = 268370178

    Public Const PR_LASTMODIFICATIONTIME As Long = 805830720

    ''' <summary>
    ''' Unlike the Long constants above it, PR_CHANGE_KEY is a mutable Object field. Its Integer
    ''' value is boxed and can be reassigned at run time, and reading it where a Long is expected
    ''' needs a conversion.
    ''' </summary>
    Public PR_CHANGE_KEY As Object = 1709310210


    'Global lookup items for email...
    '-----------------------------------------
    Public Lookup_Email_General_Criteria As Criteria()
    ''' <summary>
    ''' TotalEmailDescriptors counts the entries of Lookup_Email_General_Criteria; the criteria
    ''' array is Nothing until filled.
    ''' </summary>
    Public TotalEmailDescriptors As Integer

    ''' <summary>
    ''' Ten numbered email criteria columns, matching in count the ten strEmailIntegrationField
    ''' members of Email_Integration_Structure, plus one for secondary contacts. Each starts as
    ''' Nothing, which is the default for a reference type anyway.
    ''' </summary>
    Public LookupEmailCriteriaColumn1 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn2 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn3 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn4 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn5 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn6 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn7 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn8 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn9 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaColumn10 As CriteriaColumn = Nothing
    Public LookupEmailCriteriaSecondaryContact As CriteriaColumn = Nothing

    ''' <summary>
    ''' The first-name and last-name criteria columns are Nothing until assigned, so using them
    ''' before assignment raises a NullReferenceException.
    ''' </summary>
    Public LookupFirstNameCriteria As CriteriaColumn = Nothing
    Public LookupLastNameCriteria As CriteriaColumn = Nothing

    'Creates a class for encrypting keys....
    Private strMyEnkKey45 As String = "<KEY_PART_3>"
    ''' <summary>
    ''' These three parts must stay declared above MyEncryptor. Shared field initializers in a
    ''' module run in textual order, so if MyEncryptor moved above them, it would be built from
    ''' parts that were not yet set, giving a different key.
    ''' </summary>
    Private strMyEnkKey1 As String = "<KEY_PART_2>"
    Private strMyEndKey321 As String = "<KEY_PART_1>"
    ''' <summary>
    ''' The key is joined as the same three parts, in the same order, as the key the main window (006)
    ''' builds at load (frmMain.FormLoad.vb), so the engine reads the passwords that 006 stores. Changing any part or the join order gives a different key, and anything encrypted with
    ''' the old key will not decrypt with the new one.
    ''' </summary>
    Public MyEncryptor As New MyDesEncryptor(strMyEndKey321 & strMyEnkKey1 & strMyEnkKey45)


    Public bolCheckConsistency As Boolean = False
    ''' <summary>
    ''' A mutable field rather than a Const, so the OLE DB provider name can be replaced at run
    ''' time, and every read after that sees the new value.
    ''' </summary>
    Public MainDataProvider As String = "Microsoft.ACE.OLEDB.15.0"


    ''' <summary>
    ''' Activity field triple of ID, ACT descriptor and value as a string. The descriptor is a
    ''' reference type, so copying the structure shares the same descriptor.
    ''' </summary>
    Public Structure Activities_Field
        Dim strField_ID As String
        Dim Field_Descriptor As ActivityFieldDescriptor
        Dim strFields_Value As String
    End Structure

    ''' <summary>
    ''' Three string IDs for one post action; entries are kept in Activities_Post_Action_List.
    ''' </summary>
    Public Structure Activities_Post_Action
        Dim strAssessorID As String
        Dim strContactIDToAddToList As String
        Dim strActivityID As String
    End Structure

    Public Structure AddressStreet
        Dim AddressStreet1 As String
        Dim AddressStreet2 As String
        Dim AddressStreet3 As String
        Dim AddressSet As Boolean
    End Structure

    ''' <summary>
    ''' Seven string members for one address. Database_Settings holds four of these: business,
    ''' mailing, home and other.
    ''' </summary>
    Public Structure Address_Record
        Dim strAddress1Field As String
        Dim strAddress2Field As String
        Dim strAddress3Field As String
        Dim strAddressCity As String
        Dim strAddressState As String
        Dim strAddressPostalCode As String
        Dim strAddressCountry As String
    End Structure

    ''' <summary>
    ''' Zero means no filter, and 1 to 7 run from one week to one year. A larger value reaches
    ''' further back, and an unset value is None.
    ''' </summary>
    Public Enum Alarm_Filter_Options
        None = 0
        Past_Week = 1
        Past_2_Weeks = 2
        Past_3_Weeks = 3
        Past_Month = 4
        Past_3_Months = 5
        Past_6_Months = 6
        Past_Year = 7
    End Enum

    ''' <summary>
    ''' strAttachment_Type is an Integer despite its prefix; the name and strID are strings.
    ''' </summary>
    Public Structure Attachment_Record
        Dim strAttachmentName As String
        Dim strAttachment_Type As Integer
        Dim strID As String
    End Structure

    ''' <summary>
    ''' Contact and activity body-text settings are largely parallel, and each side has its own
    ''' Build_Structure array with its own count. The arrays are references, so copying a
    ''' Body_Text_Structure shares them between the copies.
    ''' </summary>
    Public Structure Body_Text_Structure
        Dim bolNotesHistoryFilter As Boolean
        Dim dNotesHistoryFilterDate As Date
        Dim bolContactBodyTextEnabled As Boolean
        Dim bolContactBodyTextFieldsList As Boolean
        Dim strContactUserFieldsConstruct As String
        Dim Contact_Fields_Array() As Build_Structure
        Dim Total_Fields_In_Contact_Array As Integer
        Dim bolContactBodyTextSecondary As Boolean
        Dim bolContactBodyTextSales As Boolean
        Dim bolContactBodyTextNotes As Boolean
        Dim bolContactBodyTextHistory As Boolean
        Dim bolContactBodyTextAddOwner As Boolean
        Dim bolContactBodyTextDateFilter As Boolean
        Dim iContactBodyTextMax As Integer
        Dim bolContactBodyTextEmbeddAttachmentLinks As Boolean
        Dim bolContactBodyTextEnablePrivateHistories As Boolean
        Dim bolActivitiesBodyTextEnabled As Boolean
        Dim bolActivitiesBodyTextContactDetails As Boolean
        Dim bolActivitiesBodyTextFieldsList As Boolean
        Dim strActivitiesUserFieldsConstruct As String
        Dim Activities_Fields_Array() As Build_Structure
        Dim Total_Fields_In_Activities_Array As Integer
        Dim bolActivitiesBodyTextSecondary As Boolean
        Dim bolActivitiesBodyTextSales As Boolean
        Dim bolActivitiesBodyTextNotes As Boolean
        Dim bolActivitiesBodyTextHistory As Boolean
        Dim bolActivitiesBodyTextAddOwnerToSubjectLine As Boolean
        Dim bolActivitiesBodyTextDateFilter As Boolean
        Dim dActivitiesBodyText As Date
        Dim iActivitiesBodyTextMax As Integer
        Dim bolActivitiesBodyTextEmbeddAttachmentLinks As Boolean
        Dim bolActivitiesBodyTextEnablePrivateHistories As Boolean
        Dim bolDisableContactDetails As Boolean
        Dim bolDisableCustomFieldsList As Boolean
        Dim bolDisableNotesHistoryList As Boolean
        Dim bolDisableSalesOppList As Boolean
        Dim bolDisableSecondaryContactsList As Boolean
    End Structure

    Public Structure Bounced_Email_Structure
        Dim bolBeginingOfString As Boolean
        Dim strStringIdentifier As String
    End Structure

    ''' <summary>
    ''' Six members describing one field: the variable, its string and full string forms, its value,
    ''' the Outlook internal name and a standard-field flag. FileAsBuildStructure and both Body_Text
    ''' arrays use this type.
    ''' </summary>
    Public Structure Build_Structure
        Dim strACTVariable As String
        Dim strACTVariableString As String
        Dim strACTFullVariableString As String
        Dim strACTValue As String
        Dim strACTOutlookInternalVariableName As String
        Dim bolStandardField As Boolean
    End Structure

    Public Structure Clean_Body_Text
        Dim strCleanText As String
        Dim strCommand As String
        Dim strCommandType As String
    End Structure

    ''' <summary>
    ''' bolOnlyLastNameExists is separate from the two name strings, so a parse can report that only
    ''' a last name was found while strContactFirstname stays unset.
    ''' </summary>
    Public Structure Contact_Name_Parse
        Dim strContactFirstname As String
        Dim strContactLastname As String
        Dim bolOnlyLastNameExists As Boolean
    End Structure

    Public Structure CountryCodeStructure
        Dim strCountryName As String
        Dim iCountryCodeNumber As Integer
    End Structure

    ''' <summary>
    ''' Field_ID is an Integer and Field_Type is a Short here, unlike the String IDs in
    ''' Contact_Fields and Field_Conversion_Record.
    ''' </summary>
    Public Structure DB_Fields
        Dim Field_Name As String
        Dim Field_ID As Integer
        Dim Field_Type As Short
        Dim Outlook_Correspondent As String
    End Structure

    ''' <summary>
    ''' Assigning a Database_Settings copies its nested Address_Record values, but its arrays, such
    ''' as the exclusion lists and exception extensions, stay shared between the copies.
    ''' </summary>
    Public Structure Database_Settings
        Dim strDatabasePath As String
        Dim strAdminUsername As String
        Dim strAdminPassword As String
        Dim bolClearRecordBeforeUpdate As Boolean
        Dim bolIgnoreUpdateDates As Boolean
        Dim bolEnablePhoto As Boolean
        Dim strPhotoId As String
        Dim iConvertGroupsToCategories As Integer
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
        ''' Unbounded String array inside the structure, so it is Nothing in a new Database_Settings
        ''' until ReDim.
        ''' </summary>
        Dim strRemoveAreaCodeLeadingZeroesException() As String
        Dim bolReverseSyncCalTasksIntoHistory As Boolean
        Dim strReverseSyncCalTasksKeyword As String
        Dim strReverseDefaultCalendarTypeName As String
        Dim strReverseDefaultTaskTypeName As String
        Dim bolReverseSyncCalTasksCreateHistory As Boolean
        Dim strReverseSyncCalTasksCreateHistoryKeyword As String
        Dim bolReverseSyncCalTasksCreateNote As Boolean
        Dim strReverseSyncCalTasksCreateNoteKeyword As String
        Dim iCalendarClearedAction As Integer
        Dim strCalendarClearedTag As String
        Dim iTaskClearedAction As Integer
        Dim strTaskClearedTag As String
        Dim bolCreateHistoryEnabled As Boolean
        Dim strCreateHistoryKeyword As String
        Dim bolCreateNoteEnabled As Boolean
        Dim strCreateNoteKeyword As String
        Dim strBusinessAddress As Address_Record
        Dim strMailingAddress As Address_Record
        Dim strHomeAddress As Address_Record
        Dim strOtherAddress As Address_Record
        Dim iOutlookPrivateFlagField As Integer
        Dim strDebugUsername As String
        Dim bolDebugUsernameContacts As Boolean
        Dim bolDebugUsernameCalendar As Boolean
        Dim bolDebugUsernameTasks As Boolean
        Dim bolDebugUsernameEmail As Boolean
        Dim bolDebugUsernameForceUpdate As Boolean
        Dim bolFolderDetectionEnabled As Boolean
        Dim FolderDetectionPercentageLimit As Double
        Dim iBounceEmailFieldAction As Integer
        Dim strBouncedFieldID As String
        Dim strBouncedFieldIDValue As String
        Dim bolUsernameInsertDotBetweenLetters As Boolean
        Dim bolSyncOutlookToExchange As Boolean
        ''' <summary>
        ''' The exclusion arrays come with explicit totals, iSent_Items_Total_Exclusion and
        ''' iInbox_Total_Exclusion, and each entry is an Items_Exclusion rule.
        ''' </summary>
        Dim Sent_Items_Exclusion_Array() As Items_Exclusion
        Dim iSent_Items_Total_Exclusion As Integer
        Dim Inbox_Exclusion_Array() As Items_Exclusion
        Dim iInbox_Total_Exclusion As Integer
        Dim bolDisableRTFToTextConversion As Boolean
        Dim bolDiableEmailIntegrationCheck As Boolean
        Dim bolEmailAttachmentsAtBeginningOfText As Boolean
        Dim bolEmailBodyTextEmailDetailsHeader As Boolean
        Dim bolEmailAttachmentsListException As Boolean
        Dim strEmailAttachmentsExceptionFileExtension() As String
        Dim bolRecurringEventExceptionComparer As Boolean
        Dim bolRecurringFrequencySyncEnabled As Boolean
        Dim iRecurringFrequencySetting As Integer
        Dim iRecurringFrequencyCurrentSetting As Integer
        Dim iEmailIntegrationStrategy As Integer
        Dim strEmailIntegrationStrategyPath As String
        Dim bolEmailIntegrationCloudEnabled As Boolean
        Dim strEmailIntegrationCloudRootPath As String
        Dim bolOnlyBringOutlookActivitiesWhenUserIsOwner As Boolean
        Dim bolActTimeoutEnabled As Boolean
        Dim iActTimeoutValue As Integer
    End Structure

    ''' <summary>
    ''' Values run from 1 to 14 without gaps. An unset value holds 0, which matches no member, so it
    ''' can be told apart from every real outcome.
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
        Excluded_By_General_Exclusion = 9
        Exclude_By_Private_Tag_On_Email_Subject = 10
        Exclude_By_Privacy_Setting_To_Not_Integrate = 11
        Email_Not_Found = 12
        Contacts_Not_In_Array = 13
        Unknown_Privacy = 14
    End Enum

    Public Structure Email_Integration_Data_ID
        Dim strLongTermEntryID As String
        Dim strBillingInformation As String
        Dim strEntryID As String
    End Structure

    ''' <summary>
    ''' Large per-user email settings record. Several members are reference types, including User,
    ''' ContactFieldDescriptor, HistoryType and the parsing, round-robin and owner arrays, so
    ''' copying the structure copies references rather than those objects.
    ''' </summary>
    Public Structure Email_Integration_Structure
        Dim EmailMatchupDatabase As String
        Dim bolEmailMatchupDatabase As Boolean
        Dim strEmailIntegrationField1 As String
        Dim strEmailIntegrationField2 As String
        Dim strEmailIntegrationField3 As String
        Dim strEmailIntegrationField4 As String
        Dim strEmailIntegrationField5 As String
        Dim strEmailIntegrationField6 As String
        Dim strEmailIntegrationField7 As String
        Dim strEmailIntegrationField8 As String
        Dim strEmailIntegrationField9 As String
        Dim strEmailIntegrationField10 As String
        Dim bolEmailIntegrationEnabled As Boolean
        Dim strEmailInboxName As String
        Dim strEmailInboxEntryID As String
        Dim strEmailInboxStoreID As String
        Dim bolInboxIntegrationEnabled As Boolean
        Dim bolInboxIntegrateRecipients As Boolean
        Dim bolSentItemsIntegrationEnabled As Boolean
        Dim strEmailSentItemsName As String
        Dim strEmailSentItemsEntryID As String
        Dim strEmailSentItemsStoreID As String
        Dim dEmailIntegrationStartDate As Date
        Dim bolEmailIntegrationStartDateAutoUpdate As Boolean
        Dim bolEmailExtractText As Boolean
        Dim strRecordCreatorID As String
        ''' <summary>
        ''' The creator and manager IDs appear both as strings and as Guids. They are separate
        ''' members, so updating one form leaves the other unchanged.
        ''' </summary>
        Dim guidRecordCreatorID As Guid
        Dim strManagerID As String
        Dim guidRecordManagerID As Guid
        Dim act_User_Record_Manager As User
        Dim bolSubfoldersIntegrationEnabled As Boolean
        Dim bolAttachEmailToCompany As Boolean
        Dim bolEmailExcludeIntegration As Boolean
        Dim strEmailActExcludeFieldname As String
        Dim strEmailActExcludeFieldID As String
        Dim strEmailActExcludeFieldValue As String
        Dim fd_ACT_Exclusion_Field_Descriptor As ContactFieldDescriptor
        Dim bolEmailActExcludeFieldValue As Boolean
        Dim bolEmailIncludeIntegration As Boolean
        Dim strEmailActIncludeFieldname As String
        Dim strEmailActIncludeFieldID As String
        Dim strEmailActIncludeFieldValue As String
        Dim fd_ACT_Inclusion_Field_Descriptor As ContactFieldDescriptor
        Dim bolEmailActIncludeFieldValue As Boolean
        Dim bolAttachEmailToContact As Boolean
        Dim iComboInboxMatchStrategy As Integer
        Dim bolEmailContactCreateIfNotFound As Boolean
        Dim bolParseSearchByFirstAndLast As Boolean
        Dim bolParseOnlyMatchWhenNamesAndEmailAddressMatch As Boolean
        Dim strInboxSubjectMatchBegin As String
        Dim strInboxSubjectMatchEnd As String
        Dim bolInboxUseSenderEmailAddressIfMatchFails As Boolean
        Dim strEmailFieldToSetID As String
        Dim strEmailFieldToSetValue As String
        Dim bolBouncedDetectiveScanEnabled As Boolean
        Dim iEmail_Parse_Identification_Field As Integer
        Dim strEmailParsingSubjectLine As String
        Dim iEmailParseMatchingStrategy As Integer
        Dim iDuplicateOptions As Integer
        Dim Parsing_Fields() As Email_Parsing_Fields
        Dim Parsing_Opportunity_Optional_Fields() As Email_Parsing_Fields
        Dim Parsing_Fields_Opportunity_From_Form() As Email_Parsing_Fields
        Dim Round_Robin_Users() As Round_Robin_User
        Dim Owner_Assignments() As Owner_Assignment
        Dim iPrivacyOfPublicEmails As Integer
        Dim iPrivacyOfPrivateEmails As Integer
        Dim strPrivacyString As String
        Dim iIntegreateUserOption As Integer
        Dim iInboxActionsAfterIntegration As Integer
        Dim strInboxDestinationFolderName As String
        Dim strInboxDestinationFolderEntryID As String
        Dim strInboxDestinationFolderStoreID As String
        Dim iSentItemsActionsAfterIntegration As Integer
        Dim strSentItemsDestinationFolderName As String
        Dim strSentItemsDestinationFolderEntryID As String
        Dim strSentItemsDestinationFolderStoreID As String
        Dim bolIntegratedEmailsTagEnabled As Boolean
        Dim strIntegratedEmailsTag As String
        Dim iTagBeforeOrAfter As Integer
        Dim bolFormNewContactScheduleActivity As Boolean
        Dim strFormNewContactScheduleActivityType As String
        Dim iFormNewContactActivityStartDateOption As Integer
        ''' <summary>
        ''' Start-date offsets are typed Object while end-date offsets are Integer, so a start
        ''' offset can hold any value and is converted only where it is read.
        ''' </summary>
        Dim oFormNewContactActivityStartDateOffset As Object
        Dim iFormNewContactActivityEndDateOffset As Integer
        Dim strFormNewContactScheduleActivityRegarding As String
        Dim strFormNewContactScheduleActivityDetails As String
        Dim iFormNewContactScheduleActivityPriority As Integer
        Dim bolFormNewContactScheduleActivityAlarm As Boolean
        Dim bolFormNewContactScheduleOpp As Boolean
        Dim strFormNewContactScheduleOppName As String
        Dim iFormNewContactScheduleOppStartDateOption As Integer
        Dim strFormNewContactScheduleOppOffset As String
        Dim iFormNewContactScheduleOppEndDateOffset As Integer
        Dim strFormNewContactScheduleOppProcess As String
        Dim strFormNewContactScheduleOppStage As String
        Dim strFormNewContactScheduleOppReason As String
        ''' <summary>
        ''' Typed String although its prefix is i, so the probability is held as text.
        ''' </summary>
        Dim iFormNewContactScheduleOppProbability As String
        Dim strFormNewContactScheduleOppProduct As String
        Dim iFormNewContactScheduleOppQuantity As Integer
        Dim Opportunity_New_Contact_Fields() As Opportunities_Field
        Dim bolFormContactUpdateActivity As Boolean
        Dim strFormContactUpdateActivityType As String
        Dim iFormUpdateContactActivityStartDateOption As Integer
        Dim oFormUpdateContactActivityStartDateOffset As Object
        Dim iFormUpdateContactActivityEndDateOffset As Integer
        Dim strFormContactUpdateActivityRegarding As String
        Dim strFormContactUpdateScheduleActivityDetails As String
        Dim iFormContactUpdateScheduleActivityPriority As Integer
        Dim bolFormContactUpdateScheduleActivityAlarm As Boolean
        Dim iComboFormParseOwnershipStrategy As Integer
        Dim strFormParseOwnershipFieldName As String
        Dim strFormParseOwnershipFieldID As String
        Dim strInboxRootFolder As String
        Dim strSentItemsRootFolder As String
        Dim bolCategoriesEmailAddressMatch As Boolean
        Dim strCategoriesEmailAddressMatch As String
        Dim bolCategoriesSubjectLineMatch As Boolean
        Dim strCategoriesSubjectLineMatch As String
        Dim bolUnmatchedCategoriesEnabled As Boolean
        Dim strUnmatchedCategory As String
        Dim bolCategoriesFormParseMatch As Boolean
        Dim strCategoriesFormParseMatch As String
        Dim strCategoriesFormParseNewContact As String
        Dim strCategoriesFormParseUpdateContact As String
        Dim strCategoriesFormParseDoNothing As String
        Dim strCategoriesFormParseScheOpportunity As String
        Dim strCategoriesFormParseScheActivity As String
        Dim bolExceptionCategoriesEnabled As Boolean
        Dim strExcludeUserPrivacyCategory As String
        Dim strExcludeUserKeywordCategory As String
        Dim strExcludeUserExclusionCategory As String
        Dim strExcludeGeneralExclusion As String
        Dim bolCategoriesExcludeFromIntegration As Boolean
        Dim strCategoriesExcludeFromIntegrationValue As String
        Dim actInboxHistoryType As HistoryType
        Dim iInboxHistoryType As Integer
        Dim strInboxHistoryType As String
        Dim actSentItemsHistoryType As HistoryType
        Dim iSentItemsHistoryType As Integer
        Dim strSentItemsHistoryType As String
        Dim bolParseCategoriesForHistoryType As Boolean
        Dim bolDoNotIntegrateIfCategoriesEmpty As Boolean
    End Structure

    ''' <summary>
    ''' iTable is an Email_Parsing_Table, so an entry that never sets it holds 0, which is Contact.
    ''' </summary>
    Public Structure Email_Parsing_Fields
        Dim strACTFieldID As String
        Dim fdACTFieldDescriptor As ContactFieldDescriptor
        Dim strSearchLabel As String
        Dim strEndLabel As String
        Dim strStringActions As String
        Dim strResult As String
        Dim bolIsSearchField As Boolean
        Dim strAct_Default As String
        Dim bolAdd_As_Note As Boolean
        Dim iTable As Email_Parsing_Table
    End Structure

    Public Enum Email_Parsing_Table
        Contact = 0
        Activity = 1
        Opportunity = 2
    End Enum

    ''' <summary>
    ''' The operands are zero-based, so a new Items_Exclusion has iOperand 0 (exGreater_Than), not
    ''' exEqual.
    ''' </summary>
    Public Enum Exclusion_Operand
        exGreater_Than = 0
        exLess_Than = 1
        exDifferent = 2
        exEqual = 3
        exIn = 4
        exNotIn = 5
    End Enum

    ''' <summary>
    ''' Starts at 1, so an unset IndexTableType holds 0, which matches none of the four table kinds.
    ''' </summary>
    Public Enum IndexTableType
        iContactsAndCompanies = 1
        iJournal = 2
        iCalendar = 3
        iTasks = 4
    End Enum

    ''' <summary>
    ''' Values are grouped in blocks per item kind, with gaps between them: ACT companies 1 to 3,
    ''' contacts 5 to 7, meetings 15 to 18, to-dos 20 to 23, then opportunity, note and history
    ''' entries, Outlook items from 40 to 60, and DoNothing at 70. An unset value is 0, outside
    ''' every block.
    ''' </summary>
    Public Enum ItemsToAddOrDelete
        ACTCompany_ADD = 1
        ACTCompany_Delete = 2
        ACTCompany_Update = 3
        ACTContact_ADD = 5
        ACTContact_Delete = 6
        ACTContact_Update = 7
        ACTMeeting_ADD = 15
        ACTMeeting_Delete = 16
        ACTMeeting_Update = 17
        ACTMeeting_DoNothing = 18
        ACTTodo_ADD = 20
        ACTTodo_Delete = 21
        ACTTodo_Update = 22
        ACTTodo_DoNothing = 23
        ACTOpportunity_Delete = 25
        ACTNote_Delete = 30
        ACTNote_Update = 31
        ACTHistory_Delete = 35
        ACTHistory_Update = 36
        OutlookContact_Delete = 40
        OutlookJournal_Delete = 45
        OutlookCalendar_Delete = 50
        OutlookCalendar_Clear = 51
        OutlookTask_Delete = 55
        OutlookTask_Clear = 56
        OutlookCompany_Delete = 60
        DoNothing = 70
    End Enum

    ''' <summary>
    ''' iFieldType uses Outlook_Field_Type, whose default 0 is Outlook_String, so a rule that never
    ''' sets it is typed as a string.
    ''' </summary>
    Public Structure Items_Exclusion
        Dim strFieldValue As String
        Dim iOperand As Exclusion_Operand
        Dim strFieldName As String
        Dim iFieldType As Outlook_Field_Type
    End Structure

    ''' <summary>
    ''' Login result holding success and password-changed flags together with the username, password
    ''' and ACT ID as strings.
    ''' </summary>
    Public Structure Login_Record
        Dim bolLoginSuccess As Boolean
        Dim bolLoginPasswordChanged As Boolean
        Dim strUsername As String
        Dim strPassword As String
        Dim strACTID As String
    End Structure

    ''' <summary>
    ''' Default 0 is Field_Value. Greate_Than keeps its spelling, so references must use that exact
    ''' name.
    ''' </summary>
    Public Enum LookupComparer
        Field_Value = 0
        Empty_Value = 1
        Non_Empty_Value = 2
        Greate_Than = 3
        Less_Than = 4
        Equal_To = 5
    End Enum

    Public Structure Matched_ACT_Activity
        Dim bolMatched As Boolean
        Dim strMatchedACTID As String
        Dim iActivityType As Integer
        Dim strGeneratedSubject As String
        Dim strGeneratedBody As String
        ''' <summary>
        ''' bolRecurring is declared String, so it holds text; assigning True stores "True".
        ''' </summary>
        Dim bolRecurring As String
    End Structure

    Public Structure Member_Record
        Dim strMemberName As String
        Dim strMemberCompany As String
        Dim strMemberID As String
    End Structure

    ''' <summary>
    ''' A new record has bolFoundModificationDate False and dModification_Date at 1/1/0001, so the
    ''' flag is what separates a found date from the default.
    ''' </summary>
    Public Structure Modification_Date_Status
        Dim dModification_Date As Date
        Dim bolFoundModificationDate As Boolean
        Dim strItemEntryID As String
        Dim strBillingInformation As String
    End Structure

    Public Structure Opportunities_Field
        Dim strField_ID As String
        ''' <summary>
        ''' Opp_Field_Descriptor is Object, so it is late-bound and any descriptor type can be
        ''' stored in it.
        ''' </summary>
        Dim Opp_Field_Descriptor As Object
        Dim strFields_Value As String
        Dim bolOpportunityFromForm As Boolean
    End Structure

    ''' <summary>
    ''' Money and quantity members are Double, so a product of Quantity and UnitPrice can differ in
    ''' its last digits from the same sum done in Decimal.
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

    Public Structure OutlookObjectComparison
        Dim bolEqual As Boolean
        Dim strDifferenceReason As String
    End Structure

    ''' <summary>
    ''' Default 0 is Outlook_String.
    ''' </summary>
    Public Enum Outlook_Field_Type
        Outlook_String = 0
        Outlook_Date = 1
        Outlook_Boolean = 2
        Outlook_Number = 3
    End Enum

    ''' <summary>
    ''' One index row for a synced item: ACT IDs and update date, the Outlook EntryID and dates, a
    ''' checksum and the live Redemption contact item. The contact item is a COM reference, so
    ''' copying the record shares it rather than duplicating the Outlook item.
    ''' </summary>
    Public Structure Outlook_ID_Record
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
        Dim iRecurClearedCount As Integer
        Dim iRecurDeletedCount As Integer
        Dim strChange_Check As String
    End Structure

    ''' <summary>
    ''' Links an ACT ID held as a Guid to an Outlook EntryID held as a String.
    ''' </summary>
    Public Structure Outlook_Links_Array
        Dim ACT_ID As Guid
        Dim EntryID As String
        Dim ACT_Fullname As String
    End Structure

    ''' <summary>
    ''' Owner rule with two operand and value pairs and the ACT user it maps to. auAct_User is a
    ''' reference to an ACT User object.
    ''' </summary>
    Public Structure Owner_Assignment
        Dim ID As Integer
        Dim strOperand1 As String
        Dim strOperand1Value As String
        Dim strOperand2 As String
        Dim strOperand2Value As String
        Dim strUser_Act_Name As String
        Dim strUser_Act_ID As String
        Dim auAct_User As User
    End Structure

    ''' <summary>
    ''' Phone number parts in string form plus bolGoodPhoneNumber, which is False in a new record.
    ''' </summary>
    Public Structure Phone_Number_Structure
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
    ''' Eight purchase-page strings for tiers of 1, 3, 5, 10, 25, 50 and 100 users and one for large
    ''' counts, plus the licensed user count as an Integer.
    ''' </summary>
    Public Structure Purchase_Link_Record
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

    Public Structure Record_To_Be_Deleted
        Dim strACTID As String
        Dim iACTType As ItemsToAddOrDelete
        Dim ACTRegarding As String
        Dim strContactName As String
        Dim strOutlookEntryID As String
        Dim OtherParameters As Object
    End Structure

    ''' <summary>
    ''' Recurring activity Guid with a first-occurrence flag.
    ''' </summary>
    Public Structure Recurring_Event_Array
        Dim gRecurActivityID As Guid
        Dim bolIsFirstOccurence As Boolean
    End Structure

    ''' <summary>
    ''' Round-robin entry with a numeric ID and order number, active and last-processed flags, three
    ''' assignment counters and the ACT user object.
    ''' </summary>
    Public Structure Round_Robin_User
        Dim ID As Integer
        Dim strACTUserID As String
        Dim iOrderNumber As Integer
        Dim bolLastProcessed As Boolean
        Dim bolActive As Boolean
        Dim iAssignNewActivities As Integer
        Dim iAssignedNewOpportunities As Integer
        Dim iAssignedUpdateActivities As Integer
        Dim auAct_User As User
    End Structure

    ''' <summary>
    ''' The values combine like bits: 3 equals 1 Or 2, so
    ''' Convert_To_Body_Text_AND_User_Defined_Properties includes both single options. A value And
    ''' Convert_To_Body_Text is nonzero for 1 and 3 but zero for 0 and 2.
    ''' </summary>
    Public Enum Secondary_Contact_Options
        Convert_None = 0
        Convert_To_Body_Text = 1
        Convert_To_User_Defined_Properties = 2
        Convert_To_Body_Text_AND_User_Defined_Properties = 3
    End Enum

    Public Structure StructBackgroundOptions
        Dim bolUserAllSettings As Boolean
        Dim bolUseFileSettings As Boolean
        ''' <summary>
        ''' Typed Boolean although named like a file name, so it holds only True or False.
        ''' </summary>
        Dim strInputFile As Boolean
        Dim strLoginId As String
    End Structure

    ''' <summary>
    ''' Per-user sync switches grouped by contacts, tasks and calendar, each group with a
    ''' dominant-database Integer and a counter. acSyncNewContactAccessorObject is an array of ACT
    ''' Accessor objects that is Nothing until filled.
    ''' </summary>
    Public Structure Synchronization_Structure
        Dim iSyncContactsDominantDb As Integer
        Dim bolSyncContactsAddNewOutlookToACT As Boolean
        Dim bolSyncContactsRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncContactsRemoveOutlookWhenRemovedInACT As Boolean
        Dim bolSyncContactsUpdateACTFromOutlook As Boolean
        Dim bolSyncContactsUpdateOutlookFromACT As Boolean
        Dim bolSyncContactsAddACTContactsToOutlook As Boolean
        Dim iContactSyncCounter As Integer
        Dim iNewContactPrivacySetting As Integer
        Dim iNewContactLimitedAccessUserOrTeam As Integer
        Dim iSyncTasksDominantDB As Integer
        Dim iTasksSyncCounter As Integer
        Dim bolSyncTasksAddNewOutlookToACT As Boolean
        Dim bolSyncTasksAddNewOutlookContactIfNotFound As Boolean
        Dim bolSyncTasksUpdateACTFromOutlook As Boolean
        Dim bolSyncTasksUpdateOutlookFromACT As Boolean
        Dim bolSyncTasksRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncTasksAddACTTodosToOutlook As Boolean
        Dim bolSyncTasksRemoveOutlookWhenRemovedInACT As Boolean
        Dim iSyncCalendarDominantDB As Integer
        Dim iCalendarSyncCounter As Integer
        Dim bolSyncCalendarAddNewOutlookToACT As Boolean
        Dim bolSyncCalendarAddNewOutlookContactIfNotFound As Boolean
        Dim bolSyncCalendarUpdateACTFromOutlook As Boolean
        Dim bolSyncCalendarUpdateOutlookFromACT As Boolean
        Dim bolSyncCalendarRemoveACTWhenRemovedInOutlook As Boolean
        Dim bolSyncCalendarRemoveOutlookWhenRemovedInACT As Boolean
        Dim bolSyncCalendarAddACTCalendarToOutlook As Boolean
        Dim bolSyncDoNotAddCalendarWithNoRecipients As Boolean
        Dim iSyncContactNewACTPrivacy As Integer
        Dim strSyncContactNewACTLimitedID As String
        Dim iSyncContactNewACTLimitedIndividualOrTeam As Integer
        Dim strSyncContactNewAccessorName As String
        Dim acSyncNewContactAccessorObject() As Accessor
        Dim iSyncCalendarNewACTPrivacy As Integer
        Dim iSyncTasksNewACTPrivacy As Integer
        Dim dIntelligent_Updater_Contact_Date As Date
        Dim dIntelligent_Updater_Calendar_Date As Date
        Dim dIntelligent_Updater_Contacts_Sync_Begin As Date
        Dim dIntelligent_Updater_Calendar_Sync_Begin As Date
    End Structure

    ''' <summary>
    ''' Zero-based, so an unset Transport_Options, such as iOutlookOrExchange in a new
    ''' User_Specific_Database_Structure, is Outlook.
    ''' </summary>
    Public Enum Transport_Options
        Outlook = 0
        Office_365_With_Outlook = 1
        Exchange_Native = 2
        Exchange_Hosted = 3
    End Enum

    Public Structure User_Name_And_ID
        Dim strUserName As String
        Dim strUserUniqueID As String
        Dim strUsernameWithLetterInserted As String
    End Structure

    ''' <summary>
    ''' Everything the engine holds for one user: folder IDs, index database names, ACT and Outlook
    ''' or Exchange login details, filtering, tagging, body-text, sync and email settings,
    ''' statistics and current working objects. As a Structure it is copied on assignment, but its
    ''' arrays and Object members are references shared by the copies.
    ''' </summary>
    Public Structure User_Specific_Database_Structure
        Dim iIndexID As Integer
        Dim bolMounted_Folders As Boolean
        Dim bolAutoDiscoverEnabledForDefaults As Boolean
        Dim strContactFolderEntryID As String
        Dim strContactFolderStoreID As String
        Dim bolContactsValidFolder As Boolean
        Dim strContacts_Index_Database As String
        Dim bolContactsACTUnfilteredSelectionIsEmpty As Boolean
        Dim bolContactFolderEmpty As Boolean
        Dim strEmailAddressPrimary As String
        Dim strEmailAddressSecondary As String
        Dim d_Contact_Existent_Date As Date
        Dim i_Contact_Existent_Number As Integer
        Dim d_Calendar_Existent_Date As Date
        Dim i_Calendar_Existent_Number As Integer
        Dim d_Tasks_Existent_Date As Date
        Dim i_Tasks_Existent_Number As Integer
        Dim strMeetingsCallsFolderEntryID As String
        Dim strMeetingsCallsFolderStoreID As String
        Dim bolCalendarFolderEmpty As Boolean
        Dim strCalendar_Index_Database As String
        Dim bolCalendarACTUnfilteredSelectionIsEmpty As Boolean
        Dim actCalendarFilter() As ActivityInFilterCriteria
        Dim strTasksFolderEntryID As String
        Dim strTasksFolderStoreID As String
        Dim strTasks_Index_Database As String
        Dim bolTasksFolderEmpty As Boolean
        Dim bolTasksACTUnfilteredSelectionIsEmpty As Boolean
        Dim actTasksFilter() As ActivityInFilterCriteria
        Dim actActivitiesAllActivitiesFilter() As ActivityInFilterCriteria
        Dim actActivityTypesEnabledCriteria As ActivityInFilterCriteria
        Dim strACTUniqueID As String
        Dim strACTUsername As String
        Dim strACTUsernameLogin As String
        Dim strACTUserPassword As String
        Dim strUserMyRecordID As String
        Dim iOutlookOrExchange As Transport_Options
        Dim strProfileName As String
        Dim strProfilePassword As String
        Dim strOutlookOwnerName As String
        Dim strExchangeServerName As String
        Dim strExchangeUserName As String
        Dim strExchangePassword As String
        Dim bolIncludePrivateActivities As Boolean
        Dim iFilteringType As ContactFilterType
        Dim strDatabaseQuery As String
        Dim bolIncludePrivateContacts As Boolean
        Dim bolMatchManagerField As Boolean
        Dim strGroupID As String
        Dim strGroupName As String
        Dim bolGroupMatchToOutlook As Boolean
        Dim bolGroupPrimaryEnabled As Boolean
        Dim bolIncludeSubgroups As Boolean
        Dim bolGroupSyncActivityContacts As Boolean
        Dim strFilenameAsContactInput As String
        Dim bolFilenameMatchToOutlook As Boolean
        Dim bolFilenameRemoveCorrespondingOutlookActivities As Boolean
        Dim bolFilenameRemoveOnlyA2OCreatedItems As Boolean
        Dim iFilenamePostProcessing As Integer
        ''' <summary>
        ''' Each user entry carries its own Conversion_Statistic, so the counts are kept per user.
        ''' </summary>
        Dim Statistics As Conversion_Statistic
        Dim iCalendarActivitiesEnabled() As ActivityTypeRecord
        Dim iTotalCalendarActivitiesTypeEnabled As Integer
        Dim bolCalendarActivitiesEnabled As Boolean
        Dim bolTodosActivitiesEnabled As Boolean
        Dim bolConvertAlarms As Boolean
        Dim iAlarmFilter As Alarm_Filter_Options
        Dim dAlarmFilterDate As Date
        Dim bolConvertClearedActivities As Boolean
        Dim bolModifyCalendar As Boolean
        Dim bolModifyTasks As Boolean
        Dim bolAddNameToEvent As Boolean
        Dim bolAddPhoneNumberToActivity As Boolean
        Dim bolAddDateToSubjectLine As Boolean
        Dim bolAddCompanyName As Boolean
        Dim bolAddOwner As Boolean
        Dim bolExcludeMyRecordModifications As Boolean
        Dim bolTagCalls As Boolean
        Dim strTagCallsText As String
        Dim bolTagMeetings As Boolean
        Dim strTagMeetingsText As String
        Dim bolTagTodos As Boolean
        Dim strTagTodosText As String
        Dim bolTagOpportunities As Boolean
        Dim strTagOpportunitiesText As String
        Dim bolAbbreviate_Tags As Boolean
        Dim iDateFilterSelection As Integer
        Dim iDateFilterMonthsBefore As Integer
        Dim dActivityDateFilter As Date
        Dim bolActivityModificationEmailEnabled As Boolean
        Dim bolThisUserHasBeenProcessed As Boolean
        Dim iUserFileAsCustomSetting As Integer
        Dim strUserFileasBuildString As String
        Dim Body_Text_Settings As Body_Text_Structure
        Dim strContactFormToUse As String
        Dim strCalendarFormToUse As String
        Dim strTaskFormToUse As String
        Dim strJournalFormToUse As String
        Dim strCompaniesFormToUse As String
        Dim bolItemMatchingDisabled As Boolean
        Dim Sync_Settings As Synchronization_Structure
        ''' <summary>
        ''' The Current members are typed Object, so whatever contact, activity, note, history,
        ''' company or opportunity object is stored in them is reached late-bound.
        ''' </summary>
        Dim CurrentContact As Object
        Dim CurrentActivity As Object
        Dim CurrentNote As Object
        Dim CurrentHistory As Object
        Dim CurrentCompany As Object
        Dim CurrentOpportunity As Object
        Dim EmailIntegration As Email_Integration_Structure
        Dim bolCalendarMashupMultipleContactEnabled As Boolean
        Dim strCalendarMashupMultipleContactColor As String
        Dim Calendar_Mashup() As Calendar_Mashup_Record
        Dim iTotalCalendarMashupRecords As Integer
        Dim Calendar_Mashup_AssessorID_List() As Guid
    End Structure

    ''' <summary>
    ''' Contacts is 1, Calendar 2 and All 5; an unset value is 0, which matches none of them.
    ''' </summary>
    Public Enum Which_Intelligent_Updater_Field_To_Update
        Contacts = 1
        Calendar = 2
        All = 5
    End Enum


End Module
